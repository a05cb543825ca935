/*
 * Main window that shows the first page of the current pattern's records, history, storage and
 * storage history in four shared grids. refresh runs on load and on every btn1 click, including
 * the one Pattern's Choose button performs after switching pattern. It reads the column captions,
 * the pattern's name and two layout flags, storing the flags in the ApplicationData singleton, and
 * then fills each grid through load. Closing the window records the logout time for the session's
 * LoginID.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using Net.Solralin.Common.Registration;

namespace User
{
    // Main window: the menu opens the program's forms; the four grids show the first page of the current
    // pattern's records, history, storage and storage history, under the captions (Users1 and the pattern's
    // Columns) and the visibility that the other forms read from them. btn1 refreshes, restart restarts.
    public partial class Main : Form
    {
        /// <summary>
        /// Static, so every form reaches the same grid objects through Main, and they exist before
        /// any Main window is built.
        /// </summary>
        public static DataGridView dgdata1 = new DataGridView();
        public static DataGridView dghistory1 = new DataGridView();
        public static DataGridView storagedata1 = new DataGridView();
        public static DataGridView storagehistory1 = new DataGridView();
        /// <summary>
        /// Pattern calls btn1.PerformClick after a new pattern is chosen, which runs btn1_Click and
        /// so refresh.
        /// </summary>
        public static Button btn1 = new Button();
        public static Button restart = new Button();
        public static IRegistration Registration = new MachineRegistration();

        /// <summary>
        /// The connection string is read from Login.ip once, when this window is constructed, so
        /// later edits to that box don't reach it.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        /// <summary>
        /// Singleton state shared with the other forms, including Pattern3 (current pattern id),
        /// Username, LoginID and the menu captions.
        /// </summary>
        ApplicationData maindata = ApplicationData.getInstance();
        const int PageSize = 25;

        public Main()
        {
            InitializeComponent();
        }

        private void Main_Load(object sender, EventArgs e)
        {
            // A caption replaces the menu item's designer text only when it is non-empty.
            if (!string.IsNullOrEmpty(maindata.Amenu1))
                menuTimeFrame.Text = maindata.Amenu1;
            if (!string.IsNullOrEmpty(maindata.Amenu2))
                menuDataActivity.Text = maindata.Amenu2;
            refresh();
        }

        private void btn1_Click(object sender, EventArgs e)
        {
            refresh();
        }

        private void refresh()
        {
            DataTable columns = new DataTable();
            SqlDataAdapter daColumns = new SqlDataAdapter("columns_proc", cs);
            daColumns.SelectCommand.CommandType = CommandType.StoredProcedure;
            // Size -1 makes the parameter nvarchar(max); the pattern id is passed as text.
            daColumns.SelectCommand.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = maindata.Pattern3;
            daColumns.Fill(columns);

            DataTable patterns = new DataTable();
            SqlDataAdapter daPattern = new SqlDataAdapter("pattern_proc", cs);
            daPattern.SelectCommand.CommandType = CommandType.StoredProcedure;
            daPattern.Fill(patterns);
            // Every row is scanned and the last one whose ID text equals Pattern3 wins; if none
            // matches, lt1 keeps its previous name.
            foreach (DataRow p in patterns.Rows)
                if (p["ID"].ToString() == maindata.Pattern3)
                    Pattern.lt1.Text = p["Pattern"].ToString();
            lblpattern.Text = Pattern.lt1.Text;
            // For example "Main - <user> - <pattern>"; the name comes from lt1 as set just above.
            Text = "Main - " + maindata.Username + " - " + Pattern.lt1.Text;

            DataTable layout = new DataTable();
            SqlDataAdapter daLayout = new SqlDataAdapter("layout_proc", cs);
            daLayout.SelectCommand.CommandType = CommandType.StoredProcedure;
            daLayout.SelectCommand.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = maindata.Pattern3;
            daLayout.Fill(layout);
            // layout_proc must return at least one row. A flag above zero stores the pattern id
            // and zero or less stores null, so Layout1 = 2 gives Pattern3 and Layout1 = 0 gives
            // null.
            maindata.Txtdgviewcolumn = Convert.ToInt32(layout.Rows[0]["Layout1"]) > 0 ? maindata.Pattern3 : null;
            maindata.Txtdgviewcolumn1 = Convert.ToInt32(layout.Rows[0]["Layout2"]) > 0 ? maindata.Pattern3 : null;

            // The two record grids read captions under the "data" prefix and the two storage grids
            // under "storage"; all four share the one captions table.
            load(dgdata1, "DataDetails2_proc", "data", columns);
            load(dghistory1, "DataHistory_proc", "data", columns);
            load(storagedata1, "storagedetails_proc", "storage", columns);
            load(storagehistory1, "storagehistory_proc", "storage", columns);
        }

        // first page of a paging procedure into the grid; captions from Users1 (prefix + column) and Columns
        private void load(DataGridView grid, string procedure, string prefix, DataTable columns)
        {
            DataTable table = new DataTable();
            SqlDataAdapter da = new SqlDataAdapter(procedure, cs);
            da.SelectCommand.CommandType = CommandType.StoredProcedure;
            da.SelectCommand.Parameters.Add("@PageNum", SqlDbType.Int).Value = 1;
            da.SelectCommand.Parameters.Add("@PageSize", SqlDbType.Int).Value = PageSize;
            da.SelectCommand.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = maindata.Pattern3;
            da.Fill(table);
            // Unbinding and clearing the columns first lets auto-generation build the new table's
            // columns from scratch, with no old headers or hidden flags left over.
            grid.DataSource = null;
            grid.Columns.Clear();
            grid.AutoGenerateColumns = true;
            grid.DataSource = table;
            foreach (DataGridViewColumn column in grid.Columns)
            {
                string name = column.Name;
                // Substring(7) strips the seven-letter prefix, so "Collumn4" takes its caption
                // from field "Column4" of the first captions row. An empty caption, or a captions
                // table with no rows, hides the column.
                if (name.StartsWith("Collumn"))
                {
                    string caption = columns.Rows.Count > 0 ? columns.Rows[0]["Column" + name.Substring(7)].ToString() : "";
                    column.HeaderText = caption;
                    column.Visible = caption != "";
                    continue;
                }
                // Two names map to fixed keys and the rest are lower-cased. In a storage grid
                // "Status" looks up "storagestatus" and "DataBaseUser" looks up "storageuser".
                string key = name == "DataBaseUser" ? "user" : name == "DataInputID" ? "activityid" : name.ToLower();
                string text = rm.GetString(prefix + key);
                // A column with no caption in Users1 stays visible only if it is the ID column.
                if (text != null)
                    column.HeaderText = text;
                else
                    column.Visible = name == "ID";
            }
        }

        private void restart_Click(object sender, EventArgs e)
        {
            string exe = Assembly.GetEntryAssembly().Location;
            // A Mono runtime can't start the executable directly, so mono is run with the quoted
            // path instead.
            if (Type.GetType("Mono.Runtime") != null)
                Process.Start("mono", "\"" + exe + "\"");
            else
                Process.Start(exe);
            // The new instance is started before this one exits.
            Application.Exit();
        }

        private void Main_FormClosed(object sender, FormClosedEventArgs e)
        {
            // One timestamp feeds both parameters, so the logout date and time always belong to
            // the same moment.
            DateTime now = DateTime.Now;
            SqlCommand logout = new SqlCommand("logout_proc", cs);
            logout.CommandType = CommandType.StoredProcedure;
            logout.Parameters.Add("@id", SqlDbType.Int).Value = maindata.LoginID;
            logout.Parameters.Add("@logoutdate", SqlDbType.Date).Value = now.Date;
            logout.Parameters.Add("@logouttime", SqlDbType.Time).Value = now.TimeOfDay;
            // A SqlCommand needs the connection open, unlike the adapters' Fill calls above, which
            // open and close it themselves.
            cs.Open();
            logout.ExecuteNonQuery();
            cs.Close();
        }

        private void menuDataInterface_Click(object sender, EventArgs e)
        {
            // Each click opens a new modeless window, so repeated clicks leave several instances
            // open.
            new DataInterface().Show();
        }

        private void menuDataActivity_Click(object sender, EventArgs e)
        {
            new DataActivity().Show();
        }

        private void menuDataHistory_Click(object sender, EventArgs e)
        {
            new DataHistory().Show();
        }

        private void menuContactsAdmin_Click(object sender, EventArgs e)
        {
            new ContactsAdmin().Show();
        }

        private void menuCompany_Click(object sender, EventArgs e)
        {
            new Company().Show();
        }

        private void menuText_Click(object sender, EventArgs e)
        {
            new Text().Show();
        }

        private void menuImport_Click(object sender, EventArgs e)
        {
            new Import().Show();
        }

        private void menuStorageInterface_Click(object sender, EventArgs e)
        {
            new StorageInterface().Show();
        }

        private void menuStorageActivity_Click(object sender, EventArgs e)
        {
            new StorageActivity().Show();
        }

        private void menuStorageHistory_Click(object sender, EventArgs e)
        {
            new StorageHistory().Show();
        }

        private void menuImport1_Click(object sender, EventArgs e)
        {
            new Import1().Show();
        }

        private void menuSentEmail_Click(object sender, EventArgs e)
        {
            new SentEmail().Show();
        }

        private void menuTimeFrame_Click(object sender, EventArgs e)
        {
            new TimeFrame().Show();
        }

        private void menuPattern_Click(object sender, EventArgs e)
        {
            new Pattern().Show();
        }
    }
}
