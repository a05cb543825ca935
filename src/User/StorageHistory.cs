/*
 * Shows a read-only, paged history of storage activity and copies the selected row's fields into
 * static text boxes, together with the item's current stock. On Load the form sets its title and
 * labels and then calls load(). load() fetches one page, takes column headers and visibility from
 * Main.storagehistory1, reloads the stock table and pushes the current row into the boxes. The
 * paging buttons change page.Text and call load() again. IN and Info open a child form inside pan1
 * on top of the grid, Due filters the loaded page by reminder date, and Refresh removes that
 * filter.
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
    //Storage activity history of the pattern: goods received against an order (StorageActivity2) and due reminders (InfoWarning1)
    public partial class StorageHistory : Form
    {
        #region Fields

        /// <summary>
        /// These are static, so every StorageHistory instance shares them, and each new instance's
        /// InitializeComponent replaces them with fresh controls.
        /// </summary>
        public static TextBox w1, w2, w3, w4, w6, w7, w8, w10, w11, w12, w13, w14, w15, infod;
        public static Panel pan1;
        public static Button bat1, bat2, bat3, bat4, bat5;
        public static Label l2, l3;
        public static DataGridView adg;

        DataSet dsActivity = new DataSet();
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daActivity = new SqlDataAdapter();
        BindingSource ActivityBS = new BindingSource();
        /// <summary>
        /// Holds the stock rows (ID, Code, Amount) for the current pattern; it is refilled by each
        /// load() and searched on every selection change.
        /// </summary>
        DataTable details = new DataTable();
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        ApplicationData maindata = ApplicationData.getInstance();

        Button first, previous, next, last;
        Label page, nlast;

        #endregion

        public StorageHistory()
        {
            InitializeComponent();
        }

        void InitializeComponent()
        {
            adg = new DataGridView();
            pan1 = new Panel();
            bat1 = new Button(); bat2 = new Button(); bat3 = new Button(); bat4 = new Button(); bat5 = new Button();
            l2 = new Label();
            l3 = new Label();
            w1 = new TextBox(); w2 = new TextBox(); w3 = new TextBox(); w4 = new TextBox(); w6 = new TextBox(); w7 = new TextBox();
            w8 = new TextBox(); w10 = new TextBox(); w11 = new TextBox(); w12 = new TextBox(); w13 = new TextBox();
            w14 = new TextBox(); w15 = new TextBox(); infod = new TextBox();
            first = new Button(); previous = new Button(); next = new Button(); last = new Button();
            page = new Label(); nlast = new Label();
            this.SuspendLayout();

            adg.Location = new Point(10, 45);
            adg.Size = new Size(960, 420);
            adg.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom;
            adg.ReadOnly = true;
            adg.AllowUserToAddRows = false;
            adg.AllowUserToDeleteRows = false;
            adg.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            adg.BackgroundColor = Color.White;
            adg.Name = "adg";
            adg.SelectionChanged += new EventHandler(adg_SelectionChanged);

            pan1.Location = new Point(0, 0);
            pan1.Size = new Size(980, 510);
            pan1.Anchor = adg.Anchor;
            pan1.Name = "pan1";

            Button[] bats = { bat1, bat2, bat3, bat5, bat4 };
            string[] texts = { "IN", "Refresh", "Info", "Due", "Close" };
            for (int i = 0; i < bats.Length; i++)
            {
                bats[i].Location = new Point(10 + i * 90, 10);
                bats[i].Size = new Size(84, 26);
                bats[i].Text = texts[i];
            }
            bat1.Name = "bat1"; bat2.Name = "bat2"; bat3.Name = "bat3"; bat4.Name = "bat4"; bat5.Name = "bat5";
            bat1.Click += new EventHandler(bat1_Click);
            bat2.Click += new EventHandler(bat2_Click);
            bat3.Click += new EventHandler(bat3_Click);
            bat4.Click += new EventHandler(bat4_Click);
            bat5.Click += new EventHandler(bat5_Click);

            l2.Location = new Point(470, 14); l2.Size = new Size(70, 20); l2.Name = "l2";
            w14.Location = new Point(540, 11); w14.Size = new Size(110, 20); w14.ReadOnly = true; w14.Name = "w14";
            l3.Location = new Point(660, 14); l3.Size = new Size(70, 20); l3.Name = "l3";
            w15.Location = new Point(730, 11); w15.Size = new Size(110, 20); w15.ReadOnly = true; w15.Name = "w15";

            Button[] nav = { first, previous, next, last };
            string[] navText = { "|<", "<", ">", ">|" };
            for (int i = 0; i < 4; i++)
            {
                nav[i].Location = new Point(10 + i * 45 + (i >= 2 ? 90 : 0), 475);
                nav[i].Size = new Size(40, 24);
                nav[i].Text = navText[i];
                nav[i].Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            }
            page.Location = new Point(105, 479); page.Size = new Size(40, 20); page.Text = "1"; page.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            nlast.Location = new Point(145, 479); nlast.Size = new Size(40, 20); nlast.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            first.Click += new EventHandler(first_Click);
            previous.Click += new EventHandler(previous_Click);
            next.Click += new EventHandler(next_Click);
            last.Click += new EventHandler(last_Click);

            this.ClientSize = new Size(980, 510);
            this.Controls.Add(pan1);
            this.Controls.Add(adg);
            this.Controls.AddRange(new Control[] { bat1, bat2, bat3, bat4, bat5, l2, w14, l3, w15, first, previous, page, nlast, next, last });
            this.BackColor = Color.White;
            this.Name = "StorageHistory";
            this.Text = "History";
            this.Load += new EventHandler(StorageHistory_Load);
            this.ResumeLayout(false);
            pan1.SendToBack();
        }

        void StorageHistory_Load(object sender, EventArgs e)
        {
            string storagehistory = rm.GetString("storagehistory.Text");
            this.Text = string.IsNullOrEmpty(maindata.Bmenu3) ? storagehistory : maindata.Bmenu3;
            l2.Text = Main.storagehistory1.Columns["Status"].HeaderText;
            l3.Text = "Info";
            load();
        }

        //One page (25 rows) of the storage activity history of the pattern, newest first
        void load()
        {
            PagedData.Fill(cs, "storagehistory_proc", page.Text, daActivity, dsActivity, "StorageActivity");
            ActivityBS.DataSource = dsActivity.Tables["StorageActivity"];
            adg.DataSource = ActivityBS;

            // Each column copies its header and visibility from the column of the same name in
            // Main.storagehistory1; a column with no match there is hidden, except InfoDate, which
            // keeps its generated state.
            foreach (DataGridViewColumn c in adg.Columns)
            {
                DataGridViewColumn m = Main.storagehistory1.Columns[c.Name];
                if (m != null)
                {
                    c.HeaderText = m.HeaderText;
                    c.Visible = m.Visible;
                }
                else if (c.Name != "InfoDate")
                    c.Visible = false;
            }

            // Stock of the items, for the amounts handed to StorageActivity2 and InfoWarning1
            SqlCommand cmdd = new SqlCommand("SELECT ID, Code, Amount FROM StorageDetails WHERE PatternID = @patternid", cs);
            cmdd.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = maindata.Pattern3;
            // Cleared first because Fill appends rows to an existing table that has no key, so
            // each reload would otherwise duplicate the stock rows.
            details.Clear();
            new SqlDataAdapter(cmdd).Fill(details);

            nlast.Text = PagedData.Count(cs, "countstoragehistory_proc");
            // Called directly so the boxes match the newly bound first row even if the grid raises
            // no SelectionChanged when it is rebound.
            adg_SelectionChanged(adg, EventArgs.Empty);
        }

        //The current row is handed to StorageActivity2 and InfoWarning1 through the w* boxes
        void adg_SelectionChanged(object sender, EventArgs e)
        {
            DataRowView row = ActivityBS.Current as DataRowView;
            // boxes and names are parallel arrays, so boxes[i] receives column names[i]; w1 and
            // w13 both get ID, and w15 and infod both get InfoDate, so both arrays must keep the
            // same length and order.
            TextBox[] boxes = { w1, w2, w3, w4, w6, w7, w8, w13, w14, w15, infod };
            string[] names = { "ID", "Year", "DataInputID", "DataID", "Pattern", "PatternID", "Code", "ID", "Status", "InfoDate", "InfoDate" };
            for (int i = 0; i < boxes.Length; i++)
            {
                // With no current row, for example an empty page or a filter that matches nothing,
                // every box is emptied, because Convert.ToString gives an empty string for null
                // and for DBNull.
                object v = row == null ? null : row[names[i]];
                if (v is DateTime)
                    boxes[i].Text = ((DateTime)v).ToShortDateString();
                else
                    boxes[i].Text = Convert.ToString(v);
            }
            // w10/w12: stock of the item now; w11: amount of an order
            string stock = "";
            // The last matching stock row wins. A row matches when its ID equals DataID (w4), and
            // only when w4 is empty can it match on Code (w8). Example: w4 empty, w8 "A1" and a
            // row with Code A1 and Amount 5 give w10 = w12 = "5"; with no match both stay empty.
            foreach (DataRow d in details.Rows)
                if (d["ID"].ToString() == w4.Text || (w4.Text == "" && d["Code"].ToString() == w8.Text))
                    stock = d["Amount"].ToString();
            w10.Text = stock;
            w12.Text = stock;
            // Only ORDER rows get an amount here, and bat1 treats an empty w11 as "not an order".
            w11.Text = row != null && row["Activity"].ToString() == "ORDER" ? row["Amount"].ToString() : "";
        }

        //Show a child form in pan1, hiding the history's buttons until it closes
        void embed(Form f)
        {
            bat1.Hide();
            bat2.Hide();
            bat3.Hide();
            bat5.Hide();
            l2.Hide();
            l3.Hide();
            w14.Hide();
            w15.Hide();
            // A form has to stop being top-level before it can be added to another control's
            // Controls; otherwise Add throws.
            f.TopLevel = false;
            f.FormBorderStyle = FormBorderStyle.None;
            f.Dock = DockStyle.Fill;
            pan1.Controls.Add(f);
            pan1.BringToFront();
            f.Show();
        }

        //Goods received against the selected order
        void bat1_Click(object sender, EventArgs e)
        {
            // Requires a current row (ID in w1) that is an ORDER (amount in w11).
            if (w1.Text != "" && w11.Text != "")
                embed(new StorageActivity2());
        }

        void bat2_Click(object sender, EventArgs e)
        {
            ActivityBS.RemoveFilter();
            load();
        }

        //Reminder of the selected order
        void bat3_Click(object sender, EventArgs e)
        {
            if (w13.Text != "")
                embed(new InfoWarning1());
        }

        void bat4_Click(object sender, EventArgs e)
        {
            Close();
        }

        //Rows of this page whose reminder date has come
        void bat5_Click(object sender, EventArgs e)
        {
            // DataView filter dates go between # and are read month first, so the invariant
            // MM/dd/yyyy form works whatever the user's culture is. The filter only narrows rows
            // already on the loaded page.
            ActivityBS.Filter = "InfoDate <= #" + DateTime.Today.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) + "#";
            adg_SelectionChanged(adg, EventArgs.Empty);
        }

        void first_Click(object sender, EventArgs e)
        {
            page.Text = "1";
            load();
        }

        void previous_Click(object sender, EventArgs e)
        {
            if (page.Text != "1")
            {
                page.Text = (Convert.ToInt32(page.Text) - 1).ToString();
                load();
            }
        }

        void next_Click(object sender, EventArgs e)
        {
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
