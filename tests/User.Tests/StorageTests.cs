/*
 * Runs the storage jobs through their forms against a per-test database and then reads the tables
 * back. Ui holds the shared helpers: Connect logs in as sa through Login and returns the
 * connection string, Get and Call reach private fields and handlers by reflection, and Answering
 * clicks through message boxes while an action runs. Scalar and Exec run SQL on a fresh connection
 * each, and Xlsx writes a minimal workbook for the import. StorageTests seeds StorageDetails and
 * StorageActivity by SQL or through the forms, then checks amounts, statuses and DataInputID
 * values after import, stock in and out, orders, reminders, patterns and search.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using TestSupport;
using Xunit;

namespace User.Tests
{
    // Helpers for the storage and log tests: log in through Login, reach form controls, answer message boxes.
    static class Ui
    {
        /// <summary>
        /// Builds the named database's connection string, points the settings at the local server
        /// and logs in as sa through a new Login. The assertion fails the test at once when no
        /// visible Main follows.
        /// </summary>
        public static string Connect(string name)
        {
            var cs = SqlStandIn.ConnectionString(name, "src/User/Database");
            Properties.Settings.Default.server = "127.0.0.1";
            Properties.Settings.Default.port = SqlStandIn.Port;
            var login = new Login();
            login.Show();
            login.database.Text = new SqlConnectionStringBuilder(cs).InitialCatalog;
            login.username.Text = "sa";
            login.password.Text = "StandIn-1";
            login.btnLogin.PerformClick();
            Assert.NotNull(Application.OpenForms.OfType<Main>().FirstOrDefault(f => f.Visible));
            return cs;
        }

        public static T Get<T>(object form, string name)
        {
            // Walks up the base types, because GetField does not return private fields declared in
            // a base class. Static fields are found too, and for them the instance passed to
            // GetValue is ignored.
            for (var t = form.GetType(); t != null; t = t.BaseType)
            {
                var f = t.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static);
                if (f != null) return (T)f.GetValue(form);
            }
            // A wrong type argument fails instead with an InvalidCastException on the cast above.
            throw new MissingFieldException(form.GetType().Name, name);
        }

        public static void Call(object form, string method, params object[] args)
        {
            // Looks the method up by name alone and calls it through Invoke. An exception thrown
            // by the handler therefore arrives wrapped in a TargetInvocationException, unlike with
            // PerformClick.
            form.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).Invoke(form, args);
        }

        // Runs the action; every message box that opens meanwhile is answered (Yes/OK) and its text kept.
        public static List<string> Answering(Action action, DialogResult answer = DialogResult.Yes)
        {
            // Box texts, in the order the boxes were seen.
            var seen = new List<string>();
            // Polled every 50 ms on the UI thread; it keeps ticking inside each box's modal loop.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "MessageBoxForm");
                if (box == null) return;
                seen.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                var buttons = box.Controls.OfType<Button>().ToList();
                // Button captions lose their ampersand mnemonic marks and are then compared with
                // the DialogResult name, for example Yes. A box without that button gets OK, and a
                // box with neither is simply closed.
                var button = buttons.FirstOrDefault(b => b.Text.Replace("&", "") == answer.ToString())
                    ?? buttons.FirstOrDefault(b => b.Text.Replace("&", "") == "OK");
                if (button != null) button.PerformClick(); else box.Close();
            };
            timer.Start();
            // finally stops the timer even when the action throws, so a leftover timer cannot
            // answer boxes in a later test.
            try { action(); } finally { timer.Stop(); }
            return seen;
        }

        public static object Scalar(string cs, string sql)
        {
            using (var c = new SqlConnection(cs))
            {
                c.Open();
                // Returns the first column of the first row: null when there is no row, and
                // DBNull.Value when the column is NULL, as the reminder test relies on.
                return new SqlCommand(sql, c).ExecuteScalar();
            }
        }

        public static void Exec(string cs, string sql)
        {
            using (var c = new SqlConnection(cs))
            {
                c.Open();
                // Each statement runs and commits on its own connection before the form under test
                // reads the data.
                new SqlCommand(sql, c).ExecuteNonQuery();
            }
        }

        public static void CloseAll()
        {
            // Works on a copy, because closing forms changes OpenForms.
            foreach (var f in Application.OpenForms.Cast<Form>().ToList()) f.Close();
        }

        // A small .xlsx whose Sheet1 holds the rows (first row = column names), cells as inline strings
        public static string Xlsx(params string[][] rows)
        {
            // A GUID name keeps the files from separate calls apart; the file is left in the temp
            // folder.
            var path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xlsx");
            using (var zip = new ZipArchive(File.Create(path), ZipArchiveMode.Create))
            {
                void Put(string name, string text)
                {
                    // Every part is written as UTF-8 without a byte order mark.
                    using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false))) w.Write(text);
                }
                // The four fixed parts give the package its content types and link the workbook to
                // a single sheet named Sheet1, stored at worksheets/sheet1.xml.
                Put("[Content_Types].xml", "<?xml version=\"1.0\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>");
                Put("_rels/.rels", "<?xml version=\"1.0\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"r1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
                Put("xl/workbook.xml", "<?xml version=\"1.0\"?><workbook xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"r1\"/></sheets></workbook>");
                Put("xl/_rels/workbook.xml.rels", "<?xml version=\"1.0\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"r1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>");
                var sb = new StringBuilder("<?xml version=\"1.0\"?><worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>");
                foreach (var row in rows)
                {
                    sb.Append("<row>");
                    // Each value becomes an inline-string cell with no cell reference, in the
                    // order given. SecurityElement.Escape turns XML special characters into
                    // entities, and every value stays text, dates and numbers included.
                    foreach (var v in row) sb.Append("<c t=\"inlineStr\"><is><t>").Append(System.Security.SecurityElement.Escape(v)).Append("</t></is></c>");
                    sb.Append("</row>");
                }
                Put("xl/worksheets/sheet1.xml", sb.Append("</sheetData></worksheet>").ToString());
            }
            return path;
        }
    }

    // The storage jobs, through the forms as Main's menu opens them.
    public class StorageTests
    {
        /// <summary>
        /// Column names for the import sheet: 17 fixed storage fields, Collumn1 to Collumn20 and
        /// three ID columns, 40 in all.
        /// </summary>
        static readonly string[] Header = new[] { "Code", "Date", "Time", "Amount", "SN", "Supplier", "Manufacturer", "Type", "Tax", "Purchase", "Selling", "VAT", "Discount", "Remark", "DataBaseUser", "Pattern", "PatternID" }
            .Concat(Enumerable.Range(1, 20).Select(i => "Collumn" + i)).Concat(new[] { "supplierID", "manufacturerID", "typeID" }).ToArray();

        static string[] Item(string code, string amount)
        {
            // 17 values for the fixed fields plus 23 copies of x for the 20 Collumn fields and the
            // three IDs, which makes 40 values to match Header. Index 1 is the Date value.
            return new[] { code, "2026-01-05", "10:00", amount, "SN-" + code, "ACME", "Maker", "Part", "20", "1", "2", "20", "0", "", "sa", "Pattern 1", "1" }
                .Concat(Enumerable.Repeat("x", 23)).ToArray();
        }

        static void AddItem(string cs, string code, string amount)
        {
            // Inserts a stock row under PatternID 1. Amount comes back as a string, which is why
            // the assertions compare it with text such as 8.
            Ui.Exec(cs, "INSERT INTO StorageDetails (Code, Amount, SN, Supplier, Manufacturer, Type, Tax, Purchase, Selling, VAT, Discount, Remark, PatternID) VALUES ('" + code + "', '" + amount + "', 'SN', 'ACME', 'Maker', 'Part', '20', '1', '2', '20', '0', '', '1')");
        }

        [Fact]
        public void Import1_reads_Sheet1_and_saves_the_items()
        {
            var cs = Ui.Connect("StorageImport");
            try
            {
                var file = Ui.Xlsx(Header, Item("A-1", "10"), Item("A-2", "4"));
                var form = new Import1();
                form.Show();
                Ui.Get<TextBox>(form, "textBox1").Text = file;
                Ui.Get<Button>(form, "btnload").PerformClick();
                // Counts only data rows, leaving out the grid's blank new-row line.
                Assert.Equal(2, Ui.Get<DataGridView>(form, "dg").Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
                // Message boxes raised during the save are answered with Yes or OK.
                Ui.Answering(() => Ui.Get<Button>(form, "btndatadetails").PerformClick());
                Assert.Equal(2, Convert.ToInt32(Ui.Scalar(cs, "SELECT COUNT(*) FROM StorageDetails WHERE PatternID = '1'")));
                Assert.Equal("4", Ui.Scalar(cs, "SELECT Amount FROM StorageDetails WHERE Code = 'A-2'"));
            }
            finally { Ui.CloseAll(); }
        }

        [Fact]
        public void Import1_saves_no_item_when_a_row_fails_midway()
        {
            var cs = Ui.Connect("StorageImportFail");
            try
            {
                var bad = Item("A-2", "4");
                // Breaks the Date cell of the middle row; the row before it is valid.
                bad[1] = "not a date";
                var form = new Import1();
                form.Show();
                Ui.Get<TextBox>(form, "textBox1").Text = Ui.Xlsx(Header, Item("A-1", "10"), bad, Item("A-3", "1"));
                Ui.Get<Button>(form, "btnload").PerformClick();
                // PerformClick lets the handler's FormatException through unwrapped, and
                // Assert.Throws requires exactly that type.
                Assert.Throws<FormatException>(() => Ui.Answering(() => Ui.Get<Button>(form, "btndatadetails").PerformClick()));
                // No rows at all are stored, not even the valid first one, so the import saves
                // either every row or none.
                Assert.Equal(0, Convert.ToInt32(Ui.Scalar(cs, "SELECT COUNT(*) FROM StorageDetails")));
            }
            finally { Ui.CloseAll(); }
        }

        static StorageInterface OpenStorage(string code, string activity, string amount)
        {
            var form = new StorageInterface();
            form.Show();
            var dg = Ui.Get<DataGridView>(form, "dg");
            // The first grid row with the given Code; First throws when there is none.
            var row = dg.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells["Code"].Value == code);
            dg.ClearSelection();
            dg.CurrentCell = row.Cells["Code"];
            row.Selected = true;
            var list = Ui.Get<ListBox>(form, "listActivity");
            list.SelectedIndex = list.Items.IndexOf(activity);
            // Setting SelectedIndex in code raises no Click, so the click handler is called
            // directly to apply the chosen activity.
            Ui.Call(form, "listActivity_Click", list, EventArgs.Empty);
            Ui.Get<TextBox>(form, "amount").Text = amount;
            return form;
        }

        [Fact]
        public void StorageInterface_IN_adds_and_OUT_refuses_more_than_the_stock()
        {
            var cs = Ui.Connect("StorageInOut");
            try
            {
                AddItem(cs, "B-1", "10");
                AddItem(cs, "B-2", "3");
                var form = OpenStorage("B-2", "IN", "5");
                Ui.Answering(() => Ui.Get<Button>(form, "btnSave").PerformClick());
                // IN of 5 on a stock of 3 gives 8, and the other item keeps its 10.
                Assert.Equal("8", Ui.Scalar(cs, "SELECT Amount FROM StorageDetails WHERE Code = 'B-2'"));
                Assert.Equal("10", Ui.Scalar(cs, "SELECT Amount FROM StorageDetails WHERE Code = 'B-1'"));
                var id = Ui.Scalar(cs, "SELECT ID FROM StorageActivity WHERE Code = 'B-2' AND Activity = 'IN'").ToString();
                // DataInputID is the current year, an underscore and the activity row's own ID;
                // for ID 1 it ends in _1.
                Assert.Equal(DateTime.Now.ToString("yyyy") + "_" + id, Ui.Scalar(cs, "SELECT DataInputID FROM StorageActivity WHERE ID = " + id));
                form.Close();

                form = OpenStorage("B-2", "OUT", "9");
                // OUT of 9 from a stock of 8 is refused. A box text starts with the
                // operationincomplete resource string, the stock stays 8 and no OUT row is
                // written.
                var seen = Ui.Answering(() => Ui.Get<Button>(form, "btnSave").PerformClick());
                Assert.Contains(seen, m => m.StartsWith(new System.Resources.ResourceManager("User.Users1", typeof(Main).Assembly).GetString("operationincomplete")));
                Assert.Equal("8", Ui.Scalar(cs, "SELECT Amount FROM StorageDetails WHERE Code = 'B-2'"));
                Assert.Equal(0, Convert.ToInt32(Ui.Scalar(cs, "SELECT COUNT(*) FROM StorageActivity WHERE Activity = 'OUT'")));
            }
            finally { Ui.CloseAll(); }
        }

        [Fact]
        public void StorageActivity1_records_OUT_for_the_chosen_item()
        {
            var cs = Ui.Connect("StorageActivityOut");
            try
            {
                AddItem(cs, "C-1", "7");
                var form = new StorageActivity();
                form.Show();
                StorageActivity.list.SelectedIndex = StorageActivity.list.Items.IndexOf("OUT");
                // StorageActivity's list and panel are static. Double-clicking OUT loads a single
                // StorageActivity1 into the panel.
                Ui.Call(form, "list_DoubleClick", StorageActivity.list, EventArgs.Empty);
                var child = StorageActivity.panel.Controls.OfType<StorageActivity1>().Single();
                Ui.Get<TextBox>(child, "amount").Text = "2";
                Ui.Answering(() => Ui.Get<Button>(child, "btnSave").PerformClick());
                // C-1 is the only item, and 7 minus 2 leaves 5. The OUT row is written as CLOSED,
                // with the year-and-ID DataInputID.
                Assert.Equal("5", Ui.Scalar(cs, "SELECT Amount FROM StorageDetails WHERE Code = 'C-1'"));
                var id = Ui.Scalar(cs, "SELECT ID FROM StorageActivity WHERE Code = 'C-1' AND Activity = 'OUT' AND Status = 'CLOSED'").ToString();
                Assert.Equal(DateTime.Now.ToString("yyyy") + "_" + id, Ui.Scalar(cs, "SELECT DataInputID FROM StorageActivity WHERE ID = " + id));
            }
            finally { Ui.CloseAll(); }
        }

        [Fact]
        public void StorageActivity1_keeps_the_stock_when_the_history_insert_fails()
        {
            var cs = Ui.Connect("StorageActivityFail");
            try
            {
                AddItem(cs, "C-2", "7");
                // A unique index on Code plus an existing C-2 row means any further
                // StorageActivity row for C-2 breaks the index, so the history insert of the OUT
                // fails.
                Ui.Exec(cs, "CREATE UNIQUE INDEX StorageActivityCode ON StorageActivity (Code)");
                Ui.Exec(cs, "INSERT INTO StorageActivity (Code, Activity, Status) VALUES ('C-2', 'ORDER', 'OPEN')");
                var form = new StorageActivity();
                form.Show();
                StorageActivity.list.SelectedIndex = StorageActivity.list.Items.IndexOf("OUT");
                Ui.Call(form, "list_DoubleClick", StorageActivity.list, EventArgs.Empty);
                var child = StorageActivity.panel.Controls.OfType<StorageActivity1>().Single();
                Ui.Get<TextBox>(child, "amount").Text = "2";
                // The SqlException passes out of the click unwrapped. The stock staying at 7 shows
                // that its update did not outlast the failed insert.
                Assert.Throws<SqlException>(() => Ui.Answering(() => Ui.Get<Button>(child, "btnSave").PerformClick()));
                Assert.Equal("7", Ui.Scalar(cs, "SELECT Amount FROM StorageDetails WHERE Code = 'C-2'"));
            }
            finally { Ui.CloseAll(); }
        }

        [Fact]
        public void A_pattern_added_in_Pattern_has_the_storage_activities_and_search_row_of_the_first()
        {
            var cs = Ui.Connect("StoragePattern");
            try
            {
                // ApplicationData is shared, so finally sets Pattern3 back to 1 for the tests that
                // follow.
                var form = new Pattern();
                form.Show();
                form.newpattern.Text = "Pattern 2";
                Ui.Answering(() => form.btnAdd.PerformClick());
                // The new pattern is chosen as the last list entry; the check below reads its ID
                // from Pattern3, so choosing it sets Pattern3.
                form.listPattern.SelectedIndex = form.listPattern.Items.Count - 1;
                form.btnChoose.PerformClick();
                // The new pattern has exactly one VisibilityS row under its ID.
                Assert.Equal(1L, Convert.ToInt64(Ui.Scalar(cs, "SELECT COUNT(*) FROM VisibilityS WHERE ID = " + ApplicationData.getInstance().Pattern3)));
                new StorageActivity().Show();
                // Its activity list holds IN, OUT and ORDER after the first entry, which Skip(1)
                // leaves out.
                Assert.Equal(new[] { "IN", "OUT", "ORDER" }, StorageActivity.list.Items.Cast<string>().Skip(1).ToArray());
            }
            finally { Ui.CloseAll(); ApplicationData.getInstance().Pattern3 = "1"; }
        }

        static StorageHistory OpenHistory(string activity)
        {
            var form = new StorageHistory();
            form.Show();
            // adg is static on StorageHistory. The first row with the given Activity becomes the
            // current, selected row.
            var row = StorageHistory.adg.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells["Activity"].Value == activity);
            StorageHistory.adg.ClearSelection();
            StorageHistory.adg.CurrentCell = row.Cells["Code"];
            row.Selected = true;
            return form;
        }

        [Fact]
        public void StorageActivity2_receives_an_open_order_into_the_stock()
        {
            var cs = Ui.Connect("StorageReceive");
            try
            {
                AddItem(cs, "D-1", "2");
                // An ORDER of 6 leaves the stock at 2 and writes one OPEN ORDER row, whose ID is
                // read below.
                var form = OpenStorage("D-1", "ORDER", "6");
                Ui.Answering(() => Ui.Get<Button>(form, "btnSave").PerformClick());
                form.Close();
                var order = Ui.Scalar(cs, "SELECT ID FROM StorageActivity WHERE Activity = 'ORDER' AND Status = 'OPEN'").ToString();

                OpenHistory("ORDER");
                // w11 reads 6, the amount ordered, once the order row is selected.
                Assert.Equal("6", StorageHistory.w11.Text);
                // bat1 loads a single StorageActivity2 into pan1.
                StorageHistory.bat1.PerformClick();
                var child = StorageHistory.pan1.Controls.OfType<StorageActivity2>().Single();
                Ui.Get<TextBox>(child, "txtAmount").Text = "6";
                Ui.Answering(() => Ui.Get<Button>(child, "btnSave").PerformClick());
                // Receiving 6 on top of 2 gives 8.
                Assert.Equal("8", Ui.Scalar(cs, "SELECT Amount FROM StorageDetails WHERE Code = 'D-1'"));
                // Two CLOSED rows must carry the order's DataInputID, built from the current year,
                // an underscore and the order's ID.
                Assert.Equal(2, Convert.ToInt32(Ui.Scalar(cs, "SELECT COUNT(*) FROM StorageActivity WHERE DataInputID = '" + DateTime.Now.ToString("yyyy") + "_" + order + "' AND Status = 'CLOSED'")));
            }
            finally { Ui.CloseAll(); }
        }

        [Fact]
        public void InfoWarning1_postpones_an_order_reminder()
        {
            var cs = Ui.Connect("StoragePostpone");
            try
            {
                AddItem(cs, "E-1", "1");
                var item = Ui.Scalar(cs, "SELECT ID FROM StorageDetails WHERE Code = 'E-1'").ToString();
                // Seeds an ORDER reminder in INFO status, due today and linked to the item through
                // DataID; the checks below read it back as ID 1.
                Ui.Exec(cs, "INSERT INTO StorageActivity (Code, Amount, Activity, Status, PatternID, DataInputID, DataID, InfoDate) VALUES ('E-1', '3', 'ORDER', 'INFO', '1', '2026_1', '" + item + "', '" + DateTime.Today.ToString("yyyy-MM-dd") + "')");
                OpenHistory("ORDER");
                // bat3 loads a single InfoWarning1 into pan1.
                StorageHistory.bat3.PerformClick();
                var child = StorageHistory.pan1.Controls.OfType<InfoWarning1>().Single();
                Ui.Get<ComboBox>(child, "cmbStatus").SelectedItem = "INFO";
                var later = DateTime.Today.AddDays(7);
                Ui.Get<DateTimePicker>(child, "infodate").Value = later;
                Ui.Answering(() => Ui.Get<Button>(child, "btnSave").PerformClick());
                // Postponing clears the date on the old row and adds row 2 with the same
                // DataInputID, still in INFO status, due seven days later. Its Solution ends with
                // postponed to and that date in short form.
                Assert.Equal(DBNull.Value, Ui.Scalar(cs, "SELECT InfoDate FROM StorageActivity WHERE ID = 1"));
                Assert.Equal(later, Convert.ToDateTime(Ui.Scalar(cs, "SELECT InfoDate FROM StorageActivity WHERE ID = 2 AND Status = 'INFO' AND DataInputID = '2026_1'")));
                Assert.EndsWith("postponed to " + later.ToShortDateString() + ")", (string)Ui.Scalar(cs, "SELECT Solution FROM StorageActivity WHERE ID = 2"));
            }
            finally { Ui.CloseAll(); }
        }

        [Fact]
        public void FilterS1_choice_limits_the_StorageInterface_search()
        {
            var cs = Ui.Connect("StorageSearch");
            try
            {
                AddItem(cs, "F-1", "5");
                // G-1 has the SN F-1, so a search for F-1 over every column would return it as
                // well.
                Ui.Exec(cs, "INSERT INTO StorageDetails (Code, Amount, SN, Supplier, PatternID) VALUES ('G-1', '5', 'F-1', 'X', '1')");
                var form = new StorageInterface();
                form.Show();
                Ui.Get<Button>(form, "btnFilter").PerformClick();
                var chooser = Application.OpenForms.OfType<FilterS1>().Single();
                // r8 is checked first and r6 after it, yet the stored r8 is false. Closing the
                // chooser saved the later state into VisibilityS row 1.
                Ui.Get<RadioButton>(chooser, "r8").Checked = true;
                Ui.Get<RadioButton>(chooser, "r6").Checked = true;
                chooser.Close();
                Assert.False((bool)Ui.Scalar(cs, "SELECT r8 FROM VisibilityS WHERE ID = 1"));

                Ui.Get<RichTextBox>(form, "filter").Text = "F-1";
                // The filter click and then F1, sent through ProcessCmdKey, run the search. Only
                // F-1 comes back, so the stored choice kept G-1's SN from matching.
                Ui.Call(form, "filter_Click", form, EventArgs.Empty);
                var msg = new Message();
                form.GetType().GetMethod("ProcessCmdKey", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { msg, Keys.F1 });
                var dg = Ui.Get<DataGridView>(form, "dg");
                Assert.Equal(new[] { "F-1" }, dg.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["Code"].Value).ToArray());
            }
            finally { Ui.CloseAll(); }
        }
    }
}
