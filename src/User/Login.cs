/*
 * Builds a SQL Server connection string from the server and port settings and the typed database,
 * user name and password, then tests it by filling two tables through stored procedures. Any
 * SqlException shows a message and stops the login. The first user row and, when present, the
 * first application row are copied into the ApplicationData singleton, then a log procedure
 * returns the LoginID. Only then does Main open; this form hides, and closing Main closes it.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace User
{
    // Start of the program: the user logs in with the database's login; a row in Users gives the user's level
    // and pattern. The login is recorded (TimeFrame lists it) and Main opens.
    public partial class Login : Form
    {
        // the connection string every form reads
        public static TextBox ip = new TextBox();

        /// <summary>
        /// Supplies the loginfailed, warning and loginconnection messages from the User.Users1
        /// resources of this assembly.
        /// </summary>
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());

        public Login()
        {
            InitializeComponent();
        }

        private void btnLogin_Click(object sender, EventArgs e)
        {
            string loginfailed = rm.GetString("loginfailed");
            string warning = rm.GetString("warning");
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
            // SQL Server takes the port after a comma, so a server setting of db1 with port 1433
            // gives "db1,1433".
            builder.DataSource = Properties.Settings.Default.server + "," + Properties.Settings.Default.port;
            builder.InitialCatalog = database.Text;
            builder.UserID = username.Text;
            builder.Password = password.Text;
            // Stored before the connection is tried, so after a failed attempt ip still holds the
            // rejected string.
            ip.Text = builder.ConnectionString;

            SqlConnection cs = new SqlConnection(ip.Text);
            DataTable user = new DataTable();
            DataTable application = new DataTable();
            try
            {
                SqlDataAdapter daUser = new SqlDataAdapter("login_proc", cs);
                daUser.SelectCommand.CommandType = CommandType.StoredProcedure;
                daUser.SelectCommand.Parameters.Add("@username", SqlDbType.NVarChar, -1).Value = username.Text;
                // Fill opens and closes a closed connection itself, so no Open is needed before
                // the two queries.
                daUser.Fill(user);
                SqlDataAdapter daApplication = new SqlDataAdapter("applicationdata_proc", cs);
                daApplication.SelectCommand.CommandType = CommandType.StoredProcedure;
                daApplication.Fill(application);
            }
            catch (SqlException ex)
            {
                // 18456: the server refused the user name or password
                if (ex.Number == 18456)
                    MessageBox.Show(loginfailed, warning);
                else
                    MessageBox.Show(rm.GetString("loginconnection") + "\n" + ex.Message, warning);
                return;
            }
            // The server accepted the credentials but login_proc found no row for this name; the
            // same message as a wrong password is shown.
            if (user.Rows.Count == 0)
            {
                MessageBox.Show(loginfailed, warning);
                return;
            }

            DataRow u = user.Rows[0];
            ApplicationData maindata = ApplicationData.getInstance();
            DateTime now = DateTime.Now;
            maindata.Username = username.Text;
            maindata.FirstName = u["FirstName"].ToString();
            maindata.LastName = u["LastName"].ToString();
            maindata.Userlevel = u["Userlevel"].ToString();
            maindata.Ml = u["Ml"].ToString();
            maindata.Pattern3 = u["PatternID"].ToString();
            // HH is the 24-hour clock, so 2:05:09 pm is kept as "14:05:09".
            maindata.Logindate = now.ToString("yyyy-MM-dd");
            maindata.Logintime = now.ToString("HH:mm:ss");
            // With no application row the menu and mail fields keep whatever the singleton already
            // held.
            if (application.Rows.Count > 0)
            {
                DataRow a = application.Rows[0];
                maindata.Amenu1 = a["Amenu1"].ToString();
                maindata.Amenu2 = a["Amenu2"].ToString();
                maindata.Bmenu1 = a["Bmenu1"].ToString();
                maindata.Bmenu3 = a["Bmenu3"].ToString();
                maindata.Smtp = a["Smtp"].ToString();
                maindata.Port = a["Port"].ToString();
                maindata.Ssl = a["Ssl"].ToString();
            }

            SqlCommand log = new SqlCommand("loginlog_proc", cs);
            log.CommandType = CommandType.StoredProcedure;
            log.Parameters.Add("@username", SqlDbType.NVarChar, -1).Value = maindata.Username;
            log.Parameters.Add("@firstname", SqlDbType.NVarChar, -1).Value = maindata.FirstName;
            log.Parameters.Add("@lastname", SqlDbType.NVarChar, -1).Value = maindata.LastName;
            // Date and time come from the same captured moment, so they never straddle midnight.
            log.Parameters.Add("@logindate", SqlDbType.Date).Value = now.Date;
            log.Parameters.Add("@logintime", SqlDbType.Time).Value = now.TimeOfDay;
            log.Parameters.Add("@ip", SqlDbType.NVarChar, -1).Value = LocalAddress();
            // Unlike Fill, ExecuteScalar needs an open connection; the first column of the first
            // row becomes LoginID, and a null result becomes 0.
            cs.Open();
            maindata.LoginID = Convert.ToInt32(log.ExecuteScalar());
            cs.Close();

            Main main = new Main();
            main.FormClosed += (s, a) => Close();
            main.Show();
            Hide();
        }

        private static string LocalAddress()
        {
            // Takes the first IPv4 address that is not loopback; a host with only IPv6 or no
            // network reports 127.0.0.1.
            IPAddress address = Dns.GetHostAddresses(Dns.GetHostName())
                .FirstOrDefault(a => a.AddressFamily == AddressFamily.InterNetwork && !IPAddress.IsLoopback(a));
            return (address ?? IPAddress.Loopback).ToString();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
