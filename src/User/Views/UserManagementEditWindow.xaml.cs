/*
 * Once loaded, it runs QueryCommand on the UserManagementEditViewModel that must already serve as
 * the DataContext.
 */
namespace User.Views
{
    using System.Windows;
    using User.ViewModels;

    public partial class UserManagementEditWindow : Window
    {
        public UserManagementEditWindow()
        {
            InitializeComponent();
            Loaded += (s, e) => (DataContext as UserManagementEditViewModel).QueryCommand.Execute();
        }
    }
}
