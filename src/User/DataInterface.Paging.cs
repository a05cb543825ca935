/*
 * Loads a pattern's records and their activity history into two paged grids, each page fetched by
 * a stored procedure through PagedData, and lets the user move between pages, search or filter the
 * history by date. Load fills the lookup tables, the first page of each grid and its page count,
 * then hides key columns, copies captions and visibility from Main's grids and replays the saved
 * column layout. Each grid keeps its paging state in text boxes: page/page1 hold the current page,
 * nfirst/nlast and nfirst1/nlast1 the bounds, filter/filter1 the search text. Page moves go
 * through pageDetails or pageHistory, which search when filter text is present and otherwise load
 * the plain page. History reloads end with paint() so the new rows get their colors.
 */
using System;
using System.Collections.Specialized;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace User
{
    public partial class DataInterface : Form
    {
        //Columns searched by filtering() (r7..r43, chosen in Filter1)
        private static readonly string[] dataColumns = { "Company", "Department", "Office", "Username", "Password", "FirstName", "LastName", "Bussines", "HomePhone", "CellPhone", "OtherPhone", "Email", "Birthday", "HomeAddress", "Date", "Time", "DataBaseUser", "Collumn1", "Collumn2", "Collumn3", "Collumn4", "Collumn5", "Collumn6", "Collumn7", "Collumn8", "Collumn9", "Collumn10", "Collumn11", "Collumn12", "Collumn13", "Collumn14", "Collumn15", "Collumn16", "Collumn17", "Collumn18", "Collumn19", "Collumn20" };
        //Columns searched by filtering1() (t1..t43, chosen in Filter2)
        private static readonly string[] historyColumns = { "DataInputID", "Status", "Description", "Solution", "Activity", "OtherActivity", "Company", "Department", "Office", "Username", "Password", "FirstName", "LastName", "Bussines", "HomePhone", "CellPhone", "OtherPhone", "Email", "Birthday", "HomeAddress", "Date", "Time", "DataBaseUser", "Collumn1", "Collumn2", "Collumn3", "Collumn4", "Collumn5", "Collumn6", "Collumn7", "Collumn8", "Collumn9", "Collumn10", "Collumn11", "Collumn12", "Collumn13", "Collumn14", "Collumn15", "Collumn16", "Collumn17", "Collumn18", "Collumn19", "Collumn20" };

        private void DataInterface_Load(object sender, EventArgs e)
        {
            this.ActiveControl = dg;

            ft = checkBox6;

            // The downfilter setting saved from a previous session restores this check box.
            dgcheck.Checked = User.Properties.Settings.Default.downfilter;

            // Number of records of the pattern, for the trial check
            SqlCommand cmdt = new SqlCommand("Counter_proc", cs);
            cmdt.CommandType = CommandType.StoredProcedure;
            SqlParameter prmpage = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            // The size -1 makes the parameter nvarchar(max); ExecuteScalar returns the first
            // column of the first row, shown as text.
            prmpage.Direction = ParameterDirection.InputOutput;
            prmpage.Value = maindata.Pattern3;
            cmdt.Parameters.Add(prmpage);
            // ExecuteScalar needs an open connection, so it is opened and closed around the call,
            // whereas the adapter Fill calls below open and close a closed connection themselves.
            cs.Open();
            txtcount.Text = cmdt.ExecuteScalar().ToString();
            cs.Close();
            // counter keeps the count after txtcount is hidden.
            counter = txtcount.Text;
            txtcount.Hide();

            // With an empty menu caption from Main the label keeps its designer text.
            if (string.IsNullOrEmpty(maindata.Bmenu1) == false)
                lblDatadetails.Text = maindata.Bmenu1;
            if (string.IsNullOrEmpty(maindata.Bmenu3) == false)
                lblDatahistory.Text = maindata.Bmenu3;

            // The text box stays hidden until the first activity item is picked in
            // listActivity_Click.
            txtOtheractivity.Hide();

            daColumn.SelectCommand = new SqlCommand("SELECT * from Columns", cs);
            dsColumn.Clear();
            daColumn.Fill(dsColumn);
            ColumnBS.DataSource = dsColumn.Tables[0];

            daPattern.SelectCommand = new SqlCommand("SELECT * from Pattern", cs);
            dsPattern.Clear();
            daPattern.Fill(dsPattern);
            PatternBS.DataSource = dsPattern.Tables[0];

            // Details page
            page.Text = "1";
            // page.Text is set before loading because loadDetails passes it to PagedData.Fill as
            // the page to fetch.
            loadDetails();
            count();

            // History page
            page1.Text = "1";
            loadHistory();
            count1();

            // Clearing first means Text never gets a second binding, which WinForms rejects; the
            // binding makes dgID follow DataBS's current record.
            dgID.DataBindings.Clear();
            dgID.DataBindings.Add(new Binding("Text", DataBS, "ID"));

            // Activities of the pattern
            daActivity1.SelectCommand = new SqlCommand("SELECT * from Activities", cs);
            dsActivity1.Clear();
            daActivity1.Fill(dsActivity1);
            // Only the row whose ID equals Pattern3 contributes, and its non-empty
            // Activity1..Activity20 are appended in column order, skipping blanks: Activity1 "A",
            // Activity2 "", Activity3 "B" give items 0 "A" and 1 "B".
            foreach (DataRow row in dsActivity1.Tables[0].Rows)
            {
                if (row["ID"].ToString() != maindata.Pattern3)
                    continue;
                for (int i = 1; i <= 20; i++)
                {
                    string a = row["Activity" + i].ToString();
                    if (a != "")
                        listActivity.Items.Add(a);
                }
            }

            records();
            records1();

            // These lookups run after both grids are filled and skip any name the grid lacks.
            dg.AutoGenerateColumns = false;
            foreach (string c in new string[] { "ID", "Pattern", "PatternID", "CompanyID", "DepartmentID", "OfficeID", "Image", "ImageName", "RowNumber" })
                if (dg.Columns[c] != null) dg.Columns[c].Visible = false;
            dg1.AutoGenerateColumns = false;
            foreach (string c in new string[] { "ID", "Pattern", "PatternID", "DataID", "Year", "CompanyID", "DepartmentID", "OfficeID", "InfoDate", "DataDetailsID", "RowNumber" })
                if (dg1.Columns[c] != null) dg1.Columns[c].Visible = false;

            // Captions and visibility of the pattern, as Main holds them
            foreach (DataGridViewColumn c in Main.dgdata1.Columns)
                if (dg.Columns[c.Name] != null) { dg.Columns[c.Name].HeaderText = c.HeaderText; dg.Columns[c.Name].Visible = c.Visible; }
            // A column Main shows becomes visible again here, even if the list above hid it.
            foreach (DataGridViewColumn c in Main.dghistory1.Columns)
                if (dg1.Columns[c.Name] != null) { dg1.Columns[c.Name].HeaderText = c.HeaderText; dg1.Columns[c.Name].Visible = c.Visible; }

            // Saved column layout: "DisplayIndex,Width,Visible,Index,PatternID,HeaderText"
            applyLayout(dg, User.Properties.Settings.Default.DataGridViewFormColumns);
            // The saved layout runs last, so its widths, visibility and captions win over those
            // copied from Main.
            applyLayout(dg1, User.Properties.Settings.Default.DataGridViewFormColumns1);

            // HideColumns reads dgcopy to list and toggle the records grid's columns.
            dgcopy = dg;
            dgcopy1 = dg1;

            // Only the records grid gets alternating colors; history rows are colored by paint().
            dg.RowsDefaultCellStyle.BackColor = Color.White;
            dg.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke;
            lblDescription.Text = Main.dghistory1.Columns["Description"].HeaderText;

            // Search columns chosen in Filter1/Filter2
            checkBox6.Checked = true;
            // Setting true then false raises CheckedChanged at least once, whatever the designer
            // state, and leaves the box unchecked.
            checkBox6.Checked = false;

            checkhideactivity.Checked = User.Properties.Settings.Default.checkhideactivity;
            // An unchecked saved setting keeps the activity list hidden.
            if (checkhideactivity.Checked == false)
                listActivity.Hide();
            // The status combo appears only while status is checked.
            cmbStatus.Hide();

            // The comparison is exact and case-sensitive; any other level loses the layout-saving
            // and column-hiding controls.
            if (maindata.Userlevel != "SUPERVISOR")
            {
                savecolumnorder.Hide();
                savecolumnorder1.Hide();
                status.Hide();
                btnHide.Hide();
                btnHide1.Hide();
                checkhideactivity.Hide();
            }

            paint();
        }

        private void applyLayout(DataGridView grid, StringCollection col)
        {
            // Null means no layout was ever saved, so the grid keeps its current order.
            if (col == null)
                return;
            // The collection is copied to an array so it can be sorted before the columns are
            // moved.
            string[] aa = new string[col.Count];
            col.CopyTo(aa, 0);
            Array.Sort(aa);
            // In ascending order of the saved DisplayIndex each column moves behind the others. Mono sorts the columns
            // by DisplayIndex after each change (a tie lands on either side) and takes an index past the last one; .NET wants Count - 1.
            int end = grid.Columns.Count - (Type.GetType("Mono.Runtime") == null ? 1 : 0);
            // Each matching column is moved to the end in turn, so processing order becomes
            // display order: entries for columns A, B, C move A last, then B behind A, then C
            // behind B, giving A, B, C at the tail.
            foreach (string s1 in aa)
            {
                // Fields are DisplayIndex, Width, Visible, column Index, PatternID and HeaderText;
                // DisplayIndex is used only through the sort.
                string[] words = s1.Split(',');
                // One setting holds layouts for every pattern; entries with fewer than six fields
                // or another pattern's ID are skipped.
                if (words.Length < 6 || words[4] != maindata.Pattern3)
                    continue;
                // int.Parse, short.Parse and bool.Parse throw FormatException on malformed text.
                int t = int.Parse(words[3]);
                // An index past the grid's column count is skipped rather than throwing.
                if (t >= grid.Columns.Count)
                    continue;
                grid.Columns[t].DisplayIndex = end;
                grid.Columns[t].Width = short.Parse(words[1]);
                grid.Columns[t].Visible = bool.Parse(words[2]);
                grid.Columns[t].HeaderText = words[5];
            }
        }

        private void DataInterface_Shown(object sender, EventArgs e)
        {
            this.ActiveControl = dg;
            // paint runs again once the form is on screen.
            paint();
        }

        //Details page of the records grid
        private void loadDetails()
        {
            // DataBS is pointed at the refreshed table after each fetch, then source() and
            // records() run against it.
            PagedData.Fill(cs, "DataDetails2_proc", page.Text, daData, dsData, "DataDetails");
            DataBS.DataSource = dsData.Tables["DataDetails"];
            source();
            records();
        }

        //History page of the activity grid
        private void loadHistory()
        {
            // Same as loadDetails for the history grid, plus paint() because the rows are new.
            PagedData.Fill(cs, "DataHistory_proc", page1.Text, daActivity, dsActivity, "DataActivity");
            ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
            source1();
            records1();
            paint();
        }

        private void count()
        {
            // nlast is the bound that next_Click stops at and last_Click jumps to; filtering()
            // overwrites it with the search's count.
            nlast.Text = PagedData.Count(cs, "Count_proc");
        }

        private void count1()
        {
            nlast1.Text = PagedData.Count(cs, "CountHistory_proc");
        }

        private void filtering()
        {
            // chosen lines up with dataColumns by position, 37 each: r7 with Company through r43
            // with Collumn20.
            CheckBox[] chosen = { r7, r8, r9, r10, r11, r12, r13, r14, r15, r16, r17, r18, r19, r20, r21, r22, r23, r24, r25, r26, r27, r28, r29, r30, r31, r32, r33, r34, r35, r36, r37, r38, r39, r40, r41, r42, r43 };
            // The search result replaces nlast, so paging stays inside the filtered results.
            nlast.Text = PagedData.Search(cs, "DataDetails", dataColumns, chosen, filter.Text, page.Text, daData, dsData);
            DataBS.DataSource = dsData.Tables["DataDetails"];
            source();
            records();
        }

        private void filtering1()
        {
            // chosen lines up with historyColumns by position, 43 each: t1 with DataInputID
            // through t43 with Collumn20.
            CheckBox[] chosen = { t1, t2, t3, t4, t5, t6, t7, t8, t9, t10, t11, t12, t13, t14, t15, t16, t17, t18, t19, t20, t21, t22, t23, t24, t25, t26, t27, t28, t29, t30, t31, t32, t33, t34, t35, t36, t37, t38, t39, t40, t41, t42, t43 };
            nlast1.Text = PagedData.Search(cs, "DataActivity", historyColumns, chosen, filter1.Text, page1.Text, daActivity, dsActivity);
            ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
            source1();
            records1();
            paint();
        }

        //Color the history rows by status
        private void paint()
        {
            PagedData.Paint(dg1);
        }

        private void pageDetails()
        {
            // Non-empty filter text sends the page through the search, so paging stays inside the
            // filtered rows.
            if (filter.Text != "")
                filtering();
            else
                loadDetails();
        }

        private void pageHistory()
        {
            if (filter1.Text != "")
                filtering1();
            else
                loadHistory();
        }

        private void first_Click(object sender, EventArgs e)
        {
            page.Text = nfirst.Text;
            pageDetails();
        }

        private void previous_Click(object sender, EventArgs e)
        {
            // Compared as text: on the first page nothing happens, otherwise the number drops by
            // one.
            if (page.Text != nfirst.Text)
            {
                page.Text = Convert.ToString(Convert.ToInt32(page.Text) - 1);
                pageDetails();
            }
        }

        private void next_Click(object sender, EventArgs e)
        {
            // With nlast "4", page "3" becomes "4" and loads; on "4" the click does nothing.
            if (page.Text != nlast.Text)
            {
                page.Text = Convert.ToString(Convert.ToInt32(page.Text) + 1);
                pageDetails();
            }
        }

        private void last_Click(object sender, EventArgs e)
        {
            page.Text = nlast.Text;
            pageDetails();
        }

        private void first1_Click(object sender, EventArgs e)
        {
            page1.Text = nfirst1.Text;
            pageHistory();
        }

        private void previous1_Click(object sender, EventArgs e)
        {
            if (page1.Text != nfirst1.Text)
            {
                page1.Text = Convert.ToString(Convert.ToInt32(page1.Text) - 1);
                pageHistory();
            }
        }

        private void next1_Click(object sender, EventArgs e)
        {
            if (page1.Text != nlast1.Text)
            {
                page1.Text = Convert.ToString(Convert.ToInt32(page1.Text) + 1);
                pageHistory();
            }
        }

        private void last1_Click(object sender, EventArgs e)
        {
            page1.Text = nlast1.Text;
            pageHistory();
        }

        private void page_TextChanged(object sender, EventArgs e)
        {
            // Clearing the box restores the first page, so the Convert.ToInt32 calls never see
            // empty text; the assignment raises TextChanged again, but the text is no longer
            // empty.
            if (page.Text == "")
                page.Text = nfirst.Text;
        }

        private void page1_TextChanged(object sender, EventArgs e)
        {
            if (page1.Text == "")
                page1.Text = nfirst1.Text;
        }

        //Enter in the page box goes to that page; only digits are typed
        private void page_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Events from any other control are ignored.
            if (sender != page)
                return;
            if (e.KeyChar == (char)Keys.Enter)
            {
                // Handled stops Enter from reaching the box; control keys such as Backspace pass,
                // so editing still works.
                e.Handled = true;
                pageDetails();
            }
            else if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
                e.Handled = true;
        }

        private void page1_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)Keys.Enter)
            {
                e.Handled = true;
                pageHistory();
            }
            else if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
                e.Handled = true;
        }

        //Filter the history by activity date
        private void datefilter1_ValueChanged(object sender, EventArgs e)
        {
            // Unlike the other history loads, this one goes straight to historydate_proc with the
            // picked date instead of through PagedData.
            SqlCommand cmd = new SqlCommand("historydate_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            SqlParameter datefilterParam = new SqlParameter("@filter", SqlDbType.Date);
            pageNumParam.Direction = ParameterDirection.InputOutput;
            pageSizeParam.Direction = ParameterDirection.InputOutput;
            patternidParam.Direction = ParameterDirection.InputOutput;
            datefilterParam.Direction = ParameterDirection.InputOutput;
            // The page goes back to 1 before its text is read into @PageNum, so a new date always
            // starts on the first page.
            page1.Text = "1";
            pageNumParam.Value = page1.Text;
            // The page size is fixed at 25 rows.
            pageSizeParam.Value = "25";
            patternidParam.Value = maindata.Pattern3;
            datefilterParam.Value = datefilter1.Value.Date;
            cmd.Parameters.Add(pageNumParam);
            cmd.Parameters.Add(pageSizeParam);
            cmd.Parameters.Add(patternidParam);
            cmd.Parameters.Add(datefilterParam);
            daActivity.SelectCommand = cmd;
            // Clear empties every table in dsActivity before the new rows are filled in.
            dsActivity.Clear();
            daActivity.Fill(dsActivity, "DataActivity");
            ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
            source1();
            datefilters1();
            records1();
            paint();
        }

        //The first activity item is "Other activity": it needs its text box
        private void listActivity_Click(object sender, EventArgs e)
        {
            // Any other index, including -1 when nothing is selected, hides and clears the box.
            if (listActivity.SelectedIndex == 0)
            {
                txtOtheractivity.Show();
                txtOtheractivity.Focus();
            }
            else
            {
                txtOtheractivity.Hide();
                txtOtheractivity.Clear();
            }
        }

        private void status_CheckedChanged(object sender, EventArgs e)
        {
            if (status.Checked)
                cmbStatus.Show();
            else
            {
                cmbStatus.Hide();
                // Clearing the selection keeps a hidden combo from holding a stale status.
                cmbStatus.SelectedIndex = -1;
            }
        }
    }
}
