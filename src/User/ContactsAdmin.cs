/*
 * Lists contacts in a grid, narrowed by pattern and company, and hosts ContactsAdmin1 inside panel
 * pn for adding or editing one contact. Each reload reads every contact from the database and
 * filters them on the client through ContactBS. Delete goes straight to the database and then
 * reloads.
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
    //Contacts of a pattern: add and edit through ContactsAdmin1 (t1 contact ID, t2 ADD/SAVE, t3 pattern ID)
    public partial class ContactsAdmin : Form
    {
        #region Fields

        /// <summary>
        /// These fields are static, so other classes reach them through the class. Each new
        /// ContactsAdmin replaces them in InitializeComponent.
        /// </summary>
        public static TextBox t1, t2, t3;
        /// <summary>
        /// Hosts the embedded editor. It is sent behind the grid after layout and brought to the
        /// front by open().
        /// </summary>
        public static Panel pn;
        public static Label l1, l2;
        public static ComboBox c1, c2;
        public static Button b1, b2, b3, b4;
        public static CheckBox r1;

        DataGridView dg;
        DataSet dsContact = new DataSet();
        /// <summary>
        /// The connection string is Login.ip's text when the form is created.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daContact = new SqlDataAdapter();
        BindingSource ContactBS = new BindingSource();
        DataSet dsPattern = new DataSet();
        SqlDataAdapter daPattern = new SqlDataAdapter();
        BindingSource PatternBS = new BindingSource();
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        ApplicationData maindata = ApplicationData.getInstance();

        #endregion

        public ContactsAdmin()
        {
            InitializeComponent();
        }

        void InitializeComponent()
        {
            t1 = new TextBox(); t2 = new TextBox(); t3 = new TextBox();
            pn = new Panel();
            l1 = new Label(); l2 = new Label();
            c1 = new ComboBox(); c2 = new ComboBox();
            b1 = new Button(); b2 = new Button(); b3 = new Button(); b4 = new Button();
            r1 = new CheckBox();
            dg = new DataGridView();
            this.SuspendLayout();

            l1.Location = new Point(10, 14); l1.Size = new Size(70, 20); l1.Text = "Pattern";
            c1.Location = new Point(80, 10); c1.Size = new Size(160, 21); c1.DropDownStyle = ComboBoxStyle.DropDownList; c1.Name = "c1";
            l2.Location = new Point(250, 14); l2.Size = new Size(70, 20);
            c2.Location = new Point(320, 10); c2.Size = new Size(160, 21); c2.DropDownStyle = ComboBoxStyle.DropDownList; c2.Name = "c2";
            r1.Location = new Point(490, 10); r1.Size = new Size(110, 22); r1.Text = "All"; r1.Name = "r1";
            Button[] bs = { b1, b2, b3, b4 };
            string[] texts = { "Add", "Change", "Delete", "Close" };
            for (int i = 0; i < 4; i++)
            {
                bs[i].Location = new Point(610 + i * 90, 8);
                bs[i].Size = new Size(85, 26);
                bs[i].Text = texts[i];
                bs[i].Name = "b" + (i + 1);
            }
            dg.Location = new Point(10, 45);
            dg.Size = new Size(960, 450);
            dg.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom;
            dg.ReadOnly = true;
            dg.AllowUserToAddRows = false;
            dg.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dg.MultiSelect = false;
            dg.BackgroundColor = Color.White;
            dg.Name = "dg";
            pn.Location = new Point(0, 0);
            pn.Size = new Size(980, 505);
            pn.Anchor = dg.Anchor;
            pn.Name = "pn";
            t1.Visible = false; t2.Visible = false; t3.Visible = false;

            c1.SelectedIndexChanged += new EventHandler(c1_SelectedIndexChanged);
            c2.SelectedIndexChanged += new EventHandler(c2_SelectedIndexChanged);
            r1.CheckedChanged += new EventHandler(c2_SelectedIndexChanged);
            b1.Click += new EventHandler(b1_Click);
            b2.Click += new EventHandler(b2_Click);
            b3.Click += new EventHandler(b3_Click);
            b4.Click += new EventHandler(b4_Click);
            dg.CellDoubleClick += new DataGridViewCellEventHandler(dg_CellDoubleClick);

            this.ClientSize = new Size(980, 505);
            this.Controls.Add(pn);
            this.Controls.Add(dg);
            this.Controls.AddRange(new Control[] { l1, c1, l2, c2, r1, b1, b2, b3, b4, t1, t2, t3 });
            this.BackColor = Color.White;
            this.Name = "ContactsAdmin";
            this.Text = "Contacts";
            this.Load += new EventHandler(ContactsAdmin_Load);
            this.ResumeLayout(false);
            pn.SendToBack();
        }

        void ContactsAdmin_Load(object sender, EventArgs e)
        {
            // The company label reuses the header text of the Company column in Main.dgdata1, so
            // both windows show the same caption.
            l2.Text = Main.dgdata1.Columns["Company"].HeaderText;

            daPattern.SelectCommand = new SqlCommand("SELECT * from Pattern", cs);
            dsPattern.Clear();
            daPattern.Fill(dsPattern);
            PatternBS.DataSource = dsPattern.Tables[0];
            c1.DataSource = PatternBS;
            c1.DisplayMember = "Pattern";
            c1.ValueMember = "ID";
            // Pattern3 is the current pattern ID as text; an empty value becomes 0.
            c1.SelectedValue = Convert.ToInt32(maindata.Pattern3 == "" ? "0" : maindata.Pattern3);

            SqlDataAdapter daCompany = new SqlDataAdapter("SELECT * from Company", cs);
            DataTable companies = new DataTable();
            daCompany.Fill(companies);
            // The empty first entry means that load() applies no company restriction.
            c2.Items.Add("");
            foreach (DataRow row in companies.Rows)
                c2.Items.Add(row["Company"].ToString());
            // The change handlers reload only while the form is visible, so load() is called here
            // once to fill the grid.
            load();
        }

        //Contacts of the chosen pattern, restricted to the chosen company unless "All"
        void load()
        {
            // t3 follows the pattern selected in c1 until open() sets it for the editor.
            t3.Text = Convert.ToString(c1.SelectedValue);
            daContact.SelectCommand = new SqlCommand("SELECT * from Contact", cs);
            dsContact.Clear();
            daContact.Fill(dsContact, "Contact");
            ContactBS.DataSource = dsContact.Tables["Contact"];
            // Builds a RowFilter string and doubles single quotes inside it. For example, pattern
            // 5, company "X" and All unticked give PatternID = '5' AND Company = 'X'. Ticking All
            // drops the pattern part, the empty company entry drops the company part, and both
            // together show every contact.
            string f = r1.Checked ? "" : "PatternID = '" + t3.Text.Replace("'", "''") + "'";
            if (c2.Text != "")
                f += (f == "" ? "" : " AND ") + "Company = '" + c2.Text.Replace("'", "''") + "'";
            ContactBS.Filter = f;
            dg.DataSource = ContactBS;
            // Columns are hidden after binding, once the grid has generated them. The null check
            // skips any column the Contact table lacks.
            foreach (string c in new string[] { "ID", "PatternID", "CompanyID", "DepartmentID", "OfficeID" })
                if (dg.Columns[c] != null) dg.Columns[c].Visible = false;
        }

        void c1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.Visible)
                load();
        }

        /// <summary>
        /// This handler is also attached to r1.CheckedChanged, so ticking All reloads the grid too.
        /// </summary>
        void c2_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.Visible)
                load();
        }

        //Open ContactsAdmin1 in the panel, hiding the list's controls until it closes
        void open(string mode)
        {
            // SAVE needs a current row, so with an empty grid it does nothing. ADD leaves t1 empty
            // and takes the pattern from c1.
            DataRowView row = ContactBS.Current as DataRowView;
            if (mode == "SAVE" && row == null)
                return;
            t2.Text = mode;
            t1.Text = mode == "SAVE" ? row["ID"].ToString() : "";
            t3.Text = mode == "SAVE" ? row["PatternID"].ToString() : Convert.ToString(c1.SelectedValue);
            // The list's toolbar is hidden so that only the embedded editor can be used.
            l1.Hide(); l2.Hide(); c1.Hide(); c2.Hide(); r1.Hide();
            b1.Hide(); b2.Hide(); b3.Hide(); b4.Hide();
            ContactsAdmin1 f = new ContactsAdmin1();
            // A Form must have TopLevel false before it can be added to pn.Controls.
            f.TopLevel = false;
            f.FormBorderStyle = FormBorderStyle.None;
            f.Dock = DockStyle.Fill;
            // Reloads the grid when the editor closes, so added or changed contacts appear.
            f.FormClosed += delegate { load(); };
            pn.Controls.Add(f);
            pn.BringToFront();
            f.Show();
        }

        void b1_Click(object sender, EventArgs e)
        {
            open("ADD");
        }

        void b2_Click(object sender, EventArgs e)
        {
            open("SAVE");
        }

        void dg_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            open("SAVE");
        }

        void b3_Click(object sender, EventArgs e)
        {
            DataRowView row = ContactBS.Current as DataRowView;
            if (row == null)
                return;
            // The texts come from the User.Users1 resources. Any answer other than Yes cancels the
            // delete.
            if (MessageBox.Show(rm.GetString("confirm"), rm.GetString("deleting"), MessageBoxButtons.YesNo) != DialogResult.Yes)
                return;
            // The row is deleted by its ID, then load() refills the grid from the database.
            SqlCommand cmd = new SqlCommand("DELETE FROM Contact WHERE ID = @ID", cs);
            cmd.Parameters.Add("@ID", SqlDbType.Int).Value = row["ID"];
            cs.Open();
            cmd.ExecuteNonQuery();
            cs.Close();
            load();
        }

        void b4_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
