/*
 * Drives the two paged grids of the storage form: dg shows items from dsData through DataBS, and
 * dg1 shows their history from dsActivity through ActivityBS. The navigation buttons and page
 * boxes change page or page1 and then call pageDetails or pageHistory. Those pick a search when
 * the matching filter box holds text and a plain page load when it is empty. Searches set the
 * last-page labels nlast and nlast1 from their own result, while plain loads leave them to count()
 * and count1(). checkBox1 to checkBox5 act as a shared mode switch set by clicks, which
 * ProcessCmdKey reads to decide what F1 or Enter reloads.
 */
using System;
using System.Collections.Specialized;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace User
{
    public partial class StorageInterface : Form
    {
        //Columns searched by filtering() (r6..r16, r21..r43, chosen in FilterS1)
        private static readonly string[] storageColumns = { "Code", "Amount", "SN", "Supplier", "Manufacturer", "Type", "Tax", "Purchase", "Selling", "VAT", "Discount", "Date", "Time", "DataBaseUser", "Collumn1", "Collumn2", "Collumn3", "Collumn4", "Collumn5", "Collumn6", "Collumn7", "Collumn8", "Collumn9", "Collumn10", "Collumn11", "Collumn12", "Collumn13", "Collumn14", "Collumn15", "Collumn16", "Collumn17", "Collumn18", "Collumn19", "Collumn20" };
        //Columns searched by filtering1() (t1..t19, t23..t43, chosen in FilterS2)
        private static readonly string[] storageHistoryColumns = { "DataInputID", "Status", "Description", "Solution", "Activity", "OtherActivity", "Date", "Time", "Code", "Supplier", "Manufacturer", "Type", "Amount", "SN", "Tax", "Purchase", "Selling", "VAT", "Discount", "DataBaseUser", "Collumn1", "Collumn2", "Collumn3", "Collumn4", "Collumn5", "Collumn6", "Collumn7", "Collumn8", "Collumn9", "Collumn10", "Collumn11", "Collumn12", "Collumn13", "Collumn14", "Collumn15", "Collumn16", "Collumn17", "Collumn18", "Collumn19", "Collumn20" };

        //Show filterS1 page form
        private void btnFilter_Click(object sender, EventArgs e)
        {
            // checkBox6 is switched on before the search window opens. Show does not block, so
            // this form stays usable while FilterS1 is open, and each click creates a new window.
            checkBox6.Checked = true;
            FilterS1 frm2 = new FilterS1();
            frm2.Show();
        }

        //Show filterS2 page form
        private void btnFilter1_Click(object sender, EventArgs e)
        {
            // Counterpart of btnFilter_Click for the history search window FilterS2; it sets the
            // same checkBox6 switch.
            checkBox6.Checked = true;
            FilterS2 frm3 = new FilterS2();
            frm3.Show();
        }

        //Open dgadd and add first row when click new button
        private void btnNew_Click(object sender, EventArgs e)
        {
            // checkBox1 to checkBox4 are cleared and only checkBox5 is set, which leaves
            // ProcessCmdKey with no branch to take, so F1 reloads nothing while the new-row grid
            // is in use.
            checkBox1.Checked = false;
            checkBox2.Checked = false;
            checkBox3.Checked = false;
            checkBox4.Checked = false;
            checkBox5.Checked = true;
            // With btnNew hidden, dgadd is raised above dg and given one empty row to type into.
            btnNew.Hide();
            dg.SendToBack();
            dgadd.BringToFront();
            dgadd.Rows.Add();
        }

        /// <summary>
        /// Does nothing, so a click on a cell of dg has no effect through this handler.
        /// </summary>
        private void dg_CellClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        //Set Datasource and filter switches
        private void filter_Click(object sender, EventArgs e)
        {
            // Clicking the item filter box leaves checkBox1 as the only mode switch that is on, so
            // F1, or Enter in a filter box, then searches or reloads the items from page 1.
            checkBox1.Checked = true;
            checkBox2.Checked = false;
            checkBox3.Checked = false;
            checkBox4.Checked = false;
            checkBox5.Checked = false;
        }

        private void filter1_Click(object sender, EventArgs e)
        {
            // Same switch pattern for the history filter box: only checkBox2 stays on, so F1 then
            // searches or reloads the history from page 1.
            checkBox1.Checked = false;
            checkBox2.Checked = true;
            checkBox3.Checked = false;
            checkBox4.Checked = false;
            checkBox5.Checked = false;
        }

        private void page_Click(object sender, EventArgs e)
        {
            // Clicking the item page box selects checkBox3, and ProcessCmdKey then reloads the
            // items at the page already shown without resetting it.
            checkBox1.Checked = false;
            checkBox2.Checked = false;
            checkBox3.Checked = true;
            checkBox4.Checked = false;
            checkBox5.Checked = false;
        }

        private void page1_Click(object sender, EventArgs e)
        {
            // checkBox4 selects reloading the history at whatever page page1 currently shows.
            checkBox1.Checked = false;
            checkBox2.Checked = false;
            checkBox3.Checked = false;
            checkBox4.Checked = true;
            checkBox5.Checked = false;
        }

        //Last page numbers of both grids
        private void count()
        {
            // The text returned by the count procedure becomes the items' last page. next_Click
            // stops there and last_Click jumps to it.
            nlast.Text = PagedData.Count(cs, "storagecount_proc", null, null);
        }

        private void count1()
        {
            // History counterpart of count(). nlast1 bounds next1_Click and is the target of
            // last1_Click.
            nlast1.Text = PagedData.Count(cs, "countstoragehistory_proc", null, null);
        }

        private void loadDetails()
        {
            // PagedData.Fill receives the page text, the adapter, the data set and the table name
            // StorageDetails, and the following line binds DataBS to that same table before
            // source() and records() run. nlast is not touched here.
            PagedData.Fill(cs, "storagedetails_proc", page.Text, daData, dsData, "StorageDetails", null);
            DataBS.DataSource = dsData.Tables["StorageDetails"];
            source();
            records();
        }

        private void loadHistory()
        {
            // Drill-down mode: when dgcheck is on and an item ID is in dgID, the history is
            // reloaded through dg_MouseClick instead of the full paged list, and the rest of this
            // method is skipped. The handler is called with null event arguments.
            if (dgcheck.Checked && dgID.Text != "")
            {
                //Drill-down: history of the selected item only
                dg_MouseClick(dg, null);
                return;
            }
            // Plain history path, used when drill-down mode is off or no item ID is set.
            PagedData.Fill(cs, "storagehistory_proc", page1.Text, daActivity, dsActivity, "StorageActivity", null);
            ActivityBS.DataSource = dsActivity.Tables["StorageActivity"];
            source1();
            records1();
            // paint() ends every history reload path in this file, after the new rows have been
            // bound.
            paint();
        }

        private void filtering()
        {
            // The array is passed to PagedData.Search together with storageColumns. Both hold 34
            // entries, so position i of one lines up with position i of the other: r6 with Code,
            // r16 with Discount, r21 with Date and r43 with Collumn20. A new column needs a box
            // and a name added at the same position.
            CheckBox[] chosen = { r6, r7, r8, r9, r10, r11, r12, r13, r14, r15, r16, r21, r22, r23, r24, r25, r26, r27, r28, r29, r30, r31, r32, r33, r34, r35, r36, r37, r38, r39, r40, r41, r42, r43 };
            // Whatever Search returns becomes nlast, so while filtering, the last-page label
            // follows the search result rather than count().
            nlast.Text = PagedData.Search(cs, "StorageDetails", storageColumns, chosen, filter.Text, page.Text, daData, dsData);
            DataBS.DataSource = dsData.Tables["StorageDetails"];
            source();
            records();
        }

        private void filtering1()
        {
            // Pairs with storageHistoryColumns position by position, 40 entries each: t1 with
            // DataInputID, t19 with Discount, t23 with DataBaseUser and t43 with Collumn20.
            CheckBox[] chosen = { t1, t2, t3, t4, t5, t6, t7, t8, t9, t10, t11, t12, t13, t14, t15, t16, t17, t18, t19, t23, t24, t25, t26, t27, t28, t29, t30, t31, t32, t33, t34, t35, t36, t37, t38, t39, t40, t41, t42, t43 };
            // nlast1 takes the search result in the same way that nlast does in filtering().
            nlast1.Text = PagedData.Search(cs, "StorageActivity", storageHistoryColumns, chosen, filter1.Text, page1.Text, daActivity, dsActivity);
            ActivityBS.DataSource = dsActivity.Tables["StorageActivity"];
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
            // Every navigation path goes through here, so a page change keeps an active text
            // filter. The date filters are not consulted, so paging after a date filter loads
            // plain pages.
            if (filter.Text != "")
                filtering();
            else
                loadDetails();
        }

        private void pageHistory()
        {
            // Same choice for the history. An empty filter1 can still lead to the drill-down path
            // inside loadHistory.
            if (filter1.Text != "")
                filtering1();
            else
                loadHistory();
        }

        private void first_Click(object sender, EventArgs e)
        {
            // Loads the first page with no comparison against the current page, so it reloads even
            // when already there.
            page.Text = nfirst.Text;
            pageDetails();
        }

        private void previous_Click(object sender, EventArgs e)
        {
            // Page numbers are compared as text. On page "3" with nfirst "1" the box becomes "2",
            // and on page "1" nothing happens. Convert.ToInt32 relies on the box holding digits,
            // which page_KeyPress and page_TextChanged keep for typed input.
            if (page.Text != nfirst.Text)
            {
                page.Text = Convert.ToString(Convert.ToInt32(page.Text) - 1);
                pageDetails();
            }
        }

        private void next_Click(object sender, EventArgs e)
        {
            // Stops at the text in nlast. With page "4" and nlast "5", one click loads page 5 and
            // the next click does nothing.
            if (page.Text != nlast.Text)
            {
                page.Text = Convert.ToString(Convert.ToInt32(page.Text) + 1);
                pageDetails();
            }
        }

        private void last_Click(object sender, EventArgs e)
        {
            // Jumps to whatever nlast holds last, which can come from count(), a search or a date
            // count.
            page.Text = nlast.Text;
            pageDetails();
        }

        private void first1_Click(object sender, EventArgs e)
        {
            // History counterpart of first_Click.
            page1.Text = nfirst1.Text;
            pageHistory();
        }

        private void previous1_Click(object sender, EventArgs e)
        {
            // Same text comparison as previous_Click, against nfirst1.
            if (page1.Text != nfirst1.Text)
            {
                page1.Text = Convert.ToString(Convert.ToInt32(page1.Text) - 1);
                pageHistory();
            }
        }

        private void next1_Click(object sender, EventArgs e)
        {
            // Same bound check as next_Click, against nlast1.
            if (page1.Text != nlast1.Text)
            {
                page1.Text = Convert.ToString(Convert.ToInt32(page1.Text) + 1);
                pageHistory();
            }
        }

        private void last1_Click(object sender, EventArgs e)
        {
            // Takes nlast1 as it stands, whichever load set it last.
            page1.Text = nlast1.Text;
            pageHistory();
        }

        private void page_TextChanged(object sender, EventArgs e)
        {
            // An emptied box falls back to the first page, so the navigation handlers never
            // convert an empty string. Setting the text here raises this event once more, but the
            // text is then not empty, so it stops.
            if (page.Text == "")
                page.Text = nfirst.Text;
        }

        private void page1_TextChanged(object sender, EventArgs e)
        {
            // Same fallback for the history page box.
            if (page1.Text == "")
                page1.Text = nfirst1.Text;
        }

        //Enter in the page box goes to that page; only digits are typed
        private void page_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter is marked handled so it gets no further default processing, and then the typed
            // page loads. Letters and symbols are dropped, while control keys such as Backspace
            // still pass so the number can be edited.
            if (e.KeyChar == (char)Keys.Enter)
            {
                e.Handled = true;
                pageDetails();
            }
            else if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
                e.Handled = true;
        }

        private void page1_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Same key rules for the history page box.
            if (e.KeyChar == (char)Keys.Enter)
            {
                e.Handled = true;
                pageHistory();
            }
            else if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
                e.Handled = true;
        }

        //Filter the items by their date
        private void datefilter_ValueChanged(object sender, EventArgs e)
        {
            // The page is reset before the fill, so the first page for that date is requested.
            // Only Value.Date is passed, so the time part of the picker plays no part.
            page.Text = "1";
            PagedData.Fill(cs, "storagedate_proc", page.Text, daData, dsData, "StorageDetails", datefilter.Value.Date);
            DataBS.DataSource = dsData.Tables["StorageDetails"];
            source();
            // The date goes in as the @filter argument of the count procedure, and its result
            // becomes the items' last page.
            nlast.Text = PagedData.Count(cs, "storagedatefilters_proc", "@filter", datefilter.Value.Date);
            records();
        }

        //Filter the history by activity date
        private void datefilter1_ValueChanged(object sender, EventArgs e)
        {
            // History version: page1 is reset to 1 and the history for the activity date is
            // loaded, then nlast1 is replaced by that date's count.
            page1.Text = "1";
            PagedData.Fill(cs, "storagehistorydate_proc", page1.Text, daActivity, dsActivity, "StorageActivity", datefilter1.Value.Date);
            ActivityBS.DataSource = dsActivity.Tables["StorageActivity"];
            source1();
            nlast1.Text = PagedData.Count(cs, "storagehistorydatefilters_proc", "@filter", datefilter1.Value.Date);
            records1();
            paint();
        }

        //The first activity item is "Other activity": it needs its text box; an order is opened
        private void listActivity_Click(object sender, EventArgs e)
        {
            // Index 0 is tied to the free-text box: choosing it shows and focuses
            // txtOtheractivity, and any other item hides the box and clears it. Clearing matters
            // because btnSave_Click writes that text into OtherActivity for every kind of
            // activity.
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
            // Sets the status the save path expects: btnSave_Click writes an order only while
            // cmbStatus reads OPEN, and it records IN and OUT as CLOSED. Other items leave the
            // status unchanged.
            if (listActivity.Text == "ORDER")
                cmbStatus.Text = "OPEN";
            else if (listActivity.Text == "IN" || listActivity.Text == "OUT")
                cmbStatus.Text = "CLOSED";
        }

        private void status_CheckedChanged(object sender, EventArgs e)
        {
            // Showing or hiding the status combo is stored at once in user settings as
            // storageinterfacestatus, so the choice lasts beyond this form.
            if (status.Checked)
                cmbStatus.Show();
            else
                cmbStatus.Hide();
            User.Properties.Settings.Default.storageinterfacestatus = status.Checked;
            User.Properties.Settings.Default.Save();
        }

        //Save user column width, display indexes and visibility of the items grid
        private void savecolumnorder_Click(object sender, EventArgs e)
        {
            // The user is asked first because a Yes ends with Main.restart being clicked.
            string restart = rm.GetString("restart");
            string confirm = rm.GetString("confirm");
            DialogResult result = MessageBox.Show(restart, confirm, MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes)
            {
                // The item layout is written and saved to settings before the history layout, and
                // both are stored before Main.restart is clicked.
                User.Properties.Settings.Default.StorageFormColumns = saveLayout(dg, daVisibilityS1, "VisibilityS1");
                User.Properties.Settings.Default.Save();
                // PerformClick runs savecolumnorder1_Click directly, so the history grid is
                // written without a second prompt.
                savecolumnorder1.PerformClick();
                Main.restart.PerformClick();
            }
        }

        //Save user column width, display indexes and visibility of the history grid
        private void savecolumnorder1_Click(object sender, EventArgs e)
        {
            // Can also run on its own, and then no restart follows.
            User.Properties.Settings.Default.StorageFormColumns1 = saveLayout(dg1, daVisibilityS2, "VisibilityS2");
            User.Properties.Settings.Default.Save();
        }

        private StringCollection saveLayout(DataGridView grid, SqlDataAdapter da, string table)
        {
            // Rows for the current pattern key maindata.Pattern3 are deleted first, so after a
            // complete run the table holds one row per grid column for that pattern. The table
            // name goes into the command text as given, and the callers pass VisibilityS1 or
            // VisibilityS2.
            da.DeleteCommand = new SqlCommand("DELETE FROM " + table + " WHERE patternID = @patternID", cs);
            da.DeleteCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
            // The shared connection cs is opened and closed around each command, so it must be
            // closed when this method starts, or Open throws.
            cs.Open();
            da.DeleteCommand.ExecuteNonQuery();
            cs.Close();
            StringCollection columns = new StringCollection();
            foreach (DataGridViewColumn dc in grid.Columns)
            {
                // VALUES lists no column names, so the six values must follow the table's column
                // order: display index, width, visibility, index, pattern key, header text.
                da.InsertCommand = new SqlCommand("INSERT INTO " + table + " VALUES (@dgDiplayindex, @dgWidth, @dgVisibility, @dgIndex, @patternID, @dgHeadertext)", cs);
                da.InsertCommand.Parameters.Add("@dgDiplayindex", SqlDbType.Int).Value = dc.DisplayIndex;
                da.InsertCommand.Parameters.Add("@dgWidth", SqlDbType.Int).Value = dc.Width;
                da.InsertCommand.Parameters.Add("@dgVisibility", SqlDbType.Bit).Value = dc.Visible;
                da.InsertCommand.Parameters.Add("@dgIndex", SqlDbType.Int).Value = dc.Index;
                da.InsertCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                da.InsertCommand.Parameters.Add("@dgHeadertext", SqlDbType.NVarChar).Value = dc.HeaderText;
                cs.Open();
                da.InsertCommand.ExecuteNonQuery();
                cs.Close();
                // A column at display index 3, width 120, visible, at index 5, with header Code
                // gives "03,120,True,5," followed by maindata.Pattern3 and ",Code". The two-digit
                // padding keeps text order equal to display order for indexes below 100.
                columns.Add(dc.DisplayIndex.ToString("D2") + "," + dc.Width + "," + dc.Visible + "," + dc.Index + "," + maindata.Pattern3 + "," + dc.HeaderText);
            }
            // Entries come out in grid column order, that is by Index, not by display order.
            return columns;
        }

        //Escape closes; F1 filters or reloads the grid whose box was clicked last
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Escape closes the form from any control and is reported as handled.
            if (keyData == Keys.Escape)
            {
                Close();
                return true;
            }
            // F1 anywhere, or Enter while a filter box has focus, is handled by the form, and
            // checkBox1 to checkBox4 decide what reloads. The key is reported handled even when no
            // switch is on. Enter in any other control goes to base handling, so the page boxes'
            // KeyPress handlers still see it.
            if (keyData == Keys.F1 || (keyData == Keys.Enter && (filter.Focused || filter1.Focused)))
            {
                if (checkBox1.Checked)
                {
                    // A search or plain reload restarts at page 1, and the count is refreshed only
                    // for plain loads, because a search has already set nlast.
                    page.Text = "1";
                    pageDetails();
                    count_if_unfiltered();
                }
                else if (checkBox2.Checked)
                {
                    // Same for the history, and count1_if_unfiltered also skips the count in
                    // drill-down mode.
                    page1.Text = "1";
                    pageHistory();
                    count1_if_unfiltered();
                }
                else if (checkBox3.Checked)
                    pageDetails();
                else if (checkBox4.Checked)
                    pageHistory();
                // Returning true stops F1 and the filter-box Enter from reaching the focused
                // control.
                return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        private void count_if_unfiltered()
        {
            // loadDetails leaves nlast alone, so the plain list needs count(), while after
            // filtering() a count would overwrite the search result.
            if (filter.Text == "")
                count();
        }

        private void count1_if_unfiltered()
        {
            // The count is skipped when a history filter is set or when loadHistory took the
            // drill-down path, with dgcheck on and dgID not empty, so nlast1 is not replaced by
            // the count of the whole history.
            if (filter1.Text == "" && !(dgcheck.Checked && dgID.Text != ""))
                count1();
        }
    }
}
