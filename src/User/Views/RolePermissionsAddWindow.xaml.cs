/*
 * Once the window has loaded, it runs QueryCommand on its RolePermissionsAddViewModel, which must
 * already be the DataContext.
 */
namespace User.Views
{
    using System.Windows;
    using User.ViewModels;

    public partial class RolePermissionsAddWindow : Window
    {
        public RolePermissionsAddWindow()
        {
            InitializeComponent();
            Loaded += (s, e) => (DataContext as RolePermissionsAddViewModel).QueryCommand.Execute();
        }
    }
}
