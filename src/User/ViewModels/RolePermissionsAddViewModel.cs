/*
 * Backs the add-role dialog: Data holds the form fields, and Add posts a new role with its name
 * and description, closing the dialog with a true result on success. query can fill Data from an
 * existing t_role row by Id and returns at once when Id is null. The list view opens this dialog
 * with Id set to 0 and reloads its whole list when the dialog returns true.
 */
namespace User.ViewModels
{
    using Common;
    using Common.Utils;
    using Data;
    using DataAccess;
    using Microsoft.Practices.Prism.Commands;
    using Microsoft.Practices.Prism.ViewModel;
    using Newtonsoft.Json;
    using System;
    using System.Collections.Generic;
    using System.Windows;

    public class RolePermissionsAddViewModel : NotificationObject
    {

        private int? _id;

        /// <summary>
        /// Add reads the NAME and DESCRIPTION keys from this dictionary; if either key is absent
        /// the indexer throws and Add shows the message from its catch.
        /// </summary>
        private Dictionary<string, object> _data = new Dictionary<string, object>();

        public DelegateCommand QueryCommand { get; private set; }

        public DelegateCommand<Window> SaveCommand { get; private set; }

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

        public RolePermissionsAddViewModel()
        {
            QueryCommand = new DelegateCommand(query);
            SaveCommand = new DelegateCommand<Window>(Add);
            CloseCommand = new DelegateCommand<Window>(Close);
        }

        /// <summary>
        /// 查询数据根据主键
        /// </summary>
        public void query()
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
                MessageBox.Show(e.Message);
                // The error is rethrown after being shown, so it also reaches whoever ran the
                // query command; the edit dialog's Query swallows it instead.
                throw;
            }
        }
        /// <summary>
        /// add，新约role对象
        /// </summary>
        /// <param name="win"></param>
        public void Add(Window win)
        {
            try
            {
                // Only name and description are sent; id, permission and status, which query can
                // load, are not part of the new role.
                var rolet = new { name = Converter.Convert<string>(Data["NAME"]), description = Converter.Convert<string>(Data["DESCRIPTION"]) };
                // A blank or whitespace-only name stops the save with a required-field prompt and
                // leaves the dialog open.
                if (string.IsNullOrWhiteSpace(rolet.name))
                {
                    MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.RoleName"));
                    return;
                }
                string json = JsonConvert.SerializeObject(rolet);
                // The int? payload of the reply is not read; only Status decides success.
                var result = DataRequest.Post<int?>("/role/add", json, 300000);
                if (result.Status == "success")
                {
                    Toast.Show(Language.Get("Lang.AddSuccess"));
                    // A true result is what makes the list view requery.
                    win.DialogResult = true;
                }
                else
                {
                    MessageBox.Show(Language.Get("Lang.AddFailed"));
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
