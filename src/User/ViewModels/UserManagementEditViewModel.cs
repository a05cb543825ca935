/*
 * Backs the edit-user dialog. Query loads one user's row by Id into Data, together with that
 * user's combined role names and role ids. update posts the edited values to /user/update. The
 * constructor reads the W_User permission once into IsDisplayM and the matching visibility string
 * UserAuth. SelectRole replaces RoleName and RoleId from a role-picker dialog, and update sends
 * RoleId as roleIds. Query must run before update, because update returns at once while Data is
 * still null. On success update sets DialogResult to true, and the list then refreshes only the
 * edited row.
 */
using Common;
using Common.Utils;
using DataAccess;
using Microsoft.Practices.Prism.Commands;
using Microsoft.Practices.Prism.ViewModel;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using User.Data;
using User.Views;

namespace User.ViewModels
{
    /// <summary>
    /// 修改用户
    /// </summary>
    public class UserManagementEditViewModel : NotificationObject
    {
        public UserManagementEditViewModel()
        {
            // The permission is read only here. IsDisplayM and UserAuth keep these values unless
            // they are set from outside.
            IsDisplayM = UserPermition.HasPermition("W_User");
            if (IsDisplayM)
            {
                // The two strings match the names of the WPF Visibility values Visible and
                // Collapsed.
                UserAuth = "Visible";
            }
            else
            {

                UserAuth = "Collapsed";
            }
            QueryCommand = new DelegateCommand(Query);
            UpdateCommand = new DelegateCommand<Window>(update);
            CloseCommand = new DelegateCommand<Window>(CloseWindown);

            SelectRoleCommand = new DelegateCommand(SelectRole);
        }

        /// <summary>
        /// Edit权限
        /// </summary>
        private bool _isDisplayM;
        public bool IsDisplayM
        {
            get { return _isDisplayM; }
            set
            {
                _isDisplayM = value;
                RaisePropertyChanged("IsDisplayM");
            }
        }


        private string _userAuth;
        /// <summary>
        /// Edit权限Dtring
        /// </summary>
        public string UserAuth
        {
            get { return _userAuth; }
            set
            {
                _userAuth = value;
                RaisePropertyChanged("UserAuth");
            }
        }
        /// <summary>
        /// 查询 
        /// </summary>
        public DelegateCommand QueryCommand { get; private set; }
        /// <summary>
        /// 修改
        /// </summary>
        public DelegateCommand<Window> UpdateCommand { get; private set; }


        /// <summary>
        /// 关闭
        /// </summary>
        public DelegateCommand<Window> CloseCommand { get; private set; }


        public DelegateCommand SelectRoleCommand { get; private set; }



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
                // A blank role name clears RoleId too. Deleting the role text therefore removes
                // the roles sent by update.
                if (string.IsNullOrWhiteSpace(_roleName))
                {
                    RoleId = string.Empty;
                }
                RaisePropertyChanged("RoleName");
            }
        }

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
        /// The list view sets this to the selected row's ID before the dialog opens. Query uses it
        /// as the s.id parameter.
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
        /// Null until Query runs. update does nothing while it is null.
        /// </summary>
        private Dictionary<string, object> _data;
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


        public void SelectRole()
        {
            SelectRoleWindow w = new SelectRoleWindow();
            bool? result = w.ShowDialog();
            // Only a confirmed picker (ShowDialog returning true) replaces the current roles.
            if (result==true)
            {
                string roleName = (w.DataContext as SelectRoleViewModel).RoleName;
                string roleId = (w.DataContext as SelectRoleViewModel).RoleId;

                // RoleName is set before RoleId because the RoleName setter may clear RoleId. The
                // later assignment keeps the picked id.
                RoleName = roleName;
                RoleId = roleId;
            }
           
        }


        /// <summary>
        /// 查询 
        /// </summary>
        public void Query()
        {
            // The inner query groups user-role links per user. wm_concat joins each user's role
            // names and role ids into comma-separated strings. The (+) outer joins keep users who
            // have no roles. The outer left join then attaches those strings to the single user
            // with s.id=?. For example, a user with two roles gets both ids in one role_id string.
            string sql = @"
                               select s.id,
                                    s.name,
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
                                    s.memo,
                                    t.role_name,
                                    t.role_id
                               from t_user s
                               left join (select u.id, wmsys.wm_concat(r.name) role_name,wmsys.wm_concat(r.id) role_id
                                            from t_user u, t_user_role ur, t_role r
                                           where u.id = ur.user_id(+)
                                             and ur.role_id = r.id(+)
                                           group by u.id) t
                                 on s.id = t.id where s.id=?";
            Data = DataRequest.QueryDictionary(sql, new object[] { Id }, true);

            // Copies the combined role strings into RoleName and RoleId. SelectRole can then
            // replace them, and update sends RoleId as roleIds.
            RoleName = Converter.Convert<string>(Data["ROLE_NAME"]);
            RoleId = Converter.Convert<string>(Data["ROLE_ID"]);
        }

        public void update(Window win)
        {
            if (Data == null)
            {
                return;
            }
            // Rebuilds the whole user from Data. Unlike the add dialog, it includes id and status
            // and sends no password. organizationId and gender are converted to nullable int here.
            var userModel= new
            {
                id=Converter.Convert <int?>(Data["ID"]),
                account = Converter.Convert<string>(Data["ACCOUNT"]),
                name = Converter.Convert<string>(Data["NAME"]),
                organizationId = Converter.Convert<int?>(Data["ORGANIZATION_ID"]),
                roleIds = Converter.Convert<string>(RoleId),
                status= Converter.Convert<string>(Data["STATUS"]),
                kind = Converter.Convert<string>(Data["KIND"]),
                gender = Converter.Convert<int?>(Data["GENDER"]),
                birthday = Converter.Convert<DateTime?>(Data["BIRTHDAY"]),
                phone = Converter.Convert<string>(Data["PHONE"]),
                email = Converter.Convert<string>(Data["EMAIL"]),
                departmant = Converter.Convert<string>(Data["DEPARTMANT"]),

                memo = Converter.Convert<string>(Data["MEMO"]),
                wechat = Converter.Convert<string>(Data["WECHAT"]),
                qq = Converter.Convert<string>(Data["QQ"]),
                msn = Converter.Convert<string>(Data["MSN"]),
                skype = Converter.Convert<string>(Data["SKYPE"]),
              
            };
            // The id comes from the loaded row, so a missing value means Query produced no usable
            // ID. Account and name must also be non-blank before anything is posted.
            if (!userModel.id.HasValue)
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.UserId"));
                return;
            }
            if (string.IsNullOrWhiteSpace(userModel.account))
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.Account"));
                return;
            }
            if (string.IsNullOrWhiteSpace(userModel.name))
            {
                MessageBox.Show(Language.Get("Lang.Alert.Required", "Lang.Name"));
                return;
            }

            //post数据请求
            var jsonTxt = JsonConvert.SerializeObject(userModel);
            // The password dialog posts to the same endpoint, but sends only id, name, account and
            // password.
            var result = DataRequest.Post<int?>("/user/update", jsonTxt,300000);
            //判断数据访问是否成功
            if (result.Status == "success")
            {
                Toast.Show(Language.Get("Lang.UpdateSuccess"));
                // DialogResult true closes the dialog. The list view then reloads just this row
                // through UpdateRow.
                win.DialogResult = true;
            }
            else
            {
                MessageBox.Show(Language.Get("Lang.UpdateFailed"));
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
