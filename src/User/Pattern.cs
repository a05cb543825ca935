/*
 * Window that lists the patterns from pattern_proc with the current one selected. Choosing one
 * stores its id in ApplicationData.Pattern3, puts its name in the shared lt1 and refreshes Main by
 * clicking Main.btn1. Adding a pattern needs a non-empty name and a confirmation, calls
 * patternadd_proc and reloads the list.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace User
{
    // The patterns (data sets): choose the one the forms work on, or add one. lt1 holds the current
    // pattern's name for the forms that store it.
    public partial class Pattern : Form
    {
        public static TextBox lt1 = new TextBox();

        SqlConnection cs = new SqlConnection(Login.ip.Text);
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        ApplicationData maindata = ApplicationData.getInstance();
        /// <summary>
        /// The same table is refilled on each load, which is why Pattern_Load clears it first.
        /// </summary>
        DataTable patterns = new DataTable();

        public Pattern()
        {
            InitializeComponent();
        }

        private void Pattern_Load(object sender, EventArgs e)
        {
            patterns.Clear();
            SqlDataAdapter daPattern = new SqlDataAdapter("pattern_proc", cs);
            daPattern.SelectCommand.CommandType = CommandType.StoredProcedure;
            daPattern.Fill(patterns);
            // The display and value members are set while unbound, so the new binding uses them.
            listPattern.DataSource = null;
            listPattern.DisplayMember = "Pattern";
            listPattern.ValueMember = "ID";
            listPattern.DataSource = patterns;
            // Pattern3 is stored as text, so it is converted to an int before it can match a value
            // from the ID column.
            listPattern.SelectedValue = Convert.ToInt32(maindata.Pattern3);
        }

        private void btnChoose_Click(object sender, EventArgs e)
        {
            if (listPattern.SelectedValue == null)
                return;
            maindata.Pattern3 = listPattern.SelectedValue.ToString();
            lt1.Text = listPattern.Text;
            Main.btn1.PerformClick();
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            // Only an empty box is refused; a name of spaces still passes.
            if (newpattern.Text == "")
            {
                MessageBox.Show(rm.GetString("warning"));
                return;
            }
            DialogResult result = MessageBox.Show(rm.GetString("confirm"), rm.GetString("adding"), MessageBoxButtons.YesNo);
            if (result != DialogResult.Yes)
                return;
            SqlCommand add = new SqlCommand("patternadd_proc", cs);
            add.CommandType = CommandType.StoredProcedure;
            add.Parameters.Add("@pattern", SqlDbType.NVarChar, -1).Value = newpattern.Text;
            cs.Open();
            add.ExecuteNonQuery();
            cs.Close();
            newpattern.Text = "";
            // Reloading shows the new pattern and reselects the current one.
            Pattern_Load(sender, e);
        }
    }
}
