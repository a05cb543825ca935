/*
 * Lists the stock items of the current pattern (maindata.Pattern3) a page at a time, next to a
 * list of the activity names for that pattern. Double-clicking an activity copies the current
 * item's fields into the shared static t* boxes and opens StorageActivity1 inside a full-size
 * panel. When that form closes, the first row returned for the pattern gets a DataInputID if it
 * has none. After that the grid is reloaded and the main window is refreshed. The public statics
 * are shared by every instance, and each new instance replaces panel and list.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;

namespace User
{
    //Stock items of the pattern: an activity chosen for the current item is recorded in StorageActivity1
    public partial class StorageActivity : Form
    {
        #region Fields

        /// <summary>
        /// Reassigned in InitializeComponent, so it always refers to the panel of the most recently
        /// constructed form.
        /// </summary>
        public static Panel panel = new Panel();
        public static ListBox list = new ListBox();
        /// <summary>
        /// A hand-off buffer for the current item; these boxes are not placed on this form.
        /// </summary>
        public static TextBox t1 = new TextBox(), t2 = new TextBox(), t3 = new TextBox(), t4 = new TextBox(), t5 = new TextBox(), t6 = new TextBox(), t7 = new TextBox(), t8 = new TextBox(), t9 = new TextBox(), t10 = new TextBox(),
            t11 = new TextBox(), t12 = new TextBox(), t13 = new TextBox(), t14 = new TextBox(), t15 = new TextBox(), t16 = new TextBox(), t17 = new TextBox(), t18 = new TextBox(), t19 = new TextBox(), t20 = new TextBox(),
            t21 = new TextBox(), t22 = new TextBox(), t23 = new TextBox(), t24 = new TextBox(), t25 = new TextBox(), t26 = new TextBox(), t27 = new TextBox(), t28 = new TextBox(), t29 = new TextBox(), t30 = new TextBox(),
            t31 = new TextBox(), t32 = new TextBox(), t33 = new TextBox(), t34 = new TextBox(), t35 = new TextBox(), t36 = new TextBox(), t37 = new TextBox(), t38 = new TextBox(), t39 = new TextBox(), t40 = new TextBox(),
            t41 = new TextBox(), t42 = new TextBox();

        DataSet dsData = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip.Text once, when the form is constructed.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daData = new SqlDataAdapter();
        BindingSource DataBS = new BindingSource();
        DataSet dsAct = new DataSet();
        SqlDataAdapter daAct = new SqlDataAdapter();
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        ApplicationData maindata = ApplicationData.getInstance();

        DataGridView dg;
        Button first, previous, next, last;
        Label page, nlast;

        #endregion

        public StorageActivity()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Builds the layout in code. The buttons sit at x = 10, 55, 190 and 235 (i × 45, plus 90
        /// from the third), which leaves room for page at 105 and nlast at 145. The panel is added
        /// first and sent to the back, so the grid covers it until list_DoubleClick brings it
        /// forward.
        /// </summary>
        void InitializeComponent()
        {
            dg = new DataGridView();
            panel = new Panel();
            list = new ListBox();
            first = new Button(); previous = new Button(); next = new Button(); last = new Button();
            page = new Label(); nlast = new Label();
            this.SuspendLayout();

            dg.Location = new Point(10, 10);
            dg.Size = new Size(780, 460);
            dg.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom;
            dg.ReadOnly = true;
            dg.AllowUserToAddRows = false;
            dg.AllowUserToDeleteRows = false;
            dg.MultiSelect = false;
            dg.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dg.BackgroundColor = Color.White;
            dg.Name = "dg";

            list.Location = new Point(800, 10);
            list.Size = new Size(170, 460);
            list.Anchor = AnchorStyles.Top | AnchorStyles.Right | AnchorStyles.Bottom;
            list.Name = "list";
            list.DoubleClick += new EventHandler(list_DoubleClick);

            panel.Location = new Point(0, 0);
            panel.Size = new Size(980, 510);
            panel.Anchor = dg.Anchor;
            panel.Name = "panel";

            Button[] nav = { first, previous, next, last };
            string[] navText = { "|<", "<", ">", ">|" };
            for (int i = 0; i < 4; i++)
            {
                nav[i].Location = new Point(10 + i * 45 + (i >= 2 ? 90 : 0), 478);
                nav[i].Size = new Size(40, 24);
                nav[i].Text = navText[i];
                nav[i].Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            }
            page.Location = new Point(105, 482); page.Size = new Size(40, 20); page.Text = "1"; page.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            nlast.Location = new Point(145, 482); nlast.Size = new Size(40, 20); nlast.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            first.Click += new EventHandler(first_Click);
            previous.Click += new EventHandler(previous_Click);
            next.Click += new EventHandler(next_Click);
            last.Click += new EventHandler(last_Click);

            this.ClientSize = new Size(980, 510);
            this.Controls.Add(panel);
            this.Controls.AddRange(new Control[] { dg, list, first, previous, page, nlast, next, last });
            this.BackColor = Color.White;
            this.Name = "StorageActivity";
            this.Text = "Storage";
            this.Load += new EventHandler(StorageActivity_Load);
            this.ResumeLayout(false);
            panel.SendToBack();
        }

        void StorageActivity_Load(object sender, EventArgs e)
        {
            string storagedetails = rm.GetString("storagedetails.Text");
            // A non-empty Bmenu1 replaces the resource title.
            this.Text = string.IsNullOrEmpty(maindata.Bmenu1) ? storagedetails : maindata.Bmenu1;

            // "Other activity" first, then the storage activities of the pattern (IN, OUT, ORDER, ...)
            list.Items.Clear();
            list.Items.Add(rm.GetString("activityother"));
            // Reads every row of Activities1 and keeps only the row whose ID text equals Pattern3.
            // Its Activity1 to Activity20 columns are added in order, and empty or DBNull values
            // are skipped.
            SqlDataAdapter da = new SqlDataAdapter(new SqlCommand("SELECT * from Activities1", cs));
            DataTable activities = new DataTable();
            da.Fill(activities);
            foreach (DataRow row in activities.Rows)
            {
                if (row["ID"].ToString() != maindata.Pattern3)
                    continue;
                for (int i = 1; i <= 20; i++)
                    if (row["Activity" + i].ToString() != "")
                        list.Items.Add(row["Activity" + i].ToString());
            }
            load();
        }

        //One page (25 rows) of the stock items of the pattern
        void load()
        {
            PagedData.Fill(cs, "storagedetails_proc", page.Text, daData, dsData, "StorageDetails");
            DataBS.DataSource = dsData.Tables["StorageDetails"];
            dg.DataSource = DataBS;

            // Columns copy header and visibility by name from Main.storagedata1; a column missing
            // there is hidden.
            foreach (DataGridViewColumn c in dg.Columns)
            {
                DataGridViewColumn m = Main.storagedata1.Columns[c.Name];
                if (m != null)
                {
                    c.HeaderText = m.HeaderText;
                    c.Visible = m.Visible;
                }
                else
                    c.Visible = false;
            }

            nlast.Text = PagedData.Count(cs, "storagecount_proc");
        }

        //The current item goes to StorageActivity1 through the t* boxes
        void list_DoubleClick(object sender, EventArgs e)
        {
            DataRowView row = DataBS.Current as DataRowView;
            // Needs both a chosen activity (the selected list text) and a current item.
            if (list.Text == "" || row == null)
                return;
            // Parallel arrays of 21, matched by index, e.g. t42 holds Discount and t37 holds ID;
            // DBNull values become empty strings.
            TextBox[] boxes = { t1, t2, t3, t4, t5, t6, t7, t8, t9, t10, t42, t11, t12, t13, t14, t15, t16, t37, t39, t40, t41 };
            string[] names = { "Code", "Amount", "SN", "Supplier", "Manufacturer", "Type", "Tax", "Purchase", "Selling", "VAT", "Discount", "Remark", "Date", "Time", "DataBaseUser", "Pattern", "PatternID", "ID", "supplierID", "manufacturerID", "typeID" };
            for (int i = 0; i < boxes.Length; i++)
                boxes[i].Text = Convert.ToString(row[names[i]]);
            // t17 to t36 receive the columns Collumn1 to Collumn20, spelled as the table names
            // them.
            TextBox[] columns = { t17, t18, t19, t20, t21, t22, t23, t24, t25, t26, t27, t28, t29, t30, t31, t32, t33, t34, t35, t36 };
            for (int i = 0; i < columns.Length; i++)
                columns[i].Text = Convert.ToString(row["Collumn" + (i + 1)]);

            StorageActivity1 frm1 = new StorageActivity1();
            // A Form must have TopLevel false before it can be added to another control's
            // Controls.
            frm1.TopLevel = false;
            frm1.FormBorderStyle = FormBorderStyle.None;
            frm1.Dock = DockStyle.Fill;
            // Closing the embedded form is what triggers the DataInputID step and the refresh.
            frm1.FormClosed += new FormClosedEventHandler(frm1_FormClosed);
            panel.Controls.Add(frm1);
            panel.BringToFront();
            frm1.Show();
        }

        //The recorded activity gets its case number Year_ID; the items and the main window are refreshed
        void frm1_FormClosed(object sender, FormClosedEventArgs e)
        {
            SqlCommand cmd = new SqlCommand("infowarning1updatedatainputid_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            SqlParameter pat = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            SqlParameter pag = new SqlParameter("@Pagesize", SqlDbType.NVarChar, -1);
            SqlParameter pagn = new SqlParameter("@Pagenum", SqlDbType.NVarChar, -1);
            pat.Direction = ParameterDirection.InputOutput;
            pag.Direction = ParameterDirection.InputOutput;
            pagn.Direction = ParameterDirection.InputOutput;
            pat.Value = maindata.Pattern3;
            // Page size and number 1 are sent as text, and only the first returned row is
            // examined.
            pag.Value = "1";
            pagn.Value = "1";
            cmd.Parameters.Add(pat);
            cmd.Parameters.Add(pag);
            cmd.Parameters.Add(pagn);
            daAct.SelectCommand = cmd;
            dsAct.Clear();
            daAct.Fill(dsAct, "StorageActivity");
            DataTable newest = dsAct.Tables["StorageActivity"];
            // Only an empty DataInputID (DBNull reads as "") is filled, so an existing case number
            // is never overwritten.
            if (newest.Rows.Count > 0 && Convert.ToString(newest.Rows[0]["DataInputID"]) == "")
            {
                SqlCommand upd = new SqlCommand("UPDATE StorageActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
                upd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = newest.Rows[0]["ID"].ToString();
                // The value is the current year, an underscore and the row ID, e.g. ID 57 gives
                // "<year>_57".
                upd.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy") + "_" + newest.Rows[0]["ID"].ToString();
                // ExecuteNonQuery needs the connection open; it is closed right after.
                cs.Open();
                upd.ExecuteNonQuery();
                cs.Close();
            }
            // Reloads on the same page, so the new state of the item shows.
            load();
            Main.btn1.PerformClick();
        }

        void first_Click(object sender, EventArgs e)
        {
            page.Text = "1";
            load();
        }

        void previous_Click(object sender, EventArgs e)
        {
            // Page "1" does not move further back.
            if (page.Text != "1")
            {
                page.Text = (Convert.ToInt32(page.Text) - 1).ToString();
                load();
            }
        }

        void next_Click(object sender, EventArgs e)
        {
            // Stops once the page text equals the last page text.
            if (page.Text != nlast.Text)
            {
                page.Text = (Convert.ToInt32(page.Text) + 1).ToString();
                load();
            }
        }

        void last_Click(object sender, EventArgs e)
        {
            page.Text = nlast.Text;
            load();
        }
    }
}
