/*
 * Sets up the storage form when it loads. It runs stored procedures for the first 25-row page of
 * details and history, and count procedures whose results go into txtcount, nlast and nlast1. It
 * also fills lookup tables for columns, patterns and extra activities. Each stored procedure call
 * passes maindata.Pattern3 as @patternid, and the details and activity binding sources are also
 * filtered on it. It then copies column captions from grids on Main, applies saved column layouts
 * and checkbox states from the application settings, and shows or hides controls by user level and
 * saved flags. The clone into dgadd comes last, so dgadd receives the columns as they stand after
 * every change above.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Text;
using System.Text;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Resources;
using System.Collections.Specialized;
using Microsoft.Win32;

namespace User
{
    public partial class StorageInterface : Form
    {
        /// <summary>
        /// Runs once per Load event, in order, on the UI thread. None of the Open, ExecuteScalar or
        /// Fill calls sits inside a try block, so a database error leaves the handler at that point
        /// and skips every later step.
        /// </summary>
        private void StorageInterface_Load(object sender, EventArgs e)
        {
            this.ActiveControl = dg; // focus to datagridview on form load

            ft = checkBox6;

            // Restores the saved state of dgcheck from the storagedownfilter setting before any
            // data is loaded.
            dgcheck.Checked = Properties.Settings.Default.storagedownfilter;

            // Get the last page number

            SqlCommand cmdt = new SqlCommand("storagecount_proc", cs);

            // The command text is a procedure name rather than SQL, so StoredProcedure type is
            // needed for the parameters below to be passed to it by name.
            cmdt.CommandType = CommandType.StoredProcedure;

            SqlParameter prmPageSize = new SqlParameter("@PageSize", SqlDbType.Int);
            // A size of -1 declares the parameter as nvarchar(max), so a pattern id of any length
            // is passed without being cut short.
            SqlParameter prmpage = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

            // InputOutput sends the values in and lets the procedure write them back. Only the
            // scalar result is read here, so any value written back goes unused.
            prmPageSize.Direction = ParameterDirection.InputOutput;
            prmpage.Direction = ParameterDirection.InputOutput;

            // The string is converted to an int by the provider when the command runs, not when it
            // is assigned. A non-numeric string would therefore fail at ExecuteScalar. This count
            // uses a page size of 105, unlike the 25 used for the grids below.
            prmPageSize.Value = "105";
            prmpage.Value = maindata.Pattern3;

            cmdt.Parameters.Add(prmPageSize);
            cmdt.Parameters.Add(prmpage);

            //Retrieve count value from the scalar

            cs.Open();

            // ExecuteScalar returns the first column of the first row. If the procedure returns no
            // rows the result is null, ToString throws, and the connection stays open. The
            // explicit Open and Close are needed because ExecuteScalar requires an open
            // connection, while the Fill calls below open and close a closed connection
            // themselves.
            txtcount.Text = cmdt.ExecuteScalar().ToString();

            cs.Close();

            // The count stays readable through txtcount.Text even though the box is hidden from
            // the user.
            txtcount.Hide();

            // Check the menu items on the top of the form to see if the user changed it using the leftmenu

            string storagedetails = rm.GetString("storagedetails.Text");

            string storagehistory = rm.GetString("storagehistory.Text");

            // An empty Bmenu1 means no custom caption was set, so the localized resource text is
            // shown. Otherwise the custom text wins; for example Bmenu1 = "Stock" makes the label
            // read "Stock".
            if (maindata.Bmenu1 == "")
            {
                lblDatadetails.Text = storagedetails;
            }

            else
            {
                lblDatadetails.Text = maindata.Bmenu1;
            }

            // Same rule for the history label: an empty Bmenu3 falls back to the localized
            // storagehistory.Text resource string.
            if (maindata.Bmenu3 == "")
            {
                lblDatahistory.Text = storagehistory;
            }

            else
            {
                lblDatahistory.Text = maindata.Bmenu3;
            }

            txtOtheractivity.Hide();

            // Fill column metadata

            daColumn.SelectCommand = new SqlCommand("SELECT * from Columns", cs);
            // Clearing first keeps a repeated load from appending a second copy of every row to
            // the same table.
            dsColumn.Clear();
            daColumn.Fill(dsColumn);
            // Fill without a table name creates a single default table, which is why index 0 is
            // used here.
            ColumnBS.DataSource = dsColumn.Tables[0];

            // Fill Pattern id metadata

            daPattern.SelectCommand = new SqlCommand("SELECT * from Pattern", cs);
            // Same clear-then-fill step for patterns, so PatternBS is bound to exactly one copy of
            // the Pattern table.
            dsPattern.Clear();
            daPattern.Fill(dsPattern);
            PatternBS.DataSource = dsPattern.Tables[0];

            // Stored procedure call for Details page

            #region Details page 

            page.Text = "1";

            // Loads one page of detail rows. The page number comes from page.Text, which was set
            // to "1" just above, and the page size is 25.
            SqlCommand cmd = new SqlCommand("storagedetails_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;

            SqlParameter prmPageNum = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter prmPageSize1 = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter prmpage1 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

            prmPageNum.Direction = ParameterDirection.InputOutput;
            prmPageSize1.Direction = ParameterDirection.InputOutput;
            prmpage1.Direction = ParameterDirection.InputOutput;

            // The page number is read from the text box as a string and converted to int at
            // execution. Any non-numeric text in page would make the Fill below fail.
            prmPageNum.Value = page.Text;
            prmPageSize1.Value = "25";
            prmpage1.Value = maindata.Pattern3;

            cmd.Parameters.Add(prmPageNum);
            cmd.Parameters.Add(prmPageSize1);
            cmd.Parameters.Add(prmpage1);

            // The adapter keeps this command as its SelectCommand, so a later Fill on daData
            // reruns the same procedure with whatever values its parameters then hold.
            daData.SelectCommand = cmd;
            dsData.Clear();
            // The rows go into a table named StorageDetails, and the binding source is pointed at
            // that table by the same name. Both names must match, or Tables returns null and the
            // grid is left without data.
            daData.Fill(dsData, "StorageDetails");
            DataBS.DataSource = dsData.Tables["StorageDetails"];

            // source() is called only after DataBS has its data source, so it sees the freshly
            // filled details table.
            source();

            //Get the last page number from a new text box

            SqlCommand cmdd = new SqlCommand("storagecount_proc", cs);

            cmdd.CommandType = CommandType.StoredProcedure;

            SqlParameter prmPageSize2 = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter prmpage2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

            prmPageSize2.Direction = ParameterDirection.InputOutput;
            prmpage2.Direction = ParameterDirection.InputOutput;

            // This second call to storagecount_proc passes page size 25, the same as the details
            // query. The value stored in nlast therefore matches the grid's page size, while
            // txtcount above came from size 105.
            prmPageSize2.Value = "25";
            prmpage2.Value = maindata.Pattern3;

            cmdd.Parameters.Add(prmPageSize2);
            cmdd.Parameters.Add(prmpage2);

            //Retrieve count value from the scalar

            cs.Open();

            // The same rule applies as for txtcount: at least one row must come back, or ToString
            // throws here.
            nlast.Text = cmdd.ExecuteScalar().ToString();

            cs.Close();

            #endregion

            // Stored procedure call for Storage History page

            #region Activity page

            page1.Text = "1";

            // Loads the first 25-row page of history rows, using page1.Text as the page number and
            // the same pattern id as the details query.
            SqlCommand cmd1 = new SqlCommand("storagehistory_proc", cs);
            cmd1.CommandType = CommandType.StoredProcedure;

            SqlParameter prmPageNum1 = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter prmPageSize11 = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter prmpage11 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

            prmPageNum1.Direction = ParameterDirection.InputOutput;
            prmPageSize11.Direction = ParameterDirection.InputOutput;
            prmpage11.Direction = ParameterDirection.InputOutput;
           
            // page1 was set to "1" just above, so the first history page is requested on load.
            prmPageNum1.Value = page1.Text;
            prmPageSize11.Value = "25";
            prmpage11.Value = maindata.Pattern3;

            cmd1.Parameters.Add(prmPageNum1);
            cmd1.Parameters.Add(prmPageSize11);
            cmd1.Parameters.Add(prmpage11);

            daActivity.SelectCommand = cmd1;
            dsActivity.Clear();
            // The history rows go into a table named StorageActivity on a separate DataSet.
            // Refilling the history therefore never clears the details data.
            daActivity.Fill(dsActivity, "StorageActivity");
            ActivityBS.DataSource = dsActivity.Tables["StorageActivity"];

            // source1() runs only after ActivityBS has been bound to the history table.
            source1();

            //Get the last page number from a new text box

            SqlCommand cmd2 = new SqlCommand("countstoragehistory_proc", cs);

            // History has its own count procedure, countstoragehistory_proc, rather than
            // storagecount_proc. Its result goes to nlast1, paired with page1 the way nlast is
            // paired with page.
            cmd2.CommandType = CommandType.StoredProcedure;

            SqlParameter prmPageSize21 = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter prmpage21 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

            prmPageSize21.Direction = ParameterDirection.InputOutput;
            prmpage21.Direction = ParameterDirection.InputOutput;

            prmPageSize21.Value = "25";
            prmpage21.Value = maindata.Pattern3;

            cmd2.Parameters.Add(prmPageSize21);
            cmd2.Parameters.Add(prmpage21);

            //Retrieve count value from the scalar

            cs.Open();

            // As with the other counts, the connection is opened only around ExecuteScalar and
            // closed right after it.
            nlast1.Text = cmd2.ExecuteScalar().ToString();

            cs.Close();

            #endregion

            // Read-only textboxes for id and amount on Data page

            dgID.DataBindings.Clear();
            // Both boxes follow the current row of DataBS. The PatternID filter applied right
            // after narrows DataBS, so the boxes then show the first row that matches
            // maindata.Pattern3.
            dgID.DataBindings.Add(new Binding("Text", DataBS, "ID"));

            amount1.DataBindings.Clear();
            amount1.DataBindings.Add(new Binding("Text", DataBS, "Amount"));

            // Apply filter to only retrieve contents of the pattern in question with thw DataBS binding source

            DataBS.Filter = ("PatternID = '" + maindata.Pattern3) + "'";

            // Apply new ColumnHeaders in the national languages Retrievable from Labels WinForm (based on Columns-ColumnName-ColumnID)

            dg.Columns["Collumn1"].HeaderText = Main.storagedata1.Columns["Collumn1"].HeaderText;

            // Collumn1 to Collumn20 copy their captions from the same-named columns of
            // Main.storagedata1, so both grids show the same localized headers. Each name must
            // exist in both grids for the assignment to work.
            dg.Columns["Collumn2"].HeaderText = Main.storagedata1.Columns["Collumn2"].HeaderText;

            dg.Columns["Collumn3"].HeaderText = Main.storagedata1.Columns["Collumn3"].HeaderText;

            dg.Columns["Collumn4"].HeaderText = Main.storagedata1.Columns["Collumn4"].HeaderText;

            dg.Columns["Collumn5"].HeaderText = Main.storagedata1.Columns["Collumn5"].HeaderText;

            dg.Columns["Collumn6"].HeaderText = Main.storagedata1.Columns["Collumn6"].HeaderText;

            dg.Columns["Collumn7"].HeaderText = Main.storagedata1.Columns["Collumn7"].HeaderText;

            dg.Columns["Collumn8"].HeaderText = Main.storagedata1.Columns["Collumn8"].HeaderText;

            dg.Columns["Collumn9"].HeaderText = Main.storagedata1.Columns["Collumn9"].HeaderText;

            dg.Columns["Collumn10"].HeaderText = Main.storagedata1.Columns["Collumn10"].HeaderText;

            dg.Columns["Collumn11"].HeaderText = Main.storagedata1.Columns["Collumn11"].HeaderText;

            dg.Columns["Collumn12"].HeaderText = Main.storagedata1.Columns["Collumn12"].HeaderText;

            dg.Columns["Collumn13"].HeaderText = Main.storagedata1.Columns["Collumn13"].HeaderText;

            dg.Columns["Collumn14"].HeaderText = Main.storagedata1.Columns["Collumn14"].HeaderText;

            dg.Columns["Collumn15"].HeaderText = Main.storagedata1.Columns["Collumn15"].HeaderText;

            dg.Columns["Collumn16"].HeaderText = Main.storagedata1.Columns["Collumn16"].HeaderText;

            dg.Columns["Collumn17"].HeaderText = Main.storagedata1.Columns["Collumn17"].HeaderText;

            dg.Columns["Collumn18"].HeaderText = Main.storagedata1.Columns["Collumn18"].HeaderText;

            dg.Columns["Collumn19"].HeaderText = Main.storagedata1.Columns["Collumn19"].HeaderText;

            dg.Columns["Collumn20"].HeaderText = Main.storagedata1.Columns["Collumn20"].HeaderText;

            // The history grid copies its Collumn1 to Collumn20 captions from Main.storagehistory1
            // in the same way.
            dg1.Columns["Collumn1"].HeaderText = Main.storagehistory1.Columns["Collumn1"].HeaderText;

            dg1.Columns["Collumn2"].HeaderText = Main.storagehistory1.Columns["Collumn2"].HeaderText;

            dg1.Columns["Collumn3"].HeaderText = Main.storagehistory1.Columns["Collumn3"].HeaderText;

            dg1.Columns["Collumn4"].HeaderText = Main.storagehistory1.Columns["Collumn4"].HeaderText;

            dg1.Columns["Collumn5"].HeaderText = Main.storagehistory1.Columns["Collumn5"].HeaderText;

            dg1.Columns["Collumn6"].HeaderText = Main.storagehistory1.Columns["Collumn6"].HeaderText;

            dg1.Columns["Collumn7"].HeaderText = Main.storagehistory1.Columns["Collumn7"].HeaderText;

            dg1.Columns["Collumn8"].HeaderText = Main.storagehistory1.Columns["Collumn8"].HeaderText;

            dg1.Columns["Collumn9"].HeaderText = Main.storagehistory1.Columns["Collumn9"].HeaderText;

            dg1.Columns["Collumn10"].HeaderText = Main.storagehistory1.Columns["Collumn10"].HeaderText;

            dg1.Columns["Collumn11"].HeaderText = Main.storagehistory1.Columns["Collumn11"].HeaderText;

            dg1.Columns["Collumn12"].HeaderText = Main.storagehistory1.Columns["Collumn12"].HeaderText;

            dg1.Columns["Collumn13"].HeaderText = Main.storagehistory1.Columns["Collumn13"].HeaderText;

            dg1.Columns["Collumn14"].HeaderText = Main.storagehistory1.Columns["Collumn14"].HeaderText;

            dg1.Columns["Collumn15"].HeaderText = Main.storagehistory1.Columns["Collumn15"].HeaderText;

            dg1.Columns["Collumn16"].HeaderText = Main.storagehistory1.Columns["Collumn16"].HeaderText;

            dg1.Columns["Collumn17"].HeaderText = Main.storagehistory1.Columns["Collumn17"].HeaderText;

            dg1.Columns["Collumn18"].HeaderText = Main.storagehistory1.Columns["Collumn18"].HeaderText;

            dg1.Columns["Collumn19"].HeaderText = Main.storagehistory1.Columns["Collumn19"].HeaderText;

            dg1.Columns["Collumn20"].HeaderText = Main.storagehistory1.Columns["Collumn20"].HeaderText;

            // Get all records for status bar information

            records();
            // records1() runs after records(), and both run after every fill above, so they see
            // the loaded details and history data.
            records1();

            // Color the rows

            paint();

            // Data page

            // Turn off AutoGenerateColumns and hide columns

            dg.AutoGenerateColumns = false;
            // Turning off AutoGenerateColumns keeps later rebinding from adding columns the
            // designer did not define. The id and key columns listed here are then hidden from
            // view.
            dg.Columns["ID"].Visible = false;
            dg.Columns["Pattern"].Visible = false;
            dg.Columns["PatternID"].Visible = false;
            dg.Columns["supplierID"].Visible = false;
            dg.Columns["manufacturerID"].Visible = false;
            dg.Columns["typeID"].Visible = false;
            dg.Columns["RowNumber"].Visible = false;

            // Load column layout from the settings file, one comma-separated entry per column

            #region try/catch

            try
            {

                // Each saved entry is a comma-separated string: display index, width, visible
                // flag, column index, an unused field, header text. For example
                // "3,120,True,7,x,Price" gives column 7 display index 3, width 120, visible,
                // header "Price". If the setting is null, col.Count throws the
                // NullReferenceException caught below, and the grid keeps its designer layout.
                StringCollection col = Properties.Settings.Default.StorageFormColumns;

                string[] aa = new string[col.Count];

                col.CopyTo(aa, 0);

                // The sort is on the strings, not on numbers, so entries are applied in text
                // order. For example "10,..." is applied before "2,...". Each DisplayIndex
                // assignment shifts other columns, so this order decides the final arrangement.
                Array.Sort(aa);

                for (int i = 0; i < aa.Length; i++)
                {
                    string s1 = aa[i];

                    char[] delimiterChars = { ',' };

                    string[] words = s1.Split(delimiterChars);

                    // The fourth field picks the column by position. An index outside the grid's
                    // column count throws ArgumentOutOfRangeException, which the catch below does
                    // not handle.
                    int t = int.Parse(words[3]);

                    // Only NullReferenceException is caught, so a non-numeric field or a line with
                    // fewer than six parts throws a FormatException or IndexOutOfRangeException
                    // out of the handler.
                    dg.Columns[t].DisplayIndex = short.Parse(words[0]);
                    dg.Columns[t].Width = short.Parse(words[1]);
                    dg.Columns[t].Visible = bool.Parse(words[2]);
                    // The saved header text is applied after the captions copied from Main, so a
                    // saved header replaces the localized one for that column.
                    dg.Columns[t].HeaderText = words[5];
                }
            }

            catch (NullReferenceException)
            {

            }

            #endregion

            // Each assignment moves that column to the front and shifts the rest right. After all
            // seven lines, RowNumber sits at position 0 and the other hidden columns follow it.
            // The visible columns keep their restored relative order behind them.
            dg.Columns["ID"].DisplayIndex = 0;
            dg.Columns["Pattern"].DisplayIndex = 0;
            dg.Columns["PatternID"].DisplayIndex = 0;
            dg.Columns["supplierID"].DisplayIndex = 0;
            dg.Columns["manufacturerID"].DisplayIndex = 0;
            dg.Columns["typeID"].DisplayIndex = 0;
            dg.Columns["RowNumber"].DisplayIndex = 0;

            // Storage activity page

            // Turn off AutoGenerateColumns and hide columns

            dg1.AutoGenerateColumns = false;
            // The history grid hides more key columns than the details grid, including DataID,
            // Year and InfoDate.
            dg1.Columns["ID"].Visible = false;
            dg1.Columns["Pattern"].Visible = false;
            dg1.Columns["PatternID"].Visible = false;
            dg1.Columns["DataID"].Visible = false;
            dg1.Columns["Year"].Visible = false;
            dg1.Columns["supplierID"].Visible = false;
            dg1.Columns["manufacturerID"].Visible = false;
            dg1.Columns["typeID"].Visible = false;
            dg1.Columns["InfoDate"].Visible = false;
            dg1.Columns["RowNumber"].Visible = false;

            // More colum order settings

            #region try/catch

            try
            {
                // Uses the same six-field entry format and the same text-order sorting as
                // StorageFormColumns. A null setting is again caught, leaving the history grid at
                // its designer layout.
                StringCollection col1 = Properties.Settings.Default.StorageFormColumns1;

                string[] aa = new string[col1.Count];

                col1.CopyTo(aa, 0);

                Array.Sort(aa);

                for (int i = 0; i < aa.Length; i++)
                {
                    string s1 = aa[i];

                    char[] delimiterChars = { ',' };

                    string[] words = s1.Split(delimiterChars);

                    int t = int.Parse(words[3]);

                    // The fields map as before: the first is display index, the second width, the
                    // third visible flag, the fourth column position.
                    dg1.Columns[t].DisplayIndex = short.Parse(words[0]);
                    dg1.Columns[t].Width = short.Parse(words[1]);
                    dg1.Columns[t].Visible = bool.Parse(words[2]);
                    dg1.Columns[t].HeaderText = words[5];
                }
            }

            catch (NullReferenceException)
            {

            }

            #endregion

            // DataGridView is a reference type, so dgcopy and dgcopy1 point at the same grids
            // rather than at copies. Any later change to dg or dg1 is seen through them.
            dgcopy = dg;
            dgcopy1 = dg1;

            // Row colors and wrapping for both datagridviews

            dg.RowsDefaultCellStyle.BackColor = Color.White;
            // Rows alternate between white and a light grey, the same on both grids.
            dg.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke;
            // Wrapping combined with AllCells auto-sizing lets each row grow in height to fit its
            // wrapped cell text.
            dg.RowTemplate.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            dg.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;

            dg1.RowsDefaultCellStyle.BackColor = Color.White;
            dg1.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke;
            dg1.RowTemplate.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            dg1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;

            //Set the description lable based on national language to Description

            lblDescription.Text = Main.storagehistory1.Columns["Description"].HeaderText;

            //Set the amount lable based on national language to Amount

            lblAmount.Text = Main.storagehistory1.Columns["Amount"].HeaderText;

            // Load Storage Details checkboxes

            r6.Checked = Properties.Settings.Default.sr6;
            // Checkboxes r6 to r43 are restored one by one from settings sr6 to sr43 with matching
            // numbers. A new checkbox needs its own setting and its own line here.
            r7.Checked = Properties.Settings.Default.sr7;
            r8.Checked = Properties.Settings.Default.sr8;
            r9.Checked = Properties.Settings.Default.sr9;
            r10.Checked = Properties.Settings.Default.sr10;
            r11.Checked = Properties.Settings.Default.sr11;
            r12.Checked = Properties.Settings.Default.sr12;
            r13.Checked = Properties.Settings.Default.sr13;
            r14.Checked = Properties.Settings.Default.sr14;
            r15.Checked = Properties.Settings.Default.sr15;
            r16.Checked = Properties.Settings.Default.sr16;
            r17.Checked = Properties.Settings.Default.sr17;
            r18.Checked = Properties.Settings.Default.sr18;
            r19.Checked = Properties.Settings.Default.sr19;
            r20.Checked = Properties.Settings.Default.sr20;
            r21.Checked = Properties.Settings.Default.sr21;
            r22.Checked = Properties.Settings.Default.sr22;
            r23.Checked = Properties.Settings.Default.sr23;
            r24.Checked = Properties.Settings.Default.sr24;
            r25.Checked = Properties.Settings.Default.sr25;
            r26.Checked = Properties.Settings.Default.sr26;
            r27.Checked = Properties.Settings.Default.sr27;
            r28.Checked = Properties.Settings.Default.sr28;
            r29.Checked = Properties.Settings.Default.sr29;
            r30.Checked = Properties.Settings.Default.sr30;
            r31.Checked = Properties.Settings.Default.sr31;
            r32.Checked = Properties.Settings.Default.sr32;
            r33.Checked = Properties.Settings.Default.sr33;
            r34.Checked = Properties.Settings.Default.sr34;
            r35.Checked = Properties.Settings.Default.sr35;
            r36.Checked = Properties.Settings.Default.sr36;
            r37.Checked = Properties.Settings.Default.sr37;
            r38.Checked = Properties.Settings.Default.sr38;
            r39.Checked = Properties.Settings.Default.sr39;
            r40.Checked = Properties.Settings.Default.sr40;
            r41.Checked = Properties.Settings.Default.sr41;
            r42.Checked = Properties.Settings.Default.sr42;
            r43.Checked = Properties.Settings.Default.sr43;

            // Load Storage Activity checkboxes

            t1.Checked = Properties.Settings.Default.st1;
            // The activity checkboxes t1 to t43 are restored from settings st1 to st43 the same
            // way.
            t2.Checked = Properties.Settings.Default.st2;
            t3.Checked = Properties.Settings.Default.st3;
            t4.Checked = Properties.Settings.Default.st4;
            t5.Checked = Properties.Settings.Default.st5;
            t6.Checked = Properties.Settings.Default.st6;
            t7.Checked = Properties.Settings.Default.st7;
            t8.Checked = Properties.Settings.Default.st8;
            t9.Checked = Properties.Settings.Default.st9;
            t10.Checked = Properties.Settings.Default.st10;
            t11.Checked = Properties.Settings.Default.st11;
            t12.Checked = Properties.Settings.Default.st12;
            t13.Checked = Properties.Settings.Default.st13;
            t14.Checked = Properties.Settings.Default.st14;
            t15.Checked = Properties.Settings.Default.st15;
            t16.Checked = Properties.Settings.Default.st16;
            t17.Checked = Properties.Settings.Default.st17;
            t18.Checked = Properties.Settings.Default.st18;
            t19.Checked = Properties.Settings.Default.st19;
            t20.Checked = Properties.Settings.Default.st20;
            t21.Checked = Properties.Settings.Default.st21;
            t22.Checked = Properties.Settings.Default.st22;
            t23.Checked = Properties.Settings.Default.st23;
            t24.Checked = Properties.Settings.Default.st24;
            t25.Checked = Properties.Settings.Default.st25;
            t26.Checked = Properties.Settings.Default.st26;
            t27.Checked = Properties.Settings.Default.st27;
            t28.Checked = Properties.Settings.Default.st28;
            t29.Checked = Properties.Settings.Default.st29;
            t30.Checked = Properties.Settings.Default.st30;
            t31.Checked = Properties.Settings.Default.st31;
            t32.Checked = Properties.Settings.Default.st32;
            t33.Checked = Properties.Settings.Default.st33;
            t34.Checked = Properties.Settings.Default.st34;
            t35.Checked = Properties.Settings.Default.st35;
            t36.Checked = Properties.Settings.Default.st36;
            t37.Checked = Properties.Settings.Default.st37;
            t38.Checked = Properties.Settings.Default.st38;
            t39.Checked = Properties.Settings.Default.st39;
            t40.Checked = Properties.Settings.Default.st40;
            t41.Checked = Properties.Settings.Default.st41;
            t42.Checked = Properties.Settings.Default.st42;
            t43.Checked = Properties.Settings.Default.st43;

            // Objects only visible for SUPERVISOR

            if (maindata.Userlevel != "SUPERVISOR")
            {
                // Every level other than SUPERVISOR loses the column-order save buttons, the hide
                // buttons and the status and hide-activity checkboxes. Those checkboxes still get
                // their saved values below, which still decide what is shown.
                savecolumnorder.Hide();
                savecolumnorder1.Hide();
                status.Hide();
                btnHide.Hide();
                btnHide1.Hide();
                checkhideactivity.Hide();
            }

            // The USER level loses btnNew and btnQuit here. The two unconditional Hide calls that
            // follow leave both buttons hidden for every level.
            if (maindata.Userlevel == "USER")
            {
                btnNew.Hide();
                btnQuit.Hide();
            }

            btnNew.Hide();
            btnQuit.Hide();

            // Open the form with settings from config file

            status.Checked = Properties.Settings.Default.storageinterfacestatus;

            // Show or hide information block based on the config setting

            if (status.Checked == true)
            {
                // cmbStatus is shown only when the saved storageinterfacestatus flag is true. This
                // holds even for users whose status checkbox is hidden.
                cmbStatus.Show();
            }

            else
            {
                cmbStatus.Hide();
            }

            // The saved storagehideactivity flag sets checkhideactivity. A checked box shows
            // listActivity and an unchecked one hides it.
            checkhideactivity.Checked = Properties.Settings.Default.storagehideactivity;

            if (checkhideactivity.Checked == true)
            {
                listActivity.Show();
            }

            else
            {
                listActivity.Hide();
            }

            // Show extra activities based on the Activities1 table fields

            daActivity1.SelectCommand = new SqlCommand("SELECT * from Activities1", cs);
            // The Activities1 table is cleared and refilled, then bound through Activity1BS to the
            // twenty activity text boxes below.
            dsActivity1.Clear();
            daActivity1.Fill(dsActivity1);
            Activity1BS.DataSource = dsActivity1.Tables[0];

            activity1.DataBindings.Clear();
            // activity1 to activity20 each bind to the column with the same number in the current
            // Activities1 row.
            activity1.DataBindings.Add(new Binding("Text", Activity1BS, "Activity1"));

            activity2.DataBindings.Clear();
            activity2.DataBindings.Add(new Binding("Text", Activity1BS, "Activity2"));

            activity3.DataBindings.Clear();
            activity3.DataBindings.Add(new Binding("Text", Activity1BS, "Activity3"));

            activity4.DataBindings.Clear();
            activity4.DataBindings.Add(new Binding("Text", Activity1BS, "Activity4"));

            activity5.DataBindings.Clear();
            activity5.DataBindings.Add(new Binding("Text", Activity1BS, "Activity5"));

            activity6.DataBindings.Clear();
            activity6.DataBindings.Add(new Binding("Text", Activity1BS, "Activity6"));

            activity7.DataBindings.Clear();
            activity7.DataBindings.Add(new Binding("Text", Activity1BS, "Activity7"));

            activity8.DataBindings.Clear();
            activity8.DataBindings.Add(new Binding("Text", Activity1BS, "Activity8"));

            activity9.DataBindings.Clear();
            activity9.DataBindings.Add(new Binding("Text", Activity1BS, "Activity9"));

            activity10.DataBindings.Clear();
            activity10.DataBindings.Add(new Binding("Text", Activity1BS, "Activity10"));

            activity11.DataBindings.Clear();
            activity11.DataBindings.Add(new Binding("Text", Activity1BS, "Activity11"));

            activity12.DataBindings.Clear();
            activity12.DataBindings.Add(new Binding("Text", Activity1BS, "Activity12"));

            activity13.DataBindings.Clear();
            activity13.DataBindings.Add(new Binding("Text", Activity1BS, "Activity13"));

            activity14.DataBindings.Clear();
            activity14.DataBindings.Add(new Binding("Text", Activity1BS, "Activity14"));

            activity15.DataBindings.Clear();
            activity15.DataBindings.Add(new Binding("Text", Activity1BS, "Activity15"));

            activity16.DataBindings.Clear();
            activity16.DataBindings.Add(new Binding("Text", Activity1BS, "Activity16"));

            activity17.DataBindings.Clear();
            activity17.DataBindings.Add(new Binding("Text", Activity1BS, "Activity17"));

            activity18.DataBindings.Clear();
            activity18.DataBindings.Add(new Binding("Text", Activity1BS, "Activity18"));

            activity19.DataBindings.Clear();
            activity19.DataBindings.Add(new Binding("Text", Activity1BS, "Activity19"));

            activity20.DataBindings.Clear();
            activity20.DataBindings.Add(new Binding("Text", Activity1BS, "Activity20"));

            // The filter keeps only the Activities1 row whose ID equals the pattern id. The checks
            // below read the text boxes after this filter is set.
            Activity1BS.Filter = ("ID = '" + maindata.Pattern3) + "'";

            if (activity1.Text == "") { }

            else
            {
                // Each non-empty box adds one list item, in order from 1 to 20, and empty boxes
                // are skipped. For example, text in Activity1 and Activity3 with Activity2 empty
                // gives a list of two items.
                listActivity.Items.Add(activity1.Text);
            }

            if (activity2.Text == "") { }

            else
            {
                listActivity.Items.Add(activity2.Text);
            }

            if (activity3.Text == "") { }

            else
            {
                listActivity.Items.Add(activity3.Text);
            }

            if (activity4.Text == "") { }

            else
            {
                listActivity.Items.Add(activity4.Text);
            }

            if (activity5.Text == "") { }

            else
            {
                listActivity.Items.Add(activity5.Text);
            }

            if (activity6.Text == "") { }

            else
            {
                listActivity.Items.Add(activity6.Text);
            }

            if (activity7.Text == "") { }

            else
            {
                listActivity.Items.Add(activity7.Text);
            }

            if (activity8.Text == "") { }

            else
            {
                listActivity.Items.Add(activity8.Text);
            }

            if (activity9.Text == "") { }

            else
            {
                listActivity.Items.Add(activity9.Text);
            }

            if (activity10.Text == "") { }

            else
            {
                listActivity.Items.Add(activity10.Text);
            }

            if (activity11.Text == "") { }

            else
            {
                listActivity.Items.Add(activity11.Text);
            }

            if (activity12.Text == "") { }

            else
            {
                listActivity.Items.Add(activity12.Text);
            }

            if (activity13.Text == "") { }

            else
            {
                listActivity.Items.Add(activity13.Text);
            }

            if (activity14.Text == "") { }

            else
            {
                listActivity.Items.Add(activity14.Text);
            }

            if (activity15.Text == "") { }

            else
            {
                listActivity.Items.Add(activity15.Text);
            }

            if (activity16.Text == "") { }

            else
            {
                listActivity.Items.Add(activity16.Text);
            }

            if (activity17.Text == "") { }

            else
            {
                listActivity.Items.Add(activity17.Text);
            }

            if (activity18.Text == "") { }

            else
            {
                listActivity.Items.Add(activity18.Text);
            }

            if (activity19.Text == "") { }

            else
            {
                listActivity.Items.Add(activity19.Text);
            }

            if (activity20.Text == "") { }

            else
            {
                listActivity.Items.Add(activity20.Text);
            }

            // Clone the columns into dgadd

            foreach (DataGridViewColumn column in dg.Columns)
            {
                // Clone copies each column's settings into dgadd. Running it last means dgadd gets
                // the headers, widths and visibility as set above.
                dgadd.Columns.Add(column.Clone() as DataGridViewColumn);
            }
        }
    }
}
