/*
 * Backs the add-user dialog. It holds the entered fields in the Data dictionary and the chosen
 * role, checks them, and posts a new user to the server. Add first rejects a null account or name,
 * then queries t_user for any row that shares the account or the name. It converts every field
 * into an anonymous object, checks that account, name and password are not blank, and posts the
 * JSON to /user/add. On success it sets the window's DialogResult to true, which closes the dialog
 * and makes ShowDialog return true to the list view. SelectRole fills RoleName and RoleId from a
 * role-picker dialog.
 */
using Common;
using DataAccess;
using Microsoft.Practices.Prism.Commands;
using Microsoft.Practices.Prism.ViewModel;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using Common.Utils;
using Newtonsoft.Json;
using User.Data;
using User.Views;

namespace User.ViewModels
{
    /// <summary>
    /// 添加用户
    /// </summary>
    public class UserManagementAddViewModel : NotificationObject
    {
        /// <summary>
        /// Binds each command to its handler. Save and Close take the dialog Window as their
        /// command parameter, so Add can set its result and CloseWindown can close it.
        /// </summary>
        public UserManagementAddViewModel()
        {
            QueryCommand = new DelegateCommand(Query);
            SaveCommand = new DelegateCommand<Window>(Add);
            SelectRoleCommand = new DelegateCommand(SelectRole);
            CloseCommand = new DelegateCommand<Window>(CloseWindown);
        }

        /// <summary>
        /// 查询 
        /// </summary>
        public DelegateCommand QueryCommand { get; private set; }
        /// <summary>
        /// 保存
        /// </summary>
        public DelegateCommand<Window> SaveCommand { get; private set; }


        /// <summary>
        /// 关闭
        /// </summary>
        public DelegateCommand<Window> CloseCommand { get; private set; }




        /// <summary>
        /// Opens the role picker through SelectRole.
        /// </summary>
        public DelegateCommand SelectRoleCommand { get; private set; }

        /// <summary>
        /// 角色
        /// </summary>



        private string _roleName;

        /// <summary>
        /// 角色名称
        /// </summary>
        public string RoleName
        {
            get { return _roleName; }
            set
            {
                _roleName = value;
                // A blank role name also clears RoleId. Emptying the role text therefore drops the
                // id that would otherwise still be posted as roleIds.
                if (string.IsNullOrWhiteSpace(_roleName))
                {
                    RoleId = string.Empty;
                }
                RaisePropertyChanged("RoleName");
            }
        }

        /// <summary>
        /// Holds the role id value returned by the role picker; Add sends it unchanged as roleIds.
        /// </summary>
        private string _roleId;

        /// <summary>
        /// 角色ID
        /// </summary>
        public string RoleId
        {
            get { return _roleId; }
            set
            {
                _roleId = value;
                RaisePropertyChanged("RoleId");
            }
        }



        /// <summary>
        /// Value for the s.id=? parameter in Query. The list view sets it to 0 before opening this
        /// dialog.
        /// </summary>
        private int? _id;

        /// <summary>
        /// ID
        /// </summary>
        public int? Id
        {
            get { return _id; }
            set
            {
                _id = value;
                RaisePropertyChanged("Id");
            }
        }




        /// <summary>
        /// Starts as an empty dictionary, and Query replaces it with the row found for Id. Add
        /// reads its upper-case keys, such as ACCOUNT and NAME.
        /// </summary>
        private Dictionary<string, object> _data = new Dictionary<string, object>();
        /// <summary>
        /// Data
        /// </summary>
        public Dictionary<string, object> Data
        {
            get { return _data; }
            set
            {
                _data = value;
                RaisePropertyChanged("Data");
            }
        }


        /// <summary>
        /// 查询 
        /// </summary>
        public void Query()
        {
            // Selects one user's columns by id. The single ? placeholder is filled from the array
            // passed below, so Id must be set before this runs.
            string sql = @"
                                select
	                                s.id,
	                                s.name,
                                    s.password,
                                    s.account,
	                                s.organization_id,
                                    s.departmant,
	                                s.kind,
	                                s.status,
                                    s.gender,
                                    s.birthday,
                                    s.phone,
                                    s.email,
                                    s.qq,
                                    s.wechat,
                                    s.skype,
                                    s.msn,
                                    s.memo
                                from
	                                 t_user s where s.id=?";
            Data = DataRequest.QueryDictionary(sql, new object[] { Id }, true);
        }


        public void Add(Window win)
        {

            if (Data == null)
            {
                return;
            }
            // The indexer needs the ACCOUNT and NAME keys to be present. These checks reject only
            // null values; blank strings are caught later, after conversion.
            if (Data["ACCOUNT"]==null)
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.Account"));
                return;
            }
            if (Data["NAME"]==null)
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.Name"));
                return;
            }
            List<object> paramslist = new List<object>();
            paramslist.Add(Data["ACCOUNT"].ToString());
            paramslist.Add(Data["NAME"].ToString());
            // Uses OR, so the add is refused when either value already belongs to any user. For
            // example, a new user with a unique account but an existing name is still rejected.
            string sql2 = @"select * from t_user t where  t.account=? or t.name=? ";
            DataTable table = DataRequest.Query(sql2, paramslist.ToArray(), DataColumnUtils.IsSelectedDefaultFalse, true);
            if (table.Rows.Count>0)
            {
                MessageBox.Show(Language.Get("Lang.Alert.Existed", "Lang.AccountOrName"));//账号或名称已存在！
                return;
            }


            // Converts each entry to the type sent to the server: organizationId and gender as
            // nullable short, birthday as nullable DateTime, the rest as strings. roleIds comes
            // from RoleId, not from Data.
            var userCreateModel = new
            {
                account= Converter.Convert<string>(Data["ACCOUNT"]),
                name= Converter.Convert<string>(Data["NAME"]),
                password= Converter.Convert<string>(Data["PASSWORD"]),
                organizationId = Converter.Convert<short?>(Data["ORGANIZATION_ID"]),
                roleIds = Converter.Convert<string>(RoleId),
                kind= Converter.Convert<string>(Data["KIND"]),
                gender= Converter.Convert<short?>(Data["GENDER"]),
                birthday= Converter.Convert<DateTime?>(Data["BIRTHDAY"]),
                phone= Converter.Convert<string>(Data["PHONE"]),
                email=Converter.Convert<string>(Data["EMAIL"]),
                departmant=Converter.Convert<string>(Data["DEPARTMANT"]),
                memo=Converter.Convert<string>(Data["MEMO"]),
                wechat= Converter.Convert<string>(Data["WECHAT"]),
                qq=Converter.Convert<string>(Data["QQ"]),
                msn=Converter.Convert<string>(Data["MSN"]),
                skype=Converter.Convert<string>(Data["SKYPE"]),
              
            };
            // Second round of checks on the converted values. An account made only of spaces
            // passes the null test above but stops here. The password is required here, and the
            // edit dialog does not send one.
            if (string.IsNullOrWhiteSpace(userCreateModel.account))
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.Account"));
                return;
            }
            if (string.IsNullOrWhiteSpace(userCreateModel.name))
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.Name"));
                return;
            }
            //密码不为空验证
            if (string.IsNullOrWhiteSpace(userCreateModel.password))
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.PassWord"));
                return;
            }

            //post数据请求
            var jsonTxt = JsonConvert.SerializeObject(userCreateModel);
            // The anonymous object's property names (account, name, organizationId, roleIds and so
            // on) become the JSON keys that /user/add receives.
            var result = DataRequest.Post<int?>("/user/add", jsonTxt, 300000);
        
            //判断数据访问是否成功
            if (result.Status == "success")
            {
                Toast.Show(Language.Get("Lang.AddSuccess"));
                // Setting DialogResult closes the window and makes ShowDialog return true, which
                // makes the list view reload all users.
                win.DialogResult = true;
            }
            else
            {


                MessageBox.Show(Language.Get("Lang.AddFailed") + ":" + result.Message);
            }
        }

        public void SelectRole()
        {
            SelectRoleWindow w = new SelectRoleWindow();
            // Only a true result, meaning the picker was confirmed, copies its selection.
            // Cancelling or closing the picker leaves the current role as it was.
            var result = w.ShowDialog();
            if (result == true)
            {
                string roleName = (w.DataContext as SelectRoleViewModel).RoleName;
                string roleId = (w.DataContext as SelectRoleViewModel).RoleId;

                // RoleName is assigned first because its setter may clear RoleId. Assigning RoleId
                // afterwards keeps the picked id even when the picked name is blank.
                RoleName = roleName;
                RoleId = roleId;
            }

        }


        /// <summary>
        /// 关闭窗口
        /// </summary>
        public void CloseWindown(Window win)
        {
            win.Close();
        }
    }
}
