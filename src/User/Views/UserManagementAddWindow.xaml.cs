/*
 * When the window has loaded, it runs QueryCommand on its UserManagementAddViewModel, which must
 * be the DataContext by then.
 */
namespace User.Views
{
    using System.Windows;
    using User.ViewModels;

    public partial class UserManagementAddWindow : Window
    {
        public UserManagementAddWindow()
        {
            InitializeComponent();
            Loaded += (s, e) => (DataContext as UserManagementAddViewModel).QueryCommand.Execute();
        }
    }
}
