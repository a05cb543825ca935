/*
 * Lets the user pick one of 37 grid columns by radio button, loading that choice from the
 * Visibility table and writing it back for the record whose ID equals maindata.Pattern3. On Load
 * the form fills two data sets over one shared connection. It binds 20 labels to that record's row
 * in the Columns table and binds each button's Checked state to the matching Visibility row,
 * filtering both binding sources to the same ID. Each button's caption and visibility come from
 * the matching column of Main.dgdata1. Load and FormClosed both copy every button's Checked value
 * into Properties.Settings.Default and save, and FormClosed first runs a parameterized UPDATE of
 * all 37 bit columns.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace User
{
    /// <summary>
    /// Holds its state in two data sets and in the radio buttons themselves; when saving, the code
    /// reads the buttons directly rather than the data sets, so the controls are what gets written.
    /// </summary>
    public class Filter1 : Form
    {

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Receives every row of the Columns table; ColumnBS narrows it to one ID for the 20
        /// labels.
        /// </summary>
        DataSet dsColumn = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip.Text when the form is constructed, so a
        /// later change to that text does not affect an open Filter1. Both adapters and the UPDATE
        /// in FormClosed share this one connection.
        /// </summary>
        System.Data.SqlClient.SqlConnection cs = new System.Data.SqlClient.SqlConnection(Login.ip.Text);
        /// <summary>
        /// Only its SelectCommand is set, in Filter1_Load; it is used just to fill dsColumn.
        /// </summary>
        System.Data.SqlClient.SqlDataAdapter daColumn = new System.Data.SqlClient.SqlDataAdapter();
        /// <summary>
        /// Sits between dsColumn's first table and the labels, so the row filter and the current
        /// position apply to all 20 label bindings at once.
        /// </summary>
        BindingSource ColumnBS = new BindingSource();

        /// <summary>
        /// Receives every row of the Visibility table; VisibilityBS narrows it to the same ID as
        /// ColumnBS.
        /// </summary>
        DataSet dsVisibility = new DataSet();
        /// <summary>
        /// Its SelectCommand fills dsVisibility on Load, and FormClosed builds its UpdateCommand
        /// and runs that command directly rather than through Update.
        /// </summary>
        System.Data.SqlClient.SqlDataAdapter daVisibility = new System.Data.SqlClient.SqlDataAdapter();
        /// <summary>
        /// Every Checked binding of r7 to r43 goes through this source, so its Filter decides which
        /// row the buttons reflect.
        /// </summary>
        BindingSource VisibilityBS = new BindingSource();

        System.Resources.ResourceManager rm = new System.Resources.ResourceManager("User.Users1", System.Reflection.Assembly.GetExecutingAssembly());

        /// <summary>
        /// The shared instance supplies Pattern3, the ID that selects the row in both filters and
        /// in the WHERE clause of the UPDATE.
        /// </summary>
        ApplicationData maindata = ApplicationData.getInstance();

        /// <summary>
        /// InitializeComponent creates the controls and wires Filter1_Load and Filter1_FormClosed,
        /// so every other step in this form depends on it running first.
        /// </summary>
        public Filter1()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Runs in four phases, and their order matters. It loads the labels, then sets button
        /// captions and visibility from the grid, then binds and filters the buttons, and finally
        /// snapshots the buttons into settings. The snapshot comes last so it reads Checked only
        /// after the Visibility bindings and filter are in place.
        /// </summary>
        private void Filter1_Load(object sender, EventArgs e)
        {
            // The adapter opens and closes the connection itself during Fill, so no explicit Open
            // is needed here.
            daColumn.SelectCommand = new System.Data.SqlClient.SqlCommand("SELECT * from Columns", cs);
            // Clearing first keeps repeated loads from adding a second copy of the rows to the
            // same table.
            dsColumn.Clear();
            daColumn.Fill(dsColumn);
            // Tables[0] is the single table produced by the one SELECT.
            ColumnBS.DataSource = dsColumn.Tables[0];

            // Label textBoxN shows column ColumnN for N from 1 to 20. Each DataBindings collection
            // is cleared first because WinForms raises an exception when two bindings target the
            // same property of one control.
            textBox1.DataBindings.Clear(); textBox1.DataBindings.Add(new Binding("Text", ColumnBS, "Column1"));
            textBox2.DataBindings.Clear(); textBox2.DataBindings.Add(new Binding("Text", ColumnBS, "Column2"));
            textBox3.DataBindings.Clear(); textBox3.DataBindings.Add(new Binding("Text", ColumnBS, "Column3"));
            textBox4.DataBindings.Clear(); textBox4.DataBindings.Add(new Binding("Text", ColumnBS, "Column4"));
            textBox5.DataBindings.Clear(); textBox5.DataBindings.Add(new Binding("Text", ColumnBS, "Column5"));
            textBox6.DataBindings.Clear(); textBox6.DataBindings.Add(new Binding("Text", ColumnBS, "Column6"));
            textBox7.DataBindings.Clear(); textBox7.DataBindings.Add(new Binding("Text", ColumnBS, "Column7"));
            textBox8.DataBindings.Clear(); textBox8.DataBindings.Add(new Binding("Text", ColumnBS, "Column8"));
            textBox9.DataBindings.Clear(); textBox9.DataBindings.Add(new Binding("Text", ColumnBS, "Column9"));
            textBox10.DataBindings.Clear(); textBox10.DataBindings.Add(new Binding("Text", ColumnBS, "Column10"));
            textBox11.DataBindings.Clear(); textBox11.DataBindings.Add(new Binding("Text", ColumnBS, "Column11"));
            textBox12.DataBindings.Clear(); textBox12.DataBindings.Add(new Binding("Text", ColumnBS, "Column12"));
            textBox13.DataBindings.Clear(); textBox13.DataBindings.Add(new Binding("Text", ColumnBS, "Column13"));
            textBox14.DataBindings.Clear(); textBox14.DataBindings.Add(new Binding("Text", ColumnBS, "Column14"));
            textBox15.DataBindings.Clear(); textBox15.DataBindings.Add(new Binding("Text", ColumnBS, "Column15"));
            textBox16.DataBindings.Clear(); textBox16.DataBindings.Add(new Binding("Text", ColumnBS, "Column16"));
            textBox17.DataBindings.Clear(); textBox17.DataBindings.Add(new Binding("Text", ColumnBS, "Column17"));
            textBox18.DataBindings.Clear(); textBox18.DataBindings.Add(new Binding("Text", ColumnBS, "Column18"));
            textBox19.DataBindings.Clear(); textBox19.DataBindings.Add(new Binding("Text", ColumnBS, "Column19"));
            textBox20.DataBindings.Clear(); textBox20.DataBindings.Add(new Binding("Text", ColumnBS, "Column20"));
            // The filter is built as text. For example, a Pattern3 of 12 gives "ID = '12'", and
            // the labels then take their values from a row whose ID is 12. If no row matches, the
            // view is empty and the labels have no current row to show.
            ColumnBS.Filter = "ID = '" + maindata.Pattern3 + "'";

            // Each button's caption copies a header of Main.dgdata1: r7 to r23 map to 17 named
            // columns, and r24 to r43 map to Collumn1 to Collumn20. The grid's string indexer
            // returns null for a name it lacks, so a missing column raises NullReferenceException
            // here and stops the rest of Load.
            r7.Text = Main.dgdata1.Columns["Company"].HeaderText;
            r8.Text = Main.dgdata1.Columns["Department"].HeaderText;
            r9.Text = Main.dgdata1.Columns["Office"].HeaderText;
            r10.Text = Main.dgdata1.Columns["Username"].HeaderText;
            r11.Text = Main.dgdata1.Columns["Password"].HeaderText;
            r12.Text = Main.dgdata1.Columns["FirstName"].HeaderText;
            r13.Text = Main.dgdata1.Columns["LastName"].HeaderText;
            r14.Text = Main.dgdata1.Columns["Bussines"].HeaderText;
            r15.Text = Main.dgdata1.Columns["HomePhone"].HeaderText;
            r16.Text = Main.dgdata1.Columns["CellPhone"].HeaderText;
            r17.Text = Main.dgdata1.Columns["OtherPhone"].HeaderText;
            r18.Text = Main.dgdata1.Columns["Email"].HeaderText;
            r19.Text = Main.dgdata1.Columns["Birthday"].HeaderText;
            r20.Text = Main.dgdata1.Columns["HomeAddress"].HeaderText;
            r21.Text = Main.dgdata1.Columns["Date"].HeaderText;
            r22.Text = Main.dgdata1.Columns["Time"].HeaderText;
            r23.Text = Main.dgdata1.Columns["DataBaseUser"].HeaderText;
            r24.Text = Main.dgdata1.Columns["Collumn1"].HeaderText;
            r25.Text = Main.dgdata1.Columns["Collumn2"].HeaderText;
            r26.Text = Main.dgdata1.Columns["Collumn3"].HeaderText;
            r27.Text = Main.dgdata1.Columns["Collumn4"].HeaderText;
            r28.Text = Main.dgdata1.Columns["Collumn5"].HeaderText;
            r29.Text = Main.dgdata1.Columns["Collumn6"].HeaderText;
            r30.Text = Main.dgdata1.Columns["Collumn7"].HeaderText;
            r31.Text = Main.dgdata1.Columns["Collumn8"].HeaderText;
            r32.Text = Main.dgdata1.Columns["Collumn9"].HeaderText;
            r33.Text = Main.dgdata1.Columns["Collumn10"].HeaderText;
            r34.Text = Main.dgdata1.Columns["Collumn11"].HeaderText;
            r35.Text = Main.dgdata1.Columns["Collumn12"].HeaderText;
            r36.Text = Main.dgdata1.Columns["Collumn13"].HeaderText;
            r37.Text = Main.dgdata1.Columns["Collumn14"].HeaderText;
            r38.Text = Main.dgdata1.Columns["Collumn15"].HeaderText;
            r39.Text = Main.dgdata1.Columns["Collumn16"].HeaderText;
            r40.Text = Main.dgdata1.Columns["Collumn17"].HeaderText;
            r41.Text = Main.dgdata1.Columns["Collumn18"].HeaderText;
            r42.Text = Main.dgdata1.Columns["Collumn19"].HeaderText;
            r43.Text = Main.dgdata1.Columns["Collumn20"].HeaderText;

            // A button is only ever hidden here, never shown, so a visible grid column leaves its
            // button as the designer resources set it. Hidden buttons are still bound below, still
            // saved to settings, and still written by the UPDATE.
            if (Main.dgdata1.Columns["Company"].Visible == false) { r7.Hide(); }
            if (Main.dgdata1.Columns["Department"].Visible == false) { r8.Hide(); }
            if (Main.dgdata1.Columns["Office"].Visible == false) { r9.Hide(); }
            if (Main.dgdata1.Columns["Username"].Visible == false) { r10.Hide(); }
            if (Main.dgdata1.Columns["Password"].Visible == false) { r11.Hide(); }
            if (Main.dgdata1.Columns["FirstName"].Visible == false) { r12.Hide(); }
            if (Main.dgdata1.Columns["LastName"].Visible == false) { r13.Hide(); }
            if (Main.dgdata1.Columns["Bussines"].Visible == false) { r14.Hide(); }
            if (Main.dgdata1.Columns["HomePhone"].Visible == false) { r15.Hide(); }
            if (Main.dgdata1.Columns["CellPhone"].Visible == false) { r16.Hide(); }
            if (Main.dgdata1.Columns["OtherPhone"].Visible == false) { r17.Hide(); }
            if (Main.dgdata1.Columns["Email"].Visible == false) { r18.Hide(); }
            if (Main.dgdata1.Columns["Birthday"].Visible == false) { r19.Hide(); }
            if (Main.dgdata1.Columns["HomeAddress"].Visible == false) { r20.Hide(); }
            if (Main.dgdata1.Columns["Date"].Visible == false) { r21.Hide(); }
            if (Main.dgdata1.Columns["Time"].Visible == false) { r22.Hide(); }
            if (Main.dgdata1.Columns["DataBaseUser"].Visible == false) { r23.Hide(); }
            if (Main.dgdata1.Columns["Collumn1"].Visible == false) { r24.Hide(); }
            if (Main.dgdata1.Columns["Collumn2"].Visible == false) { r25.Hide(); }
            if (Main.dgdata1.Columns["Collumn3"].Visible == false) { r26.Hide(); }
            if (Main.dgdata1.Columns["Collumn4"].Visible == false) { r27.Hide(); }
            if (Main.dgdata1.Columns["Collumn5"].Visible == false) { r28.Hide(); }
            if (Main.dgdata1.Columns["Collumn6"].Visible == false) { r29.Hide(); }
            if (Main.dgdata1.Columns["Collumn7"].Visible == false) { r30.Hide(); }
            if (Main.dgdata1.Columns["Collumn8"].Visible == false) { r31.Hide(); }
            if (Main.dgdata1.Columns["Collumn9"].Visible == false) { r32.Hide(); }
            if (Main.dgdata1.Columns["Collumn10"].Visible == false) { r33.Hide(); }
            if (Main.dgdata1.Columns["Collumn11"].Visible == false) { r34.Hide(); }
            if (Main.dgdata1.Columns["Collumn12"].Visible == false) { r35.Hide(); }
            if (Main.dgdata1.Columns["Collumn13"].Visible == false) { r36.Hide(); }
            if (Main.dgdata1.Columns["Collumn14"].Visible == false) { r37.Hide(); }
            if (Main.dgdata1.Columns["Collumn15"].Visible == false) { r38.Hide(); }
            if (Main.dgdata1.Columns["Collumn16"].Visible == false) { r39.Hide(); }
            if (Main.dgdata1.Columns["Collumn17"].Visible == false) { r40.Hide(); }
            if (Main.dgdata1.Columns["Collumn18"].Visible == false) { r41.Hide(); }
            if (Main.dgdata1.Columns["Collumn19"].Visible == false) { r42.Hide(); }
            if (Main.dgdata1.Columns["Collumn20"].Visible == false) { r43.Hide(); }


            // Uses the same connection as the Columns query. Fill again opens and closes it, so
            // the connection is closed when Load continues.
            daVisibility.SelectCommand = new System.Data.SqlClient.SqlCommand("SELECT * from Visibility", cs);
            dsVisibility.Clear();
            daVisibility.Fill(dsVisibility);
            // Assigning the data source before adding bindings lets each Binding resolve its
            // column name (r7 to r43) against this table.
            VisibilityBS.DataSource = dsVisibility.Tables[0];

            // Each button rN is bound to the bit column of the same name, so Checked follows the
            // true or false value in the current Visibility row. All 37 buttons share the GroupBox
            // gb, so with the default AutoCheck, clicking one clears the others.
            r7.DataBindings.Clear(); r7.DataBindings.Add(new Binding("Checked", VisibilityBS, "r7"));
            r8.DataBindings.Clear(); r8.DataBindings.Add(new Binding("Checked", VisibilityBS, "r8"));
            r9.DataBindings.Clear(); r9.DataBindings.Add(new Binding("Checked", VisibilityBS, "r9"));
            r10.DataBindings.Clear(); r10.DataBindings.Add(new Binding("Checked", VisibilityBS, "r10"));
            r11.DataBindings.Clear(); r11.DataBindings.Add(new Binding("Checked", VisibilityBS, "r11"));
            r12.DataBindings.Clear(); r12.DataBindings.Add(new Binding("Checked", VisibilityBS, "r12"));
            r13.DataBindings.Clear(); r13.DataBindings.Add(new Binding("Checked", VisibilityBS, "r13"));
            r14.DataBindings.Clear(); r14.DataBindings.Add(new Binding("Checked", VisibilityBS, "r14"));
            r15.DataBindings.Clear(); r15.DataBindings.Add(new Binding("Checked", VisibilityBS, "r15"));
            r16.DataBindings.Clear(); r16.DataBindings.Add(new Binding("Checked", VisibilityBS, "r16"));
            r17.DataBindings.Clear(); r17.DataBindings.Add(new Binding("Checked", VisibilityBS, "r17"));
            r18.DataBindings.Clear(); r18.DataBindings.Add(new Binding("Checked", VisibilityBS, "r18"));
            r19.DataBindings.Clear(); r19.DataBindings.Add(new Binding("Checked", VisibilityBS, "r19"));
            r20.DataBindings.Clear(); r20.DataBindings.Add(new Binding("Checked", VisibilityBS, "r20"));
            r21.DataBindings.Clear(); r21.DataBindings.Add(new Binding("Checked", VisibilityBS, "r21"));
            r22.DataBindings.Clear(); r22.DataBindings.Add(new Binding("Checked", VisibilityBS, "r22"));
            r23.DataBindings.Clear(); r23.DataBindings.Add(new Binding("Checked", VisibilityBS, "r23"));
            r24.DataBindings.Clear(); r24.DataBindings.Add(new Binding("Checked", VisibilityBS, "r24"));
            r25.DataBindings.Clear(); r25.DataBindings.Add(new Binding("Checked", VisibilityBS, "r25"));
            r26.DataBindings.Clear(); r26.DataBindings.Add(new Binding("Checked", VisibilityBS, "r26"));
            r27.DataBindings.Clear(); r27.DataBindings.Add(new Binding("Checked", VisibilityBS, "r27"));
            r28.DataBindings.Clear(); r28.DataBindings.Add(new Binding("Checked", VisibilityBS, "r28"));
            r29.DataBindings.Clear(); r29.DataBindings.Add(new Binding("Checked", VisibilityBS, "r29"));
            r30.DataBindings.Clear(); r30.DataBindings.Add(new Binding("Checked", VisibilityBS, "r30"));
            r31.DataBindings.Clear(); r31.DataBindings.Add(new Binding("Checked", VisibilityBS, "r31"));
            r32.DataBindings.Clear(); r32.DataBindings.Add(new Binding("Checked", VisibilityBS, "r32"));
            r33.DataBindings.Clear(); r33.DataBindings.Add(new Binding("Checked", VisibilityBS, "r33"));
            r34.DataBindings.Clear(); r34.DataBindings.Add(new Binding("Checked", VisibilityBS, "r34"));
            r35.DataBindings.Clear(); r35.DataBindings.Add(new Binding("Checked", VisibilityBS, "r35"));
            r36.DataBindings.Clear(); r36.DataBindings.Add(new Binding("Checked", VisibilityBS, "r36"));
            r37.DataBindings.Clear(); r37.DataBindings.Add(new Binding("Checked", VisibilityBS, "r37"));
            r38.DataBindings.Clear(); r38.DataBindings.Add(new Binding("Checked", VisibilityBS, "r38"));
            r39.DataBindings.Clear(); r39.DataBindings.Add(new Binding("Checked", VisibilityBS, "r39"));
            r40.DataBindings.Clear(); r40.DataBindings.Add(new Binding("Checked", VisibilityBS, "r40"));
            r41.DataBindings.Clear(); r41.DataBindings.Add(new Binding("Checked", VisibilityBS, "r41"));
            r42.DataBindings.Clear(); r42.DataBindings.Add(new Binding("Checked", VisibilityBS, "r42"));
            r43.DataBindings.Clear(); r43.DataBindings.Add(new Binding("Checked", VisibilityBS, "r43"));
            // Uses the same ID text as ColumnBS, so the labels and the buttons describe the same
            // record, e.g. both read the row with ID 12.
            VisibilityBS.Filter = "ID = '" + maindata.Pattern3 + "'";

            // Records in user settings the state the buttons show on opening, from the filtered
            // Visibility row. The same 37 properties are written again on close, so settings
            // always end up holding the most recent state of the form.
            Properties.Settings.Default.r7 = r7.Checked;
            Properties.Settings.Default.r8 = r8.Checked;
            Properties.Settings.Default.r9 = r9.Checked;
            Properties.Settings.Default.r10 = r10.Checked;
            Properties.Settings.Default.r11 = r11.Checked;
            Properties.Settings.Default.r12 = r12.Checked;
            Properties.Settings.Default.r13 = r13.Checked;
            Properties.Settings.Default.r14 = r14.Checked;
            Properties.Settings.Default.r15 = r15.Checked;
            Properties.Settings.Default.r16 = r16.Checked;
            Properties.Settings.Default.r17 = r17.Checked;
            Properties.Settings.Default.r18 = r18.Checked;
            Properties.Settings.Default.r19 = r19.Checked;
            Properties.Settings.Default.r20 = r20.Checked;
            Properties.Settings.Default.r21 = r21.Checked;
            Properties.Settings.Default.r22 = r22.Checked;
            Properties.Settings.Default.r23 = r23.Checked;
            Properties.Settings.Default.r24 = r24.Checked;
            Properties.Settings.Default.r25 = r25.Checked;
            Properties.Settings.Default.r26 = r26.Checked;
            Properties.Settings.Default.r27 = r27.Checked;
            Properties.Settings.Default.r28 = r28.Checked;
            Properties.Settings.Default.r29 = r29.Checked;
            Properties.Settings.Default.r30 = r30.Checked;
            Properties.Settings.Default.r31 = r31.Checked;
            Properties.Settings.Default.r32 = r32.Checked;
            Properties.Settings.Default.r33 = r33.Checked;
            Properties.Settings.Default.r34 = r34.Checked;
            Properties.Settings.Default.r35 = r35.Checked;
            Properties.Settings.Default.r36 = r36.Checked;
            Properties.Settings.Default.r37 = r37.Checked;
            Properties.Settings.Default.r38 = r38.Checked;
            Properties.Settings.Default.r39 = r39.Checked;
            Properties.Settings.Default.r40 = r40.Checked;
            Properties.Settings.Default.r41 = r41.Checked;
            Properties.Settings.Default.r42 = r42.Checked;
            Properties.Settings.Default.r43 = r43.Checked;
            // Persists the 37 values above to the user's settings store so they outlive this
            // session.
            Properties.Settings.Default.Save();
        }

        /// <summary>
        /// Writes the user's final choice to two places: first the database row, then the local
        /// settings. The values come from the controls, which are still readable here because
        /// disposal happens later.
        /// </summary>
        private void Filter1_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Every column r7 to r43 is set from a parameter of the same name, and only the row
            // whose ID equals @ID changes. All 37 columns are written on each close, whether or
            // not the user changed anything.
            daVisibility.UpdateCommand = new System.Data.SqlClient.SqlCommand("UPDATE Visibility SET r7 = @r7, r8 = @r8, r9 = @r9, r10 = @r10, r11 = @r11, r12 = @r12, r13 = @r13, r14 = @r14, r15 = @r15, r16 = @r16, r17 = @r17, r18 = @r18, r19 = @r19, r20 = @r20, r21 = @r21, r22 = @r22, r23 = @r23, r24 = @r24, r25 = @r25, r26 = @r26, r27 = @r27, r28 = @r28, r29 = @r29, r30 = @r30, r31 = @r31, r32 = @r32, r33 = @r33, r34 = @r34, r35 = @r35, r36 = @r36, r37 = @r37, r38 = @r38, r39 = @r39, r40 = @r40, r41 = @r41, r42 = @r42, r43 = @r43 WHERE ID = @ID", cs);
            // Sends the same ID the Load filters used, here typed as Int instead of being spliced
            // into the text.
            daVisibility.UpdateCommand.Parameters.Add("@ID", SqlDbType.Int).Value = maindata.Pattern3;
            // Each Checked value becomes a Bit parameter, so true is stored as 1 and false as 0,
            // read straight from the control rather than from dsVisibility.
            daVisibility.UpdateCommand.Parameters.Add("@r7", SqlDbType.Bit).Value = r7.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r8", SqlDbType.Bit).Value = r8.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r9", SqlDbType.Bit).Value = r9.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r10", SqlDbType.Bit).Value = r10.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r11", SqlDbType.Bit).Value = r11.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r12", SqlDbType.Bit).Value = r12.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r13", SqlDbType.Bit).Value = r13.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r14", SqlDbType.Bit).Value = r14.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r15", SqlDbType.Bit).Value = r15.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r16", SqlDbType.Bit).Value = r16.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r17", SqlDbType.Bit).Value = r17.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r18", SqlDbType.Bit).Value = r18.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r19", SqlDbType.Bit).Value = r19.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r20", SqlDbType.Bit).Value = r20.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r21", SqlDbType.Bit).Value = r21.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r22", SqlDbType.Bit).Value = r22.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r23", SqlDbType.Bit).Value = r23.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r24", SqlDbType.Bit).Value = r24.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r25", SqlDbType.Bit).Value = r25.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r26", SqlDbType.Bit).Value = r26.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r27", SqlDbType.Bit).Value = r27.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r28", SqlDbType.Bit).Value = r28.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r29", SqlDbType.Bit).Value = r29.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r30", SqlDbType.Bit).Value = r30.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r31", SqlDbType.Bit).Value = r31.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r32", SqlDbType.Bit).Value = r32.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r33", SqlDbType.Bit).Value = r33.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r34", SqlDbType.Bit).Value = r34.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r35", SqlDbType.Bit).Value = r35.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r36", SqlDbType.Bit).Value = r36.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r37", SqlDbType.Bit).Value = r37.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r38", SqlDbType.Bit).Value = r38.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r39", SqlDbType.Bit).Value = r39.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r40", SqlDbType.Bit).Value = r40.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r41", SqlDbType.Bit).Value = r41.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r42", SqlDbType.Bit).Value = r42.Checked;
            daVisibility.UpdateCommand.Parameters.Add("@r43", SqlDbType.Bit).Value = r43.Checked;
            // The connection is opened only for this single command and closed right after. If no
            // Visibility row has that ID, the UPDATE changes nothing, and the returned row count
            // is discarded.
            cs.Open();
            daVisibility.UpdateCommand.ExecuteNonQuery();
            cs.Close();

            // Repeats the Load snapshot, now capturing the state the user left the buttons in, so
            // settings match what was just written to the database.
            Properties.Settings.Default.r7 = r7.Checked;
            Properties.Settings.Default.r8 = r8.Checked;
            Properties.Settings.Default.r9 = r9.Checked;
            Properties.Settings.Default.r10 = r10.Checked;
            Properties.Settings.Default.r11 = r11.Checked;
            Properties.Settings.Default.r12 = r12.Checked;
            Properties.Settings.Default.r13 = r13.Checked;
            Properties.Settings.Default.r14 = r14.Checked;
            Properties.Settings.Default.r15 = r15.Checked;
            Properties.Settings.Default.r16 = r16.Checked;
            Properties.Settings.Default.r17 = r17.Checked;
            Properties.Settings.Default.r18 = r18.Checked;
            Properties.Settings.Default.r19 = r19.Checked;
            Properties.Settings.Default.r20 = r20.Checked;
            Properties.Settings.Default.r21 = r21.Checked;
            Properties.Settings.Default.r22 = r22.Checked;
            Properties.Settings.Default.r23 = r23.Checked;
            Properties.Settings.Default.r24 = r24.Checked;
            Properties.Settings.Default.r25 = r25.Checked;
            Properties.Settings.Default.r26 = r26.Checked;
            Properties.Settings.Default.r27 = r27.Checked;
            Properties.Settings.Default.r28 = r28.Checked;
            Properties.Settings.Default.r29 = r29.Checked;
            Properties.Settings.Default.r30 = r30.Checked;
            Properties.Settings.Default.r31 = r31.Checked;
            Properties.Settings.Default.r32 = r32.Checked;
            Properties.Settings.Default.r33 = r33.Checked;
            Properties.Settings.Default.r34 = r34.Checked;
            Properties.Settings.Default.r35 = r35.Checked;
            Properties.Settings.Default.r36 = r36.Checked;
            Properties.Settings.Default.r37 = r37.Checked;
            Properties.Settings.Default.r38 = r38.Checked;
            Properties.Settings.Default.r39 = r39.Checked;
            Properties.Settings.Default.r40 = r40.Checked;
            Properties.Settings.Default.r41 = r41.Checked;
            Properties.Settings.Default.r42 = r42.Checked;
            Properties.Settings.Default.r43 = r43.Checked;
            // Saving after the UPDATE means the settings are persisted only once the database
            // write has returned.
            Properties.Settings.Default.Save();

            // The last step of closing, reached only after both the UPDATE and the settings save
            // complete.
            DataInterface.ft.Checked = false;

        }


        #region Windows Form Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container only when called from Dispose() and only if one was
            // created.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base call releases the form and its child controls, including gb, the 37 buttons
            // inside it, and the 20 labels.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Filter1));
            this.gb = new System.Windows.Forms.GroupBox();
            this.r43 = new System.Windows.Forms.RadioButton();
            this.r42 = new System.Windows.Forms.RadioButton();
            this.r41 = new System.Windows.Forms.RadioButton();
            this.r40 = new System.Windows.Forms.RadioButton();
            this.r39 = new System.Windows.Forms.RadioButton();
            this.r29 = new System.Windows.Forms.RadioButton();
            this.r30 = new System.Windows.Forms.RadioButton();
            this.r31 = new System.Windows.Forms.RadioButton();
            this.r32 = new System.Windows.Forms.RadioButton();
            this.r37 = new System.Windows.Forms.RadioButton();
            this.r36 = new System.Windows.Forms.RadioButton();
            this.r35 = new System.Windows.Forms.RadioButton();
            this.r33 = new System.Windows.Forms.RadioButton();
            this.r38 = new System.Windows.Forms.RadioButton();
            this.r34 = new System.Windows.Forms.RadioButton();
            this.r24 = new System.Windows.Forms.RadioButton();
            this.r25 = new System.Windows.Forms.RadioButton();
            this.r26 = new System.Windows.Forms.RadioButton();
            this.r27 = new System.Windows.Forms.RadioButton();
            this.r28 = new System.Windows.Forms.RadioButton();
            this.r23 = new System.Windows.Forms.RadioButton();
            this.r22 = new System.Windows.Forms.RadioButton();
            this.r21 = new System.Windows.Forms.RadioButton();
            this.r20 = new System.Windows.Forms.RadioButton();
            this.r19 = new System.Windows.Forms.RadioButton();
            this.r18 = new System.Windows.Forms.RadioButton();
            this.r17 = new System.Windows.Forms.RadioButton();
            this.r16 = new System.Windows.Forms.RadioButton();
            this.r15 = new System.Windows.Forms.RadioButton();
            this.r14 = new System.Windows.Forms.RadioButton();
            this.r13 = new System.Windows.Forms.RadioButton();
            this.r12 = new System.Windows.Forms.RadioButton();
            this.r11 = new System.Windows.Forms.RadioButton();
            this.r10 = new System.Windows.Forms.RadioButton();
            this.r9 = new System.Windows.Forms.RadioButton();
            this.r8 = new System.Windows.Forms.RadioButton();
            this.r7 = new System.Windows.Forms.RadioButton();
            this.textBox15 = new System.Windows.Forms.Label();
            this.textBox16 = new System.Windows.Forms.Label();
            this.textBox8 = new System.Windows.Forms.Label();
            this.textBox17 = new System.Windows.Forms.Label();
            this.textBox9 = new System.Windows.Forms.Label();
            this.textBox18 = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.Label();
            this.textBox19 = new System.Windows.Forms.Label();
            this.textBox10 = new System.Windows.Forms.Label();
            this.textBox20 = new System.Windows.Forms.Label();
            this.textBox11 = new System.Windows.Forms.Label();
            this.textBox2 = new System.Windows.Forms.Label();
            this.textBox12 = new System.Windows.Forms.Label();
            this.textBox13 = new System.Windows.Forms.Label();
            this.textBox3 = new System.Windows.Forms.Label();
            this.textBox14 = new System.Windows.Forms.Label();
            this.textBox4 = new System.Windows.Forms.Label();
            this.textBox5 = new System.Windows.Forms.Label();
            this.textBox6 = new System.Windows.Forms.Label();
            this.textBox7 = new System.Windows.Forms.Label();
            this.gb.SuspendLayout();
            this.SuspendLayout();
            // 
            // gb
            // 
            this.gb.Controls.Add(this.r43);
            this.gb.Controls.Add(this.r42);
            this.gb.Controls.Add(this.r41);
            this.gb.Controls.Add(this.r40);
            this.gb.Controls.Add(this.r39);
            this.gb.Controls.Add(this.r29);
            this.gb.Controls.Add(this.r30);
            this.gb.Controls.Add(this.r31);
            this.gb.Controls.Add(this.r32);
            this.gb.Controls.Add(this.r37);
            this.gb.Controls.Add(this.r36);
            this.gb.Controls.Add(this.r35);
            this.gb.Controls.Add(this.r33);
            this.gb.Controls.Add(this.r38);
            this.gb.Controls.Add(this.r34);
            this.gb.Controls.Add(this.r24);
            this.gb.Controls.Add(this.r25);
            this.gb.Controls.Add(this.r26);
            this.gb.Controls.Add(this.r27);
            this.gb.Controls.Add(this.r28);
            this.gb.Controls.Add(this.r23);
            this.gb.Controls.Add(this.r22);
            this.gb.Controls.Add(this.r21);
            this.gb.Controls.Add(this.r20);
            this.gb.Controls.Add(this.r19);
            this.gb.Controls.Add(this.r18);
            this.gb.Controls.Add(this.r17);
            this.gb.Controls.Add(this.r16);
            this.gb.Controls.Add(this.r15);
            this.gb.Controls.Add(this.r14);
            this.gb.Controls.Add(this.r13);
            this.gb.Controls.Add(this.r12);
            this.gb.Controls.Add(this.r11);
            this.gb.Controls.Add(this.r10);
            this.gb.Controls.Add(this.r9);
            this.gb.Controls.Add(this.r8);
            this.gb.Controls.Add(this.r7);
            resources.ApplyResources(this.gb, "gb");
            this.gb.Name = "gb";
            this.gb.TabStop = false;
            // 
            // r43
            // 
            resources.ApplyResources(this.r43, "r43");
            this.r43.Name = "r43";
            this.r43.TabStop = true;
            this.r43.UseVisualStyleBackColor = true;
            // 
            // r42
            // 
            resources.ApplyResources(this.r42, "r42");
            this.r42.Name = "r42";
            this.r42.TabStop = true;
            this.r42.UseVisualStyleBackColor = true;
            // 
            // r41
            // 
            resources.ApplyResources(this.r41, "r41");
            this.r41.Name = "r41";
            this.r41.TabStop = true;
            this.r41.UseVisualStyleBackColor = true;
            // 
            // r40
            // 
            resources.ApplyResources(this.r40, "r40");
            this.r40.Name = "r40";
            this.r40.TabStop = true;
            this.r40.UseVisualStyleBackColor = true;
            // 
            // r39
            // 
            resources.ApplyResources(this.r39, "r39");
            this.r39.Name = "r39";
            this.r39.TabStop = true;
            this.r39.UseVisualStyleBackColor = true;
            // 
            // r29
            // 
            resources.ApplyResources(this.r29, "r29");
            this.r29.Name = "r29";
            this.r29.TabStop = true;
            this.r29.UseVisualStyleBackColor = true;
            // 
            // r30
            // 
            resources.ApplyResources(this.r30, "r30");
            this.r30.Name = "r30";
            this.r30.TabStop = true;
            this.r30.UseVisualStyleBackColor = true;
            // 
            // r31
            // 
            resources.ApplyResources(this.r31, "r31");
            this.r31.Name = "r31";
            this.r31.TabStop = true;
            this.r31.UseVisualStyleBackColor = true;
            // 
            // r32
            // 
            resources.ApplyResources(this.r32, "r32");
            this.r32.Name = "r32";
            this.r32.TabStop = true;
            this.r32.UseVisualStyleBackColor = true;
            // 
            // r37
            // 
            resources.ApplyResources(this.r37, "r37");
            this.r37.Name = "r37";
            this.r37.TabStop = true;
            this.r37.UseVisualStyleBackColor = true;
            // 
            // r36
            // 
            resources.ApplyResources(this.r36, "r36");
            this.r36.Name = "r36";
            this.r36.TabStop = true;
            this.r36.UseVisualStyleBackColor = true;
            // 
            // r35
            // 
            resources.ApplyResources(this.r35, "r35");
            this.r35.Name = "r35";
            this.r35.TabStop = true;
            this.r35.UseVisualStyleBackColor = true;
            // 
            // r33
            // 
            resources.ApplyResources(this.r33, "r33");
            this.r33.Name = "r33";
            this.r33.TabStop = true;
            this.r33.UseVisualStyleBackColor = true;
            // 
            // r38
            // 
            resources.ApplyResources(this.r38, "r38");
            this.r38.Name = "r38";
            this.r38.TabStop = true;
            this.r38.UseVisualStyleBackColor = true;
            // 
            // r34
            // 
            resources.ApplyResources(this.r34, "r34");
            this.r34.Name = "r34";
            this.r34.TabStop = true;
            this.r34.UseVisualStyleBackColor = true;
            // 
            // r24
            // 
            resources.ApplyResources(this.r24, "r24");
            this.r24.Name = "r24";
            this.r24.TabStop = true;
            this.r24.UseVisualStyleBackColor = true;
            // 
            // r25
            // 
            resources.ApplyResources(this.r25, "r25");
            this.r25.Name = "r25";
            this.r25.TabStop = true;
            this.r25.UseVisualStyleBackColor = true;
            // 
            // r26
            // 
            resources.ApplyResources(this.r26, "r26");
            this.r26.Name = "r26";
            this.r26.TabStop = true;
            this.r26.UseVisualStyleBackColor = true;
            // 
            // r27
            // 
            resources.ApplyResources(this.r27, "r27");
            this.r27.Name = "r27";
            this.r27.TabStop = true;
            this.r27.UseVisualStyleBackColor = true;
            // 
            // r28
            // 
            resources.ApplyResources(this.r28, "r28");
            this.r28.Name = "r28";
            this.r28.TabStop = true;
            this.r28.UseVisualStyleBackColor = true;
            // 
            // r23
            // 
            resources.ApplyResources(this.r23, "r23");
            this.r23.Name = "r23";
            this.r23.TabStop = true;
            this.r23.UseVisualStyleBackColor = true;
            // 
            // r22
            // 
            resources.ApplyResources(this.r22, "r22");
            this.r22.Name = "r22";
            this.r22.TabStop = true;
            this.r22.UseVisualStyleBackColor = true;
            // 
            // r21
            // 
            resources.ApplyResources(this.r21, "r21");
            this.r21.Name = "r21";
            this.r21.TabStop = true;
            this.r21.UseVisualStyleBackColor = true;
            // 
            // r20
            // 
            resources.ApplyResources(this.r20, "r20");
            this.r20.Name = "r20";
            this.r20.TabStop = true;
            this.r20.UseVisualStyleBackColor = true;
            // 
            // r19
            // 
            resources.ApplyResources(this.r19, "r19");
            this.r19.Name = "r19";
            this.r19.TabStop = true;
            this.r19.UseVisualStyleBackColor = true;
            // 
            // r18
            // 
            resources.ApplyResources(this.r18, "r18");
            this.r18.Name = "r18";
            this.r18.TabStop = true;
            this.r18.UseVisualStyleBackColor = true;
            // 
            // r17
            // 
            resources.ApplyResources(this.r17, "r17");
            this.r17.Name = "r17";
            this.r17.TabStop = true;
            this.r17.UseVisualStyleBackColor = true;
            // 
            // r16
            // 
            resources.ApplyResources(this.r16, "r16");
            this.r16.Name = "r16";
            this.r16.TabStop = true;
            this.r16.UseVisualStyleBackColor = true;
            // 
            // r15
            // 
            resources.ApplyResources(this.r15, "r15");
            this.r15.Name = "r15";
            this.r15.TabStop = true;
            this.r15.UseVisualStyleBackColor = true;
            // 
            // r14
            // 
            resources.ApplyResources(this.r14, "r14");
            this.r14.Name = "r14";
            this.r14.TabStop = true;
            this.r14.UseVisualStyleBackColor = true;
            // 
            // r13
            // 
            resources.ApplyResources(this.r13, "r13");
            this.r13.Name = "r13";
            this.r13.TabStop = true;
            this.r13.UseVisualStyleBackColor = true;
            // 
            // r12
            // 
            resources.ApplyResources(this.r12, "r12");
            this.r12.Name = "r12";
            this.r12.TabStop = true;
            this.r12.UseVisualStyleBackColor = true;
            // 
            // r11
            // 
            resources.ApplyResources(this.r11, "r11");
            this.r11.Name = "r11";
            this.r11.TabStop = true;
            this.r11.UseVisualStyleBackColor = true;
            // 
            // r10
            // 
            resources.ApplyResources(this.r10, "r10");
            this.r10.Name = "r10";
            this.r10.TabStop = true;
            this.r10.UseVisualStyleBackColor = true;
            // 
            // r9
            // 
            resources.ApplyResources(this.r9, "r9");
            this.r9.Name = "r9";
            this.r9.TabStop = true;
            this.r9.UseVisualStyleBackColor = true;
            // 
            // r8
            // 
            resources.ApplyResources(this.r8, "r8");
            this.r8.Name = "r8";
            this.r8.TabStop = true;
            this.r8.UseVisualStyleBackColor = true;
            // 
            // r7
            // 
            resources.ApplyResources(this.r7, "r7");
            this.r7.Name = "r7";
            this.r7.TabStop = true;
            this.r7.UseVisualStyleBackColor = true;
            // 
            // textBox15
            // 
            resources.ApplyResources(this.textBox15, "textBox15");
            this.textBox15.Name = "textBox15";
            // 
            // textBox16
            // 
            resources.ApplyResources(this.textBox16, "textBox16");
            this.textBox16.Name = "textBox16";
            // 
            // textBox8
            // 
            resources.ApplyResources(this.textBox8, "textBox8");
            this.textBox8.Name = "textBox8";
            // 
            // textBox17
            // 
            resources.ApplyResources(this.textBox17, "textBox17");
            this.textBox17.Name = "textBox17";
            // 
            // textBox9
            // 
            resources.ApplyResources(this.textBox9, "textBox9");
            this.textBox9.Name = "textBox9";
            // 
            // textBox18
            // 
            resources.ApplyResources(this.textBox18, "textBox18");
            this.textBox18.Name = "textBox18";
            // 
            // textBox1
            // 
            resources.ApplyResources(this.textBox1, "textBox1");
            this.textBox1.BackColor = System.Drawing.SystemColors.ControlLight;
            this.textBox1.Name = "textBox1";
            // 
            // textBox19
            // 
            resources.ApplyResources(this.textBox19, "textBox19");
            this.textBox19.Name = "textBox19";
            // 
            // textBox10
            // 
            resources.ApplyResources(this.textBox10, "textBox10");
            this.textBox10.Name = "textBox10";
            // 
            // textBox20
            // 
            resources.ApplyResources(this.textBox20, "textBox20");
            this.textBox20.Name = "textBox20";
            // 
            // textBox11
            // 
            resources.ApplyResources(this.textBox11, "textBox11");
            this.textBox11.Name = "textBox11";
            // 
            // textBox2
            // 
            resources.ApplyResources(this.textBox2, "textBox2");
            this.textBox2.Name = "textBox2";
            // 
            // textBox12
            // 
            resources.ApplyResources(this.textBox12, "textBox12");
            this.textBox12.Name = "textBox12";
            // 
            // textBox13
            // 
            resources.ApplyResources(this.textBox13, "textBox13");
            this.textBox13.Name = "textBox13";
            // 
            // textBox3
            // 
            resources.ApplyResources(this.textBox3, "textBox3");
            this.textBox3.Name = "textBox3";
            // 
            // textBox14
            // 
            resources.ApplyResources(this.textBox14, "textBox14");
            this.textBox14.Name = "textBox14";
            // 
            // textBox4
            // 
            resources.ApplyResources(this.textBox4, "textBox4");
            this.textBox4.Name = "textBox4";
            // 
            // textBox5
            // 
            resources.ApplyResources(this.textBox5, "textBox5");
            this.textBox5.Name = "textBox5";
            // 
            // textBox6
            // 
            resources.ApplyResources(this.textBox6, "textBox6");
            this.textBox6.Name = "textBox6";
            // 
            // textBox7
            // 
            resources.ApplyResources(this.textBox7, "textBox7");
            this.textBox7.Name = "textBox7";
            // 
            // Filter1
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.gb);
            this.Controls.Add(this.textBox15);
            this.Controls.Add(this.textBox16);
            this.Controls.Add(this.textBox8);
            this.Controls.Add(this.textBox17);
            this.Controls.Add(this.textBox9);
            this.Controls.Add(this.textBox18);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.textBox19);
            this.Controls.Add(this.textBox10);
            this.Controls.Add(this.textBox20);
            this.Controls.Add(this.textBox11);
            this.Controls.Add(this.textBox2);
            this.Controls.Add(this.textBox12);
            this.Controls.Add(this.textBox13);
            this.Controls.Add(this.textBox3);
            this.Controls.Add(this.textBox14);
            this.Controls.Add(this.textBox4);
            this.Controls.Add(this.textBox5);
            this.Controls.Add(this.textBox6);
            this.Controls.Add(this.textBox7);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "Filter1";
            this.ShowIcon = false;
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Filter1_FormClosed);
            this.Load += new System.EventHandler(this.Filter1_Load);
            this.gb.ResumeLayout(false);
            this.gb.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// The group box is the single parent of r7 to r43, which makes them one radio group.
        /// </summary>
        private System.Windows.Forms.GroupBox gb;
        /// <summary>
        /// Each rN corresponds by name to the bit column rN in Visibility and to a setting rN in
        /// Properties.Settings.Default; it also takes its caption from one grid column.
        /// </summary>
        private System.Windows.Forms.RadioButton r43;
        private System.Windows.Forms.RadioButton r42;
        private System.Windows.Forms.RadioButton r41;
        private System.Windows.Forms.RadioButton r40;
        private System.Windows.Forms.RadioButton r39;
        private System.Windows.Forms.RadioButton r29;
        private System.Windows.Forms.RadioButton r30;
        private System.Windows.Forms.RadioButton r31;
        private System.Windows.Forms.RadioButton r32;
        private System.Windows.Forms.RadioButton r37;
        private System.Windows.Forms.RadioButton r36;
        private System.Windows.Forms.RadioButton r35;
        private System.Windows.Forms.RadioButton r33;
        private System.Windows.Forms.RadioButton r38;
        private System.Windows.Forms.RadioButton r34;
        private System.Windows.Forms.RadioButton r24;
        private System.Windows.Forms.RadioButton r25;
        private System.Windows.Forms.RadioButton r26;
        private System.Windows.Forms.RadioButton r27;
        private System.Windows.Forms.RadioButton r28;
        private System.Windows.Forms.RadioButton r23;
        private System.Windows.Forms.RadioButton r22;
        private System.Windows.Forms.RadioButton r21;
        private System.Windows.Forms.RadioButton r20;
        private System.Windows.Forms.RadioButton r19;
        private System.Windows.Forms.RadioButton r18;
        private System.Windows.Forms.RadioButton r17;
        private System.Windows.Forms.RadioButton r16;
        private System.Windows.Forms.RadioButton r15;
        private System.Windows.Forms.RadioButton r14;
        private System.Windows.Forms.RadioButton r13;
        private System.Windows.Forms.RadioButton r12;
        private System.Windows.Forms.RadioButton r11;
        private System.Windows.Forms.RadioButton r10;
        private System.Windows.Forms.RadioButton r9;
        private System.Windows.Forms.RadioButton r8;
        private System.Windows.Forms.RadioButton r7;
        /// <summary>
        /// Despite the names, these are Labels, each bound in Load to the matching ColumnN of the
        /// filtered Columns row.
        /// </summary>
        private System.Windows.Forms.Label textBox15;
        private System.Windows.Forms.Label textBox16;
        private System.Windows.Forms.Label textBox8;
        private System.Windows.Forms.Label textBox17;
        private System.Windows.Forms.Label textBox9;
        private System.Windows.Forms.Label textBox18;
        private System.Windows.Forms.Label textBox1;
        private System.Windows.Forms.Label textBox19;
        private System.Windows.Forms.Label textBox10;
        private System.Windows.Forms.Label textBox20;
        private System.Windows.Forms.Label textBox11;
        private System.Windows.Forms.Label textBox2;
        private System.Windows.Forms.Label textBox12;
        private System.Windows.Forms.Label textBox13;
        private System.Windows.Forms.Label textBox3;
        private System.Windows.Forms.Label textBox14;
        private System.Windows.Forms.Label textBox4;
        private System.Windows.Forms.Label textBox5;
        private System.Windows.Forms.Label textBox6;
        private System.Windows.Forms.Label textBox7;

        #endregion
    }
}
