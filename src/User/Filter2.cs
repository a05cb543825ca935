/*
 * Loads one stored row of 43 on/off flags and lets the user change them through radio buttons,
 * keeping the database and the application settings in step. On load it fills the Columns and
 * Visibility tables and narrows both to the row whose ID equals maindata.Pattern3. The first row's
 * Column1–Column20 values appear in twenty labels, and the second row's t1–t43 bits drive the
 * Checked state of buttons t1–t43. Button captions and visibility come from the matching columns
 * of Main.dghistory1. On close, the 43 Checked states go back to that row in one UPDATE and into
 * the user settings, and then DataInterface.ft is unchecked.
 */
using System;
using System.Windows.Forms;
using System.Linq;
using System.Data.SqlClient;
using System.Data;
using System.Management;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.PowerPacks;

namespace User {
	public partial class Filter2 : System.Windows.Forms.Form {

		/// <summary>
		/// Disposed in the designer half of the class when not null. Nothing shown assigns it, so
		/// Dispose normally goes straight to the base call.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Holds the Columns query result. It is filled once in Filter2_Load and reaches the twenty
		/// labels only through ColumnBS.
		/// </summary>
		DataSet dsColumn = new DataSet();
		/// <summary>
		/// Shared by both load queries and by the UPDATE on close. The connection string comes from
		/// Login.ip.Text when the field initializer runs, before the constructor body, so that
		/// control must already hold it when the form is created.
		/// </summary>
		SqlConnection cs = new SqlConnection(Login.ip.Text);
		SqlDataAdapter daColumn = new SqlDataAdapter();
		/// <summary>
		/// Sits between the Columns table and the labels. Its Filter chooses the row, and the
		/// labels show that row's values.
		/// </summary>
		BindingSource ColumnBS = new BindingSource();

		/// <summary>
		/// Holds the Visibility query result. The bit columns t1–t43 of its filtered row set the
		/// Checked state of the buttons with the same names through VisibilityBS.
		/// </summary>
		DataSet dsVisibility = new DataSet();
		SqlDataAdapter daVisibility = new SqlDataAdapter();
		BindingSource VisibilityBS = new BindingSource();

		/// <summary>
		/// Shared singleton. Its Pattern3 supplies the ID for both load filters and for the UPDATE
		/// on close, so the form reads and writes the same row only if the value does not change
		/// while it is open.
		/// </summary>
		ApplicationData maindata = ApplicationData.getInstance();

		/// <summary>
		/// Only builds the controls. All data work waits for the Load event, which
		/// InitializeComponent wires to Filter2_Load.
		/// </summary>
		public Filter2() {
			InitializeComponent();
		}

		/// <summary>
		/// The steps run in a fixed order. Captions and hiding come from the grid before any
		/// Visibility data is loaded. The copy into settings comes last, so it reads the Checked
		/// values after the Visibility filter has been applied.
		/// </summary>
		private void Filter2_Load(object sender, EventArgs e) {

			// t44 sits in gb1 with the other buttons but gets no caption, binding, setting or
			// parameter anywhere in this class. It is only hidden here.
			t44.Hide();

			// SqlDataAdapter.Fill opens cs itself when the connection is closed and closes it
			// again afterwards. That is why neither load query calls Open.
			daColumn.SelectCommand = new SqlCommand("SELECT * from Columns", cs);
			// Clear is needed because Fill appends rows to an existing table. Tables[0] is the
			// table Fill creates for the first result set.
			dsColumn.Clear();
			daColumn.Fill(dsColumn);
			ColumnBS.DataSource = dsColumn.Tables[0];

			this.textBox1.DataBindings.Clear();
			// Clear first, because a control property may carry only one binding, and adding a
			// second one for Text throws. The pairs run textBoxN to ColumnN for N from 1 to 20, so
			// each of those column names must exist in the Columns result.
			this.textBox1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column1"));

			this.textBox2.DataBindings.Clear();
			this.textBox2.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column2"));

			this.textBox3.DataBindings.Clear();
			this.textBox3.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column3"));

			this.textBox4.DataBindings.Clear();
			this.textBox4.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column4"));

			this.textBox5.DataBindings.Clear();
			this.textBox5.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column5"));

			this.textBox6.DataBindings.Clear();
			this.textBox6.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column6"));

			this.textBox7.DataBindings.Clear();
			this.textBox7.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column7"));

			this.textBox8.DataBindings.Clear();
			this.textBox8.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column8"));

			this.textBox9.DataBindings.Clear();
			this.textBox9.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column9"));

			this.textBox10.DataBindings.Clear();
			this.textBox10.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column10"));

			this.textBox11.DataBindings.Clear();
			this.textBox11.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column11"));

			this.textBox12.DataBindings.Clear();
			this.textBox12.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column12"));

			this.textBox13.DataBindings.Clear();
			this.textBox13.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column13"));

			this.textBox14.DataBindings.Clear();
			this.textBox14.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column14"));

			this.textBox15.DataBindings.Clear();
			this.textBox15.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column15"));

			this.textBox16.DataBindings.Clear();
			this.textBox16.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column16"));

			this.textBox17.DataBindings.Clear();
			this.textBox17.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column17"));

			this.textBox18.DataBindings.Clear();
			this.textBox18.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column18"));

			this.textBox19.DataBindings.Clear();
			this.textBox19.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column19"));

			this.textBox20.DataBindings.Clear();
			this.textBox20.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.ColumnBS, "Column20"));

			// The row filter is built by string concatenation, so Pattern3 = 7 gives ID = '7'. It
			// is set after the bindings, and the labels then show the first row the filter leaves
			// in ColumnBS.
			ColumnBS.Filter = "ID = '" + maindata.Pattern3 + "'";

			// Each caption is the header of the grid column with that name, and t1–t23 take the
			// fixed fields listed here. Every name must exist in Main.dghistory1, because the
			// string indexer returns null for an unknown name and reading HeaderText then throws.
			t1.Text = Main.dghistory1.Columns["DataInputID"].HeaderText;
			t2.Text = Main.dghistory1.Columns["Status"].HeaderText;
			t3.Text = Main.dghistory1.Columns["Description"].HeaderText;
			t4.Text = Main.dghistory1.Columns["Solution"].HeaderText;
			t5.Text = Main.dghistory1.Columns["Activity"].HeaderText;
			t6.Text = Main.dghistory1.Columns["OtherActivity"].HeaderText;
			t7.Text = Main.dghistory1.Columns["Company"].HeaderText;
			t8.Text = Main.dghistory1.Columns["Department"].HeaderText;
			t9.Text = Main.dghistory1.Columns["Office"].HeaderText;
			t10.Text = Main.dghistory1.Columns["Username"].HeaderText;
			t11.Text = Main.dghistory1.Columns["Password"].HeaderText;
			t12.Text = Main.dghistory1.Columns["FirstName"].HeaderText;
			t13.Text = Main.dghistory1.Columns["LastName"].HeaderText;
			t14.Text = Main.dghistory1.Columns["Bussines"].HeaderText;
			t15.Text = Main.dghistory1.Columns["HomePhone"].HeaderText;
			t16.Text = Main.dghistory1.Columns["CellPhone"].HeaderText;
			t17.Text = Main.dghistory1.Columns["OtherPhone"].HeaderText;
			t18.Text = Main.dghistory1.Columns["Email"].HeaderText;
			t19.Text = Main.dghistory1.Columns["Birthday"].HeaderText;
			t20.Text = Main.dghistory1.Columns["HomeAddress"].HeaderText;
			t21.Text = Main.dghistory1.Columns["Date"].HeaderText;
			t22.Text = Main.dghistory1.Columns["Time"].HeaderText;
			t23.Text = Main.dghistory1.Columns["DataBaseUser"].HeaderText;

			// From here the mapping shifts: tN takes the header of Collumn(N−23). For example, t24
			// shows Collumn1's header and t43 shows Collumn20's.
			t24.Text = Main.dghistory1.Columns["Collumn1"].HeaderText;
			t25.Text = Main.dghistory1.Columns["Collumn2"].HeaderText;
			t26.Text = Main.dghistory1.Columns["Collumn3"].HeaderText;
			t27.Text = Main.dghistory1.Columns["Collumn4"].HeaderText;
			t28.Text = Main.dghistory1.Columns["Collumn5"].HeaderText;
			t29.Text = Main.dghistory1.Columns["Collumn6"].HeaderText;
			t30.Text = Main.dghistory1.Columns["Collumn7"].HeaderText;
			t31.Text = Main.dghistory1.Columns["Collumn8"].HeaderText;
			t32.Text = Main.dghistory1.Columns["Collumn9"].HeaderText;
			t33.Text = Main.dghistory1.Columns["Collumn10"].HeaderText;
			t34.Text = Main.dghistory1.Columns["Collumn11"].HeaderText;
			t35.Text = Main.dghistory1.Columns["Collumn12"].HeaderText;
			t36.Text = Main.dghistory1.Columns["Collumn13"].HeaderText;
			t37.Text = Main.dghistory1.Columns["Collumn14"].HeaderText;
			t38.Text = Main.dghistory1.Columns["Collumn15"].HeaderText;
			t39.Text = Main.dghistory1.Columns["Collumn16"].HeaderText;
			t40.Text = Main.dghistory1.Columns["Collumn17"].HeaderText;
			t41.Text = Main.dghistory1.Columns["Collumn18"].HeaderText;
			t42.Text = Main.dghistory1.Columns["Collumn19"].HeaderText;
			t43.Text = Main.dghistory1.Columns["Collumn20"].HeaderText;


			// The then-branch is empty, so a button is hidden only when its grid column is not
			// visible. Otherwise it keeps the visibility set by the designer resources. Hidden
			// buttons are still bound below, and their Checked state is still copied to settings
			// and written back on close.
			if (Main.dghistory1.Columns["DataInputID"].Visible) { } else { t1.Hide(); }
			if (Main.dghistory1.Columns["Status"].Visible) { } else { t2.Hide(); }
			if (Main.dghistory1.Columns["Description"].Visible) { } else { t3.Hide(); }
			if (Main.dghistory1.Columns["Solution"].Visible) { } else { t4.Hide(); }
			if (Main.dghistory1.Columns["Activity"].Visible) { } else { t5.Hide(); }
			if (Main.dghistory1.Columns["OtherActivity"].Visible) { } else { t6.Hide(); }
			if (Main.dghistory1.Columns["Company"].Visible) { } else { t7.Hide(); }
			if (Main.dghistory1.Columns["Department"].Visible) { } else { t8.Hide(); }
			if (Main.dghistory1.Columns["Office"].Visible) { } else { t9.Hide(); }
			if (Main.dghistory1.Columns["Username"].Visible) { } else { t10.Hide(); }
			if (Main.dghistory1.Columns["Password"].Visible) { } else { t11.Hide(); }
			if (Main.dghistory1.Columns["FirstName"].Visible) { } else { t12.Hide(); }
			if (Main.dghistory1.Columns["LastName"].Visible) { } else { t13.Hide(); }
			if (Main.dghistory1.Columns["Bussines"].Visible) { } else { t14.Hide(); }
			if (Main.dghistory1.Columns["HomePhone"].Visible) { } else { t15.Hide(); }
			if (Main.dghistory1.Columns["CellPhone"].Visible) { } else { t16.Hide(); }
			if (Main.dghistory1.Columns["OtherPhone"].Visible) { } else { t17.Hide(); }
			if (Main.dghistory1.Columns["Email"].Visible) { } else { t18.Hide(); }
			if (Main.dghistory1.Columns["Birthday"].Visible) { } else { t19.Hide(); }
			if (Main.dghistory1.Columns["HomeAddress"].Visible) { } else { t20.Hide(); }
			if (Main.dghistory1.Columns["Date"].Visible) { } else { t21.Hide(); }
			if (Main.dghistory1.Columns["Time"].Visible) { } else { t22.Hide(); }
			if (Main.dghistory1.Columns["DataBaseUser"].Visible) { } else { t23.Hide(); }

			// Same rule for the twenty numbered columns, using the shifted pairs above: Collumn1
			// hides t24, and so on up to Collumn20 hiding t43.
			if (Main.dghistory1.Columns["Collumn1"].Visible) { } else { t24.Hide(); }
			if (Main.dghistory1.Columns["Collumn2"].Visible) { } else { t25.Hide(); }
			if (Main.dghistory1.Columns["Collumn3"].Visible) { } else { t26.Hide(); }
			if (Main.dghistory1.Columns["Collumn4"].Visible) { } else { t27.Hide(); }
			if (Main.dghistory1.Columns["Collumn5"].Visible) { } else { t28.Hide(); }
			if (Main.dghistory1.Columns["Collumn6"].Visible) { } else { t29.Hide(); }
			if (Main.dghistory1.Columns["Collumn7"].Visible) { } else { t30.Hide(); }
			if (Main.dghistory1.Columns["Collumn8"].Visible) { } else { t31.Hide(); }
			if (Main.dghistory1.Columns["Collumn9"].Visible) { } else { t32.Hide(); }
			if (Main.dghistory1.Columns["Collumn10"].Visible) { } else { t33.Hide(); }
			if (Main.dghistory1.Columns["Collumn11"].Visible) { } else { t34.Hide(); }
			if (Main.dghistory1.Columns["Collumn12"].Visible) { } else { t35.Hide(); }
			if (Main.dghistory1.Columns["Collumn13"].Visible) { } else { t36.Hide(); }
			if (Main.dghistory1.Columns["Collumn14"].Visible) { } else { t37.Hide(); }
			if (Main.dghistory1.Columns["Collumn15"].Visible) { } else { t38.Hide(); }
			if (Main.dghistory1.Columns["Collumn16"].Visible) { } else { t39.Hide(); }
			if (Main.dghistory1.Columns["Collumn17"].Visible) { } else { t40.Hide(); }
			if (Main.dghistory1.Columns["Collumn18"].Visible) { } else { t41.Hide(); }
			if (Main.dghistory1.Columns["Collumn19"].Visible) { } else { t42.Hide(); }
			if (Main.dghistory1.Columns["Collumn20"].Visible) { } else { t43.Hide(); }

			// Fed the same way as ColumnBS: the first table of this result becomes the source of
			// VisibilityBS, again over the shared connection.
			daVisibility.SelectCommand = new SqlCommand("SELECT * from Visibility", cs);
			dsVisibility.Clear();
			daVisibility.Fill(dsVisibility);
			VisibilityBS.DataSource = dsVisibility.Tables[0];

			this.t1.DataBindings.Clear();
			// Checked is bound to the Visibility column of the same name, tN to tN for N from 1 to
			// 43. The same names reappear as settings properties and as @tN UPDATE parameters, so
			// renaming one means renaming all four. These buttons share gb1 and keep the default
			// AutoCheck, so WinForms keeps at most one of them checked at a time.
			this.t1.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t1"));

			this.t2.DataBindings.Clear();
			this.t2.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t2"));

			this.t3.DataBindings.Clear();
			this.t3.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t3"));

			this.t4.DataBindings.Clear();
			this.t4.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t4"));

			this.t5.DataBindings.Clear();
			this.t5.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t5"));

			this.t6.DataBindings.Clear();
			this.t6.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t6"));

			this.t7.DataBindings.Clear();
			this.t7.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t7"));

			this.t8.DataBindings.Clear();
			this.t8.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t8"));

			this.t9.DataBindings.Clear();
			this.t9.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t9"));

			this.t10.DataBindings.Clear();
			this.t10.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t10"));

			this.t11.DataBindings.Clear();
			this.t11.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t11"));

			this.t12.DataBindings.Clear();
			this.t12.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t12"));

			this.t13.DataBindings.Clear();
			this.t13.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t13"));

			this.t14.DataBindings.Clear();
			this.t14.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t14"));

			this.t15.DataBindings.Clear();
			this.t15.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t15"));

			this.t16.DataBindings.Clear();
			this.t16.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t16"));

			this.t17.DataBindings.Clear();
			this.t17.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t17"));

			this.t18.DataBindings.Clear();
			this.t18.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t18"));

			this.t19.DataBindings.Clear();
			this.t19.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t19"));

			this.t20.DataBindings.Clear();
			this.t20.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t20"));

			this.t21.DataBindings.Clear();
			this.t21.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t21"));

			this.t22.DataBindings.Clear();
			this.t22.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t22"));

			this.t23.DataBindings.Clear();
			this.t23.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t23"));


			// The numbered-column buttons t24–t43 bind by their own names too; the shift to
			// Collumn numbering applies only to the grid captions.
			this.t24.DataBindings.Clear();
			this.t24.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t24"));

			this.t25.DataBindings.Clear();
			this.t25.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t25"));

			this.t26.DataBindings.Clear();
			this.t26.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t26"));

			this.t27.DataBindings.Clear();
			this.t27.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t27"));

			this.t28.DataBindings.Clear();
			this.t28.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t28"));

			this.t29.DataBindings.Clear();
			this.t29.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t29"));

			this.t30.DataBindings.Clear();
			this.t30.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t30"));

			this.t31.DataBindings.Clear();
			this.t31.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t31"));

			this.t32.DataBindings.Clear();
			this.t32.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t32"));

			this.t33.DataBindings.Clear();
			this.t33.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t33"));

			this.t34.DataBindings.Clear();
			this.t34.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t34"));

			this.t35.DataBindings.Clear();
			this.t35.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t35"));

			this.t36.DataBindings.Clear();
			this.t36.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t36"));

			this.t37.DataBindings.Clear();
			this.t37.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t37"));

			this.t38.DataBindings.Clear();
			this.t38.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t38"));

			this.t39.DataBindings.Clear();
			this.t39.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t39"));

			this.t40.DataBindings.Clear();
			this.t40.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t40"));

			this.t41.DataBindings.Clear();
			this.t41.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t41"));

			this.t42.DataBindings.Clear();
			this.t42.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t42"));

			this.t43.DataBindings.Clear();
			this.t43.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.VisibilityBS, "t43"));

			// This is the same ID expression as the Columns filter. Once it is set, the buttons
			// take the bits of the matching Visibility row.
			VisibilityBS.Filter = "ID = '" + maindata.Pattern3 + "'";

			// Copies each button's Checked state into the user settings right after loading. This
			// way the settings match the database row from the moment the form opens, not only
			// after it closes.
			Properties.Settings.Default.t1 = t1.Checked;
			Properties.Settings.Default.t2 = t2.Checked;
			Properties.Settings.Default.t3 = t3.Checked;
			Properties.Settings.Default.t4 = t4.Checked;
			Properties.Settings.Default.t5 = t5.Checked;
			Properties.Settings.Default.t6 = t6.Checked;
			Properties.Settings.Default.t7 = t7.Checked;
			Properties.Settings.Default.t8 = t8.Checked;
			Properties.Settings.Default.t9 = t9.Checked;
			Properties.Settings.Default.t10 = t10.Checked;
			Properties.Settings.Default.t11 = t11.Checked;
			Properties.Settings.Default.t12 = t12.Checked;
			Properties.Settings.Default.t13 = t13.Checked;
			Properties.Settings.Default.t14 = t14.Checked;
			Properties.Settings.Default.t15 = t15.Checked;
			Properties.Settings.Default.t16 = t16.Checked;
			Properties.Settings.Default.t17 = t17.Checked;
			Properties.Settings.Default.t18 = t18.Checked;
			Properties.Settings.Default.t19 = t19.Checked;
			Properties.Settings.Default.t20 = t20.Checked;
			Properties.Settings.Default.t21 = t21.Checked;
			Properties.Settings.Default.t22 = t22.Checked;
			Properties.Settings.Default.t23 = t23.Checked;

			Properties.Settings.Default.t24 = t24.Checked;
			Properties.Settings.Default.t25 = t25.Checked;
			Properties.Settings.Default.t26 = t26.Checked;
			Properties.Settings.Default.t27 = t27.Checked;
			Properties.Settings.Default.t28 = t28.Checked;
			Properties.Settings.Default.t29 = t29.Checked;
			Properties.Settings.Default.t30 = t30.Checked;
			Properties.Settings.Default.t31 = t31.Checked;
			Properties.Settings.Default.t32 = t32.Checked;
			Properties.Settings.Default.t33 = t33.Checked;
			Properties.Settings.Default.t34 = t34.Checked;
			Properties.Settings.Default.t35 = t35.Checked;
			Properties.Settings.Default.t36 = t36.Checked;
			Properties.Settings.Default.t37 = t37.Checked;
			Properties.Settings.Default.t38 = t38.Checked;
			Properties.Settings.Default.t39 = t39.Checked;
			Properties.Settings.Default.t40 = t40.Checked;
			Properties.Settings.Default.t41 = t41.Checked;
			Properties.Settings.Default.t42 = t42.Checked;
			Properties.Settings.Default.t43 = t43.Checked;

			// Save persists the properties set above. Without it, the new values would last only
			// for the current run of the program.
			Properties.Settings.Default.Save();
		}

		/// <summary>
		/// FormClosed runs however the form is closed, so every close writes the current button
		/// states back.
		/// </summary>
		private void Filter2_FormClosed(object sender, FormClosedEventArgs e) {
			// The command is run directly rather than through daVisibility.Update, so the
			// DataSet's row states play no part. The values come straight from each button's
			// Checked property. The WHERE clause limits the change to rows with the given ID.
			daVisibility.UpdateCommand = new SqlCommand("UPDATE Visibility SET t1 = @t1, t2 = @t2, t3 = @t3, t4 = @t4, t5 = @t5, t6 = @t6, t7 = @t7, t8 = @t8, t9 = @t9, t10 = @t10, t11 = @t11, t12 = @t12, t13 = @t13, t14 = @t14, t15 = @t15, t16 = @t16, t17 = @t17, t18 = @t18, t19 = @t19, t20 = @t20, t21 = @t21, t22 = @t22, t23 = @t23, t24 = @t24, t25 = @t25, t26 = @t26, t27 = @t27, t28 = @t28, t29 = @t29, t30 = @t30, t31 = @t31, t32 = @t32, t33 = @t33, t34 = @t34, t35 = @t35, t36 = @t36, t37 = @t37, t38 = @t38, t39 = @t39, t40 = @t40, t41 = @t41, t42 = @t42, t43 = @t43 WHERE ID = @ID", cs);

			// @ID carries the same Pattern3 used by the load filters. Here it is sent as an int,
			// while the filters compared it as a quoted string.
			daVisibility.UpdateCommand.Parameters.Add("@ID", SqlDbType.Int).Value = maindata.Pattern3;

			// Each Checked bool is sent as a bit. SqlClient matches parameters by name, so the
			// order of these Add calls does not matter, but every @tN in the command text needs
			// one.
			daVisibility.UpdateCommand.Parameters.Add("@t1", SqlDbType.Bit).Value = t1.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t2", SqlDbType.Bit).Value = t2.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t3", SqlDbType.Bit).Value = t3.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t4", SqlDbType.Bit).Value = t4.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t5", SqlDbType.Bit).Value = t5.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t6", SqlDbType.Bit).Value = t6.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t7", SqlDbType.Bit).Value = t7.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t8", SqlDbType.Bit).Value = t8.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t9", SqlDbType.Bit).Value = t9.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t10", SqlDbType.Bit).Value = t10.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t11", SqlDbType.Bit).Value = t11.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t12", SqlDbType.Bit).Value = t12.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t13", SqlDbType.Bit).Value = t13.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t14", SqlDbType.Bit).Value = t14.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t15", SqlDbType.Bit).Value = t15.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t16", SqlDbType.Bit).Value = t16.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t17", SqlDbType.Bit).Value = t17.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t18", SqlDbType.Bit).Value = t18.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t19", SqlDbType.Bit).Value = t19.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t20", SqlDbType.Bit).Value = t20.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t21", SqlDbType.Bit).Value = t21.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t22", SqlDbType.Bit).Value = t22.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t23", SqlDbType.Bit).Value = t23.Checked;

			daVisibility.UpdateCommand.Parameters.Add("@t24", SqlDbType.Bit).Value = t24.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t25", SqlDbType.Bit).Value = t25.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t26", SqlDbType.Bit).Value = t26.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t27", SqlDbType.Bit).Value = t27.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t28", SqlDbType.Bit).Value = t28.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t29", SqlDbType.Bit).Value = t29.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t30", SqlDbType.Bit).Value = t30.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t31", SqlDbType.Bit).Value = t31.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t32", SqlDbType.Bit).Value = t32.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t33", SqlDbType.Bit).Value = t33.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t34", SqlDbType.Bit).Value = t34.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t35", SqlDbType.Bit).Value = t35.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t36", SqlDbType.Bit).Value = t36.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t37", SqlDbType.Bit).Value = t37.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t38", SqlDbType.Bit).Value = t38.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t39", SqlDbType.Bit).Value = t39.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t40", SqlDbType.Bit).Value = t40.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t41", SqlDbType.Bit).Value = t41.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t42", SqlDbType.Bit).Value = t42.Checked;
			daVisibility.UpdateCommand.Parameters.Add("@t43", SqlDbType.Bit).Value = t43.Checked;


			// ExecuteNonQuery, unlike Fill, needs an open connection, so cs is opened here.
			// Nothing in this handler catches exceptions, so if Open or the update throws, Close
			// and all later steps are skipped.
			cs.Open();
			daVisibility.UpdateCommand.ExecuteNonQuery();
			cs.Close();

			// This repeats the copy done on load, now with the final button states. Afterwards the
			// settings and the database row hold the same 43 values.
			Properties.Settings.Default.t1 = t1.Checked;
			Properties.Settings.Default.t2 = t2.Checked;
			Properties.Settings.Default.t3 = t3.Checked;
			Properties.Settings.Default.t4 = t4.Checked;
			Properties.Settings.Default.t5 = t5.Checked;
			Properties.Settings.Default.t6 = t6.Checked;
			Properties.Settings.Default.t7 = t7.Checked;
			Properties.Settings.Default.t8 = t8.Checked;
			Properties.Settings.Default.t9 = t9.Checked;
			Properties.Settings.Default.t10 = t10.Checked;
			Properties.Settings.Default.t11 = t11.Checked;
			Properties.Settings.Default.t12 = t12.Checked;
			Properties.Settings.Default.t13 = t13.Checked;
			Properties.Settings.Default.t14 = t14.Checked;
			Properties.Settings.Default.t15 = t15.Checked;
			Properties.Settings.Default.t16 = t16.Checked;
			Properties.Settings.Default.t17 = t17.Checked;
			Properties.Settings.Default.t18 = t18.Checked;
			Properties.Settings.Default.t19 = t19.Checked;
			Properties.Settings.Default.t20 = t20.Checked;
			Properties.Settings.Default.t21 = t21.Checked;
			Properties.Settings.Default.t22 = t22.Checked;
			Properties.Settings.Default.t23 = t23.Checked;

			Properties.Settings.Default.t24 = t24.Checked;
			Properties.Settings.Default.t25 = t25.Checked;
			Properties.Settings.Default.t26 = t26.Checked;
			Properties.Settings.Default.t27 = t27.Checked;
			Properties.Settings.Default.t28 = t28.Checked;
			Properties.Settings.Default.t29 = t29.Checked;
			Properties.Settings.Default.t30 = t30.Checked;
			Properties.Settings.Default.t31 = t31.Checked;
			Properties.Settings.Default.t32 = t32.Checked;
			Properties.Settings.Default.t33 = t33.Checked;
			Properties.Settings.Default.t34 = t34.Checked;
			Properties.Settings.Default.t35 = t35.Checked;
			Properties.Settings.Default.t36 = t36.Checked;
			Properties.Settings.Default.t37 = t37.Checked;
			Properties.Settings.Default.t38 = t38.Checked;
			Properties.Settings.Default.t39 = t39.Checked;
			Properties.Settings.Default.t40 = t40.Checked;
			Properties.Settings.Default.t41 = t41.Checked;
			Properties.Settings.Default.t42 = t42.Checked;
			Properties.Settings.Default.t43 = t43.Checked;

			// Persists the values just assigned, as on load.
			Properties.Settings.Default.Save();

			// Unchecks DataInterface.ft as the final step, only after the database row and the
			// settings have both been written.
			DataInterface.ft.Checked = false;
		}
	}
}
