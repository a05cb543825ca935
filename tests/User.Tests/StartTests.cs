/*
 * Exercises the program's start. Each test points the application settings at a test database,
 * fills Login's fields, clicks its button and checks what follows. LogIn watches for a message box
 * while the click runs, OpenMain looks for a visible Main, and CloseAll closes every form in
 * finally so the next test starts with none. The tests check three outcomes. A good login opens
 * Main, hides Login, fills ApplicationData and writes a LoginLog row that closing Main completes.
 * A wrong password only shows a message. Main's refresh brings in new records under their
 * captions.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using TestSupport;
using Xunit;

namespace User.Tests
{
    // The start of the contacts & storage manager: Login against the database, then Main.
    public class StartTests
    {
        /// <summary>
        /// Returns the builder for the database named by the caller, after pointing the server and
        /// port settings at the local test server.
        /// </summary>
        static SqlConnectionStringBuilder Database(string name)
        {
            var b = new SqlConnectionStringBuilder(SqlStandIn.ConnectionString(name, "src/User/Database"));
            Properties.Settings.Default.server = "127.0.0.1";
            Properties.Settings.Default.port = SqlStandIn.Port;
            return b;
        }

        // Clicks Login's button; a message box that opens meanwhile is read and closed.
        static string LogIn(Login login, string database, string user, string password)
        {
            string message = null;
            // A WinForms Timer ticks on the UI thread and keeps firing inside the message box's
            // modal loop, which runs within PerformClick; that is how the box gets found and
            // closed.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // The box appears in OpenForms as a form of type MessageBoxForm, and its private
                // field msgbox_text holds the text.
                var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "MessageBoxForm");
                if (box == null) return;
                message = (string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
                box.Close();
            };
            timer.Start();
            login.database.Text = database;
            login.username.Text = user;
            login.password.Text = password;
            login.btnLogin.PerformClick();
            timer.Stop();
            // Null when no box opened during the click. If several opened, only the last text is
            // returned.
            return message;
        }

        static Main OpenMain()
        {
            // Null when no Main is visible, as after a refused login.
            return Application.OpenForms.OfType<Main>().FirstOrDefault(f => f.Visible);
        }

        static void CloseAll()
        {
            // Works on a copy, since closing a form removes it from OpenForms.
            foreach (var f in Application.OpenForms.Cast<Form>().ToList()) f.Close();
        }

        [Fact]
        public void Good_user_reaches_Main_and_the_login_is_logged()
        {
            var db = Database("UserLoginGood");
            var login = new Login();
            login.Show();
            try
            {
                // Null means the login raised no message box.
                Assert.Null(LogIn(login, db.InitialCatalog, "sa", "StandIn-1"));
                var main = OpenMain();
                Assert.NotNull(main);
                Assert.False(login.Visible);
                var data = ApplicationData.getInstance();
                Assert.Equal("SUPERVISOR", data.Userlevel);
                Assert.Equal("1", data.Pattern3);
                Assert.Equal("Pattern 1", Pattern.lt1.Text);
                Assert.Equal(db.InitialCatalog, new SqlConnectionStringBuilder(Login.ip.Text).InitialCatalog);
                using (var cs = new SqlConnection(db.ConnectionString))
                {
                    cs.Open();
                    // Logging in writes a LoginLog row for sa with no LogoutDate. Closing Main
                    // fills that date, so the count of one moves from the open query to the closed
                    // one.
                    var count = new SqlCommand("SELECT COUNT(*) FROM LoginLog WHERE Username = 'sa' AND LogoutDate IS NULL", cs).ExecuteScalar();
                    Assert.Equal(1, Convert.ToInt32(count));
                    main.Close();
                    count = new SqlCommand("SELECT COUNT(*) FROM LoginLog WHERE Username = 'sa' AND LogoutDate IS NOT NULL", cs).ExecuteScalar();
                    Assert.Equal(1, Convert.ToInt32(count));
                }
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void Wrong_password_is_refused_with_the_message()
        {
            var db = Database("UserLoginWrong");
            var login = new Login();
            login.Show();
            try
            {
                Assert.Equal("Wrong username or password.", LogIn(login, db.InitialCatalog, "sa", "wrong"));
                Assert.Null(OpenMain());
                Assert.True(login.Visible);
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void Refresh_shows_new_records_under_the_pattern_captions()
        {
            var db = Database("UserMainRefresh");
            var login = new Login();
            login.Show();
            try
            {
                Assert.Null(LogIn(login, db.InitialCatalog, "sa", "StandIn-1"));
                // Before the refresh the grid is empty and Collumn1 is hidden. After Columns row 1
                // gives Collumn1 a caption and a DataDetails row is added, the refresh shows the
                // row and the column under that caption. Collumn2 stays hidden, and FirstName
                // keeps its fixed header.
                Assert.Equal(0, Main.dgdata1.Rows.Count);
                Assert.False(Main.dgdata1.Columns["Collumn1"].Visible);
                using (var cs = new SqlConnection(db.ConnectionString))
                {
                    cs.Open();
                    new SqlCommand("UPDATE Columns SET Column1 = 'Shoe size' WHERE ID = 1", cs).ExecuteNonQuery();
                    new SqlCommand("INSERT INTO DataDetails (Username, FirstName, PatternID, Collumn1) VALUES ('jdoe', 'John', '1', '42')", cs).ExecuteNonQuery();
                }
                Main.btn1.PerformClick();
                Assert.Equal(1, Main.dgdata1.Rows.Count);
                Assert.Equal("jdoe", Main.dgdata1.Rows[0].Cells["Username"].Value);
                Assert.True(Main.dgdata1.Columns["Collumn1"].Visible);
                Assert.Equal("Shoe size", Main.dgdata1.Columns["Collumn1"].HeaderText);
                Assert.False(Main.dgdata1.Columns["Collumn2"].Visible);
                Assert.Equal("First name", Main.dgdata1.Columns["FirstName"].HeaderText);
            }
            finally { CloseAll(); }
        }
    }
}
