/*
 * Loads the SentEmail grid one page at a time and keeps the page-number controls in step with the
 * filter in use. Most filters call stored procedures that return only the requested page. A
 * single-column filter instead runs a parameterized query and keeps one page on the client. reload
 * picks the page loader from the filter state (multiple.Text, r0, filter, cmbFilter), and recount
 * picks the matching last-page counter, so both must test that state in the same order. The
 * navigation handlers change page.Text and then call reload, while the grid, the detail panel and
 * printing all share MailBS.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace User
{
    public partial class SentEmail : Form
    {
        //Columns of cmbFilter's items, in the same order
        static readonly string[] filterColumns = { "Date", "Time", "DataBaseUsername", "EmailFrom", "EmailTo", "Username", "FirstName", "LastName", "Subject", "Message", "Company", "Department", "Office", "Pattern" };

        /// <summary>
        /// Exact, case-sensitive match on the level string: true routes loading to the "user"
        /// procedures and restricts rows to maindata.Username; any other level uses the "admin"
        /// procedures.
        /// </summary>
        bool own
        {
            get { return maindata.Userlevel == "USER" || maindata.Userlevel == "ADMIN"; }
        }

        SqlParameter param(string name, SqlDbType type, object value)
        {
            // Every parameter made here is InputOutput, and the value may be text even for Int,
            // Date or Time types, since SqlClient converts it when the command executes.
            SqlParameter p = new SqlParameter(name, type);
            // Size -1 maps to nvarchar(max), so long filter or name text is sent in full.
            if (type == SqlDbType.NVarChar)
                p.Size = -1;
            p.Direction = ParameterDirection.InputOutput;
            p.Value = value;
            return p;
        }

        //One page of mail from a procedure; USER/ADMIN get their own mail only
        void fillMail(string proc, params SqlParameter[] extra)
        {
            // The name is the prefix plus proc; for example own with "email_proc" runs
            // "useremail_proc", otherwise "adminemail_proc".
            SqlCommand cmd = new SqlCommand((own ? "user" : "admin") + proc, cs);
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.Parameters.Add(param("@PageNum", SqlDbType.Int, page.Text));
            cmd.Parameters.Add(param("@PageSize", SqlDbType.Int, size.Text));
            // Extra criteria go after the paging pair; stored procedure parameters bind by name,
            // so the order does not matter.
            foreach (SqlParameter p in extra)
                cmd.Parameters.Add(p);
            if (own)
                cmd.Parameters.Add(param("@databaseusername", SqlDbType.NVarChar, maindata.Username));
            daMail.SelectCommand = cmd;
            // Without clearing, Fill would add the new page's rows to the previous page's table.
            dsMail.Clear();
            daMail.Fill(dsMail, "SentEmail");
            MailBS.DataSource = dsMail.Tables["SentEmail"];
            dg.DataSource = MailBS;
            records();
        }

        //The filter on the column chosen in cmbFilter
        void filtering()
        {
            // With no column chosen, nothing is loaded and nlast is left unchanged.
            int index = cmbFilter.SelectedIndex;
            if (index < 0)
                return;
            // The column name comes from the fixed array by index, never from typed text; the CAST
            // lets LIKE work on date, time and numeric columns too, e.g. index 0 gives "CAST(Date
            // AS nvarchar(max)) LIKE @filter".
            string where = "CAST(" + filterColumns[index] + " AS nvarchar(max)) LIKE @filter";
            if (own)
                where += " AND DataBaseUsername = @databaseusername";
            // Ordering newest first with ID as the final key gives a stable order, so the same row
            // does not move between pages.
            SqlCommand cmd = new SqlCommand("SELECT * FROM SentEmail WHERE " + where + " ORDER BY Date DESC, Time DESC, ID DESC", cs);
            // The text is wrapped to match anywhere, e.g. "abc" becomes "%abc%"; a % or _ typed by
            // the user also acts as a wildcard.
            cmd.Parameters.Add("@filter", SqlDbType.NVarChar, -1).Value = "%" + filter.Text + "%";
            // Added in both cases; when own is false the WHERE text does not reference it.
            cmd.Parameters.Add("@databaseusername", SqlDbType.NVarChar, -1).Value = maindata.Username;
            int pageNum, pageSize;
            // Bad or non-positive page or size text falls back to page 1 and size 25 here only;
            // the text boxes are not changed.
            if (!int.TryParse(page.Text, out pageNum) || pageNum < 1)
                pageNum = 1;
            if (!int.TryParse(size.Text, out pageSize) || pageSize < 1)
                pageSize = 25;
            daMail.SelectCommand = cmd;
            dsMail.Clear();
            // The query returns every matching row and the adapter keeps only one page, e.g. page
            // 3 of size 25 skips 50 rows and keeps the next 25.
            daMail.Fill(dsMail, (pageNum - 1) * pageSize, pageSize, "SentEmail");
            MailBS.DataSource = dsMail.Tables["SentEmail"];
            dg.DataSource = MailBS;

            // The count uses the same WHERE text and the same parameter values, so nlast matches
            // the paged query.
            SqlCommand cmdc = new SqlCommand("SELECT COUNT(*) FROM SentEmail WHERE " + where, cs);
            cmdc.Parameters.Add("@filter", SqlDbType.NVarChar, -1).Value = "%" + filter.Text + "%";
            cmdc.Parameters.Add("@databaseusername", SqlDbType.NVarChar, -1).Value = maindata.Username;
            // ExecuteScalar needs an open connection, whereas Fill opens and closes a closed
            // connection itself.
            cs.Open();
            int n = Convert.ToInt32(cmdc.ExecuteScalar());
            cs.Close();
            // Ceiling division, e.g. 51 rows at size 25 gives (51 + 24) / 25 = 3; zero rows still
            // shows one page.
            nlast.Text = n == 0 ? "1" : ((n + pageSize - 1) / pageSize).ToString();
            records();
        }

        //The page of the multiple filter (c1..c16 choose the criteria)
        void multiplefiltering()
        {
            SqlCommand cmd = new SqlCommand((own ? "user" : "admin") + "multiplefilter_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.Parameters.Add(param("@PageSize", SqlDbType.Int, size.Text));
            cmd.Parameters.Add(param("@PageNum", SqlDbType.Int, page.Text));
            // An unchecked criterion is sent as DBNull; dates keep only their date part.
            cmd.Parameters.Add(param("@datefrom", SqlDbType.Date, c1.Checked ? (object)date1.Value.Date : DBNull.Value));
            cmd.Parameters.Add(param("@dateto", SqlDbType.Date, c2.Checked ? (object)date2.Value.Date : DBNull.Value));
            // With c3 or c4 checked, the text must parse as a TimeSpan, e.g. "14:30"; text such as
            // "abc" throws FormatException before any query runs.
            cmd.Parameters.Add(param("@timefrom", SqlDbType.Time, c3.Checked ? (object)TimeSpan.Parse(timeFrom.Text) : DBNull.Value));
            cmd.Parameters.Add(param("@timeto", SqlDbType.Time, c4.Checked ? (object)TimeSpan.Parse(timeTo.Text) : DBNull.Value));
            // For own users their username is always sent, whatever c5 and its box hold.
            cmd.Parameters.Add(param("@databaseusername", SqlDbType.NVarChar, own ? (object)maindata.Username : c5.Checked ? (object)databaseusername.Text : DBNull.Value));
            // The three arrays are matched by index (c6 with emailfrom and @emailfrom, through c16
            // with pattern and @pattern), so all three must keep the same order and length.
            CheckBox[] checks = { c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16 };
            TextBox[] boxes = { emailfrom, emailto, username, firstname, lastname, subject, message, company, department, office, pattern };
            string[] names = { "@emailfrom", "@emailto", "@username", "@firstname", "@lastname", "@subject", "@message", "@company", "@department", "@office", "@pattern" };
            for (int i = 0; i < checks.Length; i++)
                cmd.Parameters.Add(param(names[i], SqlDbType.NVarChar, checks[i].Checked ? (object)boxes[i].Text : DBNull.Value));
            daMail.SelectCommand = cmd;
            dsMail.Clear();
            // No start or count is passed, because the procedure receives @PageNum and @PageSize
            // itself.
            daMail.Fill(dsMail, "SentEmail");
            MailBS.DataSource = dsMail.Tables["SentEmail"];
            dg.DataSource = MailBS;
            records();
        }

        //The current page again, under the filter that is in use
        void reload()
        {
            // The first true test wins: an active multiple filter beats the date filter, which
            // beats both text filters. Text without a column uses the procedure, and text with a
            // column uses filtering.
            if (multiple.Text != "")
                multiplefiltering();
            else if (r0.Checked)
                fillMail("dateemail_proc", param("@filter", SqlDbType.Date, datefilter.Value.Date));
            else if (filter.Text != "" && cmbFilter.Text == "")
                fillMail("sentemailfilter_proc", param("@filter", SqlDbType.NVarChar, filter.Text));
            else if (filter.Text != "" && cmbFilter.Text != "")
                filtering();
            else
                fillMail("email_proc");
        }

        //Last page number for the filter in use
        void recount()
        {
            // Branches mirror reload. In the column-filter branch, filtering loads the page again
            // as well as setting nlast.
            if (multiple.Text != "")
                countmultiplefilter();
            else if (r0.Checked)
                datefilters();
            else if (filter.Text != "" && cmbFilter.Text == "")
                countfilter();
            else if (filter.Text != "" && cmbFilter.Text != "")
                filtering();
            else
                count();
        }

        void first_Click(object sender, EventArgs e)
        {
            page.Text = "1";
            reload();
        }

        void previous_Click(object sender, EventArgs e)
        {
            // Page 1 or an empty box does not move; any other non-numeric text makes
            // Convert.ToInt32 throw.
            if (page.Text != "1" && page.Text != "")
            {
                page.Text = (Convert.ToInt32(page.Text) - 1).ToString();
                reload();
            }
        }

        void next_Click(object sender, EventArgs e)
        {
            // Compares the texts, so the button stops once page.Text equals nlast.Text.
            if (page.Text != nlast.Text)
            {
                page.Text = (Convert.ToInt32(page.Text) + 1).ToString();
                reload();
            }
        }

        void last_Click(object sender, EventArgs e)
        {
            page.Text = nlast.Text;
            reload();
        }

        /// <summary>
        /// Uses sender rather than a fixed button, so the same handler can serve every navigation
        /// button.
        /// </summary>
        void first_MouseEnter(object sender, EventArgs e)
        {
            ((Control)sender).BackColor = Color.LightSteelBlue;
        }

        void first_MouseLeave(object sender, EventArgs e)
        {
            ((Control)sender).BackColor = SystemColors.Control;
        }

        void page_Click(object sender, EventArgs e)
        {
            // arrows.Text holds a mode string that this file sets to "", "arrows" or "mailarrow";
            // it is cleared while a page number is being typed.
            btnGo.Show();
            arrows.Text = "";
        }

        //Go to the page typed in the page box
        void btnGo_Click(object sender, EventArgs e)
        {
            int n;
            // Clamps the typed page, e.g. "0" or "x" becomes 1, and 9 with nlast 5 becomes 5.
            if (!int.TryParse(page.Text, out n) || n < 1)
                page.Text = "1";
            else if (n > Convert.ToInt32(nlast.Text))
                page.Text = nlast.Text;
            reload();
            btnGo.Hide();
            arrows.Text = "arrows";
        }

        //Another page size: back to the first page
        void size_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Nothing is loaded while MailBS has no data source yet.
            if (MailBS.DataSource == null)
                return;
            page.Text = "1";
            // The page is loaded first, then the last page is recounted, because the number of
            // pages depends on the size.
            reload();
            recount();
        }

        //All mail again, without filters
        void btnReload_Click(object sender, EventArgs e)
        {
            // Clears every piece of state that reload and recount test, so later navigation falls
            // through to email_proc.
            multiple.Clear();
            panel3.Hide();
            cmbFilter.SelectedIndex = -1;
            cmbFilter.Text = "";
            r0.Checked = false;
            filter.Clear();
            page.Text = "1";
            fillMail("email_proc");
            count();
            dg.BringToFront();
        }

        void refreshmenu_Click(object sender, EventArgs e)
        {
            btnReload.PerformClick();
        }

        //The multiple filter panel
        void multiplefilter_Click(object sender, EventArgs e)
        {
            panel3.Visible = !panel3.Visible;
            if (panel3.Visible)
            {
                panel3.BringToFront();
                // Only non-own users may pick a database username, since own users always get
                // their own.
                c5.Enabled = !own;
                databaseusername.Enabled = !own;
            }
        }

        void filtermenu_Click(object sender, EventArgs e)
        {
            multiplefilter.PerformClick();
        }

        void btnFilter_Click(object sender, EventArgs e)
        {
            // Any non-empty text marks the multiple filter as active for reload and recount.
            multiple.Text = "multiple";
            page.Text = "1";
            multiplefiltering();
            countmultiplefilter();
            panel3.Hide();
        }

        void btnClear_Click(object sender, EventArgs e)
        {
            // Only the criteria are reset here; the grid keeps its rows until the next load.
            CheckBox[] checks = { c1, c2, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16 };
            foreach (CheckBox c in checks)
                c.Checked = false;
            TextBox[] boxes = { timeFrom, timeTo, databaseusername, emailfrom, emailto, username, firstname, lastname, subject, message, company, department, office, pattern };
            foreach (TextBox b in boxes)
                b.Clear();
            multiple.Clear();
        }

        void filter_Enter(object sender, EventArgs e)
        {
            arrows.Text = "";
        }

        void filter_Leave(object sender, EventArgs e)
        {
            arrows.Text = "arrows";
        }

        void dg_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            arrows.Text = "arrows";
        }

        //Right click: the menu of the grid
        void dg_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
                contextMenuStrip1.Show(dg, e.Location);
        }

        void dg_RowStateChanged(object sender, DataGridViewRowStateChangedEventArgs e)
        {
            // label1 shows the number of rows in the current page.
            label1.Text = MailBS.Count.ToString();
        }

        //The current mail in the detail panel; arrows move between mails
        void viewmenu_Click(object sender, EventArgs e)
        {
            // With no rows there is no current mail to show.
            if (MailBS.Count == 0)
                return;
            panel1.Show();
            panel1.BringToFront();
            arrows.Text = "mailarrow";
        }

        void btnBack_Click(object sender, EventArgs e)
        {
            panel1.Hide();
            dg.BringToFront();
            arrows.Text = "arrows";
        }

        void btnprevious_Click(object sender, EventArgs e)
        {
            // At either end of the page the position stays where it is.
            MailBS.MovePrevious();
        }

        void btnnext_Click(object sender, EventArgs e)
        {
            MailBS.MoveNext();
        }

        //The selected mails as header/value lines, printed by Print1
        void print_Click(object sender, EventArgs e)
        {
            listBox1.Items.Clear();
            string[] names = { "Date", "Time", "DataBaseUsername", "EmailFrom", "EmailTo", "Username", "FirstName", "LastName", "Subject", "Message", "Company", "Department", "Office", "Pattern" };
            // A row counts as selected if any of its cells is selected, so this works for cell and
            // row selection alike.
            foreach (DataGridViewRow row in dg.Rows.Cast<DataGridViewRow>().Where(r => r.Cells.Cast<DataGridViewCell>().Any(c => c.Selected)))
            {
                // Each selected row adds 14 × 3 = 42 list items: header text, value and a blank
                // separator. DBNull values become empty strings.
                foreach (string n in names)
                {
                    listBox1.Items.Add(dg.Columns[n].HeaderText);
                    listBox1.Items.Add(Convert.ToString(row.Cells[n].Value));
                    listBox1.Items.Add("");
                }
            }
            txtexport.Text = "sentemail";
            Print1 printfrm = new Print1(ltb, exp.Text);
            printfrm.Show();
        }
    }
}
