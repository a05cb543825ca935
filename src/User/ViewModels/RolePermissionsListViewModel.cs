/*
 * Drives the role list: it loads up to 5000 roles into DataTable on a background worker, filters
 * by name, and opens the add, edit, delete and permission dialogs. BaseSql is a template whose {0}
 * slot takes an extra condition beginning with and: empty for the full list, a name filter for
 * Search, an id match for UpdateRow. Row is the focused grid row used by update, while the
 * IsSelected column, set per row or through IsSelectAll, drives Delete and SettingPerm. After a
 * dialog returns true, adding reloads everything and editing patches one row.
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
    using System.ComponentModel;
    using System.Data;
    using System.Linq;
    using System.Windows;
    using User.Views;

    public class RolePermissionsListViewModel : NotificationObject
    {
        private int? _id;

        private bool _isLoading = false;

        private DataTable _dataTable;

        private DataRowView _row;

        /// <summary>
        /// Tri-state header checkbox; null stands for a mixed selection and leaves rows untouched.
        /// </summary>
        private bool? _IsSelectAll = false;

        /// <summary>
        /// Exposed as a delegate so the view can pass search text straight to Search.
        /// </summary>
        public Action<string> SearchAction { get; private set; }

        public DelegateCommand AddCommand { get; private set; }

        public DelegateCommand DeleteCommand { get; private set; }

        public DelegateCommand UpdateCommand { get; private set; }

        public DelegateCommand SettingCommand { get; private set; }


        public string BaseSql { get; set; }


        public int? Id
        {
            get { return _id; }
            set { _id = value; RaisePropertyChanged("Id"); }
        }

        public bool IsLoading
        {
            set { _isLoading = value; RaisePropertyChanged("IsLoading"); }
            get { return _isLoading; }
        }

        public DataTable DataTable
        {
            get { return _dataTable; }
            set { _dataTable = value; RaisePropertyChanged("DataTable"); }
        }

        public DataRowView Row
        {
            get { return _row; }
            set { _row = value; RaisePropertyChanged("Row"); }
        }

        public bool? IsSelectAll
        {
            set
            {
                _IsSelectAll = value;
                // A non-null value is written into every row's IsSelected column, so checking the
                // header ticks all rows and unchecking it clears them.
                if (_IsSelectAll.HasValue && this.DataTable != null)
                {
                    foreach (DataRow dataRow in this.DataTable.Rows)
                    {
                        dataRow["IsSelected"] = value;
                    }
                }
                RaisePropertyChanged("IsSelectAll");
            }
            get { return _IsSelectAll; }
        }

        public RolePermissionsListViewModel()
        {
            SearchAction = Search;
            AddCommand = new DelegateCommand(Add);
            DeleteCommand = new DelegateCommand(Delete);
            UpdateCommand = new DelegateCommand(update);
            SettingCommand = new DelegateCommand(SettingPerm);

            // The inner query sorts names with Oracle's NLSSORT pinyin collation and the outer
            // rownum filter keeps the first 5000 of that order; a rownum filter in the same query
            // as ORDER BY would cut before sorting. Every caller must pass an argument for {0},
            // even an empty string, or string.Format throws.
            BaseSql = @"select * from
                               (
                                select
	                                t . id,
	                                t . name,
	                                t .description,
	                                t .create_user,
	                                t .create_date,
	                                t .modify_user,
	                                t .modify_date
                                from
	                                t_role t   
                                    where 1 = 1 {0} order by nlssort( t . name,'NLS_SORT=SCHINESE_PINYIN_M')
                                            )  where rownum<=5000                          
                            ";

            // The list loads as soon as the view model is built.
            Query();
        }

        public void Search(string name)
        {
            try
            {
                // Single quotes are doubled so the text stays inside the SQL literal; e.g. a'b
                // gives and t.name like '%a''b%'. A null name gives '%%', which matches every
                // non-null name.
                string condition = $@"and t.name like '%{name?.Replace("'", "''")}%'";
                string sql = string.Format(BaseSql, condition);
                if (!string.IsNullOrEmpty(sql))
                {
                    // Clearing the old rows first blanks the grid while the worker runs.
                    DataTable?.Clear();
                    BackgroundWorker backgroundWorker = new BackgroundWorker();
                    backgroundWorker.DoWork += (sender, e) =>
                    {
                        try
                        {
                            IsLoading = true;
                            // Runs off the UI thread; the loaded table is later read through its
                            // IsSelected column by Delete, SettingPerm and IsSelectAll.
                            var dataTable = DataRequest.Query(sql, DataColumnUtils.IsSelectedDefaultFalse);
                            e.Result = dataTable;
                        }
                        catch (Exception ex)
                        {
                            // On failure e.Result stays null, so the completion handler sets
                            // DataTable to null.
                            MessageBox.Show(ex.Message);
                        }

                    };
                    backgroundWorker.RunWorkerCompleted += (sender, e) =>
                    {
                        // RunWorkerCompleted is raised on the thread that started the worker, so
                        // when started from the UI the table is published there.
                        DataTable = e.Result as DataTable;
                        IsLoading = false;
                    };
                    backgroundWorker.RunWorkerAsync();
                }

            }
            catch
            {

            }
        }

        public void Query()
        {
            try
            {
                if (!string.IsNullOrEmpty(BaseSql))
                {
                    DataTable?.Clear();
                    BackgroundWorker backgroundWorker = new BackgroundWorker();
                    backgroundWorker.DoWork += (sender, e) =>
                    {
                        try
                        {
                            // An empty condition gives the unfiltered list.
                            string sql = string.Format(BaseSql, "");
                            IsLoading = true;
                            var dataTable = DataRequest.Query(sql, DataColumnUtils.IsSelectedDefaultFalse);
                            e.Result = dataTable;
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show(ex.Message);
                        }

                    };
                    backgroundWorker.RunWorkerCompleted += (sender, e) =>
                    {
                        DataTable = e.Result as DataTable;
                        IsLoading = false;
                    };
                    backgroundWorker.RunWorkerAsync();
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        //公共方法,根据id更新某一行数据
        private void UpdateRow(int? id)
        {
            if (id == null)
                return;

            // Reruns the list query narrowed to one id, so the refreshed row has the same column
            // order as the grid's table and its ItemArray can be copied across whole; e.g. id 7
            // adds and t.id=7.
            string condition = $@"and t.id={id}";

            string sql = string.Format(BaseSql, condition);

            DataTable dh = DataRequest.Query(sql, DataColumnUtils.IsSelectedDefaultFalse, true);

            var dRow = dh?.Rows[0];

            // Every row in the current table with that ID is overwritten in place; nothing is
            // added if the role is not in the loaded list.
            DataTable.Select($"[ID] = {id}").ToList().ForEach(r =>
            {
                r.ItemArray = dRow.ItemArray;
            });

        }

        /// <summary>
        /// 添加数据
        /// </summary>
        public void Add()
        {
            try
            {
                // The add dialog's view model gets Id 0; a true result triggers a full reload,
                // since the new role's id is not known here.
                RolePermissionsAddWindow win = new RolePermissionsAddWindow();
                (win.DataContext as RolePermissionsAddViewModel).Id = 0;
                var result = win.ShowDialog();
                if (result == true)
                {
                    Query();
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        /// <summary>
        /// 修改数据
        /// </summary>
        public void update()
        {
            int? id = null;

            // Editing uses the focused row, not the ticked rows.
            if (Row != null)
            {
                id = Converter.Convert<int?>(Row["ID"]);
                RolePermissionsEditWindow win = new RolePermissionsEditWindow();
                (win.DataContext as RolePermissionsEditViewModel).Id = id;
                var result = win.ShowDialog();
                if (result == true)
                {
                    // Only the edited row is refreshed from the database.
                    UpdateRow(id);
                }
            }
            else
            {
                MessageBox.Show(Language.Get("Lang.PleaseCheckTheData"));
            }
        }

        /// <summary>
        /// 设置权限
        /// </summary>
        public void SettingPerm()
        {
            // Keys are 1-based row positions, values the role ids of ticked rows. The column is
            // looked up as "id"; DataRow lookup falls back to a case-insensitive match, so it
            // finds the ID column.
            Dictionary<string, string> ids = new Dictionary<string, string>();
            for (int i = 0; DataTable != null && i < DataTable.Rows.Count; i++)
            {
                // IsSelected is read through its string form, so the cell must hold text
                // bool.Parse accepts, such as True or False.
                if (bool.Parse(DataTable.Rows[i]["IsSelected"].ToString()))
                {
                    ids.Add((i + 1).ToString(), DataTable.Rows[i]["id"].ToString());
                }
            }
            
            // Exactly one ticked role is allowed: more than one shows a warning, none shows a
            // prompt.
            if (ids.Count > 1)
            {
                MessageBox.Show("只能修改一条数据哟！");
                return;
            }
            if (ids.Count == 1)
            {
                foreach (var item in ids)
                {
                    int? roleId = Converter.Convert<int?>(item.Value);
                    PermissionSettingsWindow win = new PermissionSettingsWindow();
                    (win.DataContext as PermissionSettingsWindowViewModel).Id = roleId;
                    // The dialog result is not checked and the list is not reloaded; permission
                    // codes are not among the listed columns.
                    win.ShowDialog();
                }
            }
            else
            {
                MessageBox.Show("请选择需要处理的数据");
            }
            
        }

        /// <summary>
        /// 删除数据
        /// </summary>
        public void Delete()
        {
            try
            {
                // Ticked rows, not the focused Row, are deleted. A null DataTable throws here and
                // the outer catch shows the message.
                var dataRows = DataTable.AsEnumerable().Where(i => bool.Parse(i["IsSelected"].ToString())).ToList();
                if (dataRows.Count > 0)
                {
                    var result = MessageBox.Show(Language.Get("Lang.Alert.ConfirmDeleteSelected", "Lang.Role"), Language.Get("Lang.Title.Alert"), MessageBoxButton.OKCancel, MessageBoxImage.Question);
                    if (result == MessageBoxResult.OK)
                    {
                        // The body is a JSON array of one-key objects, e.g. ticked ids 3 and 7
                        // give [{"id":3},{"id":7}].
                        var endObj = new List<object>();
                        List<DataRow> deletDataRows = new List<DataRow>();
                        foreach (var row in dataRows)
                        {
                            var x = new Dictionary<string, long>();
                            x.Add(
                                "id"
                                , long.Parse(row["ID"].ToString())
                            );
                            endObj.Add(x);
                            deletDataRows.Add(row);
                        }
                        try
                        {
                            string json = JsonConvert.SerializeObject(endObj);
                            var result1 = DataRequest.Post<int?>("/role/delete", json, 300000);
                            if (result1.Status == "success")
                            {

                                Toast.Show(Language.Get("Lang.DeleteSuccess"));
                                foreach (var item in deletDataRows)
                                {
                                    // Local rows are removed only after the server reports
                                    // success, so a failed call leaves the list as it was.
                                    DataTable.Rows.Remove(item);
                                }

                                // Copying the view into a new table gives the property a new
                                // instance, so the setter raises the change and bound grids
                                // rebind.
                                DataTable = DataTable.DefaultView.ToTable();
                            }
                            else
                            {
                                MessageBox.Show(Language.Get("Lang.DeleteFailed") + " " + result1.Message);
                            }
                        }
                        catch (Exception e)
                        {
                            MessageBox.Show(e.Message);
                            return;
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
               MessageBox.Show(e.Message);
            }
        }
    }
}
