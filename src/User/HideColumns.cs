/*
 * Lists a grid's columns in a checked list and shows or hides each column as its item is checked
 * or unchecked. The grid and the pattern grid are supplied as delegates and read on each use; only
 * columns that exist and are visible in the pattern grid are offered, and items are matched back
 * to columns by header text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace User
{
    //Show or hide the columns of DataInterface's records grid; HideColumns1, HideColumnsS and HideColumnsS1 hand in their grids
    public partial class HideColumns : Form
    {
        protected CheckedListBox list;
        Button close;
        Func<DataGridView> grid, pattern;   // the grid whose columns are shown or hidden, and Main's grid of the pattern's columns

        public HideColumns() : this("HideColumns", () => DataInterface.dgcopy, () => Main.dgdata1)
        {
        }

        protected HideColumns(string name, Func<DataGridView> grid, Func<DataGridView> pattern)
        {
            this.grid = grid;
            this.pattern = pattern;
            InitializeComponent();
            // Name is set after InitializeComponent, which would otherwise overwrite it with
            // "HideColumns".
            this.Name = name;
        }

        void InitializeComponent()
        {
            list = new CheckedListBox();
            close = new Button();
            this.SuspendLayout();
            list.Location = new Point(10, 10);
            list.Size = new Size(260, 400);
            list.CheckOnClick = true;
            list.Name = "list";
            close.Location = new Point(190, 420); close.Size = new Size(80, 26); close.Text = "OK"; close.Name = "close";
            close.Click += new EventHandler(close_Click);
            this.ClientSize = new Size(280, 456);
            this.Controls.AddRange(new Control[] { list, close });
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Name = "HideColumns";
            this.Text = "Columns";
            this.Load += new EventHandler(HideColumns_Load);
            this.ResumeLayout(false);
        }

        //Columns that Main shows for the pattern, checked when visible
        void HideColumns_Load(object sender, EventArgs e)
        {
            foreach (DataGridViewColumn c in grid().Columns)
            {
                DataGridViewColumn m = pattern().Columns[c.Name];
                if (m == null || m.Visible == false)
                    continue;
                list.Items.Add(c.HeaderText, c.Visible);
            }
            // Subscribing after the items are added keeps their initial check states from being
            // written back to the grid.
            list.ItemCheck += new ItemCheckEventHandler(list_ItemCheck);
        }

        void list_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            string header = list.Items[e.Index].ToString();
            // The new state comes from e.NewValue because the item is not yet checked when
            // ItemCheck fires; every column with that header text is toggled.
            foreach (DataGridViewColumn c in grid().Columns)
                if (c.HeaderText == header)
                    c.Visible = e.NewValue == CheckState.Checked;
        }

        void close_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
