/*
 * Runs the filter, paging and layout-saving actions of the DataInterface form, which holds a main
 * grid dg fed through DataBS from the "DataDetails" table of dsData, and a second grid dg1 with
 * its own data set dsActivity and table "DataActivity". The four filter and page click handlers
 * and btnNew_Click each tick one of checkBox1–checkBox5 and clear the others, and the F1 branch of
 * ProcessCmdKey reads those boxes to pick a stored procedure and the grid to refill. Every
 * database step shares the connection cs, opening it just before and closing it just after each
 * scalar or non-query call, and fetches 25 rows per page for the pattern id maindata.Pattern3.
 * Column layouts go both to the Visibility1/Visibility2 tables and to user settings. Saving the
 * main grid's layout also saves the second grid's layout and then clicks Main.restart.
 */
namespace User
{
    using System;
    using System.Windows.Forms;
    using System.Collections.Specialized;
    using System.Data.SqlClient;
    using System.Data;
    using static Main;
    using User;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.PowerPacks;
    using System.Drawing;
    using System.Data.OleDb;
    using System.Data.Odbc;
    using System.Management;
    using System.Resources;
    using System.Drawing.Imaging;
    using System.Diagnostics;
    public partial class DataInterface : System.Windows.Forms.Form
    {
        //Show filter1 page form
        private void btnFilter_Click(System.Object sender, System.EventArgs e)
        {
            // checkBox6 is ticked before Filter1 opens; Show is modeless, so this handler returns
            // at once and the form stays usable while Filter1 is open.
            checkBox6.Checked = true;
            Filter1 frm2 = new Filter1();
            frm2.Show();
        }
        //Show filter2 page form
        private void btnFilter1_Click(System.Object sender, System.EventArgs e)
        {
            // Same pattern as btnFilter_Click: checkBox6 is ticked first, then a modeless Filter2
            // window is shown.
            checkBox6.Checked = true;
            Filter2 frm3 = new Filter2();
            frm3.Show();
        }
        //Save user column widht, display indexes and visibility
        private void savecolumnorder_Click(System.Object sender, System.EventArgs e)
        {
            // Both prompt strings come from the resource manager rm, and nothing is written unless
            // the user answers Yes, because the save ends by clicking Main.restart.
            string restart = rm.GetString("restart");
            string confirm = rm.GetString("confirm");
            System.Windows.Forms.DialogResult result = MessageBox.Show(restart, confirm, MessageBoxButtons.YesNo);

            if (result == System.Windows.Forms.DialogResult.Yes)
            {

                // A null Txtdgviewcolumn means no earlier layout is named, so rows are only
                // inserted; otherwise the rows stored under that id are deleted first.
                if (maindata.Txtdgviewcolumn == null)
                {
                    StringCollection columns = new StringCollection();
                    int Index = 0;

                    foreach (DataGridViewColumn dc in dg.Columns)
                    {
                        // A fresh SqlCommand is built for every column so that each insert starts
                        // with an empty parameter list; reusing one command would add each
                        // parameter name a second time on the next pass.
                        daVisibility1.InsertCommand = new SqlCommand("INSERT INTO Visibility1 VALUES (@dgDiplayindex, @dgWidth, @dgVisibility, @dgIndex, @patternID, @dgHeadertext)", cs);
                        // DisplayIndex is sent as a two-digit string (display position 3 becomes
                        // "03") into an Int parameter, so it is converted back to a number when
                        // the command runs.
                        daVisibility1.InsertCommand.Parameters.Add("@dgDiplayindex", SqlDbType.Int).Value = dc.DisplayIndex.ToString("D2");
                        daVisibility1.InsertCommand.Parameters.Add("@dgWidth", SqlDbType.Int).Value = dc.Width;
                        daVisibility1.InsertCommand.Parameters.Add("@dgVisibility", SqlDbType.Bit).Value = dc.Visible;
                        // Index counts columns in collection order (0, 1, 2 …), independent of
                        // where the user has dragged them; DisplayIndex carries the on-screen
                        // position.
                        daVisibility1.InsertCommand.Parameters.Add("@dgIndex", SqlDbType.Int).Value = Index++;
                        daVisibility1.InsertCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                        daVisibility1.InsertCommand.Parameters.Add("@dgHeadertext", SqlDbType.NVarChar).Value = dc.HeaderText;
                        // cs is opened and closed around each single insert, so the connection is
                        // closed again between columns and is closed when the loop ends.
                        cs.Open();
                        daVisibility1.InsertCommand.ExecuteNonQuery();
                        cs.Close();

                        // Builds one comma-separated settings line per column: a column at display
                        // position 3, width 120, visible, collection index 2, with header Name
                        // gives "03,120,True,2,", then the Pattern3 value, then ",Name".
                        columns.Add(dc.DisplayIndex.ToString("D2") + "," + dc.Width + "," + dc.Visible + "," + dc.Index + "," + maindata.Pattern3 + "," + dc.HeaderText);
                        // The same collection is assigned and saved on every pass, so after the
                        // last column the saved setting holds one line per column of dg.
                        User.Properties.Settings.Default.DataGridViewFormColumns = columns;
                        User.Properties.Settings.Default.Save();
                    }
                }
                else
                {
                    // Removes the rows stored under Txtdgviewcolumn before new rows are inserted
                    // under Pattern3.
                    daVisibility1.DeleteCommand = new SqlCommand("DELETE FROM Visibility1 WHERE patternID = @patternID", cs);
                    daVisibility1.DeleteCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Txtdgviewcolumn;
                    cs.Open();
                    daVisibility1.DeleteCommand.ExecuteNonQuery();
                    cs.Close();
                    // From here the branch repeats the insert-and-settings loop of the null case.
                    StringCollection columns = new StringCollection();
                    int Index = 0;
                    foreach (DataGridViewColumn dc in dg.Columns)
                    {
                        daVisibility1.InsertCommand = new SqlCommand("INSERT INTO Visibility1 VALUES (@dgDiplayindex, @dgWidth, @dgVisibility, @dgIndex, @patternID, @dgHeadertext)", cs);
                        daVisibility1.InsertCommand.Parameters.Add("@dgDiplayindex", SqlDbType.Int).Value = dc.DisplayIndex.ToString("D2");
                        daVisibility1.InsertCommand.Parameters.Add("@dgWidth", SqlDbType.Int).Value = dc.Width;
                        daVisibility1.InsertCommand.Parameters.Add("@dgVisibility", SqlDbType.Bit).Value = dc.Visible;
                        daVisibility1.InsertCommand.Parameters.Add("@dgIndex", SqlDbType.Int).Value = Index++;
                        daVisibility1.InsertCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                        daVisibility1.InsertCommand.Parameters.Add("@dgHeadertext", SqlDbType.NVarChar).Value = dc.HeaderText;
                        cs.Open();
                        daVisibility1.InsertCommand.ExecuteNonQuery();
                        cs.Close();

                        columns.Add(dc.DisplayIndex.ToString("D2") + "," + dc.Width + "," + dc.Visible + "," + dc.Index + "," + maindata.Pattern3 + "," + dc.HeaderText);
                        User.Properties.Settings.Default.DataGridViewFormColumns = columns;
                        User.Properties.Settings.Default.Save();
                    }

                }
                // PerformClick runs savecolumnorder1_Click synchronously, so dg1's layout is
                // written before the restart button is clicked on the next line.
                savecolumnorder1.PerformClick();
                // The restart button on Main is clicked last, after both tables and both settings
                // have been saved, which is what the Yes answer agreed to.
                Main.restart.PerformClick();
            }
        }
        //Save user column widht, display indexes and visibility for filter2 page
        private void savecolumnorder1_Click(System.Object sender, System.EventArgs e)
        {
            // Mirrors the dg branch above for dg1, using Visibility2, Txtdgviewcolumn1 and the
            // DataGridViewFormColumns1 setting, and shows no confirmation prompt of its own.
            if (maindata.Txtdgviewcolumn1 == null)
            {
                // columns1 grows by one line per column of dg1 and is saved again after each
                // column.
                StringCollection columns1 = new StringCollection();
                int Index = 0;
                foreach (DataGridViewColumn dc in dg1.Columns)
                {
                    // As in the dg branch, each column gets its own insert command so that
                    // parameter names are not added twice.
                    daVisibility2.InsertCommand = new SqlCommand("INSERT INTO Visibility2 VALUES (@dgDiplayindex, @dgWidth, @dgVisibility, @dgIndex, @patternID, @dgHeadertext)", cs);
                    daVisibility2.InsertCommand.Parameters.Add("@dgDiplayindex", SqlDbType.Int).Value = dc.DisplayIndex.ToString("D2");
                    daVisibility2.InsertCommand.Parameters.Add("@dgWidth", SqlDbType.Int).Value = dc.Width;
                    daVisibility2.InsertCommand.Parameters.Add("@dgVisibility", SqlDbType.Bit).Value = dc.Visible;
                    daVisibility2.InsertCommand.Parameters.Add("@dgIndex", SqlDbType.Int).Value = Index++;
                    daVisibility2.InsertCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                    daVisibility2.InsertCommand.Parameters.Add("@dgHeadertext", SqlDbType.NVarChar).Value = dc.HeaderText;
                    cs.Open();
                    daVisibility2.InsertCommand.ExecuteNonQuery();
                    cs.Close();

                    columns1.Add(dc.DisplayIndex.ToString("D2") + "," + dc.Width + "," + dc.Visible + "," + dc.Index + "," + maindata.Pattern3 + "," + dc.HeaderText);
                    User.Properties.Settings.Default.DataGridViewFormColumns1 = columns1;
                    User.Properties.Settings.Default.Save();
                }
            }
            else
            {
                // Deletes the rows stored under Txtdgviewcolumn1 before the current layout is
                // inserted under Pattern3.
                daVisibility2.DeleteCommand = new SqlCommand("DELETE FROM Visibility2 WHERE patternID = @patternID", cs);
                daVisibility2.DeleteCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Txtdgviewcolumn1;
                cs.Open();
                daVisibility2.DeleteCommand.ExecuteNonQuery();
                cs.Close();
                StringCollection columns1 = new StringCollection();
                int Index = 0;
                foreach (DataGridViewColumn dc in dg1.Columns)
                {
                    daVisibility2.InsertCommand = new SqlCommand("INSERT INTO Visibility2 VALUES (@dgDiplayindex, @dgWidth, @dgVisibility, @dgIndex, @patternID, @dgHeadertext)", cs);
                    daVisibility2.InsertCommand.Parameters.Add("@dgDiplayindex", SqlDbType.Int).Value = dc.DisplayIndex.ToString("D2");
                    daVisibility2.InsertCommand.Parameters.Add("@dgWidth", SqlDbType.Int).Value = dc.Width;
                    daVisibility2.InsertCommand.Parameters.Add("@dgVisibility", SqlDbType.Bit).Value = dc.Visible;
                    daVisibility2.InsertCommand.Parameters.Add("@dgIndex", SqlDbType.Int).Value = Index++;
                    daVisibility2.InsertCommand.Parameters.Add("@patternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                    daVisibility2.InsertCommand.Parameters.Add("@dgHeadertext", SqlDbType.NVarChar).Value = dc.HeaderText;
                    cs.Open();
                    daVisibility2.InsertCommand.ExecuteNonQuery();
                    cs.Close();

                    columns1.Add(dc.DisplayIndex.ToString("D2") + "," + dc.Width + "," + dc.Visible + "," + dc.Index + "," + maindata.Pattern3 + "," + dc.HeaderText);
                    User.Properties.Settings.Default.DataGridViewFormColumns1 = columns1;
                    User.Properties.Settings.Default.Save();
                }
            }
        }
        //Trace the index number of datagridview columns
        private void button1_Click(System.Object sender, System.EventArgs e)
        {
            // For each screen position i from 0 to Count-1, the inner loop scans every column and
            // shows the one whose DisplayIndex is i. The message boxes therefore come in on-screen
            // order, each holding the column name with the position appended and no separator,
            // such as "Username0".
            for (int i = 0; i <= dg.Columns.Count - 1; i++)
            {
                foreach (DataGridViewColumn dc in dg.Columns)
                {
                    if (dc.DisplayIndex == i)
                    {
                        MessageBox.Show(dc.Name + i);
                    }
                }
            }
        }
        //Set Datasource and filter switches
        private void filter_Click(System.Object sender, System.EventArgs e)
        {
            // Clicking the filter box selects checkBox1 mode, so the next F1 either runs
            // filtering() for the typed text or reloads the first page of dg unfiltered.
            checkBox1.Checked = true;
            checkBox2.Checked = false;
            checkBox3.Checked = false;
            checkBox4.Checked = false;
            checkBox5.Checked = false;
        }
        //Set Datasource and filter switches
        private void filter1_Click(System.Object sender, System.EventArgs e)
        {
            // Clicking the filter1 box selects checkBox2 mode, so the next F1 filters through
            // filtering1() or reloads the first page of DataHistory_proc into dsActivity.
            checkBox1.Checked = false;
            checkBox2.Checked = true;
            checkBox3.Checked = false;
            checkBox4.Checked = false;
            checkBox5.Checked = false;
        }
        //Set Datasource and filter switches
        private void page_Click(System.Object sender, System.EventArgs e)
        {
            // Clicking the page box selects checkBox3 mode, so the next F1 keeps the page number
            // typed in page instead of resetting it to 1.
            checkBox1.Checked = false;
            checkBox2.Checked = false;
            checkBox3.Checked = true;
            checkBox4.Checked = false;
            checkBox5.Checked = false;
        }
        //Set Datasource and filter switches
        private void page1_Click(System.Object sender, System.EventArgs e)
        {
            // Clicking the page1 box selects checkBox4 mode, the page-preserving counterpart of
            // checkBox2 for the DataHistory_proc data.
            checkBox1.Checked = false;
            checkBox2.Checked = false;
            checkBox3.Checked = false;
            checkBox4.Checked = true;
            checkBox5.Checked = false;
        }
        //Get date selected from datetimepicker
        private void datefilters1()
        {
            // Calls historydatefilters_proc for the date in datefilter1 and writes the scalar it
            // returns into nlast1. The parameters are InputOutput, but only the scalar is read,
            // never their output values.
            SqlCommand cmd = new SqlCommand("historydatefilters_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            SqlParameter datefilterParam = new SqlParameter("@filter", SqlDbType.Date);
            pageSizeParam.Direction = ParameterDirection.InputOutput;
            patternidParam.Direction = ParameterDirection.InputOutput;
            datefilterParam.Direction = ParameterDirection.InputOutput;
            // Page size is the string "25" placed in an Int parameter, so it is converted to 25 at
            // execution; every query in this file uses the same 25.
            pageSizeParam.Value = "25";
            patternidParam.Value = maindata.Pattern3;
            // The picker's displayed Text, not its Value, is passed, so that text must convert to
            // a date for the Date parameter.
            datefilterParam.Value = datefilter1.Text;
            cmd.Parameters.Add(pageSizeParam);
            cmd.Parameters.Add(patternidParam);
            cmd.Parameters.Add(datefilterParam);
            cs.Open();
            // ExecuteScalar returns the first column of the first row. If the procedure returns no
            // rows it yields null and ToString throws; a database NULL gives DBNull, whose
            // ToString is an empty string.
            nlast1.Text = cmd.ExecuteScalar().ToString();
            cs.Close();
        }
        //Get date selected from datetimepicker
        private void datefilters()
        {
            // Calls datefilters_proc for the date in datefilter and writes the result into nlast.
            // It is the count step that the r21 branch of datefilter_ValueChanged runs after
            // filling the grid.
            SqlCommand cmd = new SqlCommand("datefilters_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            SqlParameter datefilterParam = new SqlParameter("@filter", SqlDbType.Date);
            pageSizeParam.Direction = ParameterDirection.InputOutput;
            patternidParam.Direction = ParameterDirection.InputOutput;
            datefilterParam.Direction = ParameterDirection.InputOutput;
            pageSizeParam.Value = "25";
            patternidParam.Value = maindata.Pattern3;
            datefilterParam.Value = datefilter.Text;
            cmd.Parameters.Add(pageSizeParam);
            cmd.Parameters.Add(patternidParam);
            cmd.Parameters.Add(datefilterParam);
            cs.Open();
            nlast.Text = cmd.ExecuteScalar().ToString();
            cs.Close();
        }

        //Filter order table by birthday or expiry
        private void datefilter_ValueChanged(System.Object sender, System.EventArgs e)
        {
            // The r21 and r19 tests are separate ifs; when neither box is checked, changing the
            // date does nothing.
            if (r21.Checked)
            {
                dsData.Clear();
                SqlCommand cmd = new SqlCommand("date_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                SqlParameter datefilterParam = new SqlParameter("@filter", SqlDbType.Date);
                pageNumParam.Direction = ParameterDirection.InputOutput;
                pageSizeParam.Direction = ParameterDirection.InputOutput;
                patternidParam.Direction = ParameterDirection.InputOutput;
                datefilterParam.Direction = ParameterDirection.InputOutput;
                // The page number comes from page.Text, so changing the date re-queries the page
                // currently shown rather than page 1.
                pageNumParam.Value = page.Text;
                pageSizeParam.Value = "25";
                patternidParam.Value = maindata.Pattern3;
                datefilterParam.Value = datefilter.Text;
                cmd.Parameters.Add(pageNumParam);
                cmd.Parameters.Add(pageSizeParam);
                cmd.Parameters.Add(patternidParam);
                cmd.Parameters.Add(datefilterParam);
                // daData's SelectCommand is replaced so that Fill runs date_proc. Fill opens cs
                // itself when it is closed and closes it again, which is why there is no explicit
                // Open here.
                daData.SelectCommand = cmd;
                dsData.Clear();
                daData.Fill(dsData, "DataDetails");
                // DataBS is rebound to the refilled table. Then source(), datefilters() and
                // records() run in that order, and datefilters() refreshes nlast for the same
                // date.
                DataBS.DataSource = dsData.Tables["DataDetails"];
                source();
                datefilters();
                records();


            }
            if (r19.Checked)
            {
                dsData.Clear();
                // The parameters are added in a different order than in the r21 branch;
                // stored-procedure parameters are matched by name, so the order does not matter.
                SqlCommand cmd = new SqlCommand("birthday_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                SqlParameter datefilterParam = new SqlParameter("@filter", SqlDbType.Date);
                SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                datefilterParam.Direction = ParameterDirection.InputOutput;
                pageSizeParam.Direction = ParameterDirection.InputOutput;
                pageNumParam.Direction = ParameterDirection.InputOutput;
                patternidParam.Direction = ParameterDirection.InputOutput;
                datefilterParam.Value = datefilter.Text;
                pageSizeParam.Value = "25";
                pageNumParam.Value = page.Text;
                patternidParam.Value = maindata.Pattern3;
                cmd.Parameters.Add(datefilterParam);
                cmd.Parameters.Add(pageSizeParam);
                cmd.Parameters.Add(pageNumParam);
                cmd.Parameters.Add(patternidParam);
                daData.SelectCommand = cmd;
                daData.Fill(dsData, "DataDetails");
                DataBS.DataSource = dsData.Tables["DataDetails"];
                source();

                // The r19 branch inlines its own count call: countbirthday_proc gets the same page
                // size, pattern and date, and its scalar goes to nlast before records() runs.
                SqlCommand cmd1 = new SqlCommand("countbirthday_proc", cs);
                cmd1.CommandType = CommandType.StoredProcedure;
                SqlParameter pageSizeParam2 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter patternidParam2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                SqlParameter datefilterParam2 = new SqlParameter("@filter", SqlDbType.Date);
                pageSizeParam2.Direction = ParameterDirection.InputOutput;
                patternidParam2.Direction = ParameterDirection.InputOutput;
                datefilterParam2.Direction = ParameterDirection.InputOutput;
                pageSizeParam2.Value = "25";
                patternidParam2.Value = maindata.Pattern3;
                datefilterParam2.Value = datefilter.Text;
                cmd1.Parameters.Add(pageSizeParam2);
                cmd1.Parameters.Add(patternidParam2);
                cmd1.Parameters.Add(datefilterParam2);
                cs.Open();
                nlast.Text = cmd1.ExecuteScalar().ToString();
                cs.Close();

                records();
            }
        }
        //Hotkey Escape to close form
        //F1 to reload or filter the records of the active grid
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // The trial and warning texts are read from rm on every key press routed here,
            // including keys that are passed on to the base class.
            string trial = rm.GetString("trial");
            string warning = rm.GetString("warning");
            // Returning true after Close marks Escape as handled, so no control on the form
            // receives it.
            if ((keyData == Keys.Escape))
            {
                Close();
                return true;

            }
            else if ((keyData == Keys.F1))
            {
                // checkBox5 is the new-row mode set by btnNew_Click. Here add is clicked first,
                // dgadd is sent behind dg and emptied, and the first page of DataDetails2_proc is
                // reloaded. Both filter boxes are cleared, and the tests below each require one of
                // checkBox1–checkBox4.
                if (checkBox5.Checked)
                {
                    add.PerformClick();
                    dgadd.SendToBack();
                    dg.BringToFront();
                    dgadd.Rows.Clear();
                    dsData.Clear();
                    SqlCommand cmd = new SqlCommand("DataDetails2_proc", cs);
                    cmd.CommandType = CommandType.StoredProcedure;
                    SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
                    SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
                    SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                    pageNumParam.Direction = ParameterDirection.InputOutput;
                    pageSizeParam.Direction = ParameterDirection.InputOutput;
                    patternidParam.Direction = ParameterDirection.InputOutput;
                    pageNumParam.Value = "1";
                    pageSizeParam.Value = "25";
                    patternidParam.Value = maindata.Pattern3;
                    cmd.Parameters.Add(pageNumParam);
                    cmd.Parameters.Add(pageSizeParam);
                    cmd.Parameters.Add(patternidParam);
                    daData.SelectCommand = cmd;
                    daData.Fill(dsData, "DataDetails");
                    DataBS.DataSource = dsData.Tables["DataDetails"];
                    source();
                    count();
                    records();
                    records1();
                    filter.Clear();
                    filter1.Clear();

                }
                // With bool operands, & evaluates both sides and gives the same result as &&; the
                // filter text picks between a filtered and an unfiltered reload.
                if (((filter.Text != "")) & checkBox1.Checked)
                {
                    // Trial gate, repeated in every branch below. An unregistered copy is blocked
                    // when txtcount or counter is above 100: txtcount "101" shows the warning,
                    // while "100" with counter at or below 100 goes on. Convert.ToInt32 throws on
                    // non-numeric txtcount text.
                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {
                        // page is reset to "1" before filtering() so that a new filter starts on
                        // its first page.
                        page.Text = "1";
                        filtering();
                        records();
                        records1();
                    }
                }
                if (((filter.Text == "")) & checkBox1.Checked)
                {

                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {
                        // With no filter text, the first page of DataDetails2_proc is reloaded for
                        // Pattern3, and count(), records() and records1() refresh the counters
                        // after the grid is rebound.
                        dsData.Clear();
                        SqlCommand cmd = new SqlCommand("DataDetails2_proc", cs);
                        cmd.CommandType = CommandType.StoredProcedure;
                        SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
                        SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
                        SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                        pageNumParam.Direction = ParameterDirection.InputOutput;
                        pageSizeParam.Direction = ParameterDirection.InputOutput;
                        patternidParam.Direction = ParameterDirection.InputOutput;
                        pageNumParam.Value = "1";
                        pageSizeParam.Value = "25";
                        patternidParam.Value = maindata.Pattern3;
                        cmd.Parameters.Add(pageNumParam);
                        cmd.Parameters.Add(pageSizeParam);
                        cmd.Parameters.Add(patternidParam);
                        daData.SelectCommand = cmd;
                        daData.Fill(dsData, "DataDetails");
                        DataBS.DataSource = dsData.Tables["DataDetails"];
                        source();
                        count();
                        records();
                        records1();

                    }
                }
                // The filter1 counterpart for the second data set: page1 is reset to "1" and
                // filtering1() runs.
                if (((filter1.Text != "")) & checkBox2.Checked)
                {
                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {
                        page1.Text = "1";
                        filtering1();
                        records();
                        records1();
                    }
                }
                if (filter1.Text == "" && checkBox2.Checked)
                {
                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {
                     
                        // With filter1 empty, dsActivity is cleared and refilled with the first
                        // page of DataHistory_proc, ActivityBS is rebound, and source1() and
                        // count1() run before the record counters are refreshed.
                        dsActivity.Clear();
                        SqlCommand cmd = new SqlCommand("DataHistory_proc", cs);
                        cmd.CommandType = CommandType.StoredProcedure;
                        SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
                        SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
                        SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                        pageNumParam.Direction = ParameterDirection.InputOutput;
                        pageSizeParam.Direction = ParameterDirection.InputOutput;
                        patternidParam.Direction = ParameterDirection.InputOutput;
                        pageNumParam.Value = "1";
                        pageSizeParam.Value = "25";
                        patternidParam.Value = maindata.Pattern3;
                        cmd.Parameters.Add(pageNumParam);
                        cmd.Parameters.Add(pageSizeParam);
                        cmd.Parameters.Add(patternidParam);
                        daActivity.SelectCommand = cmd;
                        daActivity.Fill(dsActivity, "DataActivity");
                        ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
                        source1();
                        count1();
                        records();
                        records1();

                    }
                }

                // Unlike the checkBox1 branch, page.Text is not reset here, so in page mode the
                // filter is applied to the page number already typed in.
                if (((filter.Text != "")) & checkBox3.Checked)
                {
                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {
                        dsData.Clear();
                        filtering();
                        records();
                        records1();
                    }

                }
                if (filter.Text == "" & checkBox3.Checked)
                {
                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {
                        // Fetches page page.Text of DataDetails2_proc, then runs Count_proc with
                        // only page size and pattern, with no date, and writes its scalar to
                        // nlast.
                        SqlCommand cmd = new SqlCommand("DataDetails2_proc", cs);
                        cmd.CommandType = CommandType.StoredProcedure;
                        SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
                        SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
                        SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                        pageNumParam.Direction = ParameterDirection.InputOutput;
                        pageSizeParam.Direction = ParameterDirection.InputOutput;
                        patternidParam.Direction = ParameterDirection.InputOutput;
                        pageNumParam.Value = page.Text;
                        pageSizeParam.Value = "25";
                        patternidParam.Value = maindata.Pattern3;
                        cmd.Parameters.Add(pageNumParam);
                        cmd.Parameters.Add(pageSizeParam);
                        cmd.Parameters.Add(patternidParam);
                        daData.SelectCommand = cmd;
                        // dsData is cleared after the command is set up and before Fill, so the
                        // grid shows only the requested page and earlier rows are not appended.
                        dsData.Clear();
                        daData.Fill(dsData, "DataDetails");
                        DataBS.DataSource = dsData.Tables["DataDetails"];
                        source();

                        SqlCommand cmd1 = new SqlCommand("Count_proc", cs);
                        cmd1.CommandType = CommandType.StoredProcedure;
                        SqlParameter pageSizeParam2 = new SqlParameter("@PageSize", SqlDbType.Int);
                        SqlParameter patternidParam2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                        pageSizeParam2.Direction = ParameterDirection.InputOutput;
                        patternidParam2.Direction = ParameterDirection.InputOutput;
                        pageSizeParam2.Value = "25";
                        patternidParam2.Value = maindata.Pattern3;
                        cmd1.Parameters.Add(pageSizeParam2);
                        cmd1.Parameters.Add(patternidParam2);
                        cs.Open();
                        nlast.Text = cmd1.ExecuteScalar().ToString();
                        cs.Close();
                        records();
                        records1();

                    }
                }

                // Page-mode filtering for the second data set: dsActivity is cleared and
                // filtering1() runs without resetting page1.
                if (((filter1.Text != "")) & checkBox4.Checked)
                {
                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {

                        dsActivity.Clear();
                        filtering1();
                        records();
                        records1();
                    }
                }
                if (filter1.Text == "" && checkBox4.Checked)
                {
                    if ((!Registration.IsRegistered() && (Convert.ToInt32(txtcount.Text) > 100 || Convert.ToInt32(counter) > 100)))
                    {
                        MessageBox.Show(trial, warning);
                    }
                    else
                    {
                        // Fetches page page1.Text of DataHistory_proc into dsActivity, then runs
                        // CountHistory_proc and writes its scalar to nlast1 before the record
                        // counters are refreshed.
                        SqlCommand cmd2 = new SqlCommand("DataHistory_proc", cs);
                        cmd2.CommandType = CommandType.StoredProcedure;
                        SqlParameter pageNumParam2 = new SqlParameter("@PageNum", SqlDbType.Int);
                        SqlParameter pageSizeParam2 = new SqlParameter("@PageSize", SqlDbType.Int);
                        SqlParameter patternidParam2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                        pageNumParam2.Direction = ParameterDirection.InputOutput;
                        pageSizeParam2.Direction = ParameterDirection.InputOutput;
                        patternidParam2.Direction = ParameterDirection.InputOutput;
                        pageNumParam2.Value = page1.Text;
                        pageSizeParam2.Value = "25";
                        patternidParam2.Value = maindata.Pattern3;
                        cmd2.Parameters.Add(pageNumParam2);
                        cmd2.Parameters.Add(pageSizeParam2);
                        cmd2.Parameters.Add(patternidParam2);
                        daActivity.SelectCommand = cmd2;
                        dsActivity.Clear();
                        daActivity.Fill(dsActivity, "DataActivity");
                        ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
                        source1();

                        SqlCommand cmd = new SqlCommand("CountHistory_proc", cs);
                        cmd.CommandType = CommandType.StoredProcedure;
                        SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
                        SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                        pageSizeParam.Direction = ParameterDirection.InputOutput;
                        patternidParam.Direction = ParameterDirection.InputOutput;
                        pageSizeParam.Value = "25";
                        patternidParam.Value = maindata.Pattern3;
                        cmd.Parameters.Add(pageSizeParam);
                        cmd.Parameters.Add(patternidParam);
                        cs.Open();
                        nlast1.Text = cmd.ExecuteScalar().ToString();
                        cs.Close();
                        records();
                        records1();
                    }
                }
                // F1 is always reported as handled, even when no mode box matched and nothing was
                // reloaded.
                return true;
            }
            else
                return base.ProcessCmdKey(ref msg, keyData);

        }
        private void dg_CellClick(object sender, DataGridViewCellEventArgs e)
        {

        }
        private void dg_Click(object sender, EventArgs e)
        {
        }

        //Open dgadd and add first row when click new button
        //Stop new and delete button when open new fields button
        private void btnNew_Click(object sender, EventArgs e)
        {
            // Switches to checkBox5 mode so that the next F1 takes the add branch of
            // ProcessCmdKey. New and Delete are hidden, and dgadd is placed in front of dg.
            checkBox1.Checked = false;
            checkBox2.Checked = false;
            checkBox3.Checked = false;
            checkBox4.Checked = false;
            checkBox5.Checked = true;
            btnNew.Hide();
            btnDelete.Hide();
            dg.SendToBack();
            dgadd.BringToFront();
            // dgadd is given a clone of every dg column, with the same names, widths and types, so
            // that the entry row lines up with the main grid.
            foreach (DataGridViewColumn dc in dg.Columns)
            {
                DataGridViewColumn c = (DataGridViewColumn)dc.Clone();
                //Mono's Clone shares dg's header cell: after dgadd.Columns.Clear() it keeps dgadd's column index and dg cannot paint it
                c.HeaderCell = new DataGridViewColumnHeaderCell { Value = dc.HeaderText };
                dgadd.Columns.Add(c);
            }
            // The single empty input row can only be added once dgadd has columns; Rows.Add on a
            // grid with no columns throws, so the loop must run first.
            dgadd.Rows.Add();
            // The lookup by name needs a dg column named Username, carried over by the clone. If
            // there is none, the indexer returns null and setting the header colour throws.
            dgadd.Columns["Username"].HeaderCell.Style.ForeColor = Color.Red;
        }
    }
}
