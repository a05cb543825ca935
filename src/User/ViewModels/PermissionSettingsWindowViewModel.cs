/*
 * Loads one role's saved permission codes, ticks the matching nodes of the permission tree kept in
 * application properties, keeps parent ticks in step as the user toggles nodes, and posts the
 * ticked codes back for that role. Id must be set before LoadCommand runs Query, which fills
 * PerList and republishes PermissionRoot. SelectNode reruns the same pass with SelectItem naming
 * the node just toggled. FindNodeSelected1 pushes a toggle down to descendants and derives each
 * parent's tick as the OR of its children. Save then walks the tree with FindNode to collect the
 * ticked Tag1 values.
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
    using System.Data;
    using System.Linq;
    using System.Text.RegularExpressions;
    using System.Windows;

    public class PermissionSettingsWindowViewModel : NotificationObject
    {
        /// <summary>
        /// Permission codes saved for the role, split from its comma-separated permission column;
        /// stays null when that column is empty, so IsCheck then ticks nothing.
        /// </summary>
        private List<string> PerList;

        private bool _isLoading = false;

        private DataTable _dataTable;

        private IList<Node> _permissionRoot = new List<Node>();

        private int? _id;

        public DelegateCommand LoadCommand { get; private set; }

        public DelegateCommand<Window> SaveCommand { get; set; }

        public DelegateCommand<Window> CloseCommand { get; set; }

        public string BaseSql { get; set; }

        public int num { get; set; }

        public int numSelect { get; set; }

        public Node SelectItem { get; set; }

        public bool IsLoading
        {
            set { _isLoading = value; RaisePropertyChanged("IsLoading"); }
            get { return _isLoading; }
        }

        public IList<Node> PermissionRoot
        {
            set { _permissionRoot = value; RaisePropertyChanged("PermissionRoot"); }
            get { return _permissionRoot; }
        }

        public DataTable DataTable
        {
            get { return _dataTable; }
            set { _dataTable = value; RaisePropertyChanged("DataTable"); }
        }

        public int? Id
        {
            get { return _id; }
            set { _id = value; RaisePropertyChanged("Id"); }
        }

        public PermissionSettingsWindowViewModel()
        {
            LoadCommand = new DelegateCommand(Query);
            SaveCommand = new DelegateCommand<Window>(Save);
            CloseCommand = new DelegateCommand<Window>(Close);
        }

        public void Query()
        {
            // Reads the role's single permission value, a comma-separated list of codes, read back
            // under the key PERMISSION.
            var per = Converter.Convert<string>(DataRequest.QueryDictionary("select t.permission from t_role t where t.id=?", new object[] { Id }, true)["PERMISSION"]);
            if (!string.IsNullOrEmpty(per))
            {
                // Codes are kept exactly as stored, with no trimming, so an entry " a" would not
                // match the tag "a" in IsCheck.
                PerList = Regex.Split(per.ToString(), ",", RegexOptions.IgnoreCase).ToList();
            }
            // The tree is not loaded here; it must already be stored under PermissionRoot, because
            // a null list makes the collection constructor below throw.
            PermissionRoot = Application.Current.Properties["PermissionRoot"] as IList<Node>;
            // A throwaway root holds the top-level nodes as its children so FindNodeSelected1 can
            // treat the whole forest as one tree; while SelectItem is null every leaf is ticked
            // from PerList. Assigning its Children back gives PermissionRoot a new collection and
            // raises the change notice.
            Node roleRoot = new Node();
            roleRoot.Children = new System.Collections.ObjectModel.ObservableCollection<Node>(PermissionRoot);
            FindNodeSelected1(roleRoot, 0);
            PermissionRoot = roleRoot.Children;
        }

        private void Save(Window win)
        {
            // Each top-level node's own Tag1 is skipped because FindNode starts from its children;
            // ticked parents below that level are included, since the tree pass ticks a parent
            // when any child is ticked.
            List<string> perm = new List<string>();
            if(PermissionRoot != null)
            {
                foreach (var item in PermissionRoot)
                {
                    // FindNode returns codes each followed by a comma, e.g. "a,b,", so the
                    // trailing empty entry is dropped on split.
                    perm.AddRange(FindNode(item.Children.ToList()).Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                }
            }
            // An empty selection is refused, so this window never saves a role with no
            // permissions.
            if (perm.Count == 0)
            {
                MessageBox.Show(Language.Get("Lang.SelectPermition"));
                return;
            }
            try
            {
                string res = string.Join(",", perm.ToArray()).Replace(",,", ",");
                // The codes travel as one comma-joined string such as "a,b,c" in the field spelled
                // permitions.
                var p = new { id = Id, permitions = res };
                string data = JsonConvert.SerializeObject(p);
                var result = DataRequest.Post<int?>("/role/update", data, 300000);
                if (result.Status == "success")
                {
                    Toast.Show(Language.Get("Lang.UpdateSuccess"));
                    // Setting DialogResult on a window shown with ShowDialog closes it and hands
                    // true back to the caller.
                    win.DialogResult = true;
                }
                else
                {
                    MessageBox.Show(Language.Get("Lang.UpdateFailed"));
                }
            }
            catch (Exception e)
            {
                MessageBox.Show("Exception:" + e.Message);
            }
        }

        /// <summary>
        /// Depth-first, pre-order walk: a ticked node's Tag1 is added before its descendants' tags,
        /// so a ticked parent P over ticked leaves L1 and L2 gives "P,L1,L2,". Nodes without a Tag1
        /// add nothing, but their children are still visited.
        /// </summary>
        private string FindNode(List<Node> nodes)
        {
            string result = "";
            foreach (Node item in nodes)
            {
                if (item.IsSelected == true)
                {
                    if (item.Tag1 != null)
                        result = result + item.Tag1.ToString() + ",";
                }
                if (item.Children != null)
                {
                    string x = FindNode(item.Children.ToList());
                    if (!string.IsNullOrEmpty(x))
                    {
                        result += x;
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Recomputes ticks in the subtree under item and returns whether anything in it is ticked.
        /// type carries a pending toggle down: 0 keeps leaves as they are, 1 forces them on, -1
        /// forces them off. Example: the user unticks parent P; at P's level the match sets type1
        /// to -1, every leaf under P is set false, and P and its ancestors are then recomputed from
        /// their children.
        /// </summary>
        private bool FindNodeSelected1(Node item, int type)
        {
            // Leaves hold the real state; parents are only aggregated from them in the branch
            // below.
            if (item.Children == null)
            {
                // With no toggle pending, as on first load, the leaf follows the saved codes.
                if (SelectItem == null)
                {
                   return item.IsSelected = IsCheck(item.Tag1.ToString());
                }
                else
                {
                    // A leaf matching the toggled node by Name and Tag1 takes that node's new
                    // state directly.
                    if(SelectItem.Name == item.Name && SelectItem.Tag1 == item.Tag1)
                    {
                        return item.IsSelected = SelectItem.IsSelected;
                    }
                    else
                    {
                        if (type == 0)
                        {
                            return item.IsSelected;
                        }
                        else
                        {
                            return item.IsSelected = type == 1 ? true : false;
                        }
                        
                    }
                }
              
            }
            else
            {
                // All children are visited even after one returns true, so every leaf receives its
                // forced value; the parent is ticked if any child is, and a parent with an empty
                // child list ends up unticked.
                var isSelected = false;
                foreach (Node item2 in item.Children)
                {
                    var type1 = 0;
                    if (SelectItem != null)
                    {
                        // Reaching the toggled node turns its new state into a forced value for
                        // all its descendants; other children inherit whatever value the caller
                        // passed, and with no SelectItem they stay at 0.
                        if(SelectItem.Name == item2.Name && SelectItem.Tag1 == item2.Tag1)
                        {
                            type1 = SelectItem.IsSelected == true ? 1 : -1;
                        }
                        else
                        {
                            type1 = type;
                        }
                    }
                    var result = FindNodeSelected1(item2, type1);
                    isSelected = isSelected ? isSelected : result;
                }
                item.IsSelected = isSelected;
                return isSelected;
            }
        }


        /// <summary>
        /// 判断是否需要选中
        /// </summary>
        /// <param name="permition"></param>
        /// <returns></returns>
        public bool IsCheck(string permition)
        {
            if (PerList != null)
            {
                foreach (string item in PerList)
                {
                    if (item.Equals(permition))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        private void Close(Window win)
        {
            win.Close();
        }

        /// <summary>
        /// Reruns the tick pass over the current tree with node as the toggle source, then
        /// republishes the tree so bindings refresh.
        /// </summary>
        public void SelectNode(Node node)
        {
            SelectItem = node;
            Node roleRoot = new Node();
            roleRoot.Children = new System.Collections.ObjectModel.ObservableCollection<Node>(PermissionRoot);
            FindNodeSelected1(roleRoot, 0);
            PermissionRoot = roleRoot.Children;

        }
            
    }
}
