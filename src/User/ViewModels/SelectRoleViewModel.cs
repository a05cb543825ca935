/*
 * Backs a role picker dialog: the constructor loads roles from DataProvider.LoadRole, the user
 * ticks rows, and OK turns the ticked rows into comma-joined RoleName and RoleId strings for the
 * caller to read after a true dialog result. Cancel closes with false and leaves both strings as
 * they were.
 */
namespace User.ViewModels
{
    using Common.Utils;
    using Data;
    using DataAccess;
    using Microsoft.Practices.Prism.Commands;
    using Microsoft.Practices.Prism.ViewModel;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using System.Windows;

    public class SelectRoleViewModel : NotificationObject
    {
        #region parameters
        private DataTable _dataTable;

        private string _roleName;

        private string _roleId;
        #endregion
        #region commands

        public DelegateCommand<Window> OKCommand { get; private set; }

        public DelegateCommand<Window> CancelCommand { get; private set; }

        public DataTable DataTable
        {
            get { return _dataTable; }
            set { _dataTable = value; RaisePropertyChanged("DataTable"); }
        }

        public string RoleName
        {
            get { return _roleName; }
            set { _roleName = value; RaisePropertyChanged("RoleName"); }
        }

        public string RoleId
        {
            get { return _roleId; }
            set { _roleId = value; RaisePropertyChanged("RoleId"); }
        }

        #endregion
        public SelectRoleViewModel()
        {
            OKCommand = new DelegateCommand<Window>(OK);
            CancelCommand = new DelegateCommand<Window>(Cancel);

            DataTable = DataProvider.LoadRole();
        }


        public void OK(Window window)
        {
            // Each row's IsSelected is read as text through bool.Parse. With nothing ticked, both
            // strings become empty and the dialog still closes with true.
            var dataRows = DataTable.AsEnumerable().Where(i => bool.Parse(i["IsSelected"].ToString())).ToList();
            if (dataRows != null)
            {
                var names = new List<string>();
                var ids = new List<string>();
                foreach (var item in dataRows)
                {
                    // The row whose name equals the localized None label is left out of both
                    // lists, so picking it alone yields empty strings.
                    if (item["NAME"].ToString() != Language.Get("Lang.None"))
                    {
                        names.Add(item["NAME"].ToString());
                        ids.Add(item["ID"].ToString());
                    }
                }
                // Names and ids are joined in the same row order, so the nth name matches the nth
                // id, e.g. "Admin,Guest" with "1,4".
                RoleName = string.Join(",", names);
                RoleId = string.Join(",", ids);
                if (window != null)
                {
                    // DialogResult is set before closing so the ShowDialog caller sees true.
                    window.DialogResult = true;
                    window.Close();
                }
            }
            else
            {
                MessageBox.Show(Language.Get("Lang.PleaseCheckTheData"));
            }
        }

        public void Cancel(Window window)
        {
            if (window != null)
            {
                window.DialogResult = false;
                window.Close();
            }
        }

    }
}
