namespace User.Views
{
    using System.Windows;
    using System.Windows.Controls;
    using User.Data;
    using User.ViewModels;

    public partial class PermissionSettingsWindow : Window
    {
        public PermissionSettingsWindow()
        {
            InitializeComponent();
            Loaded += (s, e) => (DataContext as PermissionSettingsWindowViewModel).LoadCommand.Execute();
        }

        // A ticked or cleared node is handed on to its children and parents.
        private void OnNodeClick(object sender, RoutedEventArgs e)
        {
            (DataContext as PermissionSettingsWindowViewModel).SelectNode((sender as CheckBox).DataContext as Node);
        }
    }
}
