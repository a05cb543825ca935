/*
 * Loads its markup-defined content and adds no behaviour of its own.
 */
namespace User.Views
{
    using System.Windows;

    public partial class SelectRoleWindow : Window
    {
        public SelectRoleWindow()
        {
            InitializeComponent();
        }
    }
}
