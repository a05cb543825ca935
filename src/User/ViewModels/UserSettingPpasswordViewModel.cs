/*
 * Backs the set-password dialog. Query loads the id, account and name of the user given by Id.
 * update posts those three values, together with the new password, to /user/update. The list view
 * sets Id before the dialog opens. ClientId, Account and Name are read back from the loaded row,
 * and ClientId is the id that is sent. update does nothing until Query has set Data. A success
 * status sets DialogResult to true, which closes the dialog.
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

namespace User.ViewModels
{
    public class UserSettingPpasswordViewModel : NotificationObject
    {
        public UserSettingPpasswordViewModel()
        {
            QueryCommand = new DelegateCommand(Query);
            UpdateCommand = new DelegateCommand<Window>(update);
            CloseCommand = new DelegateCommand<Window>(CloseWindown);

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

      


        /// <summary>
        /// Input id, used only as the s.id parameter in Query.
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



        /// <summary>
        /// User id read from the loaded row. This value, not Id, is posted by update.
        /// </summary>
        private int _clientId;

        public int ClientId
        {
            get { return _clientId; }
            set
            {
                _clientId = value;
                RaisePropertyChanged("ClientId");
            }
        }

        /// <summary>
        /// 账号
        /// </summary>
        private string _account;
        public string Account
        {
            get { return _account; }
            set
            {
                _account = value;
                RaisePropertyChanged("Account");
            }
        }

        /// <summary>
        /// 用户姓名
        /// </summary>
        private string _name;
        public string Name
        {
            get { return _name; }
            set
            {
                _name = value;
                RaisePropertyChanged("Name");
            }
        }

        /// <summary>
        /// New password entered in the dialog. update rejects null or empty text, but a password
        /// made only of spaces passes.
        /// </summary>
        private string _passWord;

        public string PassWord
        {
            get { return _passWord; }
            set
            {
                _passWord = value;
                RaisePropertyChanged("PassWord");
            }
        }


        /// <summary>
        /// 查询 
        /// </summary>
        public void Query()
        {
            string sql = @" select s.id, s.account, s.name from t_user s where s.id=?";
            // Data stays null when nothing is returned. In that case the fields below are left
            // unchanged, and update later does nothing.
            Data = DataRequest.QueryDictionary(sql, new object[] { Id }, true);
            if (Data != null)
            {
                // The ID value is turned into a string before conversion. Account and name fall
                // back to empty strings when their column is null.
                ClientId = Converter.Convert<int>(Data["ID"].ToString());
                Account = Data["ACCOUNT"] == null ? "" : Data["ACCOUNT"].ToString();
                Name = Data["NAME"] == null ? "" : Data["NAME"].ToString();
            }
        }

        public void update(Window win)
        {

            // Without a loaded row, the method returns without showing any message.
            if (Data != null)
            {
                if (string.IsNullOrEmpty(PassWord))
                {
                    MessageBox.Show(Language.Get("Lang.InputPassWord")); //请输入密码
                    return;
                }

                // Sends only id, name and account taken from the loaded row, plus the new
                // password.
                var userModel = new
                {
                    id = ClientId,
                    name = Name,
                    account = Account,
                    password = PassWord,
                };

                

                //post数据请求
                var jsonTxt = JsonConvert.SerializeObject(userModel);


                var result = DataRequest.Post<int?>("/user/update", jsonTxt, 300000);
                //判断数据访问是否成功
                if (result.Status == "success")
                {
                    Common.Utils.Toast.Show(Language.Get("Lang.UpdateSuccess"));
                    win.DialogResult = true;
                }
                else
                {
                    // The server's message is appended directly after the failure text.
                    MessageBox.Show(Language.Get("Lang.UpdateFailed") + result.Message);
                }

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
