namespace User.Views
{
    using System.Windows;
    using System.Windows.Controls;
    using User.ViewModels;

    public partial class UserSettingPpasswordWindow : Window
    {
        public UserSettingPpasswordWindow()
        {
            InitializeComponent();
            Loaded += (s, e) => (DataContext as UserSettingPpasswordViewModel).QueryCommand.Execute();
        }

        // A PasswordBox cannot be bound: its text is handed to the view model here.
        private void OnPasswordChanged(object sender, RoutedEventArgs e)
        {
            (DataContext as UserSettingPpasswordViewModel).PassWord = (sender as PasswordBox).Password;
        }
    }
}
