/*
 * Shows the pattern's activity history one page at a time in a read-only grid. The page number is
 * kept as text in page, and the first, previous, next and last buttons step it within the count
 * held in nlast. Each load refills the data set through PagedData, copies header text and
 * visibility from the matching columns of Main.dghistory1, then refreshes the selection boxes.
 * Selecting a row copies its fields into the static text boxes and lists that case's entries in
 * ltb1. Follow-up and Info embed a child form over the grid inside pan1.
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
    //Activity history of the pattern: follow-up of a case (DataActivity2) and due reminders (InfoWarning)
    public partial class DataHistory : Form
    {
        #region Fields

        /// <summary>
        /// Static, so each new DataHistory replaces the controls that every other form reaches
        /// through these fields.
        /// </summary>
        public static TextBox w1, w2, w3, w4, w6, w7, w8, w9, w10, w11, w12, w13, w14, infod;
        public static Panel pan1;
        public static Button bat1, bat2, bat3, bat4;
        public static Label l2, l3;
        public static DataGridView adg;
        public static ListBox ltb1;

        DataSet dsActivity = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip once, when the form is built.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daActivity = new SqlDataAdapter();
        BindingSource ActivityBS = new BindingSource();
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        ApplicationData maindata = ApplicationData.getInstance();

        Button first, previous, next, last;
        Label page, nlast;

        #endregion

        public DataHistory()
        {
            InitializeComponent();
        }

        void InitializeComponent()
        {
            adg = new DataGridView();
            pan1 = new Panel();
            bat1 = new Button();
            bat2 = new Button();
            bat3 = new Button();
            bat4 = new Button();
            l2 = new Label();
            l3 = new Label();
            ltb1 = new ListBox();
            w1 = new TextBox(); w2 = new TextBox(); w3 = new TextBox(); w4 = new TextBox();
            w6 = new TextBox(); w7 = new TextBox(); w8 = new TextBox(); w9 = new TextBox(); w10 = new TextBox();
            w11 = new TextBox(); w12 = new TextBox(); w13 = new TextBox(); w14 = new TextBox(); infod = new TextBox();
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
            pan1.Size = new Size(980, 560);
            pan1.Anchor = adg.Anchor;
            pan1.Name = "pan1";

            Button[] bats = { bat1, bat2, bat3, bat4 };
            string[] texts = { "Follow-up", "Refresh", "Info", "Close" };
            for (int i = 0; i < 4; i++)
            {
                bats[i].Location = new Point(10 + i * 100, 10);
                bats[i].Size = new Size(90, 26);
                bats[i].Text = texts[i];
                bats[i].Name = "bat" + (i + 1);
            }
            bat1.Click += new EventHandler(bat1_Click);
            bat2.Click += new EventHandler(bat2_Click);
            bat3.Click += new EventHandler(bat3_Click);
            bat4.Click += new EventHandler(bat4_Click);

            l2.Location = new Point(420, 14); l2.Size = new Size(80, 20); l2.Name = "l2";
            w12.Location = new Point(500, 11); w12.Size = new Size(120, 20); w12.ReadOnly = true; w12.Name = "w12";
            l3.Location = new Point(630, 14); l3.Size = new Size(80, 20); l3.Name = "l3";
            w13.Location = new Point(710, 11); w13.Size = new Size(120, 20); w13.ReadOnly = true; w13.Name = "w13";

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

            ltb1.Visible = false;

            this.ClientSize = new Size(980, 510);
            this.Controls.Add(pan1);
            this.Controls.Add(adg);
            this.Controls.AddRange(new Control[] { bat1, bat2, bat3, bat4, l2, w12, l3, w13, first, previous, page, nlast, next, last, ltb1 });
            this.BackColor = Color.White;
            this.Name = "DataHistory";
            this.Text = "History";
            this.Load += new EventHandler(DataHistory_Load);
            this.ResumeLayout(false);
            pan1.SendToBack();
        }

        void DataHistory_Load(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(maindata.Bmenu3) == false)
                this.Text = maindata.Bmenu3;
            l2.Text = Main.dghistory1.Columns["Status"].HeaderText;
            l3.Text = "Info";
            load();
        }

        //One page (25 rows) of the activity history of the pattern
        void load()
        {
            PagedData.Fill(cs, "DataHistory_proc", page.Text, daActivity, dsActivity, "DataActivity");
            ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
            adg.DataSource = ActivityBS;

            // Columns found by name in Main.dghistory1 take its header and visibility. Any other
            // column is hidden, except InfoDate, which keeps its default visibility.
            foreach (DataGridViewColumn c in adg.Columns)
            {
                DataGridViewColumn m = Main.dghistory1.Columns[c.Name];
                if (m != null)
                {
                    c.HeaderText = m.HeaderText;
                    c.Visible = m.Visible;
                }
                else if (c.Name != "InfoDate")
                    c.Visible = false;
            }

            nlast.Text = PagedData.Count(cs, "CountHistory_proc");
            // Called directly so the boxes and ltb1 are refilled from the new current row after
            // every load or page change.
            adg_SelectionChanged(adg, EventArgs.Empty);
        }

        //The current row is handed to DataActivity2 and InfoWarning through the w* boxes
        void adg_SelectionChanged(object sender, EventArgs e)
        {
            DataRowView row = ActivityBS.Current as DataRowView;
            TextBox[] boxes = { w1, w2, w3, w4, w6, w7, w8, w9, w10, w11, w12, w13, w14, infod };
            // Paired with boxes by position, so both arrays must keep the same length and order;
            // for example w6, at index 4, gets Pattern.
            string[] names = { "ID", "Year", "DataInputID", "DataID", "Pattern", "PatternID", "CompanyID", "DepartmentID", "OfficeID", "ID", "Status", "InfoDate", "DataDetailsID", "InfoDate" };
            for (int i = 0; i < boxes.Length; i++)
            {
                // With no current row, v is null and Convert.ToString gives an empty string, so
                // every box is cleared. w1 and w11 then read empty, which makes Follow-up and Info
                // do nothing.
                object v = row == null ? null : row[names[i]];
                if (v is DateTime)
                    boxes[i].Text = ((DateTime)v).ToShortDateString();
                else
                    boxes[i].Text = Convert.ToString(v);
            }
            ltb1.Items.Clear();
            if (row == null)
                return;
            // Only the rows of the loaded page are scanned, so ltb1 lists the entries on this page
            // that share the selected DataInputID. A Date that is not a DateTime shows the
            // description alone.
            foreach (DataRowView r in ActivityBS)
                if (r["DataInputID"].ToString() == w3.Text && w3.Text != "")
                    ltb1.Items.Add(r["Date"] is DateTime ? ((DateTime)r["Date"]).ToShortDateString() + " " + r["Description"] : r["Description"].ToString());
        }

        //Show a child form in pan1, hiding the history's buttons until it closes
        void embed(Form f)
        {
            bat1.Hide();
            bat2.Hide();
            bat3.Hide();
            bat4.Hide();
            w12.Hide();
            w13.Hide();
            l2.Hide();
            l3.Hide();
            // A non-top-level form can be placed inside pan1, which is then moved in front of the
            // grid.
            f.TopLevel = false;
            f.FormBorderStyle = FormBorderStyle.None;
            f.Dock = DockStyle.Fill;
            pan1.Controls.Add(f);
            pan1.BringToFront();
            f.Show();
        }

        void bat1_Click(object sender, EventArgs e)
        {
            if (w1.Text != "")
                embed(new DataActivity2());
        }

        void bat2_Click(object sender, EventArgs e)
        {
            load();
        }

        void bat3_Click(object sender, EventArgs e)
        {
            if (w11.Text != "")
                embed(new InfoWarning());
        }

        void bat4_Click(object sender, EventArgs e)
        {
            Close();
        }

        void first_Click(object sender, EventArgs e)
        {
            page.Text = "1";
            load();
        }

        void previous_Click(object sender, EventArgs e)
        {
            // Stops at page "1"; otherwise the text is parsed, decreased by one and reloaded.
            if (page.Text != "1")
            {
                page.Text = (Convert.ToInt32(page.Text) - 1).ToString();
                load();
            }
        }

        void next_Click(object sender, EventArgs e)
        {
            // Compared as text with nlast: with nlast "3" and page "3" nothing happens, while with
            // page "2" it moves to "3".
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
