/*
 * Tree node for binding in WPF views; only IsSelected raises change notifications.
 */
namespace User.Data
{
    using Microsoft.Practices.Prism.ViewModel;
    using System.Collections.ObjectModel;

    /// <summary>
    /// 权限树的节点：Name 显示的名称，Tag1 权限代码，Children 下级节点（叶子为 null）。
    /// </summary>
    public class Node : NotificationObject
    {
        private bool _isSelected;

        public string Name { get; set; }

        public string Tag1 { get; set; }

        public ObservableCollection<Node> Children { get; set; }

        public bool IsSelected
        {
            get { return _isSelected; }
            // Raises the notification even when the new value equals the old one.
            set { _isSelected = value; RaisePropertyChanged("IsSelected"); }
        }
    }
}
