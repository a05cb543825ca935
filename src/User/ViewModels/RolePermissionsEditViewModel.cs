/*
 * Backs the edit-role dialog: Query loads one t_role row by Id into Data for the form to bind to,
 * and update posts the edited id, name, description and status back. The caller sets Id before
 * QueryCommand runs. With Id null nothing loads, so Data stays null and update returns at once. A
 * true dialog result makes the list view refresh only that role's row.
 */
namespace User.ViewModels
{
    using Common.Utils;
    using Data;
    using DataAccess;
    using Microsoft.Practices.Prism.Commands;
    using Microsoft.Practices.Prism.ViewModel;
    using Newtonsoft.Json;
    using System;
    using System.Collections.Generic;
    using System.Windows;

    public class RolePermissionsEditViewModel : NotificationObject
    {
        private int? _id;

        /// <summary>
        /// Null until Query succeeds; update relies on that to do nothing before a load.
        /// </summary>
        private Dictionary<string, object> _data;

        public DelegateCommand QueryCommand { get; set; }

        public DelegateCommand<Window> UpdateCommand { get; private set; }

        public DelegateCommand<Window> CloseCommand { get; private set; }

        public int? Id
        {
            get { return _id; }
            set { _id = value; RaisePropertyChanged("Id"); }
        }

        public Dictionary<string, object> Data
        {
            get { return _data; }
            set { _data = value; RaisePropertyChanged("Data"); }
        }


        public RolePermissionsEditViewModel()
        {
            QueryCommand = new DelegateCommand(Query);
            UpdateCommand = new DelegateCommand<Window>(update);
            CloseCommand = new DelegateCommand<Window>(Close);
        }

        /// <summary>
        /// 查询数据根据主键
        /// </summary>
        public void Query()
        {
            if (Id == null)
                return;

            try
            {
                string sql = @"
                                select
	                                t.id,
	                                t.name,
	                                t.description,
	                                t.permission,
	                                t.status
                                from
	                                t_role t where t.id=?";
                Data = DataRequest.QueryDictionary(sql, new object[] { Id }, true);
            }
            catch (Exception e)
            {
                // The error is shown and swallowed, leaving Data as it was.
                MessageBox.Show(e.Message);
            }
        }

        /// <summary>
        /// update，修改role对象
        /// </summary>
        /// <param name="win"></param>
        public void update(Window win)
        {
            if (Data == null)
                return;
            try
            {
                // Values are read by the upper-case column keys of the loaded row; a missing key
                // throws and ends in the catch below. Permission is not included; the permission
                // window posts its own id-and-permitions payload to the same endpoint.
                var rolet = new { id = Converter.Convert<int?>(Data["ID"]), name = Converter.Convert<string>(Data["NAME"]), description = Converter.Convert<string>(Data["DESCRIPTION"]), status = Converter.Convert<int?>(Data["STATUS"]) };
                // Name is checked before id, so a row missing both reports the name first.
                if (string.IsNullOrWhiteSpace(rolet.name))
                {
                    MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.RoleName"));
                    return;
                }
                // The id comes from the loaded row, not from the Id property.
                if (rolet.id == null)
                {
                    MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.RoleId"));
                    return;
                }

              
                string json = JsonConvert.SerializeObject(rolet);
                var result = DataRequest.Post<int?>("/role/update", json, 300000);
                if (result.Status == "success")
                {
                    Toast.Show(Language.Get("Lang.UpdateSuccess"));
                    // True makes the list view reload just this role's row through UpdateRow.
                    win.DialogResult = true;
                }
                else
                {
                    MessageBox.Show(Language.Get("Lang.UpdateFailed"));
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        /// <summary>
        /// 关闭窗口
        /// </summary>
        /// <param name="win"></param>
        public void Close(Window win)
        {
            win.Close();
        }
    }
}
