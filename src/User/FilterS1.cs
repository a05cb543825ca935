/*
 * Lets the user pick one column of Main.storagedata1 from a group of radio buttons, and keeps that
 * choice per ID both in the VisibilityS table and in the user settings. On load, each button takes
 * the header text of its column and is hidden when that column is not visible. Its Checked state
 * is then bound to the same-named bit column of the VisibilityS row whose ID equals
 * maindata.Pattern3. The close handler writes every button's Checked state back to that row with a
 * parameterized UPDATE, copies the states into the sr settings and saves them. Both handlers use
 * Pattern3, so the row shown on load is the row written on close.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Management;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Resources;
using System.Reflection;
using Microsoft.VisualBasic;

namespace User
{
	/// <summary>
	/// The buttons r6 to r16 and r21 to r43 (34 in all, with no r17 to r20) each stand for one
	/// column. The number in a button's name is also the name of its VisibilityS column and, with
	/// an sr prefix, the name of its setting, so one number ties a button, a database column and a
	/// setting together.
	/// </summary>
	public class FilterS1 : Form
	{
		/// <summary>
		/// Field initializers, including the connection built from Login.ip.Text, run before this
		/// body. InitializeComponent must then run before anything else, because it creates every
		/// button and subscribes FilterS1_Load and FilterS1_FormClosed.
		/// </summary>
		public FilterS1()
		{
			InitializeComponent();
		}

        /// <summary>
        /// Designer container, disposed in Dispose only when it is not null.
        /// </summary>
        private IContainer components = null;


        DataSet dsColumn = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip.Text once, when the form object is created,
        /// so later edits of that text do not reach an existing FilterS1. The same connection
        /// serves the Fill on load, which opens and closes it by itself, and the update on close,
        /// which opens and closes it explicitly.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daColumn = new SqlDataAdapter();
        BindingSource ColumnBS = new BindingSource();
        /// <summary>
        /// Holds the VisibilityS rows read on load; its first table becomes the data source of
        /// VisibilitySBS.
        /// </summary>
        DataSet dsVisibilityS = new DataSet();
        /// <summary>
        /// Only its SelectCommand, set on load, and its UpdateCommand, set on close, are used. The
        /// update is executed directly, not through the adapter's Update method.
        /// </summary>
        SqlDataAdapter daVisibilityS = new SqlDataAdapter();
        /// <summary>
        /// Sits between the VisibilityS rows and the buttons' Checked properties. Its Filter
        /// narrows the rows to the one for Pattern3, and the bound buttons follow its current row.
        /// </summary>
        BindingSource VisibilitySBS = new BindingSource();
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());

        ApplicationData maindata = ApplicationData.getInstance();
		
		/// <summary>
		/// Works in three steps whose order matters: label and hide the buttons from
		/// Main.storagedata1, bind them to the VisibilityS row for Pattern3, then copy the
		/// resulting Checked states into the sr settings without saving. Every column name looked
		/// up here must exist in Main.storagedata1. Every rN column must exist in VisibilityS, or
		/// the binding Add for that button throws.
		/// </summary>
		private void FilterS1_Load(object sender, EventArgs e)
		{
            //changing name------------------------------------------------------
            r6.Text = Main.storagedata1.Columns["Code"].HeaderText;
            // Each button's text comes from the header of the column it stands for, so renaming a
            // header there renames the choice here. The mapping jumps from r16 (Discount) to r21
            // (Date).
            r7.Text = Main.storagedata1.Columns["Amount"].HeaderText;
            r8.Text = Main.storagedata1.Columns["SN"].HeaderText;
            r9.Text = Main.storagedata1.Columns["Supplier"].HeaderText;
            r10.Text = Main.storagedata1.Columns["Manufacturer"].HeaderText;
            r11.Text = Main.storagedata1.Columns["Type"].HeaderText;
            r12.Text = Main.storagedata1.Columns["Tax"].HeaderText;
            r13.Text = Main.storagedata1.Columns["Purchase"].HeaderText;
            r14.Text = Main.storagedata1.Columns["Selling"].HeaderText;
            r15.Text = Main.storagedata1.Columns["VAT"].HeaderText;
            r16.Text = Main.storagedata1.Columns["Discount"].HeaderText;
            r21.Text = Main.storagedata1.Columns["Date"].HeaderText;
            r22.Text = Main.storagedata1.Columns["Time"].HeaderText;
            r23.Text = Main.storagedata1.Columns["DataBaseUser"].HeaderText;
            // The numbered columns Collumn1 to Collumn20 are looked up by these exact names and
            // map in order onto r24 to r43; for example, Collumn1 gives r24 and Collumn20 gives
            // r43.
            r24.Text = Main.storagedata1.Columns["Collumn1"].HeaderText;
            r25.Text = Main.storagedata1.Columns["Collumn2"].HeaderText;
            r26.Text = Main.storagedata1.Columns["Collumn3"].HeaderText;
            r27.Text = Main.storagedata1.Columns["Collumn4"].HeaderText;
            r28.Text = Main.storagedata1.Columns["Collumn5"].HeaderText;
            r29.Text = Main.storagedata1.Columns["Collumn6"].HeaderText;
            r30.Text = Main.storagedata1.Columns["Collumn7"].HeaderText;
            r31.Text = Main.storagedata1.Columns["Collumn8"].HeaderText;
            r32.Text = Main.storagedata1.Columns["Collumn9"].HeaderText;
            r33.Text = Main.storagedata1.Columns["Collumn10"].HeaderText;
            r34.Text = Main.storagedata1.Columns["Collumn11"].HeaderText;
            r35.Text = Main.storagedata1.Columns["Collumn12"].HeaderText;
            r36.Text = Main.storagedata1.Columns["Collumn13"].HeaderText;
            r37.Text = Main.storagedata1.Columns["Collumn14"].HeaderText;
            r38.Text = Main.storagedata1.Columns["Collumn15"].HeaderText;
            r39.Text = Main.storagedata1.Columns["Collumn16"].HeaderText;
            r40.Text = Main.storagedata1.Columns["Collumn17"].HeaderText;
            r41.Text = Main.storagedata1.Columns["Collumn18"].HeaderText;
            r42.Text = Main.storagedata1.Columns["Collumn19"].HeaderText;
            r43.Text = Main.storagedata1.Columns["Collumn20"].HeaderText;
            //-------------------------------------------------------------------

            //hiding hidded ----------------------------------------------
            if (Main.storagedata1.Columns["Code"].Visible)
            {

            }
            else { r6.Hide(); }
            // A button whose column is not visible is hidden, but it keeps its binding and is
            // still written on close, so its stored state survives while the column is hidden. The
            // empty true branch leaves the buttons of visible columns as they are.
            if (Main.storagedata1.Columns["Amount"].Visible)
            {

            }
            else { r7.Hide(); }
            if (Main.storagedata1.Columns["SN"].Visible)
            {

            }
            else { r8.Hide(); }
            if (Main.storagedata1.Columns["Supplier"].Visible)
            {

            }
            else { r9.Hide(); }
            if (Main.storagedata1.Columns["Manufacturer"].Visible)
            {

            }
            else { r10.Hide(); }
            if (Main.storagedata1.Columns["Type"].Visible)
            {

            }
            else { r11.Hide(); }
            if (Main.storagedata1.Columns["Tax"].Visible)
            {

            }
            else { r12.Hide(); }
            if (Main.storagedata1.Columns["Purchase"].Visible)
            {

            }
            else { r13.Hide(); }
            if (Main.storagedata1.Columns["Selling"].Visible)
            {

            }
            else { r14.Hide(); }
            if (Main.storagedata1.Columns["VAT"].Visible)
            {

            }
            else { r15.Hide(); }
            if (Main.storagedata1.Columns["Discount"].Visible)
            {

            }
            else { r16.Hide(); }
            if (Main.storagedata1.Columns["Date"].Visible)
            {

            }
            else { r21.Hide(); }
            if (Main.storagedata1.Columns["Time"].Visible)
            {

            }
            else { r22.Hide(); }
            if (Main.storagedata1.Columns["DataBaseUser"].Visible)
            {

            }
            else { r23.Hide(); }
            // The same test for the twenty numbered columns; for example, if Collumn5 is not
            // visible, r28 is hidden.
            if (Main.storagedata1.Columns["Collumn1"].Visible)
            {

            }
            else { r24.Hide(); }
            if (Main.storagedata1.Columns["Collumn2"].Visible)
            {

            }
            else { r25.Hide(); }
            if (Main.storagedata1.Columns["Collumn3"].Visible)
            {

            }
            else { r26.Hide(); }
            if (Main.storagedata1.Columns["Collumn4"].Visible)
            {

            }
            else { r27.Hide(); }
            if (Main.storagedata1.Columns["Collumn5"].Visible)
            {

            }
            else { r28.Hide(); }
            if (Main.storagedata1.Columns["Collumn6"].Visible)
            {

            }
            else { r29.Hide(); }
            if (Main.storagedata1.Columns["Collumn7"].Visible)
            {

            }
            else { r30.Hide(); }
            if (Main.storagedata1.Columns["Collumn8"].Visible)
            {

            }
            else { r31.Hide(); }
            if (Main.storagedata1.Columns["Collumn9"].Visible)
            {

            }
            else { r32.Hide(); }
            if (Main.storagedata1.Columns["Collumn10"].Visible)
            {

            }
            else { r33.Hide(); }
            if (Main.storagedata1.Columns["Collumn11"].Visible)
            {

            }
            else { r34.Hide(); }
            if (Main.storagedata1.Columns["Collumn12"].Visible)
            {

            }
            else { r35.Hide(); }
            if (Main.storagedata1.Columns["Collumn13"].Visible)
            {

            }
            else { r36.Hide(); }
            if (Main.storagedata1.Columns["Collumn14"].Visible)
            {

            }
            else { r37.Hide(); }
            if (Main.storagedata1.Columns["Collumn15"].Visible)
            {

            }
            else { r38.Hide(); }
            if (Main.storagedata1.Columns["Collumn16"].Visible)
            {

            }
            else { r39.Hide(); }
            if (Main.storagedata1.Columns["Collumn17"].Visible)
            {

            }
            else { r40.Hide(); }
            if (Main.storagedata1.Columns["Collumn18"].Visible)
            {

            }
            else { r41.Hide(); }
            if (Main.storagedata1.Columns["Collumn19"].Visible)
            {

            }
            else { r42.Hide(); }
            if (Main.storagedata1.Columns["Collumn20"].Visible)
            {

            }
            else { r43.Hide(); }
            //-------------------------------------------------------------------

            daVisibilityS.SelectCommand = new SqlCommand("SELECT * from VisibilityS", cs);

            // Clear empties rows from any earlier fill, so Fill does not add the table's rows a
            // second time. Fill opens and closes cs itself because the connection is closed at
            // this point.
            dsVisibilityS.Clear();
            daVisibilityS.Fill(dsVisibilityS);
            // Every VisibilityS row is loaded here; the Filter set after the bindings narrows them
            // to one ID.
            VisibilitySBS.DataSource = dsVisibilityS.Tables[0];

            // Clearing before each Add keeps a button from getting a second binding on Checked,
            // which Add would reject. Each button binds to the column with its own name, so r6
            // shows column r6 of the source's current row. All buttons share gb, so checking one,
            // whether by the user or by a binding, unchecks the others.
            r6.DataBindings.Clear();
            r6.DataBindings.Add("Checked", VisibilitySBS, "r6");
            r7.DataBindings.Clear();
            r7.DataBindings.Add("Checked", VisibilitySBS, "r7");
            r8.DataBindings.Clear();
            r8.DataBindings.Add("Checked", VisibilitySBS, "r8");
            r9.DataBindings.Clear();
            r9.DataBindings.Add("Checked", VisibilitySBS, "r9");
            r10.DataBindings.Clear();
            r10.DataBindings.Add("Checked", VisibilitySBS, "r10");
            r11.DataBindings.Clear();
            r11.DataBindings.Add("Checked", VisibilitySBS, "r11");
            r12.DataBindings.Clear();
            r12.DataBindings.Add("Checked", VisibilitySBS, "r12");
            r13.DataBindings.Clear();
            r13.DataBindings.Add("Checked", VisibilitySBS, "r13");
            r14.DataBindings.Clear();
            r14.DataBindings.Add("Checked", VisibilitySBS, "r14");
            r15.DataBindings.Clear();
            r15.DataBindings.Add("Checked", VisibilitySBS, "r15");
            r16.DataBindings.Clear();
            r16.DataBindings.Add("Checked", VisibilitySBS, "r16");
            r21.DataBindings.Clear();
            r21.DataBindings.Add("Checked", VisibilitySBS, "r21");
            r22.DataBindings.Clear();
            r22.DataBindings.Add("Checked", VisibilitySBS, "r22");
            r23.DataBindings.Clear();
            r23.DataBindings.Add("Checked", VisibilitySBS, "r23");
            r24.DataBindings.Clear();
            r24.DataBindings.Add("Checked", VisibilitySBS, "r24");
            r25.DataBindings.Clear();
            r25.DataBindings.Add("Checked", VisibilitySBS, "r25");
            r26.DataBindings.Clear();
            r26.DataBindings.Add("Checked", VisibilitySBS, "r26");
            r27.DataBindings.Clear();
            r27.DataBindings.Add("Checked", VisibilitySBS, "r27");
            r28.DataBindings.Clear();
            r28.DataBindings.Add("Checked", VisibilitySBS, "r28");
            r29.DataBindings.Clear();
            r29.DataBindings.Add("Checked", VisibilitySBS, "r29");
            r30.DataBindings.Clear();
            r30.DataBindings.Add("Checked", VisibilitySBS, "r30");
            r31.DataBindings.Clear();
            r31.DataBindings.Add("Checked", VisibilitySBS, "r31");
            r32.DataBindings.Clear();
            r32.DataBindings.Add("Checked", VisibilitySBS, "r32");
            r33.DataBindings.Clear();
            r33.DataBindings.Add("Checked", VisibilitySBS, "r33");
            r34.DataBindings.Clear();
            r34.DataBindings.Add("Checked", VisibilitySBS, "r34");
            r35.DataBindings.Clear();
            r35.DataBindings.Add("Checked", VisibilitySBS, "r35");
            r36.DataBindings.Clear();
            r36.DataBindings.Add("Checked", VisibilitySBS, "r36");
            r37.DataBindings.Clear();
            r37.DataBindings.Add("Checked", VisibilitySBS, "r37");
            r38.DataBindings.Clear();
            r38.DataBindings.Add("Checked", VisibilitySBS, "r38");
            r39.DataBindings.Clear();
            r39.DataBindings.Add("Checked", VisibilitySBS, "r39");
            r40.DataBindings.Clear();
            r40.DataBindings.Add("Checked", VisibilitySBS, "r40");
            r41.DataBindings.Clear();
            r41.DataBindings.Add("Checked", VisibilitySBS, "r41");
            r42.DataBindings.Clear();
            r42.DataBindings.Add("Checked", VisibilitySBS, "r42");
            r43.DataBindings.Clear();
            r43.DataBindings.Add("Checked", VisibilitySBS, "r43");
            // The filter compares ID to Pattern3 as quoted text; with Pattern3 = 3 it reads ID =
            // '3'. The matching row becomes the current item, and the bound buttons show its bits.
            VisibilitySBS.Filter = "ID = '" + maindata.Pattern3 + "'";


            //Saving Radiobutton State
            User.Properties.Settings.Default.sr6 = r6.Checked;
            // These assignments change only the in-memory settings. Nothing is persisted until the
            // close handler calls Save, so at this point the sr values mirror the bound row from
            // the database.
            User.Properties.Settings.Default.sr7 = r7.Checked;
            User.Properties.Settings.Default.sr8 = r8.Checked;
            User.Properties.Settings.Default.sr9 = r9.Checked;
            User.Properties.Settings.Default.sr10 = r10.Checked;
            User.Properties.Settings.Default.sr11 = r11.Checked;
            User.Properties.Settings.Default.sr12 = r12.Checked;
            User.Properties.Settings.Default.sr13 = r13.Checked;
            User.Properties.Settings.Default.sr14 = r14.Checked;
            User.Properties.Settings.Default.sr15 = r15.Checked;
            User.Properties.Settings.Default.sr16 = r16.Checked;
            User.Properties.Settings.Default.sr21 = r21.Checked;
            User.Properties.Settings.Default.sr22 = r22.Checked;
            User.Properties.Settings.Default.sr23 = r23.Checked;
            User.Properties.Settings.Default.sr24 = r24.Checked;
            User.Properties.Settings.Default.sr25 = r25.Checked;
            User.Properties.Settings.Default.sr26 = r26.Checked;
            User.Properties.Settings.Default.sr27 = r27.Checked;
            User.Properties.Settings.Default.sr28 = r28.Checked;
            User.Properties.Settings.Default.sr29 = r29.Checked;
            User.Properties.Settings.Default.sr30 = r30.Checked;
            User.Properties.Settings.Default.sr31 = r31.Checked;
            User.Properties.Settings.Default.sr32 = r32.Checked;
            User.Properties.Settings.Default.sr33 = r33.Checked;
            User.Properties.Settings.Default.sr34 = r34.Checked;
            User.Properties.Settings.Default.sr35 = r35.Checked;
            User.Properties.Settings.Default.sr36 = r36.Checked;
            User.Properties.Settings.Default.sr37 = r37.Checked;
            User.Properties.Settings.Default.sr38 = r38.Checked;
            User.Properties.Settings.Default.sr39 = r39.Checked;
            User.Properties.Settings.Default.sr40 = r40.Checked;
            User.Properties.Settings.Default.sr41 = r41.Checked;
            User.Properties.Settings.Default.sr42 = r42.Checked;
            User.Properties.Settings.Default.sr43 = r43.Checked;
        }

        /// <summary>
        /// Writes back from the controls, not from the DataSet. The UPDATE built here is executed
        /// directly, so it sends each button's current Checked state regardless of what the
        /// bindings put into dsVisibilityS. It runs on every close, including closes with no
        /// change, and affects only the row whose ID is Pattern3; with no such row it updates
        /// nothing.
        /// </summary>
        private void FilterS1_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Each @rN parameter feeds the bit column rN, the same names the load bindings use.
            // Adding a button means adding it to this SET list, to the parameters below, to the
            // bindings and to both settings blocks.
            daVisibilityS.UpdateCommand = new SqlCommand("UPDATE VisibilityS SET r6 = @r6, r7 = @r7, r8 = @r8, r9 = @r9, r10 = @r10, r11 = @r11, r12 = @r12, r13 = @r13, r14 = @r14, r15 = @r15, r16 = @r16, r21 = @r21, r22 = @r22, r23 = @r23, r24 = @r24, r25 = @r25, r26 = @r26, r27 = @r27, r28 = @r28, r29 = @r29, r30 = @r30, r31 = @r31, r32 = @r32, r33 = @r33, r34 = @r34, r35 = @r35, r36 = @r36, r37 = @r37, r38 = @r38, r39 = @r39, r40 = @r40, r41 = @r41, r42 = @r42, r43 = @r43 WHERE ID = @ID", cs);

            // @ID is typed Int, so Pattern3 must convert to an integer when the command runs,
            // unlike the text comparison in the load filter.
            daVisibilityS.UpdateCommand.Parameters.Add("@ID", SqlDbType.Int).Value = maindata.Pattern3;
            // SqlDbType.Bit takes the bool Checked value, sending true as 1 and false as 0.
            daVisibilityS.UpdateCommand.Parameters.Add("@r6", SqlDbType.Bit).Value = r6.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r7", SqlDbType.Bit).Value = r7.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r8", SqlDbType.Bit).Value = r8.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r9", SqlDbType.Bit).Value = r9.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r10", SqlDbType.Bit).Value = r10.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r11", SqlDbType.Bit).Value = r11.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r12", SqlDbType.Bit).Value = r12.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r13", SqlDbType.Bit).Value = r13.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r14", SqlDbType.Bit).Value = r14.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r15", SqlDbType.Bit).Value = r15.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r16", SqlDbType.Bit).Value = r16.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r21", SqlDbType.Bit).Value = r21.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r22", SqlDbType.Bit).Value = r22.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r23", SqlDbType.Bit).Value = r23.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r24", SqlDbType.Bit).Value = r24.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r25", SqlDbType.Bit).Value = r25.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r26", SqlDbType.Bit).Value = r26.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r27", SqlDbType.Bit).Value = r27.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r28", SqlDbType.Bit).Value = r28.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r29", SqlDbType.Bit).Value = r29.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r30", SqlDbType.Bit).Value = r30.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r31", SqlDbType.Bit).Value = r31.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r32", SqlDbType.Bit).Value = r32.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r33", SqlDbType.Bit).Value = r33.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r34", SqlDbType.Bit).Value = r34.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r35", SqlDbType.Bit).Value = r35.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r36", SqlDbType.Bit).Value = r36.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r37", SqlDbType.Bit).Value = r37.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r38", SqlDbType.Bit).Value = r38.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r39", SqlDbType.Bit).Value = r39.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r40", SqlDbType.Bit).Value = r40.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r41", SqlDbType.Bit).Value = r41.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r42", SqlDbType.Bit).Value = r42.Checked;
            daVisibilityS.UpdateCommand.Parameters.Add("@r43", SqlDbType.Bit).Value = r43.Checked;

            // The connection is opened only around this one statement, because ExecuteNonQuery,
            // unlike Fill, does not open it by itself.
            cs.Open(); daVisibilityS.UpdateCommand.ExecuteNonQuery(); cs.Close();

            //Storing Radio Button Settings
            User.Properties.Settings.Default.sr6 = r6.Checked;
            // The settings receive the same states just written to the database, and the Save
            // below persists them for the user, so both stores hold the same choice after a close.
            User.Properties.Settings.Default.sr7 = r7.Checked;
            User.Properties.Settings.Default.sr8 = r8.Checked;
            User.Properties.Settings.Default.sr9 = r9.Checked;
            User.Properties.Settings.Default.sr10 = r10.Checked;
            User.Properties.Settings.Default.sr11 = r11.Checked;
            User.Properties.Settings.Default.sr12 = r12.Checked;
            User.Properties.Settings.Default.sr13 = r13.Checked;
            User.Properties.Settings.Default.sr14 = r14.Checked;
            User.Properties.Settings.Default.sr15 = r15.Checked;
            User.Properties.Settings.Default.sr16 = r16.Checked;
            User.Properties.Settings.Default.sr21 = r21.Checked;
            User.Properties.Settings.Default.sr22 = r22.Checked;
            User.Properties.Settings.Default.sr23 = r23.Checked;
            User.Properties.Settings.Default.sr24 = r24.Checked;
            User.Properties.Settings.Default.sr25 = r25.Checked;
            User.Properties.Settings.Default.sr26 = r26.Checked;
            User.Properties.Settings.Default.sr27 = r27.Checked;
            User.Properties.Settings.Default.sr28 = r28.Checked;
            User.Properties.Settings.Default.sr29 = r29.Checked;
            User.Properties.Settings.Default.sr30 = r30.Checked;
            User.Properties.Settings.Default.sr31 = r31.Checked;
            User.Properties.Settings.Default.sr32 = r32.Checked;
            User.Properties.Settings.Default.sr33 = r33.Checked;
            User.Properties.Settings.Default.sr34 = r34.Checked;
            User.Properties.Settings.Default.sr35 = r35.Checked;
            User.Properties.Settings.Default.sr36 = r36.Checked;
            User.Properties.Settings.Default.sr37 = r37.Checked;
            User.Properties.Settings.Default.sr38 = r38.Checked;
            User.Properties.Settings.Default.sr39 = r39.Checked;
            User.Properties.Settings.Default.sr40 = r40.Checked;
            User.Properties.Settings.Default.sr41 = r41.Checked;
            User.Properties.Settings.Default.sr42 = r42.Checked;
            User.Properties.Settings.Default.sr43 = r43.Checked;
            // Persists every sr value, including those of hidden buttons.
            User.Properties.Settings.Default.Save();
            // Runs last, after both the database row and the settings are written.
            StorageInterface.ft.Checked = false;
        }

        /// <summary>
        /// Disposes components only when disposing is true and the container exists. base.Dispose
        /// then releases the form and its child controls, including gb and every button.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Creates the group box and the 34 buttons, applies the properties stored in the form's
        /// resources under each control's name, and adds every button to gb, which makes them one
        /// radio group. It also subscribes FilterS1_Load and FilterS1_FormClosed. The button texts
        /// applied here are replaced in FilterS1_Load by the column headers.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FilterS1));
            this.gb = new GroupBox();
            this.r6 = new RadioButton();
            this.r43 = new RadioButton();
            this.r42 = new RadioButton();
            this.r41 = new RadioButton();
            this.r40 = new RadioButton();
            this.r39 = new RadioButton();
            this.r29 = new RadioButton();
            this.r30 = new RadioButton();
            this.r31 = new RadioButton();
            this.r32 = new RadioButton();
            this.r37 = new RadioButton();
            this.r36 = new RadioButton();
            this.r35 = new RadioButton();
            this.r33 = new RadioButton();
            this.r38 = new RadioButton();
            this.r34 = new RadioButton();
            this.r24 = new RadioButton();
            this.r25 = new RadioButton();
            this.r26 = new RadioButton();
            this.r27 = new RadioButton();
            this.r28 = new RadioButton();
            this.r23 = new RadioButton();
            this.r22 = new RadioButton();
            this.r21 = new RadioButton();
            this.r16 = new RadioButton();
            this.r15 = new RadioButton();
            this.r14 = new RadioButton();
            this.r13 = new RadioButton();
            this.r12 = new RadioButton();
            this.r11 = new RadioButton();
            this.r10 = new RadioButton();
            this.r9 = new RadioButton();
            this.r8 = new RadioButton();
            this.r7 = new RadioButton();
            this.gb.SuspendLayout();
            this.SuspendLayout();
            // 
            // gb
            // 
            resources.ApplyResources(this.gb, "gb");
            this.gb.Controls.Add(this.r6);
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
            this.gb.Name = "gb";
            this.gb.TabStop = false;
            // 
            // r6
            // 
            resources.ApplyResources(this.r6, "r6");
            this.r6.Name = "r6";
            this.r6.TabStop = true;
            this.r6.UseVisualStyleBackColor = true;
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
            // FilterS1
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.gb);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.Name = "FilterS1";
            this.ShowIcon = false;
            this.FormClosed += new FormClosedEventHandler(this.FilterS1_FormClosed);
            this.Load += new EventHandler(this.FilterS1_Load);
            this.gb.ResumeLayout(false);
            this.gb.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        /// <summary>
        /// Parent of all 34 buttons, which is why they act as a single radio group; its own TabStop
        /// is off.
        /// </summary>
        private GroupBox gb;
        private RadioButton r43;
        private RadioButton r42;
        private RadioButton r41;
        private RadioButton r40;
        private RadioButton r39;
        private RadioButton r29;
        private RadioButton r30;
        private RadioButton r31;
        private RadioButton r32;
        private RadioButton r37;
        private RadioButton r36;
        private RadioButton r35;
        private RadioButton r33;
        private RadioButton r38;
        private RadioButton r34;
        private RadioButton r24;
        private RadioButton r25;
        private RadioButton r26;
        private RadioButton r27;
        private RadioButton r28;
        private RadioButton r23;
        private RadioButton r22;
        private RadioButton r21;
        private RadioButton r16;
        private RadioButton r15;
        private RadioButton r14;
        private RadioButton r13;
        private RadioButton r12;
        private RadioButton r11;
        private RadioButton r10;
        private RadioButton r9;
        private RadioButton r8;
        private RadioButton r7;
        /// <summary>
        /// Like every other button, r6 is bound to column r6 and copied to setting sr6; declaration
        /// order here has no effect on behavior.
        /// </summary>
        private RadioButton r6;
	}
}
