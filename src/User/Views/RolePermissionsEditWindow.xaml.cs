/*
 * After loading, it runs QueryCommand on the RolePermissionsEditViewModel that must already be set
 * as the DataContext.
 */
namespace User.Views
{
    using System.Windows;
    using User.ViewModels;

    public partial class RolePermissionsEditWindow : Window
    {
        public RolePermissionsEditWindow()
        {
            InitializeComponent();
            Loaded += (s, e) => (DataContext as RolePermissionsEditViewModel).QueryCommand.Execute();
        }
    }
}
