using System;
using System.Drawing;
using System.Windows.Forms;

namespace User
{
    //Show or hide the columns of StorageInterface's items grid
    public partial class HideColumnsS : Form
    {
        CheckedListBox list;
        Button close;

        public HideColumnsS()
        {
            InitializeComponent();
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
            this.Name = "HideColumnsS";
            this.Text = "Columns";
            this.Load += new EventHandler(HideColumnsS_Load);
            this.ResumeLayout(false);
        }

        //Columns that Main shows for the pattern, checked when visible
        void HideColumnsS_Load(object sender, EventArgs e)
        {
            foreach (DataGridViewColumn c in StorageInterface.dgcopy.Columns)
            {
                DataGridViewColumn m = Main.storagedata1.Columns[c.Name];
                if (m == null || m.Visible == false)
                    continue;
                list.Items.Add(c.HeaderText, c.Visible);
            }
            list.ItemCheck += new ItemCheckEventHandler(list_ItemCheck);
        }

        void list_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            string header = list.Items[e.Index].ToString();
            foreach (DataGridViewColumn c in StorageInterface.dgcopy.Columns)
                if (c.HeaderText == header)
                    c.Visible = e.NewValue == CheckState.Checked;
        }

        void close_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
