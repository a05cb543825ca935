/*
 * Lets the user mark columns of the Main.storagehistory1 grid in the VisibilityS row whose ID
 * equals maindata.Pattern3, and copies those marks into the user settings st1 to st43. On Load,
 * each radio button takes its caption from a grid column header and is hidden when that column is
 * hidden. The whole VisibilityS table is then read, each button's Checked is bound to the
 * same-named table column, and the view is filtered to the Pattern3 row. FormClosed writes the
 * current marks back with a direct UPDATE, saves the settings again and clears
 * StorageInterface.ft. The connection, dataset, adapter and binding source are shared by both
 * handlers.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.SqlClient;

namespace User
{
    public partial class FilterS2 : Form
    {
        /// <summary>
        /// Holds the VisibilityS rows read on Load; the table Fill creates here is reached as
        /// Tables[0].
        /// </summary>
        DataSet dsVisibilityS = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip.Text when the form is constructed, so a
        /// change made there later does not reach an open FilterS2.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        /// <summary>
        /// Shared by both handlers: Load gives it a SELECT and FormClosed gives it an UPDATE, which
        /// is then run directly rather than through the adapter's Update.
        /// </summary>
        SqlDataAdapter daVisibilityS = new SqlDataAdapter();
        /// <summary>
        /// Sits between the VisibilityS table and the radio buttons' Checked bindings, and its
        /// Filter narrows the rows to the one for Pattern3.
        /// </summary>
        BindingSource VisibilitySBS = new BindingSource();
        /// <summary>
        /// Supplies Pattern3, which picks the VisibilityS row in both the filter and the UPDATE's
        /// WHERE clause.
        /// </summary>
        ApplicationData maindata = ApplicationData.getInstance();
        /// <summary>
        /// Only builds the controls; every data step waits for the Load event wired in
        /// InitializeComponent.
        /// </summary>
        public FilterS2()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The steps run in order: captions and hiding, read, bind, filter, then settings. Settings
        /// must come last, because they copy Checked values that only make sense once the bindings
        /// show the filtered row.
        /// </summary>
        private void FilterS2_Load(object sender, EventArgs e)
        {
            // The numbering skips 20 to 22. Each list below uses the same set of numbers: t1 to
            // t19, then t23 to t43. Adding or removing a button means editing every list in this
            // file and the designer. Each column name must exist in Main.storagehistory1.Columns.
            t1.Text = Main.storagehistory1.Columns["DataInputID"].HeaderText;
            t2.Text = Main.storagehistory1.Columns["Status"].HeaderText;
            t3.Text = Main.storagehistory1.Columns["Description"].HeaderText;
            t4.Text = Main.storagehistory1.Columns["Solution"].HeaderText;
            t5.Text = Main.storagehistory1.Columns["Activity"].HeaderText;
            t6.Text = Main.storagehistory1.Columns["OtherActivity"].HeaderText;
            t7.Text = Main.storagehistory1.Columns["Date"].HeaderText;
            t8.Text = Main.storagehistory1.Columns["Time"].HeaderText;
            t9.Text = Main.storagehistory1.Columns["Code"].HeaderText;
            t10.Text = Main.storagehistory1.Columns["Supplier"].HeaderText;
            t11.Text = Main.storagehistory1.Columns["Manufacturer"].HeaderText;
            t12.Text = Main.storagehistory1.Columns["Type"].HeaderText;
            t13.Text = Main.storagehistory1.Columns["Amount"].HeaderText;
            t14.Text = Main.storagehistory1.Columns["SN"].HeaderText;
            t15.Text = Main.storagehistory1.Columns["Tax"].HeaderText;
            t16.Text = Main.storagehistory1.Columns["Purchase"].HeaderText;
            t17.Text = Main.storagehistory1.Columns["Selling"].HeaderText;
            t18.Text = Main.storagehistory1.Columns["VAT"].HeaderText;
            t19.Text = Main.storagehistory1.Columns["Discount"].HeaderText;
            // t23 is the single button between the named columns and the numbered ones; it takes
            // the DataBaseUser header.
            t23.Text = Main.storagehistory1.Columns["DataBaseUser"].HeaderText;
            // From here on, tN shows the header of CollumnM, where M = N - 23. For example, t30
            // takes Collumn7's header and t43 takes Collumn20's.
            t24.Text = Main.storagehistory1.Columns["Collumn1"].HeaderText;
            t25.Text = Main.storagehistory1.Columns["Collumn2"].HeaderText;
            t26.Text = Main.storagehistory1.Columns["Collumn3"].HeaderText;
            t27.Text = Main.storagehistory1.Columns["Collumn4"].HeaderText;
            t28.Text = Main.storagehistory1.Columns["Collumn5"].HeaderText;
            t29.Text = Main.storagehistory1.Columns["Collumn6"].HeaderText;
            t30.Text = Main.storagehistory1.Columns["Collumn7"].HeaderText;
            t31.Text = Main.storagehistory1.Columns["Collumn8"].HeaderText;
            t32.Text = Main.storagehistory1.Columns["Collumn9"].HeaderText;
            t33.Text = Main.storagehistory1.Columns["Collumn10"].HeaderText;
            t34.Text = Main.storagehistory1.Columns["Collumn11"].HeaderText;
            t35.Text = Main.storagehistory1.Columns["Collumn12"].HeaderText;
            t36.Text = Main.storagehistory1.Columns["Collumn13"].HeaderText;
            t37.Text = Main.storagehistory1.Columns["Collumn14"].HeaderText;
            t38.Text = Main.storagehistory1.Columns["Collumn15"].HeaderText;
            t39.Text = Main.storagehistory1.Columns["Collumn16"].HeaderText;
            t40.Text = Main.storagehistory1.Columns["Collumn17"].HeaderText;
            t41.Text = Main.storagehistory1.Columns["Collumn18"].HeaderText;
            t42.Text = Main.storagehistory1.Columns["Collumn19"].HeaderText;
            t43.Text = Main.storagehistory1.Columns["Collumn20"].HeaderText;

            // Each test hides a button whose grid column is not visible right now. It reads the
            // grid once, at load time. A column hidden or shown later does not change this form
            // until it is opened again.
            if (Main.storagehistory1.Columns["DataInputID"].Visible == false)
            {
                t1.Hide();
            }
            if (Main.storagehistory1.Columns["Status"].Visible == false)
            {
                t2.Hide();
            }
            if (Main.storagehistory1.Columns["Description"].Visible == false)
            {
                t3.Hide();
            }
            if (Main.storagehistory1.Columns["Solution"].Visible == false)
            {
                t4.Hide();
            }
            if (Main.storagehistory1.Columns["Activity"].Visible == false)
            {
                t5.Hide();
            }
            if (Main.storagehistory1.Columns["OtherActivity"].Visible == false)
            {
                t6.Hide();
            }
            if (Main.storagehistory1.Columns["Date"].Visible == false)
            {
                t7.Hide();
            }
            if (Main.storagehistory1.Columns["Time"].Visible == false)
            {
                t8.Hide();
            }
            if (Main.storagehistory1.Columns["Code"].Visible == false)
            {
                t9.Hide();
            }
            if (Main.storagehistory1.Columns["Supplier"].Visible == false)
            {
                t10.Hide();
            }
            if (Main.storagehistory1.Columns["Manufacturer"].Visible == false)
            {
                t11.Hide();
            }
            if (Main.storagehistory1.Columns["Type"].Visible == false)
            {
                t12.Hide();
            }
            if (Main.storagehistory1.Columns["Amount"].Visible == false)
            {
                t13.Hide();
            }
            if (Main.storagehistory1.Columns["SN"].Visible == false)
            {
                t14.Hide();
            }
            if (Main.storagehistory1.Columns["Tax"].Visible == false)
            {
                t15.Hide();
            }
            if (Main.storagehistory1.Columns["Purchase"].Visible == false)
            {
                t16.Hide();
            }
            if (Main.storagehistory1.Columns["Selling"].Visible == false)
            {
                t17.Hide();
            }
            if (Main.storagehistory1.Columns["VAT"].Visible == false)
            {
                t18.Hide();
            }
            if (Main.storagehistory1.Columns["Discount"].Visible == false)
            {
                t19.Hide();
            }
            // The hide tests follow the same mapping as the captions, so t23 goes with
            // DataBaseUser and t24 with Collumn1.
            if (Main.storagehistory1.Columns["DataBaseUser"].Visible == false)
            {
                t23.Hide();
            }
            // A hidden button is still bound below, and its Checked value is still saved to the
            // settings and written back on close.
            if (Main.storagehistory1.Columns["Collumn1"].Visible == false)
            {
                t24.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn2"].Visible == false)
            {
                t25.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn3"].Visible == false)
            {
                t26.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn4"].Visible == false)
            {
                t27.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn5"].Visible == false)
            {
                t28.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn6"].Visible == false)
            {
                t29.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn7"].Visible == false)
            {
                t30.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn8"].Visible == false)
            {
                t31.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn9"].Visible == false)
            {
                t32.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn10"].Visible == false)
            {
                t33.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn11"].Visible == false)
            {
                t34.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn12"].Visible == false)
            {
                t35.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn13"].Visible == false)
            {
                t36.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn14"].Visible == false)
            {
                t37.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn15"].Visible == false)
            {
                t38.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn16"].Visible == false)
            {
                t39.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn17"].Visible == false)
            {
                t40.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn18"].Visible == false)
            {
                t41.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn19"].Visible == false)
            {
                t42.Hide();
            }
            if (Main.storagehistory1.Columns["Collumn20"].Visible == false)
            {
                t43.Hide();
            }

            // The query reads every row of VisibilityS. The single row for this ID is chosen
            // later, on the client, by the binding source filter.
            daVisibilityS.SelectCommand = new SqlCommand("SELECT * from VisibilityS", cs);

            // Clear empties any rows already held, so Fill loads the table's current contents and
            // does not add to old rows.
            dsVisibilityS.Clear();
            // With the connection closed, the adapter opens it for the read and closes it
            // afterwards, so no explicit Open is needed here.
            daVisibilityS.Fill(dsVisibilityS);
            // Tables[0] is the table Fill just created from the SELECT. If the read fails, Fill
            // throws before the binding source is given a source.
            VisibilitySBS.DataSource = dsVisibilityS.Tables[0];

            // The Clear before each Add matters because WinForms refuses a second binding to the
            // same property of the same control. Clearing first keeps the Add from throwing if
            // bindings are already there.
            t1.DataBindings.Clear();
            // Each button binds to the table column with its own name, so t1 reads and writes
            // column t1. The table therefore needs a column for each of t1 to t19 and t23 to t43.
            t1.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t1"));
            t2.DataBindings.Clear();
            t2.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t2"));
            t3.DataBindings.Clear();
            t3.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t3"));
            t4.DataBindings.Clear();
            t4.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t4"));
            t5.DataBindings.Clear();
            t5.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t5"));
            t6.DataBindings.Clear();
            t6.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t6"));
            t7.DataBindings.Clear();
            t7.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t7"));
            t8.DataBindings.Clear();
            t8.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t8"));
            t9.DataBindings.Clear();
            t9.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t9"));
            t10.DataBindings.Clear();
            t10.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t10"));
            t11.DataBindings.Clear();
            t11.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t11"));
            t12.DataBindings.Clear();
            t12.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t12"));
            t13.DataBindings.Clear();
            t13.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t13"));
            t14.DataBindings.Clear();
            t14.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t14"));
            t15.DataBindings.Clear();
            t15.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t15"));
            t16.DataBindings.Clear();
            t16.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t16"));
            t17.DataBindings.Clear();
            t17.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t17"));
            t18.DataBindings.Clear();
            t18.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t18"));
            t19.DataBindings.Clear();
            t19.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t19"));
            t23.DataBindings.Clear();
            // The bindings use the button names, not the grid names, so t24 binds to VisibilityS
            // column t24 even though its caption comes from Collumn1.
            t23.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t23"));
            t24.DataBindings.Clear();
            t24.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t24"));
            t25.DataBindings.Clear();
            t25.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t25"));
            t26.DataBindings.Clear();
            t26.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t26"));
            t27.DataBindings.Clear();
            t27.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t27"));
            t28.DataBindings.Clear();
            t28.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t28"));
            t29.DataBindings.Clear();
            t29.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t29"));
            t30.DataBindings.Clear();
            t30.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t30"));
            t31.DataBindings.Clear();
            t31.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t31"));
            t32.DataBindings.Clear();
            t32.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t32"));
            t33.DataBindings.Clear();
            t33.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t33"));
            t34.DataBindings.Clear();
            t34.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t34"));
            t35.DataBindings.Clear();
            t35.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t35"));
            t36.DataBindings.Clear();
            t36.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t36"));
            t37.DataBindings.Clear();
            t37.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t37"));
            t38.DataBindings.Clear();
            t38.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t38"));
            t39.DataBindings.Clear();
            t39.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t39"));
            t40.DataBindings.Clear();
            t40.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t40"));
            t41.DataBindings.Clear();
            t41.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t41"));
            t42.DataBindings.Clear();
            t42.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t42"));
            t43.DataBindings.Clear();
            t43.DataBindings.Add(new Binding("Checked", VisibilitySBS, "t43"));

            // Only the row whose ID matches Pattern3 stays in view, and the bound check states
            // follow the current row of that filtered view. Pattern3 is put inside quotes to build
            // the filter expression.
            VisibilitySBS.Filter = "ID = '" + maindata.Pattern3 + "'";

            // Setting stN takes tN.Checked, with the same numbers gaps as above. For example, st24
            // gets t24's state, which the binding took from column t24 of the Pattern3 row.
            User.Properties.Settings.Default.st1 = t1.Checked;
            User.Properties.Settings.Default.st2 = t2.Checked;
            User.Properties.Settings.Default.st3 = t3.Checked;
            User.Properties.Settings.Default.st4 = t4.Checked;
            User.Properties.Settings.Default.st5 = t5.Checked;
            User.Properties.Settings.Default.st6 = t6.Checked;
            User.Properties.Settings.Default.st7 = t7.Checked;
            User.Properties.Settings.Default.st8 = t8.Checked;
            User.Properties.Settings.Default.st9 = t9.Checked;
            User.Properties.Settings.Default.st10 = t10.Checked;
            User.Properties.Settings.Default.st11 = t11.Checked;
            User.Properties.Settings.Default.st12 = t12.Checked;
            User.Properties.Settings.Default.st13 = t13.Checked;
            User.Properties.Settings.Default.st14 = t14.Checked;
            User.Properties.Settings.Default.st15 = t15.Checked;
            User.Properties.Settings.Default.st16 = t16.Checked;
            User.Properties.Settings.Default.st17 = t17.Checked;
            User.Properties.Settings.Default.st18 = t18.Checked;
            User.Properties.Settings.Default.st19 = t19.Checked;
            User.Properties.Settings.Default.st23 = t23.Checked;
            User.Properties.Settings.Default.st24 = t24.Checked;
            User.Properties.Settings.Default.st25 = t25.Checked;
            User.Properties.Settings.Default.st26 = t26.Checked;
            User.Properties.Settings.Default.st27 = t27.Checked;
            User.Properties.Settings.Default.st28 = t28.Checked;
            User.Properties.Settings.Default.st29 = t29.Checked;
            User.Properties.Settings.Default.st30 = t30.Checked;
            User.Properties.Settings.Default.st31 = t31.Checked;
            User.Properties.Settings.Default.st32 = t32.Checked;
            User.Properties.Settings.Default.st33 = t33.Checked;
            User.Properties.Settings.Default.st34 = t34.Checked;
            User.Properties.Settings.Default.st35 = t35.Checked;
            User.Properties.Settings.Default.st36 = t36.Checked;
            User.Properties.Settings.Default.st37 = t37.Checked;
            User.Properties.Settings.Default.st38 = t38.Checked;
            User.Properties.Settings.Default.st39 = t39.Checked;
            User.Properties.Settings.Default.st40 = t40.Checked;
            User.Properties.Settings.Default.st41 = t41.Checked;
            User.Properties.Settings.Default.st42 = t42.Checked;
            User.Properties.Settings.Default.st43 = t43.Checked;
            // Save stores the copied values in the user settings right away, before the user has
            // changed anything on the form.
            User.Properties.Settings.Default.Save();
        }

        /// <summary>
        /// Runs after the form has closed. By then the buttons still hold whatever the user last
        /// left them at, and those values are what get written.
        /// </summary>
        private void FilterS2_FormClosed(object sender, FormClosedEventArgs e)
        {
            // One UPDATE covers every button column of the row with the matching ID. Each @tN
            // placeholder must have a parameter of the same name added below, or the command fails
            // when it runs.
            daVisibilityS.UpdateCommand = new SqlCommand("UPDATE VisibilityS SET t1 = @t1, t2 = @t2, t3 = @t3, t4 = @t4, t5 = @t5, t6 = @t6, t7 = @t7, t8 = @t8, t9 = @t9, t10 = @t10, t11 = @t11, t12 = @t12, t13 = @t13, t14 = @t14, t15 = @t15, t16 = @t16, t17 = @t17, t18 = @t18, t19 = @t19, t23 = @t23, t24 = @t24, t25 = @t25, t26 = @t26, t27 = @t27, t28 = @t28, t29 = @t29, t30 = @t30, t31 = @t31, t32 = @t32, t33 = @t33, t34 = @t34, t35 = @t35, t36 = @t36, t37 = @t37, t38 = @t38, t39 = @t39, t40 = @t40, t41 = @t41, t42 = @t42, t43 = @t43 WHERE ID = @ID", cs);
            // @ID is sent as an integer, so Pattern3 must convert to one. If no row has that ID,
            // the UPDATE changes nothing and raises no error.
            daVisibilityS.UpdateCommand.Parameters.Add("@ID", SqlDbType.Int).Value = maindata.Pattern3;
            // Each value comes straight from the control's Checked state, not from the dataset,
            // and is sent as a bit, where true becomes 1.
            daVisibilityS.UpdateCommand.Parameters.Add("@t1", SqlDbType.Bit).Value = t1.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t2", SqlDbType.Bit).Value = t2.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t3", SqlDbType.Bit).Value = t3.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t4", SqlDbType.Bit).Value = t4.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t5", SqlDbType.Bit).Value = t5.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t6", SqlDbType.Bit).Value = t6.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t7", SqlDbType.Bit).Value = t7.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t8", SqlDbType.Bit).Value = t8.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t9", SqlDbType.Bit).Value = t9.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t10", SqlDbType.Bit).Value = t10.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t11", SqlDbType.Bit).Value = t11.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t12", SqlDbType.Bit).Value = t12.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t13", SqlDbType.Bit).Value = t13.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t14", SqlDbType.Bit).Value = t14.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t15", SqlDbType.Bit).Value = t15.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t16", SqlDbType.Bit).Value = t16.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t17", SqlDbType.Bit).Value = t17.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t18", SqlDbType.Bit).Value = t18.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t19", SqlDbType.Bit).Value = t19.Checked;
            // The parameters follow the same gap as the SQL: @t23 comes straight after @t19.
            daVisibilityS.UpdateCommand.Parameters.Add("@t23", SqlDbType.Bit).Value = t23.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t24", SqlDbType.Bit).Value = t24.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t25", SqlDbType.Bit).Value = t25.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t26", SqlDbType.Bit).Value = t26.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t27", SqlDbType.Bit).Value = t27.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t28", SqlDbType.Bit).Value = t28.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t29", SqlDbType.Bit).Value = t29.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t30", SqlDbType.Bit).Value = t30.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t31", SqlDbType.Bit).Value = t31.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t32", SqlDbType.Bit).Value = t32.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t33", SqlDbType.Bit).Value = t33.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t34", SqlDbType.Bit).Value = t34.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t35", SqlDbType.Bit).Value = t35.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t36", SqlDbType.Bit).Value = t36.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t37", SqlDbType.Bit).Value = t37.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t38", SqlDbType.Bit).Value = t38.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t39", SqlDbType.Bit).Value = t39.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t40", SqlDbType.Bit).Value = t40.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t41", SqlDbType.Bit).Value = t41.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t42", SqlDbType.Bit).Value = t42.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@t43", SqlDbType.Bit).Value = t43.Checked;
            // The command runs on its own and not through the adapter, so the connection has to be
            // opened here and closed after the statement.
            cs.Open();
            // If this throws, the Close and the settings steps below are skipped, so the settings
            // keep the values saved on Load.
            daVisibilityS.UpdateCommand.ExecuteNonQuery();
            // Closing right after the one statement means the connection is not held open once the
            // form is gone.
            cs.Close();

            // The settings copy repeats the one in Load, this time with the states the user chose,
            // so the settings match what was just written to the database.
            User.Properties.Settings.Default.st1 = t1.Checked;
            User.Properties.Settings.Default.st2 = t2.Checked;
            User.Properties.Settings.Default.st3 = t3.Checked;
            User.Properties.Settings.Default.st4 = t4.Checked;
            User.Properties.Settings.Default.st5 = t5.Checked;
            User.Properties.Settings.Default.st6 = t6.Checked;
            User.Properties.Settings.Default.st7 = t7.Checked;
            User.Properties.Settings.Default.st8 = t8.Checked;
            User.Properties.Settings.Default.st9 = t9.Checked;
            User.Properties.Settings.Default.st10 = t10.Checked;
            User.Properties.Settings.Default.st11 = t11.Checked;
            User.Properties.Settings.Default.st12 = t12.Checked;
            User.Properties.Settings.Default.st13 = t13.Checked;
            User.Properties.Settings.Default.st14 = t14.Checked;
            User.Properties.Settings.Default.st15 = t15.Checked;
            User.Properties.Settings.Default.st16 = t16.Checked;
            User.Properties.Settings.Default.st17 = t17.Checked;
            User.Properties.Settings.Default.st18 = t18.Checked;
            User.Properties.Settings.Default.st19 = t19.Checked;
            User.Properties.Settings.Default.st23 = t23.Checked;
            User.Properties.Settings.Default.st24 = t24.Checked;
            User.Properties.Settings.Default.st25 = t25.Checked;
            User.Properties.Settings.Default.st26 = t26.Checked;
            User.Properties.Settings.Default.st27 = t27.Checked;
            User.Properties.Settings.Default.st28 = t28.Checked;
            User.Properties.Settings.Default.st29 = t29.Checked;
            User.Properties.Settings.Default.st30 = t30.Checked;
            User.Properties.Settings.Default.st31 = t31.Checked;
            User.Properties.Settings.Default.st32 = t32.Checked;
            User.Properties.Settings.Default.st33 = t33.Checked;
            User.Properties.Settings.Default.st34 = t34.Checked;
            User.Properties.Settings.Default.st35 = t35.Checked;
            User.Properties.Settings.Default.st36 = t36.Checked;
            User.Properties.Settings.Default.st37 = t37.Checked;
            User.Properties.Settings.Default.st38 = t38.Checked;
            User.Properties.Settings.Default.st39 = t39.Checked;
            User.Properties.Settings.Default.st40 = t40.Checked;
            User.Properties.Settings.Default.st41 = t41.Checked;
            User.Properties.Settings.Default.st42 = t42.Checked;
            User.Properties.Settings.Default.st43 = t43.Checked;
            // Save makes the new states last beyond this session, in the same place Load wrote its
            // copy.
            User.Properties.Settings.Default.Save();

            // This runs last, after the database write and the settings save have both finished
            // without throwing.
            StorageInterface.ft.Checked = false;
        }
    }
}
