/*
 * UI tests for the contacts program. Each test logs in through the Login form to a database of its
 * own, built from src/User/Database, opens forms from Main's menu, drives them by setting private
 * controls and calling their private handlers through reflection, and then checks the rows written
 * over a separate SQL connection. A timer answers message boxes while an action runs, and Exec
 * seeds rows before or after login. Main's grids, DataHistory's controls, Main.restart and
 * Properties.Settings are static and shared across tests, so each test ends with CloseAll, and
 * tests that change Main.restart or a setting put it back in finally.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using TestSupport;
using Xunit;

namespace User.Tests
{
    // The contacts jobs, each through the forms as Main's menu opens them, against the SQL Server stand-in.
    public class ContactsTests
    {
        // Logs in as sa to a database of its own and returns Main; message boxes met meanwhile are closed and collected.
        static Main Start(string database, out SqlConnectionStringBuilder db)
        {
            // The connection string starts or extends the server with the program's schema folder,
            // and the builder handed back lets the test query the same database the forms use.
            db = new SqlConnectionStringBuilder(SqlStandIn.ConnectionString(database, "src/User/Database"));
            // The Login form reads server and port from these shared settings; SqlStandIn.Port
            // returns the port of the server just started.
            Properties.Settings.Default.server = "127.0.0.1";
            Properties.Settings.Default.port = SqlStandIn.Port;
            var login = new Login();
            login.Show();
            login.database.Text = database;
            login.username.Text = "sa";
            login.password.Text = "StandIn-1";
            // The click is wrapped in Messages so that any box shown during login is answered
            // instead of blocking the test.
            Messages(() => login.btnLogin.PerformClick());
            // Mains from earlier tests are only hidden by CloseAll, so the last visible one is the
            // Main this login opened.
            return Application.OpenForms.OfType<Main>().Last(f => f.Visible);
        }

        // Runs an action and answers each message box it opens (Yes/OK); returns their texts.
        static string[] Messages(Action action, DialogResult answer = DialogResult.Yes)
        {
            var seen = new System.Collections.Generic.List<string>();
            // This is the WinForms Timer, whose Tick runs on the UI thread's message loop. That
            // loop keeps running inside a modal message box, so the tick can find and click the
            // box while action is still blocked in it.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Message boxes are found as open forms whose type is named MessageBoxForm, and
                // their text is read from the private field msgbox_text. A box opened inside
                // another box is answered on a later tick.
                foreach (var box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                {
                    seen.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                    var buttons = box.Controls.OfType<Button>().ToList();
                    // The button whose DialogResult equals answer is clicked, else the first one.
                    // An OK-only box with answer Yes therefore gets OK.
                    var yes = buttons.FirstOrDefault(b => b.DialogResult == answer) ?? buttons.First();
                    yes.PerformClick();
                }
            };
            timer.Start();
            // The timer is stopped in finally, so a failing action cannot leave it clicking boxes
            // during later tests.
            try { action(); }
            finally { timer.Stop(); }
            return seen.ToArray();
        }

        /// <summary>
        /// Passing a Type reads a static field, with null as the target; anything else reads the
        /// field from that object's runtime type. A missing name ends in a NullReferenceException.
        /// </summary>
        static T Field<T>(object o, string name)
        {
            var t = o as Type ?? o.GetType();
            return (T)t.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static).GetValue(o is Type ? null : o);
        }

        /// <summary>
        /// This picks the first method with that name and argument count. With two or more
        /// arguments, the second parameter type must equal the runtime type of the second argument
        /// exactly, so EventArgs.Empty selects an (object, EventArgs) handler and a
        /// KeyPressEventArgs selects a KeyPress handler. A null second argument is compared as
        /// object.
        /// </summary>
        static void Call(object o, string name, params object[] args)
        {
            o.GetType().GetMethods(BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance)
                .First(m => m.Name == name && m.GetParameters().Length == args.Length && (args.Length < 2 || m.GetParameters()[1].ParameterType == (args[1] ?? new object()).GetType()))
                .Invoke(o, args);
        }

        static T Menu<T>(Main main, string item) where T : Form
        {
            // The menu item is a field of Main. DoEvents lets the opened form be shown before the
            // newest open form of type T is returned, and Last throws if none opened.
            Field<ToolStripMenuItem>(main, item).PerformClick();
            Application.DoEvents();
            return Application.OpenForms.OfType<T>().Last();
        }

        /// <summary>
        /// Each query opens and closes its own connection, so it sees only what the forms have
        /// already written.
        /// </summary>
        static object Scalar(SqlConnectionStringBuilder db, string sql)
        {
            using (var cs = new SqlConnection(db.ConnectionString))
            {
                cs.Open();
                return new SqlCommand(sql, cs).ExecuteScalar();
            }
        }

        static void Exec(SqlConnectionStringBuilder db, string sql)
        {
            using (var cs = new SqlConnection(db.ConnectionString))
            {
                cs.Open();
                new SqlCommand(sql, cs).ExecuteNonQuery();
            }
        }

        static void CloseAll()
        {
            // Main's grids are statics that a closed Main would dispose: Main is only hidden, the next login shows a new one
            foreach (var f in Application.OpenForms.Cast<Form>().ToList())
                if (f is Main) f.Hide(); else f.Close();
        }

        [Fact]
        public void Every_contacts_form_opens_from_Main()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsOpen", out db);
            try
            {
                // Each Menu call throws if its form did not open, so reaching the end shows all
                // seven forms open.
                Menu<DataInterface>(main, "menuDataInterface");
                Menu<DataActivity>(main, "menuDataActivity");
                Menu<DataHistory>(main, "menuDataHistory");
                Menu<ContactsAdmin>(main, "menuContactsAdmin");
                Menu<Company>(main, "menuCompany");
                Menu<Text>(main, "menuText");
                Menu<Import>(main, "menuImport");
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void DataInterface_adds_a_record_typed_into_the_new_row()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsAdd", out db);
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                // New prepares an empty row in dgadd, which the cells below fill as a user would
                // type.
                Call(form, "btnNew_Click", null, EventArgs.Empty);
                var add = Field<DataGridView>(form, "dgadd");
                add.Rows[0].Cells["Username"].Value = "jdoe";
                add.Rows[0].Cells["FirstName"].Value = "John";
                add.Rows[0].Cells["Email"].Value = "jdoe@example.org";
                var seen = Messages(() => Call(form, "add_Click", null, EventArgs.Empty));
                // PatternID '1' is the pattern the login opens with, so the saved row must be
                // tagged with it.
                Assert.Equal("John", Scalar(db, "SELECT FirstName FROM DataDetails WHERE Username = 'jdoe' AND PatternID = '1'"));
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void DataActivity_sends_the_mail_through_the_SMTP_sink_and_logs_it()
        {
            // Listening on port 0 and stopping again yields a free port for the mail sink.
            var port = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            port.Start();
            int smtpPort = ((System.Net.IPEndPoint)port.LocalEndpoint).Port;
            port.Stop();
            var dir = Path.Combine(Path.GetTempPath(), "contacts-mail-" + Guid.NewGuid().ToString("N"));
            var sink = System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("dotnet",
                "\"" + Path.Combine(SqlStandIn.RepoRoot, "stubs", "SmtpSink", "bin", "Release", "net10.0", "SmtpSink.dll") + "\" --port " + smtpPort + " --dir \"" + dir + "\"")
                { UseShellExecute = false, RedirectStandardOutput = true });
            // The sink writes a line to standard output once it is listening; reading that line
            // waits for it before any mail is sent.
            sink.StandardOutput.ReadLine();
            var db = new SqlConnectionStringBuilder(SqlStandIn.ConnectionString("ContactsMail", "src/User/Database"));
            // The mail settings, the activity name Call and the record are written before login,
            // and Start reuses the same database name so they are there when the forms load.
            Exec(db, "UPDATE ApplicationData SET Smtp = '127.0.0.1', Port = '" + smtpPort + "', Ssl = 'false'");
            Exec(db, "UPDATE Activities SET Activity1 = 'Call' WHERE ID = 1");
            Exec(db, "INSERT INTO DataDetails (Username, FirstName, LastName, Email, PatternID) VALUES ('jdoe', 'John', 'Doe', 'jdoe@example.org', '1')");
            var main = Start("ContactsMail", out db);
            try
            {
                var form = Menu<DataActivity>(main, "menuDataActivity");
                var member = Field<ComboBox>(form, "member");
                // The member combo chooses which column lists the members; its header text comes
                // from Main's shared grid dgdata1.
                member.SelectedItem = Main.dgdata1.Columns["Username"].HeaderText;
                Field<ListBox>(form, "listmember").SelectedIndex = 0;
                var activities = Field<ListBox>(form, "listActivity");
                activities.SelectedItem = "Call";
                // Double-clicking an activity puts a DataActivity1 mail control into panel1;
                // Single fails if there is none or more than one.
                Call(form, "listActivity_DoubleClick", null, EventArgs.Empty);
                var mail = Field<Panel>(form, "panel1").Controls.OfType<DataActivity1>().Single();
                Field<ListBox>(mail, "listfrom").SelectedItem = "sa@localhost";
                Field<TextBox>(mail, "to1").Text = "jdoe@example.org";
                Field<TextBox>(mail, "emailusername").Text = "sa";
                Field<TextBox>(mail, "emailpassword").Text = "secret";
                Field<ComboBox>(mail, "cmbStatus").Text = "CLOSED";
                Field<Control>(mail, "message").Text = "Hello John";
                Messages(() => Call(mail, "btnSend_Click", null, EventArgs.Empty));
                // Exactly one .eml file must have been written, holding both the recipient and the
                // body text.
                var eml = File.ReadAllText(Directory.GetFiles(dir, "*.eml").Single());
                Assert.Contains("jdoe@example.org", eml);
                Assert.Contains("Hello John", eml);
                Assert.Equal("jdoe@example.org", Scalar(db, "SELECT EmailTo FROM SentEmail WHERE Username = 'jdoe'"));
                // Choosing CLOSED in the mail control must be saved as the status of the activity
                // logged for the record.
                Assert.Equal("CLOSED", Scalar(db, "SELECT Status FROM DataActivity WHERE Username = 'jdoe'"));
            }
            finally
            {
                CloseAll();
                sink.Kill();
            }
        }

        // A workbook with one sheet, Sheet1: the rows' cells as inline strings, the first row the column names.
        static string Workbook(params string[][] rows)
        {
            // The workbook parts are written as plain files under a temporary folder and then
            // zipped, since an .xlsx file is a zip of these XML parts.
            var dir = Path.Combine(Path.GetTempPath(), "contacts-xlsx-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(dir, "_rels"));
            Directory.CreateDirectory(Path.Combine(dir, "xl", "_rels"));
            Directory.CreateDirectory(Path.Combine(dir, "xl", "worksheets"));
            // The content types, the package relationship to xl/workbook.xml, the workbook naming
            // Sheet1 and its relationship to worksheets/sheet1.xml are the least a reader needs to
            // find the sheet.
            File.WriteAllText(Path.Combine(dir, "[Content_Types].xml"), "<?xml version=\"1.0\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>");
            File.WriteAllText(Path.Combine(dir, "_rels", ".rels"), "<?xml version=\"1.0\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
            File.WriteAllText(Path.Combine(dir, "xl", "workbook.xml"), "<?xml version=\"1.0\"?><workbook xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>");
            File.WriteAllText(Path.Combine(dir, "xl", "_rels", "workbook.xml.rels"), "<?xml version=\"1.0\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>");
            // Each row is numbered from 1 and each value becomes an inline-string cell, while null
            // becomes an empty cell. For example, the row ["a", null] gives <row r="1"><c
            // t="inlineStr"><is><t>a</t></is></c><c/></row>.
            var data = string.Concat(rows.Select((r, i) => "<row r=\"" + (i + 1) + "\">" + string.Concat(r.Select(v => v == null ? "<c/>" : "<c t=\"inlineStr\"><is><t>" + v + "</t></is></c>")) + "</row>"));
            File.WriteAllText(Path.Combine(dir, "xl", "worksheets", "sheet1.xml"), "<?xml version=\"1.0\"?><worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>" + data + "</sheetData></worksheet>");
            var file = dir + ".xlsx";
            // CreateFromDirectory zips the folder's contents without the folder itself, so the
            // parts sit at the root of the archive.
            System.IO.Compression.ZipFile.CreateFromDirectory(dir, file);
            return file;
        }

        [Fact]
        public void Import_saves_the_rows_of_Sheet1_into_the_records()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsImport", out db);
            try
            {
                // Header row of 44 names: 20 fields, Collumn1 to Collumn20 and 4 more, spelled as
                // the import expects them.
                var names = new[] { "Company", "Department", "Office", "Username", "Password", "FirstName", "LastName", "Bussines", "HomePhone", "CellPhone", "OtherPhone", "Email", "Birthday", "HomeAddress", "Image", "Date", "Time", "DataBaseUser", "Pattern", "PatternID" }
                    .Concat(Enumerable.Range(1, 20).Select(i => "Collumn" + i)).Concat(new[] { "Remark", "CompanyID", "DepartmentID", "OfficeID" }).ToArray();
                // Only Username, FirstName, PatternID and Birthday get values; every other cell of
                // the data row is empty.
                var row = names.Select(n => n == "Username" ? "mroe" : n == "FirstName" ? "Mary" : n == "PatternID" ? "1" : n == "Birthday" ? "1990-05-04" : null).ToArray();
                var form = Menu<Import>(main, "menuImport");
                Field<TextBox>(form, "textBox1").Text = Workbook(names, row);
                // Loading must show no message box at all, and the grid must then hold exactly one
                // data row besides the new-row placeholder.
                Assert.Empty(Messages(() => Call(form, "btnload_Click", null, EventArgs.Empty)));
                Assert.Equal(1, Field<DataGridView>(form, "dg").Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
                // The rows in dg are saved into DataDetails, which the query checks by Username
                // and pattern.
                Messages(() => Call(form, "btndatadetails_Click", null, EventArgs.Empty));
                Assert.Equal("Mary", Scalar(db, "SELECT FirstName FROM DataDetails WHERE Username = 'mroe' AND PatternID = '1'"));
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void Text_adds_a_mail_template_of_the_pattern()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsText", out db);
            try
            {
                var form = Menu<Text>(main, "menuText");
                // Add prepares the form for a new template before its name and text are filled in.
                Call(form, "btnAdd_Click", null, EventArgs.Empty);
                Field<Control>(form, "textname1").Text = "Greeting";
                Field<Control>(form, "richtext1").Text = "Dear customer";
                Messages(() => Call(form, "add_Click", null, EventArgs.Empty));
                Assert.Equal("Dear customer", Scalar(db, "SELECT Text FROM Text WHERE TextName = 'Greeting' AND PatternID = '1'"));
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void Company_adds_a_company()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsCompany", out db);
            try
            {
                var form = Menu<Company>(main, "menuCompany");
                // r1 is the company choice; the delete test below switches to r2 for departments.
                Field<RadioButton>(form, "r1").Checked = true;
                Call(form, "btnAdd_Click", null, EventArgs.Empty);
                Field<Control>(form, "textaddchange").Text = "Acme";
                var seen = Messages(() => Call(form, "add_Click", null, EventArgs.Empty));
                Assert.Equal(1, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM Company WHERE Company = 'Acme'")));
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void Company_renames_a_company_in_its_records_and_deletes_it_with_its_departments()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsCompanyChange", out db);
            Exec(db, "INSERT INTO Company (Company) VALUES ('Acme')");
            Exec(db, "INSERT INTO Department (Department, companyID) VALUES ('Sales', '1')");
            Exec(db, "INSERT INTO DataDetails (Username, Company, CompanyID, PatternID) VALUES ('jdoe', 'Acme', '1', '1')");
            try
            {
                var form = Menu<Company>(main, "menuCompany");
                Field<RadioButton>(form, "r1").Checked = true;
                Call(form, "btnSave_Click", null, EventArgs.Empty);
                Field<ComboBox>(form, "cmbCompany").SelectedIndex = 0;
                Field<Control>(form, "textaddchange").Text = "Acme Ltd";
                // Renaming changes both the Company table and the company text stored in the
                // record that names it.
                var seen = Messages(() => Call(form, "save_Click", null, EventArgs.Empty));
                Assert.Equal("Acme Ltd", Scalar(db, "SELECT Company FROM Company WHERE ID = 1"));
                Assert.Equal("Acme Ltd", Scalar(db, "SELECT Company FROM DataDetails WHERE Username = 'jdoe'"));

                Call(form, "btnDelete_Click", null, EventArgs.Empty);
                Field<ComboBox>(form, "cmbCompany").SelectedIndex = 0;
                // Deleting Acme also removes its department, and the action shows exactly two
                // message boxes.
                seen = Messages(() => Call(form, "delete_Click", null, EventArgs.Empty));
                Assert.Equal(0, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM Company")));
                Assert.Equal(0, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM Department")));
                Assert.Equal(2, seen.Length);
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void Company_deletes_a_company_or_department_without_children_and_keeps_those_of_the_one_shown_before()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsCompanyDelete", out db);
            Exec(db, "INSERT INTO Company (Company) VALUES ('Acme')");
            Exec(db, "INSERT INTO Company (Company) VALUES ('Bolt')");
            Exec(db, "INSERT INTO Department (Department, companyID) VALUES ('Sales', '1')");
            Exec(db, "INSERT INTO Department (Department, companyID) VALUES ('Support', '1')");
            Exec(db, "INSERT INTO Office (Office, departmentID, companyID) VALUES ('Desk', '1', '1')");
            try
            {
                var form = Menu<Company>(main, "menuCompany");
                Field<RadioButton>(form, "r1").Checked = true;
                Call(form, "btnDelete_Click", null, EventArgs.Empty);
                Field<ComboBox>(form, "cmbCompany").SelectedIndex = 1;   // Bolt, no departments; Acme was shown first
                Messages(() => Call(form, "delete_Click", null, EventArgs.Empty));
                // Only Bolt is gone; Acme's two departments and its office remain.
                Assert.Equal(1, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM Company")));
                Assert.Equal(2, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM Department")));
                Assert.Equal(1, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM Office")));

                Field<RadioButton>(form, "r2").Checked = true;
                Call(form, "btnDelete_Click", null, EventArgs.Empty);
                Field<ComboBox>(form, "cmbCompany").SelectedIndex = 0;
                // With r2 checked, the company combo picks Acme and the department combo picks
                // Support, the second entry.
                Field<ComboBox>(form, "cmbDepartment").SelectedIndex = 1;   // Support, no offices; Sales was shown first
                Messages(() => Call(form, "delete_Click", null, EventArgs.Empty));
                Assert.Equal("Sales", Scalar(db, "SELECT Department FROM Department"));
                // Sales and its office Desk stay after Support is deleted.
                Assert.Equal(1, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM Office")));
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void ContactsAdmin_adds_a_contact_through_ContactsAdmin1()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsAdmin", out db);
            try
            {
                var form = Menu<ContactsAdmin>(main, "menuContactsAdmin");
                // b1 puts a ContactsAdmin1 editor into the panel pn, where the new contact is
                // typed.
                Call(form, "b1_Click", null, EventArgs.Empty);
                var edit = Field<Panel>(form, "pn").Controls.OfType<ContactsAdmin1>().Single();
                Field<TextBox>(edit, "contact").Text = "Jane Roe";
                Field<TextBox>(edit, "email").Text = "jroe@example.org";
                Messages(() => Call(edit, "add_Click", null, EventArgs.Empty));
                Assert.Equal("jroe@example.org", Scalar(db, "SELECT Email FROM Contact WHERE Contact = 'Jane Roe' AND PatternID = '1'"));
            }
            finally { CloseAll(); }
        }

        // A case of the pattern: one DataActivity row for a record, as DataInterface or DataActivity1 writes it.
        static void Case(SqlConnectionStringBuilder db, string status)
        {
            // The record and its INFO or OPEN activity share PatternID 1 and the pattern name,
            // with Year 2020 on the activity.
            Exec(db, "INSERT INTO DataDetails (Username, FirstName, Email, PatternID, Pattern) VALUES ('jdoe', 'John', 'jdoe@example.org', '1', 'Contacts')");
            Exec(db, "INSERT INTO DataActivity (Username, FirstName, Email, Description, Activity, Status, PatternID, Pattern, DataInputID, DataID, DataDetailsID, InfoDate, Date, Year) VALUES ('jdoe', 'John', 'jdoe@example.org', 'Asked for an offer', 'Call', '" + status + "', '1', 'Contacts', '', '1', '1', '2020-01-02', '2020-01-01', '2020')");
        }

        [Fact]
        public void DataHistory_follows_up_a_case_through_DataActivity2_and_ends_a_reminder_through_InfoWarning()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsHistory", out db);
            Case(db, "INFO");
            try
            {
                var form = Menu<DataHistory>(main, "menuDataHistory");
                // adg, bat1 to bat3 and pan1 are statics of DataHistory, reached directly instead
                // of through Field.
                Assert.Equal(1, DataHistory.adg.Rows.Count);
                DataHistory.adg.Rows[0].Selected = true;
                // bat1 opens a DataActivity2 follow-up for the selected row inside pan1.
                DataHistory.bat1.PerformClick();
                var follow = DataHistory.pan1.Controls.OfType<DataActivity2>().Single();
                Field<Control>(follow, "txtDescription").Text = "Called back";
                Field<ComboBox>(follow, "cmbStatus").Text = "OPEN";
                Messages(() => Call(follow, "btnSave_Click", null, EventArgs.Empty));
                // After saving, both the case row and the new follow-up carry DataInputID 2020_1,
                // which matches the case's Year 2020 and ID 1, and both have status OPEN.
                Assert.Equal(2, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM DataActivity WHERE DataInputID = '2020_1' AND Status = 'OPEN'")));
                Assert.Equal("Called back", Scalar(db, "SELECT Description FROM DataActivity WHERE ID = 2"));

                // Row 1 is set back to INFO so that it can be picked again as a reminder for
                // InfoWarning.
                Exec(db, "UPDATE DataActivity SET Status = 'INFO' WHERE ID = 1");
                DataHistory.bat2.PerformClick();
                var first = DataHistory.adg.Rows.Cast<DataGridViewRow>().Single(r => r.Cells["ID"].Value.ToString() == "1");
                // The row is found by its ID cell rather than its position. CurrentCell must be a
                // visible cell, since WinForms rejects a hidden one.
                DataHistory.adg.CurrentCell = first.Cells.Cast<DataGridViewCell>().First(c => c.Visible);
                DataHistory.bat3.PerformClick();
                var info = DataHistory.pan1.Controls.OfType<InfoWarning>().Single();
                // a reminder date picked and cleared again: the note names the new date, then the end
                Field<DateTimePicker>(info, "infodate").Value = DateTime.Today.AddDays(7);
                Assert.EndsWith("postponed to " + DateTime.Today.AddDays(7).ToShortDateString() + ")", Field<Control>(info, "txtSolution2").Text);
                Field<Button>(info, "clear").PerformClick();
                Field<Control>(info, "txtSolution").Text = "Reached";
                Messages(() => Call(info, "btnSave_Click", null, EventArgs.Empty));
                // The saved note is a third activity row with the case's DataInputID, and row 1's
                // reminder date is cleared to NULL.
                Assert.StartsWith("Reached (", (string)Scalar(db, "SELECT Solution FROM DataActivity WHERE ID = 3"));
                Assert.Equal("2020_1", Scalar(db, "SELECT DataInputID FROM DataActivity WHERE ID = 3"));
                Assert.Equal(DBNull.Value, Scalar(db, "SELECT InfoDate FROM DataActivity WHERE ID = 1"));
            }
            finally { CloseAll(); }
        }

        // Presses a key in a form as the user would (ProcessCmdKey).
        static void Key(Form form, Keys key)
        {
            var msg = new Message();
            // Invoking Form's ProcessCmdKey through reflection still dispatches to the form's own
            // override. The Message is empty; the key travels in keyData.
            typeof(Form).GetMethod("ProcessCmdKey", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { msg, key });
        }

        [Fact]
        public void DataInterface_searches_records_and_history_by_the_columns_chosen_in_Filter1_and_Filter2()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsSearch", out db);
            Case(db, "OPEN");
            Exec(db, "INSERT INTO DataDetails (Username, FirstName, PatternID) VALUES ('mary', 'Jane', '1')");
            Exec(db, "INSERT INTO DataActivity (Username, Description, Solution, Status, PatternID) VALUES ('mary', 'Offer sent', 'Call back', 'CLOSED', '1')");
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                Call(form, "btnFilter_Click", null, EventArgs.Empty);
                var choose = Application.OpenForms.OfType<Filter1>().Single();
                // Checking r12 in Filter1 and closing it must copy the choice to the form's r12
                // box.
                Field<RadioButton>(choose, "r12").Checked = true;
                choose.Close();
                Assert.True(Field<CheckBox>(form, "r12").Checked);
                var filter = Field<Control>(form, "filter");
                filter.Text = "mary";
                Call(form, "filter_Click", null, EventArgs.Empty);
                // Searching "mary" finds nothing and shows no box, while "Jane" finds mary, so r12
                // searches the column holding FirstName, not Username.
                Assert.Empty(Messages(() => Key(form, Keys.F1)));
                Assert.Equal(0, Field<DataGridView>(form, "dg").Rows.Count);
                filter.Text = "Jane";
                Key(form, Keys.F1);
                Assert.Equal("mary", Field<DataGridView>(form, "dg").Rows.Cast<DataGridViewRow>().Single().Cells["Username"].Value);

                Call(form, "btnFilter1_Click", null, EventArgs.Empty);
                var choose1 = Application.OpenForms.OfType<Filter2>().Single();
                // With t3, "call" finds nothing although mary's Solution is "Call back", while
                // "sent" finds "Offer sent", so t3 searches Description.
                Field<RadioButton>(choose1, "t3").Checked = true;
                choose1.Close();
                var filter1 = Field<Control>(form, "filter1");
                filter1.Text = "call";
                Call(form, "filter1_Click", null, EventArgs.Empty);
                Key(form, Keys.F1);
                Assert.Equal(0, Field<DataGridView>(form, "dg1").Rows.Count);
                filter1.Text = "sent";
                Key(form, Keys.F1);
                Assert.Equal("Offer sent", Field<DataGridView>(form, "dg1").Rows.Cast<DataGridViewRow>().Single().Cells["Description"].Value);
                // The column choice made in Filter1 is also saved to the Visibility row.
                Assert.True((bool)Scalar(db, "SELECT r12 FROM Visibility WHERE ID = 1"));
            }
            finally { CloseAll(); }
        }

        // n records u1..un of the first pattern, each with one activity
        static void Records(SqlConnectionStringBuilder db, int n)
        {
            // One multi-row INSERT makes u1 to un in order, and the next statement gives each of
            // them one CLOSED activity.
            Exec(db, "INSERT INTO DataDetails (Username, PatternID) VALUES " + string.Join(", ", Enumerable.Range(1, n).Select(i => "('u" + i + "', '1')")));
            Exec(db, "INSERT INTO DataActivity (Username, Status, PatternID) VALUES " + string.Join(", ", Enumerable.Range(1, n).Select(i => "('u" + i + "', 'CLOSED', '1')")));
        }

        [Fact]
        public void DataInterface_pages_records_and_history_by_buttons_and_page_box()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsPaging", out db);
            Records(db, 60);
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                var grids = new[] { Field<DataGridView>(form, "dg"), Field<DataGridView>(form, "dg1") };
                var pages = new[] { Field<TextBox>(form, "page"), Field<TextBox>(form, "page1") };
                // The same steps run on records (dg, no suffix) and history (dg1, suffix 1), with
                // handler and control names built from the suffix.
                for (int g = 0; g < 2; g++)
                {
                    var suffix = g == 0 ? "" : "1";
                    // records come oldest first, history newest first
                    Func<int, string> firstUser = p => "u" + (g == 0 ? (p - 1) * 25 + 1 : 60 - (p - 1) * 25);
                    Func<string> shown = () => (string)grids[g].Rows[0].Cells["Username"].Value;
                    // nlast shows the page count, 3 for 60 rows.
                    Assert.Equal("3", Field<Label>(form, "nlast" + suffix).Text);
                    Call(form, "next" + suffix + "_Click", null, EventArgs.Empty);
                    Assert.Equal(firstUser(2), shown());
                    Call(form, "last" + suffix + "_Click", null, EventArgs.Empty);
                    Assert.Equal(10, grids[g].Rows.Count);
                    Call(form, "previous" + suffix + "_Click", null, EventArgs.Empty);
                    Assert.Equal("2", pages[g].Text);
                    Call(form, "first" + suffix + "_Click", null, EventArgs.Empty);
                    Assert.Equal(firstUser(1), shown());
                    pages[g].Text = "3";
                    // Pressing Enter in the page box jumps to the page typed, here 3.
                    Call(form, "page" + suffix + "_KeyPress", pages[g], new KeyPressEventArgs((char)Keys.Enter));
                    Assert.Equal(firstUser(3), shown());
                }
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void Past_100_records_unregistered_adding_and_searching_stop_with_the_trial_message()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsTrial", out db);
            // 101 records take the database past the limit of 100 that the trial message guards.
            Records(db, 101);
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                Call(form, "btnNew_Click", null, EventArgs.Empty);
                Field<DataGridView>(form, "dgadd").Rows[0].Cells["Username"].Value = "extra";
                var trial = Messages(() => Call(form, "add_Click", null, EventArgs.Empty));
                // The only box shown is the form's resource text "trial", and no row for extra is
                // written.
                Assert.Equal(new[] { Field<System.Resources.ResourceManager>(form, "rm").GetString("trial") }, trial);
                Assert.Equal(0, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM DataDetails WHERE Username = 'extra'")));
                Field<Control>(form, "filter").Text = "u7";
                Call(form, "filter_Click", null, EventArgs.Empty);
                // Searching also shows the trial message once, and dg keeps its first page of 25
                // rows.
                Assert.Equal(trial, Messages(() => Key(form, Keys.F1)));
                Assert.Equal(25, Field<DataGridView>(form, "dg").Rows.Count);

                // DataActivity shows the first 100 members only, with the same message
                DataActivity activity = null;
                // Opening DataActivity shows the same message once, lists only 100 members and
                // disables paging and filtering.
                Assert.Equal(trial, Messages(() => activity = Menu<DataActivity>(main, "menuDataActivity")));
                Field<ComboBox>(activity, "member").SelectedItem = Main.dgdata1.Columns["Username"].HeaderText;
                Assert.Equal(100, Field<ListBox>(activity, "listmember").Items.Count);
                Assert.All(new[] { "first", "previous", "next", "last", "filter" }, n => Assert.False(Field<Control>(activity, n).Enabled));
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void DataInterface_shows_a_records_picture_in_Image1_and_deletes_the_record()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsPicture", out db);
            var png = Path.Combine(Path.GetTempPath(), "contacts-" + Guid.NewGuid().ToString("N") + ".png");
            // A 7 by 5 PNG lets the width and height checks below tell that this picture was
            // loaded.
            using (var bmp = new System.Drawing.Bitmap(7, 5)) bmp.Save(png, System.Drawing.Imaging.ImageFormat.Png);
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                Call(form, "btnNew_Click", null, EventArgs.Empty);
                Field<DataGridView>(form, "dgadd").Rows[0].Cells["Username"].Value = "jdoe";
                Field<TextBox>(form, "textBox21").Text = png;   // the file the picture dialog returns
                Messages(() => Key(form, Keys.F1));   // F1 in the new row adds it and reloads the records
                // A click on the grid loads the clicked record's picture into image1.
                Call(form, "dg_MouseClick", null, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
                Assert.Equal(7, Field<PictureBox>(form, "image1").Image.Width);
                // Double-clicking image1 opens an Image1 form showing the same picture.
                Call(form, "image1_MouseDoubleClick", null, new MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0));
                var picture = Application.OpenForms.OfType<Image1>().Single();
                Assert.Equal(5, Field<PictureBox>(picture, "image").Image.Height);
                picture.Close();

                // Deleting shows exactly two message boxes, and both the table and dg end up
                // empty.
                var seen = Messages(() => Call(form, "btnDelete_Click", null, EventArgs.Empty));
                Assert.Equal(2, seen.Length);
                Assert.Equal(0, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM DataDetails")));
                Assert.Equal(0, Field<DataGridView>(form, "dg").Rows.Count);
            }
            finally { CloseAll(); File.Delete(png); }
        }

        [Fact]
        public void DataInterface_click_on_the_grid_after_its_last_record_is_deleted_hides_the_picture()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsDeleteLast", out db);
            Exec(db, "INSERT INTO DataDetails (Username, PatternID) VALUES ('jdoe', '1')");
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                Messages(() => Call(form, "btnDelete_Click", null, EventArgs.Empty));
                Assert.Equal(0, Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM DataDetails")));
                // Clicking the emptied grid must hide image1 rather than look for a picture of a
                // row that no longer exists.
                Call(form, "dg_MouseClick", null, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
                Assert.False(Field<PictureBox>(form, "image1").Visible);
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void DataInterface_searches_records_by_birthday_or_date_and_history_by_date()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsDates", out db);
            Exec(db, "INSERT INTO DataDetails (Username, Birthday, Date, PatternID) VALUES ('jdoe', '1990-05-04', '2020-01-01', '1'), ('mroe', '1985-05-05', '2020-01-02', '1')");
            Exec(db, "INSERT INTO DataActivity (Username, Date, Status, PatternID) VALUES ('jdoe', '2020-01-01', 'CLOSED', '1'), ('mroe', '2020-01-02', 'CLOSED', '1')");
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                var dg = Field<DataGridView>(form, "dg");
                var datefilter = Field<DateTimePicker>(form, "datefilter");
                // r19 filters by birthday and r21 by date. For example, 2001-05-04 finds jdoe,
                // born 1990-05-04, so only month and day count for r19, while 2020-01-02 matches
                // mroe's date exactly.
                foreach (var pick in new[] { new { Column = "r19", Day = new DateTime(2001, 5, 4) }, new { Column = "r21", Day = new DateTime(2020, 1, 2) } })
                {
                    Call(form, "btnFilter_Click", null, EventArgs.Empty);
                    var choose = Application.OpenForms.OfType<Filter1>().Single();
                    Field<RadioButton>(choose, pick.Column).Checked = true;
                    choose.Close();
                    // Setting the picker's value runs the search; no handler is called before the
                    // grid is checked.
                    datefilter.Value = pick.Day;
                    Assert.Equal(pick.Column == "r19" ? "jdoe" : "mroe", dg.Rows.Cast<DataGridViewRow>().Single().Cells["Username"].Value);
                }
                // datefilter1 filters the history grid dg1 by activity date: 2020-01-01 leaves
                // jdoe's activity only.
                Field<DateTimePicker>(form, "datefilter1").Value = new DateTime(2020, 1, 1);
                Assert.Equal("jdoe", Field<DataGridView>(form, "dg1").Rows.Cast<DataGridViewRow>().Single().Cells["Username"].Value);
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void DataInterface_hides_columns_of_both_grids_and_saves_the_layout_that_it_opens_with_next()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsLayout", out db);
            var restart = Main.restart;
            int restarts = 0;
            // Saving the layout restarts the program through Main.restart; the button is swapped
            // for one that counts clicks and is put back in finally.
            Main.restart = new Button();   // the program would start again: counted instead
            Main.restart.Click += (s, e) => restarts++;
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                var grids = new[] { Field<DataGridView>(form, "dg"), Field<DataGridView>(form, "dg1") };
                var hidden = new[] { "FirstName", "Description" };
                for (int g = 0; g < 2; g++)
                {
                    Call(form, g == 0 ? "btnHide_Click" : "btnHide1_Click", null, EventArgs.Empty);
                    var hide = Application.OpenForms.Cast<Form>().Last(f => f is HideColumns || f is HideColumns1);
                    var list = Field<CheckedListBox>(hide, "list");
                    // Unchecking a column's header text in the HideColumns list hides that column
                    // when the dialog closes.
                    list.SetItemChecked(list.Items.IndexOf(grids[g].Columns[hidden[g]].HeaderText), false);
                    hide.Close();
                    Assert.False(grids[g].Columns[hidden[g]].Visible);
                }
                grids[0].Columns["Email"].Width = 222;
                grids[0].Columns["Email"].DisplayIndex = 2;   // moved left, as a drag of its header does
                // The column names joined in display order, which must survive saving and
                // reopening.
                Func<DataGridView, string> order = grid => string.Join(",", grid.Columns.Cast<DataGridViewColumn>().OrderBy(c => c.DisplayIndex).Select(c => c.Name));
                var saved = order(grids[0]);
                Messages(() => Call(form, "savecolumnorder_Click", null, EventArgs.Empty));
                Assert.Equal(1, restarts);
                // Each hidden column is stored as false under its header text in Visibility1 for
                // dg and in Visibility2 for dg1.
                Assert.Equal(false, Scalar(db, "SELECT dgVisibility FROM Visibility1 WHERE dgHeadertext = '" + grids[0].Columns["FirstName"].HeaderText + "' AND patternID = '1'"));
                Assert.Equal(false, Scalar(db, "SELECT dgVisibility FROM Visibility2 WHERE dgHeadertext = '" + grids[1].Columns["Description"].HeaderText + "' AND patternID = '1'"));
                form.Close();

                // A new DataInterface must open with FirstName hidden, Email 222 pixels wide at
                // its new place and Description hidden in dg1.
                form = Menu<DataInterface>(main, "menuDataInterface");
                var dg = Field<DataGridView>(form, "dg");
                Assert.False(dg.Columns["FirstName"].Visible);
                Assert.Equal(222, dg.Columns["Email"].Width);
                Assert.Equal(saved, order(dg));
                Assert.False(Field<DataGridView>(form, "dg1").Columns["Description"].Visible);
            }
            finally
            {
                Main.restart = restart;
                // These shared settings are cleared so that later tests' forms do not start from
                // this test's layout.
                Properties.Settings.Default.DataGridViewFormColumns = null;
                Properties.Settings.Default.DataGridViewFormColumns1 = null;
                CloseAll();
            }
        }

        [Fact]
        public void DataActivity1_takes_recipients_from_ContactChoice_and_field_text_into_the_mail_body()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsChoice", out db);
            Exec(db, "UPDATE Activities SET Activity1 = 'Call' WHERE ID = 1");
            Exec(db, "INSERT INTO DataDetails (Username, FirstName, Email, PatternID) VALUES ('jdoe', 'John', 'jdoe@example.org', '1')");
            // Jane Roe holds two addresses split by "; ", and Other belongs to pattern 2. The
            // choice list must show only Jane Roe's two addresses, split and trimmed.
            Exec(db, "INSERT INTO Contact (Contact, Email, PatternID) VALUES ('Jane Roe', 'jroe@example.org; jane@example.org', '1'), ('Other', 'other@example.org', '2')");
            try
            {
                var form = Menu<DataActivity>(main, "menuDataActivity");
                Field<ComboBox>(form, "member").SelectedItem = Main.dgdata1.Columns["Username"].HeaderText;
                Field<ListBox>(form, "listmember").SelectedIndex = 0;
                Field<ListBox>(form, "listActivity").SelectedItem = "Call";
                Call(form, "listActivity_DoubleClick", null, EventArgs.Empty);
                var mail = Field<Panel>(form, "panel1").Controls.OfType<DataActivity1>().Single();
                // Checking checkmail opens the ContactChoice form, and Messages answers any box
                // shown meanwhile.
                Messages(() => Field<CheckBox>(mail, "checkmail").Checked = true);
                var choice = Application.OpenForms.OfType<ContactChoice>().Single();
                var list = Field<CheckedListBox>(choice, "list");
                Assert.Equal(new[] { "jroe@example.org", "jane@example.org" }, list.Items.Cast<string>());
                // Only the second address is checked, and ok_Click then button1_Click carry it
                // into the to1 box.
                list.SetItemChecked(1, true);
                Call(choice, "ok_Click", null, EventArgs.Empty);
                Call(mail, "button1_Click", null, EventArgs.Empty);
                Assert.Equal("jane@example.org", Field<TextBox>(mail, "to1").Text);

                var first = Field<TextBox>(form, "txtFirstName");
                first.Focus();
                // The handler is called with txtFirstName as the sender, and the text of that
                // field, John, must end up in the mail body.
                Call(form, "txtOffice_Click", first, EventArgs.Empty);
                Assert.Equal("John", Field<Control>(mail, "message").Text);
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void DataInterface_records_an_activity_for_the_selected_record_and_its_history_follows_the_selection()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsRecordActivity", out db);
            Exec(db, "UPDATE Activities SET Activity1 = 'Call' WHERE ID = 1");
            Exec(db, "INSERT INTO DataDetails (Username, FirstName, PatternID) VALUES ('jdoe', 'John', '1'), ('mroe', 'Mary', '1')");
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                var dg = Field<DataGridView>(form, "dg");
                // Row 1 is mroe, inserted second, so the saved activity must carry DataID 2.
                dg.CurrentCell = dg.Rows[1].Cells["Username"];
                Field<ListBox>(form, "listActivity").SelectedItem = "Call";
                Field<Control>(form, "txtDescription").Text = "Met at the fair";
                Messages(() => Call(form, "btnSave_Click", null, EventArgs.Empty));
                Assert.Equal("mroe", Scalar(db, "SELECT Username FROM DataActivity WHERE Description = 'Met at the fair' AND Activity = 'Call' AND Status = 'CLOSED' AND DataID = '2'"));
                // The first activity's DataInputID is the current year, an underscore and 1.
                Assert.Equal(DateTime.Now.Year + "_1", Scalar(db, "SELECT DataInputID FROM DataActivity WHERE ID = 1"));
                Assert.Equal(1, Field<DataGridView>(form, "dg1").Rows.Count);

                // With dgcheck checked, the history follows the selected record, and jdoe has no
                // activities, so dg1 is empty.
                Field<CheckBox>(form, "dgcheck").Checked = true;
                dg.CurrentCell = dg.Rows[0].Cells["Username"];
                Call(form, "dg_MouseClick", null, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
                Assert.Equal(0, Field<DataGridView>(form, "dg1").Rows.Count);
            }
            finally
            {
                // Properties.Settings is shared across tests, so downfilter is put back to false
                // here.
                Properties.Settings.Default.downfilter = false;
                CloseAll();
            }
        }

        [Fact]
        public void DataInterface_searches_after_New_and_Quit_and_its_grid_still_paints()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsNewQuit", out db);
            Exec(db, "INSERT INTO DataDetails (Username, FirstName, PatternID) VALUES ('mary', 'Jane', '1')");
            try
            {
                var form = Menu<DataInterface>(main, "menuDataInterface");
                Call(form, "btnNew_Click", null, EventArgs.Empty);
                // New then Quit must leave the form able to search again.
                Call(form, "btnQuit_Click", null, EventArgs.Empty);
                Field<CheckBox>(form, "r12").Checked = true;
                Field<Control>(form, "filter").Text = "Jane";
                Call(form, "filter_Click", null, EventArgs.Empty);
                Key(form, Keys.F1);
                var dg = Field<DataGridView>(form, "dg");
                // Painting the grid into a bitmap fails the test if New and Quit left the grid
                // unable to draw.
                dg.DrawToBitmap(new System.Drawing.Bitmap(dg.Width, dg.Height), dg.ClientRectangle);
                Assert.Equal("mary", dg.Rows.Cast<DataGridViewRow>().Single().Cells["Username"].Value);
            }
            finally { CloseAll(); }
        }

        [Fact]
        public void DataActivity_pages_the_members_and_filters_them_by_the_display_column()
        {
            SqlConnectionStringBuilder db;
            var main = Start("ContactsMembers", out db);
            Records(db, 30);
            try
            {
                var form = Menu<DataActivity>(main, "menuDataActivity");
                // The activity list must begin with "Other activity" even though no activity names
                // were seeded.
                Assert.Equal("Other activity", Field<ListBox>(form, "listActivity").Items[0]);
                Field<ComboBox>(form, "member").SelectedItem = Main.dgdata1.Columns["Username"].HeaderText;
                var members = Field<ListBox>(form, "listmember");
                // 30 members give pages of 25 and 5.
                Assert.Equal(25, members.Items.Count);
                Call(form, "next_Click", null, EventArgs.Empty);
                Assert.Equal(5, members.Items.Count);
                Call(form, "first_Click", null, EventArgs.Empty);
                Assert.Equal(25, members.Items.Count);
                Field<Control>(form, "filter").Text = "u2";
                Call(form, "first_Click", null, EventArgs.Empty);
                // The filter "u2" matches u2 and u20 to u29, 11 members on one page, so nlast
                // shows 1.
                Assert.Equal(11, members.Items.Count);   // u2, u20..u29
                Assert.Equal("1", Field<Control>(form, "nlast").Text);
            }
            finally { CloseAll(); }
        }
    }
}
