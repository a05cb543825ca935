/*
 * Drives the sent-mail and login-log forms end to end. Each test logs in through Ui.Connect
 * against its own named database, seeds rows with SQL, opens a form and works its controls and
 * private handlers by reflection. It then checks the grid, the page label or the printed text.
 * Mail seeds SentEmail rows, Subjects reads the grid back in sorted order, and Key sends a
 * shortcut key straight to a form. ApplicationData.getInstance() returns one shared object, so
 * tests that change Userlevel set it back to SUPERVISOR in finally, and every test closes all open
 * forms at its end.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace User.Tests
{
    // The sent-mail log (SentEmail) and the login log (TimeFrame), through the forms as Main's menu opens them.
    public class LogsTests
    {
        /// <summary>
        /// Inserts one SentEmail row in which only DataBaseUsername, FirstName and Subject vary.
        /// The arguments are pasted into quoted SQL literals, so the test values contain no
        /// apostrophes.
        /// </summary>
        static void Mail(string cs, string user, string subject, string firstname)
        {
            Ui.Exec(cs, "INSERT INTO SentEmail (Date, Time, DataBaseUsername, EmailFrom, EmailTo, Username, FirstName, LastName, Subject, Message, Company, Department, Office, Pattern, PatternID) VALUES ('2026-12-01', '10:00:00', '" + user + "', 'me@example.org', 'you@example.org', 'member', '" + firstname + "', 'Doe', '" + subject + "', 'Hello', 'ACME', 'Sales', 'HQ', 'Pattern 1', '1')");
        }

        /// <summary>
        /// Collects the Subject cell of every grid row and sorts the values, so the assertions do
        /// not depend on the order in which the form lists mails.
        /// </summary>
        static string[] Subjects(SentEmail form)
        {
            return Ui.Get<DataGridView>(form, "dg").Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["Subject"].Value).OrderBy(s => s).ToArray();
        }

        /// <summary>
        /// Invokes the form's nonpublic ProcessCmdKey by reflection with an empty Message. A key
        /// such as Return then reaches the form's shortcut handling without focus or a real
        /// keystroke.
        /// </summary>
        static void Key(Form form, Keys key)
        {
            form.GetType().GetMethod("ProcessCmdKey", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { new Message(), key });
        }

        [Fact]
        public void SentEmail_lists_own_mail_to_a_USER_all_mail_to_a_SUPERVISOR_and_filters_and_pages()
        {
            var cs = Ui.Connect("LogsMail");
            try
            {
                Mail(cs, "sa", "Invoice 1", "Ann");
                Mail(cs, "sa", "Offer", "Bob");
                Mail(cs, "other", "Invoice 2", "Cid");
                // With Userlevel USER the form lists only mail whose DataBaseUsername is sa, the
                // logged-in user, so the mail by other is absent.
                var data = ApplicationData.getInstance();
                data.Userlevel = "USER";
                var form = new SentEmail();
                form.Show();
                Assert.Equal(new[] { "Invoice 1", "Offer" }, Subjects(form));
                Ui.Get<RichTextBox>(form, "filter").Text = "Invoice";
                // Return applies the filter text. Of the two own mails, only one subject contains
                // Invoice.
                Key(form, Keys.Return);
                Assert.Equal(new[] { "Invoice 1" }, Subjects(form));
                form.Close();

                data.Userlevel = "SUPERVISOR";
                form = new SentEmail();
                form.Show();
                // As SUPERVISOR, all three mails show, including the one by other.
                Assert.Equal(new[] { "Invoice 1", "Invoice 2", "Offer" }, Subjects(form));
                var cmbFilter = Ui.Get<ComboBox>(form, "cmbFilter");
                // The text Ci occurs in no subject and in only one first name. The single expected
                // row therefore shows that the text is matched against the column chosen through
                // cmbFilter, not against Subject.
                cmbFilter.SelectedIndex = 6;
                Ui.Get<RichTextBox>(form, "filter").Text = "Ci";
                Key(form, Keys.Return);
                Assert.Equal(new[] { "Invoice 2" }, Subjects(form));

                // Reload drops the filter. After 23 more mails there are 26 rows, and nlast reads
                // 2 instead of the single page the filtered view would give.
                Ui.Get<Button>(form, "btnReload").PerformClick();
                for (int i = 0; i < 23; i++) Mail(cs, "sa", "Later " + i.ToString("D2"), "Eve");
                Ui.Get<Button>(form, "btnReload").PerformClick();
                // Two pages for 26 rows, with the second page holding only Invoice 1, works out to
                // 25 rows per page with the first-inserted mail listed last.
                Assert.Equal("2", Ui.Get<Label>(form, "nlast").Text);
                Ui.Get<Button>(form, "next").PerformClick();
                Assert.Equal(new[] { "Invoice 1" }, Subjects(form));
            }
            finally { ApplicationData.getInstance().Userlevel = "SUPERVISOR"; Ui.CloseAll(); }
        }

        [Fact]
        public void SentEmail_multiple_filter_of_a_USER_keeps_to_own_mail()
        {
            var cs = Ui.Connect("LogsMailMultiple");
            try
            {
                Mail(cs, "sa", "Invoice 1", "Ann");
                Mail(cs, "sa", "Invoice 3", "Bob");
                Mail(cs, "other", "Invoice 2", "Ann");
                ApplicationData.getInstance().Userlevel = "USER";
                var form = new SentEmail();
                form.Show();
                // The multiple filter requires both conditions and still keeps a USER to their own
                // mail. The matching first name on other's mail is dropped, the sa mail with
                // another first name fails the name condition, and one mail on one page remains.
                Ui.Get<Button>(form, "multiplefilter").PerformClick();
                Ui.Get<CheckBox>(form, "c9").Checked = true;
                Ui.Get<TextBox>(form, "firstname").Text = "Ann";
                Ui.Get<CheckBox>(form, "c13").Checked = true;
                Ui.Get<TextBox>(form, "company").Text = "AC";
                Ui.Get<Button>(form, "btnFilter").PerformClick();
                Assert.Equal(new[] { "Invoice 1" }, Subjects(form));
                Assert.Equal("1", Ui.Get<Label>(form, "nlast").Text);
            }
            finally { ApplicationData.getInstance().Userlevel = "SUPERVISOR"; Ui.CloseAll(); }
        }

        [Fact]
        public void SentEmail_prints_the_mails_whose_cells_are_selected()
        {
            var cs = Ui.Connect("LogsMailPrint");
            try
            {
                Mail(cs, "sa", "Invoice 1", "Ann");
                Mail(cs, "sa", "Offer", "Bob");
                Mail(cs, "sa", "Invoice 2", "Cid");
                var form = new SentEmail();
                form.Show();
                var dg = Ui.Get<DataGridView>(form, "dg");
                // Selecting single Subject cells, not whole rows, is enough: the printout takes
                // each row that has a selected cell.
                dg.ClearSelection();
                foreach (var r in dg.Rows.Cast<DataGridViewRow>().Where(r => (string)r.Cells["Subject"].Value != "Offer"))
                    r.Cells["Subject"].Selected = true;
                // print_Click opens a Print1 form, and write dumps its content to a file. Contains
                // on the line array passes only when each value stands on a line of its own.
                Ui.Call(form, "print_Click", form, EventArgs.Empty);
                var file = Path.GetTempFileName();
                Application.OpenForms.OfType<Print1>().Single().write(file);
                var lines = File.ReadAllLines(file);
                Assert.Contains("Invoice 1", lines);
                Assert.Contains("Invoice 2", lines);
                Assert.DoesNotContain("Offer", lines);
            }
            finally { Ui.CloseAll(); }
        }

        [Fact]
        public void TimeFrame_filters_the_logins_and_prints_the_selected_ones()
        {
            var cs = Ui.Connect("LogsTime");
            try
            {
                Ui.Exec(cs, "INSERT INTO LoginLog (FirstName, LastName, LoginDate, LoginTime, IP, Username) VALUES ('Bob', 'Roe', '2026-11-02', '08:00:00', '10.0.0.9', 'bob')");
                var form = new TimeFrame();
                form.Show();
                var dg = Ui.Get<DataGridView>(form, "dg");
                // Two rows: the one inserted above plus the login that Ui.Connect itself logged.
                Assert.Equal(2, dg.Rows.Count);
                Ui.Call(form, "first_Click", form, EventArgs.Empty);
                // Going to the first page and then back once leaves the page number at 1 with the
                // same rows, so previous stops at the first page.
                Ui.Call(form, "previous_Click", form, EventArgs.Empty);
                Assert.Equal("1", Ui.Get<TextBox>(form, "page").Text);
                Assert.Equal(2, dg.Rows.Count);
                // With ch12 checked, the username text bo matches bob but not sa, which leaves one
                // row.
                Ui.Get<CheckBox>(form, "ch12").Checked = true;
                Ui.Get<TextBox>(form, "username").Text = "bo";
                Key(form, Keys.Return);
                Assert.Equal("Roe", dg.Rows.Cast<DataGridViewRow>().Single().Cells["LastName"].Value);

                dg.Rows[0].Selected = true;
                Ui.Call(form, "print_Click", form, EventArgs.Empty);
                var print = Application.OpenForms.OfType<Print1>().Single();
                var file = Path.GetTempFileName();
                print.write(file);
                var lines = File.ReadAllLines(file);
                var png = Path.ChangeExtension(file, ".png");
                // printTo renders the same print view to an image file; the test checks only that
                // the file is not empty.
                print.printTo(png);
                Assert.True(new FileInfo(png).Length > 0);
                Assert.Contains("Roe", lines);
                Assert.Contains("10.0.0.9", lines);
            }
            finally { Ui.CloseAll(); }
        }
    }
}
