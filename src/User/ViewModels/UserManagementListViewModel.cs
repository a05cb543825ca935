/*
 * Drives the user list. It loads up to 5000 users, with their organization name and combined role
 * names, into DataTable. It also searches by name or account and opens the add, edit and password
 * dialogs for the selected Row. Query and Search both insert an extra condition into a {0}
 * placeholder in a fixed SELECT, clear the current table, run the query on a BackgroundWorker, and
 * swap in the result when it completes. IsLoading is set around that work. BaseSql is shared by
 * Query and UpdateRow, so a single row refreshed after an edit has the same columns as the list.
 */
using Common;
using Common.Utils;
using DataAccess;
using Microsoft.Practices.Prism.Commands;
using Microsoft.Practices.Prism.ViewModel;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows;
using User.Data;
using User.Views;

namespace User.ViewModels
{
    /// <summary>
    /// 用户列表
    /// </summary>
    public class UserManagementListViewModel : NotificationObject
    {
        public UserManagementListViewModel()
        {
            // The W_User permission sets IsDisplayM and a Visibility-named string once, at
            // construction.
            IsDisplayM = UserPermition.HasPermition("W_User");
            if (IsDisplayM)
            {
                UserAuth = "Visible";
            }
            else
            {

                UserAuth = "Collapsed";
            }
            AddCommand = new DelegateCommand(Add);
            DeleteCommand = new DelegateCommand(Delete);
            UpdateCommand = new DelegateCommand(update);
            SetPasswordCommand = new DelegateCommand(SetPassword);
            // Exposes Search as a delegate that takes the search text.
            SearchAction = new Action<string>(Search);

            // {0} receives extra conditions that start with " and ", placed after "where 1 = 1";
            // an empty string leaves every user in. The subquery sorts by name in pinyin order
            // through nlssort. The outer rownum filter then keeps the first 5000 rows of that
            // sorted result.
            BaseSql = @"select * from
                                              (                                
                                                 select    s.         id,
                                                           s.         name,
                                                           s.         account,
                                                           o.         name as organizationname,
                                                           t.         role_name as rolename,
                                                           s.kind,
                                                           s.status,
                                                           s.gender,
                                                           s.birthday,
                                                           s.phone,
                                                           s.email,
                                                           s.qq,
                                                           s.wechat,
                                                           s.skype,
                                                           s.msn
                                                      from t_user s
                                                      left join (select u.id, wmsys.wm_concat(r.name) role_name
                                                                   from t_user u, t_user_role ur, t_role r
                                                                  where u.id = ur.user_id(+)
                                                                    and ur.role_id = r.id(+)
                                                                    group by u.id) t
                                                        on s.id = t.id
                                                      left join t_organization o
                                                        on o. id = s.organization_id
                                                     where 1 = 1 {0}  order by nlssort(s.name,'NLS_SORT=SCHINESE_PINYIN_M')) where rownum<=5000";
            // The list loads as soon as the view model is created.
            Query();



        }

        public void Search(string str)
        {
            string temp = "";
            //姓名
            temp += @" and s. name  like ?   
                 or s. account  like ? ";
            // Both placeholders get the same contains pattern. For example, "li" becomes "%li%"
            // for both name and account.
            object[] searchParams = new object[] { "%" + str + "%", "%" + str + "%" };
            // Same columns, joins and ordering as BaseSql, written out with the search condition
            // inserted at {0}.
            string Sql = string.Format(@"
                             select * from
                              (                                
                                 select
                                  s. id,
                                  s. name,
                                  s. account,
                                  o. name as organizationname,
                                  t. role_name as rolename,
                                  s.kind,
                                  s.status,
                                  s.gender,
                                  s.birthday,
                                  s.phone,
                                  s.email,
                                  s.qq,
                                  s.wechat,
                                  s.skype,
                                  s.msn
                                   from t_user s
                                      left join (select u.id, wmsys.wm_concat(r.name) role_name
                                                   from t_user u, t_user_role ur, t_role r
                                                  where u.id = ur.user_id(+)
                                                    and ur.role_id = r.id(+)
                                                    group by u.id) t
                                        on s.id = t.id
                                left join t_organization o on o. id = s.organization_id 
                                where 1 = 1 {0} order by nlssort(s.name,'NLS_SORT=SCHINESE_PINYIN_M') 
                                            ) where rownum<=5000", temp);
            if (string.IsNullOrEmpty(Sql))
            {
                return;
            }

            // Clears the shown rows at once. The null-conditional covers the first load, when no
            // table exists yet.
            DataTable?.Clear();
            var worker = new BackgroundWorker();
            // The query runs on the worker, away from the calling thread. Its DataTable is handed
            // over through e.Result.
            worker.DoWork += (sender, e) =>
            {
                IsLoading = true;
                var dataTable = DataRequest.Query(Sql, searchParams, DataColumnUtils.IsSelectedDefaultFalse, true);
                e.Result = dataTable;
            };
            // The completion handler assigns DataTable, which raises the property change, and then
            // ends the loading state.
            worker.RunWorkerCompleted += (sender, e) =>
            {
                DataTable = (DataTable)e.Result;
                IsLoading = false;
            };

            worker.RunWorkerAsync();

        }


        /// <summary>
        /// 查询sql语句
        /// </summary>
        public string BaseSql { get; set; }
        public void Query()
        {

            //获取程序版本号
            string productVersion = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly().Location).ProductVersion;
            // Users without the Q_User permission see only the row whose account equals
            // Application.Current.Properties["Name"]. The where text and the parameter list grow
            // together: either one ? and one value, or neither.
            string where = "";
            List<object> queryParams = new List<object>();
            //是否有查询功能
            if (!UserPermition.HasPermition("Q_User"))
            {
                where += " and s. account =?";
                queryParams.Add(Application.Current.Properties[ "Name"].ToString());

            }


            string sql = string.Format(BaseSql, where);
            if (string.IsNullOrEmpty(sql))
            {
                return;
            }

            // Same clear-then-load pattern as Search.
            DataTable?.Clear();
            var worker = new BackgroundWorker();
            worker.DoWork += (sender, e) =>
            {
                IsLoading = true;
                // The parameter list is copied to an array for the call. Its count must match the
                // ? placeholders added above.
                var dataTable = DataRequest.Query(sql, queryParams.ToArray(), DataColumnUtils.IsSelectedDefaultFalse, true);
                e.Result = dataTable;
                
            };
            worker.RunWorkerCompleted += (sender, e) =>
            {
               
                DataTable = (DataTable)e.Result;
                IsLoading = false;
            };

            worker.RunWorkerAsync();

        }

        public void Add()
        {
            // The add dialog gets Id 0 before it opens. A true result from ShowDialog means a user
            // was added, so the whole list is reloaded.
            UserManagementAddWindow win = new UserManagementAddWindow();
            (win.DataContext as UserManagementAddViewModel).Id = 0;
            var result = win.ShowDialog();
            if (result == true)
            {
                Query();
            }
        }

        public void update()
        {
            int? id = null;
            // Needs a selected Row. The row's ID goes to the edit dialog, and only a successful
            // save (ShowDialog returning true) refreshes that one row, instead of re-running the
            // whole query.
            if (Row != null)
            {
                id = Converter.Convert<int?>(Row["ID"]);
                UserManagementEditWindow editWin = new UserManagementEditWindow();
                (editWin.DataContext as UserManagementEditViewModel).Id = id;
                var result = editWin.ShowDialog();
                if (result == true)
                {
                    UpdateRow(id);

                }
            }
            else
            {
                MessageBox.Show(Language.Get("Lang.PleaseCheckTheData"));
            }
        }





        /// <summary>
        /// Backing field for IsLoading. It is set to true inside the worker and to false when the
        /// worker completes.
        /// </summary>
        private bool _isLoading = false;

        public DelegateCommand AddCommand { get; private set; }

        public DelegateCommand DeleteCommand { get; private set; }

        public DelegateCommand UpdateCommand { get; private set; }

        public DelegateCommand SetPasswordCommand { get; private set; }


        /// <summary>
        /// Search wrapped as a delegate taking the search text.
        /// </summary>
        public Action<string> SearchAction { get; private set; }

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


        public bool IsLoading
        {
            get { return _isLoading; }
            set
            {
                _isLoading = value;
                RaisePropertyChanged("IsLoading");
            }
        }



        /// <summary>
        /// Current grid data. Each load and each Delete replace it, and UpdateRow edits it in
        /// place.
        /// </summary>
        private DataTable _dataTable;

        public DataTable DataTable
        {
            get { return _dataTable; }
            set
            {
                _dataTable = value;
                RaisePropertyChanged("DataTable");
            }
        }



        /// <summary>
        /// Selected grid row. update and SetPassword read its ID column, and show a prompt when it
        /// is null.
        /// </summary>
        private DataRowView _row;

        public DataRowView Row
        {
            get { return _row; }
            set
            {
                _row = value;
                RaisePropertyChanged("Row");
            }
        }

        public void SetPassword()
        {
            int? id = null;
            if (Row != null)
            {
                id =  Converter.Convert<int?>(Row["ID"]);
                UserSettingPpasswordWindow Win = new UserSettingPpasswordWindow();
                (Win.DataContext as UserSettingPpasswordViewModel).Id = id;
                // The dialog result is not used, so the list is not reloaded after a password
                // change.
                var result = Win.ShowDialog();     
            }
            else
            {
                MessageBox.Show(Language.Get("Lang.PleaseCheckTheData"));
            }         
        }
        public void Delete()
        {
            // 删除用户
            try
            {
                // Checked rows are those whose IsSelected value parses as true. bool.Parse throws
                // on text that is not a boolean, and the catch below shows that as a message box.
                List<DataRow> rems = DataTable.AsEnumerable().Where(i => bool.Parse(i["IsSelected"].ToString())).ToList();

                if (rems.Count > 0)
                {
                    MessageBoxResult result = MessageBox.Show(Language.Get("Lang.Alert.ConfirmDeleteSelected","Lang.User"), 
                        Language.Get("Lang.Title.Alert"), MessageBoxButton.OKCancel, MessageBoxImage.Question);
                    // Nothing is posted unless the user confirms with OK.
                    if (result == MessageBoxResult.OK)
                    {
                        List<object> Idlist = new List<object>();
                        var delDelList = new List<DataRow>();
                        foreach (var item in rems)
                        {
                            var obj = new Dictionary<string, long>();
                            // Each id is sent as its own object. For example, checked users with
                            // ids 3 and 7 produce the JSON [{"id":3},{"id":7}].
                            obj.Add("id", long.Parse(item["ID"].ToString()));

                            Idlist.Add(obj);
                            // The same DataRow objects are kept so they can be removed from the
                            // table once the server reports success.
                            delDelList.Add(item);
                        }

                        //提交数据
                        var jsonTxt = JsonConvert.SerializeObject(Idlist);
                        var deleteResult = DataRequest.Post<int?>("/user/delete", jsonTxt, 300000);

                        //判断数据访问是否成功
                        if (deleteResult.Status == "success")
                        {
                            Toast.Show(Language.Get("Lang.DeleteSuccess"));
                            foreach (var item in delDelList)
                            {
                                // Rows are removed locally only after a success status, so a
                                // failed delete leaves the grid unchanged.
                                DataTable.Rows.Remove(item);
                            }
                            // ToTable builds a new table instance. Assigning it raises the
                            // DataTable change, so bindings see the rows that were removed.
                            DataTable = DataTable.DefaultView.ToTable();
                        }
                        else
                        {
                            MessageBox.Show(Language.Get("Lang.DeleteFailed")+ " " + deleteResult.Message);
                        }
                    }

                }
                else
                {
                    MessageBox.Show(Language.Get("Lang.PleaseCheckTheData"));
                }
            }
            catch (Exception e)
            {
                // Any exception in the delete path, whether from parsing or from the request, is
                // shown as its message.
                MessageBox.Show(e.Message);
            }
        }

        private void UpdateRow(int? id)
        {
            // Without an id there is nothing to match, so the grid is left as it is.
            if (!id.HasValue)
            {
                return;
            }

            // Puts the id into BaseSql's {0}: id 12 gives "where 1 = 1 and s.id=12". The query
            // then runs synchronously, with no parameter array.
            var where = string.Format("and s.id={0}", id);
            string sql = string.Format(BaseSql, where);
            DataTable tempTable = DataRequest.Query(sql, DataColumnUtils.IsSelectedDefaultFalse, true);
            // Only the first returned row is used. tempTable comes from the same BaseSql and the
            // same column option as the grid table, so its ItemArray lines up column for column.
            var newRow = tempTable?.Rows[0];
            // Every grid row whose ID equals id is overwritten in place with the fresh values.
            // Other rows keep their current state.
            DataTable.Select(string.Format("[ID] = {0}", id)).ToList().ForEach(r => r.ItemArray = newRow.ItemArray);
        }
    }
}
