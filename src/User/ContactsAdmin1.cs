/*
 * Shows one contact record for adding or editing and writes it back to the SQL Server Contact
 * table. Load reads the Contacts, Company, Department and Office tables, and in one mode also
 * Pattern or Contact, each into its own DataSet and BindingSource. The form's boxes are bound to
 * those sources and narrowed with Filter strings, so which row a box shows depends on the order in
 * which filters are set. The text of ContactsAdmin.t2 picks the mode: "ADD" shows the add button
 * and "SAVE" shows the save button. The company, department and office lists are chained through
 * hidden ID boxes and their TextChanged handlers, so choosing a company narrows the departments
 * and choosing a department narrows the offices. The add and save handlers read the boxes
 * directly, run one INSERT or UPDATE and close the form, and FormClosed then restores the controls
 * on ContactsAdmin.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Resources;
using System.Reflection;
using System.Data.SqlClient;

namespace User
{
	public partial class ContactsAdmin1 : Form
	{
		#region Fields

		/// <summary>
		/// Each table has its own DataSet, adapter and BindingSource. Controls bind to the
		/// BindingSource, so changing its Filter or current row changes what every bound control
		/// shows.
		/// </summary>
		DataSet dsContact = new DataSet();
		/// <summary>
		/// Built when the form object is created, so Login.ip.Text must already hold a connection
		/// string before the constructor runs; every adapter and command on this form uses this one
		/// connection.
		/// </summary>
		SqlConnection cs = new SqlConnection(Login.ip.Text);
		SqlDataAdapter daContact = new SqlDataAdapter();
		BindingSource ContactBS = new BindingSource();
		DataSet dsPattern = new DataSet();
		SqlDataAdapter daPattern = new SqlDataAdapter();
		BindingSource PatternBS = new BindingSource();
		DataSet dsColumn = new DataSet();
		SqlDataAdapter daColumn = new SqlDataAdapter();
		BindingSource ColumnBS = new BindingSource();
		DataSet dsCompany = new DataSet();
		SqlDataAdapter daCompany = new SqlDataAdapter();
		BindingSource CompanyBS = new BindingSource();
		DataSet dsDepartment = new DataSet();
		SqlDataAdapter daDepartment = new SqlDataAdapter();
		BindingSource DepartmentBS = new BindingSource();
		DataSet dsOffice = new DataSet();
		SqlDataAdapter daOffice = new SqlDataAdapter();
		BindingSource OfficeBS = new BindingSource();
		/// <summary>
		/// Supplies the localized texts read by name in Load and in the button handlers; GetString
		/// returns null for a key the resource set lacks.
		/// </summary>
		ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
		/// <summary>
		/// Source of the login date, login time and user name that add_Click and save_Click write
		/// into every row, in place of the form's date, time and user boxes.
		/// </summary>
		ApplicationData maindata = ApplicationData.getInstance();
		string datacompany, datadepartment, dataoffice;

		#endregion

		public ContactsAdmin1()
		{
			// InitializeComponent also attaches the Load, Click, TextChanged and FormClosed
			// handlers, so all data loading waits for Load.
			InitializeComponent();
		}

		/// <summary>
		/// Runs once when the form is shown: loads the tables, binds the lists and ID boxes, then
		/// sets up add or edit mode, and finally hides the helper boxes.
		/// </summary>
		void ContactsAdmin1_Load(object sender, System.EventArgs e)
		{
			// Kept in fields; the remaining strings below live only inside this method.
			datacompany = rm.GetString("datacompany");
			datadepartment = rm.GetString("datadepartment");
			dataoffice = rm.GetString("dataoffice");
			string contact = rm.GetString("contactcontact");
			string phone = rm.GetString("contactphone");
			string cell = rm.GetString("contactcell");
			string other = rm.GetString("contactother");
			string email = rm.GetString("contactemail");
			string date = rm.GetString("contactdate");
			string time = rm.GetString("contacttime");
			string user = rm.GetString("contactuser");
			string company = rm.GetString("contactcompany");
			string department = rm.GetString("contactdepartment");
			string office = rm.GetString("contactoffice");
			
			//DataGridView text
			this.label1.Text = Main.dgdata1.Columns["Company"].HeaderText;
			// Label texts are copied from the main grid's column headers so both use the same
			// wording; Columns[name] returns null for a missing name, which would throw here.
			this.label7.Text = Main.dgdata1.Columns["Department"].HeaderText;
			this.label8.Text = Main.dgdata1.Columns["Office"].HeaderText;
			
			// Contacts holds the captions for the ten free fields of each pattern, keyed by ID; it
			// is loaded whole and narrowed to one row later through ColumnBS.Filter.
			daColumn.SelectCommand = new SqlCommand("SELECT * from Contacts", cs);
			dsColumn.Clear();
			daColumn.Fill(dsColumn);
			ColumnBS.DataSource = dsColumn.Tables[0];
			
			//hide unused controls
			add.Hide();
			// The mode blocks below show the one button that applies; if t2's text is neither
			// "ADD" nor "SAVE", both buttons stay hidden and nothing can be written.
			save.Hide();
			
			// Fill opens and closes the connection itself when it is closed, so these loads need
			// no explicit Open.
			daDepartment.SelectCommand = new SqlCommand("SELECT * from Department", cs);
			dsDepartment.Clear();
			daDepartment.Fill(dsDepartment);
			DepartmentBS.DataSource = dsDepartment.Tables[0];
			
			daCompany.SelectCommand = new SqlCommand("SELECT * from Company", cs);
			dsCompany.Clear();
			daCompany.Fill(dsCompany);
			CompanyBS.DataSource = dsCompany.Tables[0];
			
			daOffice.SelectCommand = new SqlCommand("SELECT * from Office", cs);
			dsOffice.Clear();
			daOffice.Fill(dsOffice);
			OfficeBS.DataSource = dsOffice.Tables[0];
			
			// Each combo lists the rows of its BindingSource, so picking an item moves that
			// source's current row, and the ID boxes bound to the same source follow it.
			cmbCompany.DataSource = CompanyBS;
			cmbCompany.DisplayMember = "Company";
			
			cmbDepartment.DataSource = DepartmentBS;
			cmbDepartment.DisplayMember = "Department";
			
			cmbOffice.DataSource = OfficeBS;
			cmbOffice.DisplayMember = "Office";
			
			// Clears the text the data source assignment placed in each combo, so the combos open
			// blank.
			cmbCompany.ResetText();
			cmbDepartment.ResetText();
			cmbOffice.ResetText();
			
			// Clear comes first because adding a second binding to the same Text property throws;
			// this also keeps Load safe if it runs again.
			IDcompany.DataBindings.Clear();
			IDcompany.DataBindings.Add(new Binding("Text", CompanyBS, "ID"));
			
			// companyID and departmentID hold the parent key of the current department and office
			// rows; they are hidden at the end of Load.
			companyID.DataBindings.Clear();
			companyID.DataBindings.Add(new Binding("Text", DepartmentBS, "companyID"));
			
			IDdepartment.DataBindings.Clear();
			IDdepartment.DataBindings.Add(new Binding("Text", DepartmentBS, "ID"));
			
			departmentID.DataBindings.Clear();
			departmentID.DataBindings.Add(new Binding("Text", OfficeBS, "departmentID"));
			
			IDoffice.DataBindings.Clear();
			IDoffice.DataBindings.Add(new Binding("Text", OfficeBS, "ID"));

			// Does the same as IDcompany_TextChanged, so the department list is narrowed even if
			// binding the box raised no TextChanged. Example: IDcompany.Text "4" gives the filter
			// "companyID = '4'".
			if (IDcompany.Text != "") {
				cmbDepartment.DataSource = DepartmentBS;
				cmbDepartment.DisplayMember = "Department";
				DepartmentBS.Filter = "companyID = '" + IDcompany.Text + "'";
			}
			else {
				// With no company ID the department list is emptied instead of showing every
				// department.
				cmbDepartment.DataSource = null;
			}

			// Same narrowing one level down: the current department's ID limits the office list.
			if (IDdepartment.Text != "") {
				cmbOffice.DataSource = OfficeBS;
				cmbOffice.DisplayMember = "Office";
				OfficeBS.Filter = "departmentID = '" + IDdepartment.Text + "'";
			}
			else {
				cmbOffice.DataSource = null;
			}
			
			//adding mode to fill in
			if (ContactsAdmin.t2.Text == "ADD") {
				// The mode check compares exact, case-sensitive text; here the combos are blanked
				// again after the filtering above.
				cmbCompany.ResetText();
				cmbDepartment.ResetText();
				cmbOffice.ResetText();
				
				// The Pattern table is loaded and narrowed to the row whose ID equals
				// ContactsAdmin.t3's text, so patternID and pattern show that pattern's ID and
				// name.
				daPattern.SelectCommand = new SqlCommand("SELECT * from Pattern", cs);
				dsPattern.Clear();
				daPattern.Fill(dsPattern);
				PatternBS.DataSource = dsPattern.Tables[0];

				patternID.DataBindings.Clear();
				patternID.DataBindings.Add(new Binding("Text", PatternBS, "ID"));
				pattern.DataBindings.Clear();
				pattern.DataBindings.Add(new Binding("Text", PatternBS, "Pattern"));
				PatternBS.Filter = "ID = '" + ContactsAdmin.t3.Text + "'";
				
				// Only add mode can insert; save stays hidden.
				add.Show();
				
				// These captions are Labels, bound to Contact1..Contact10 of the Contacts row
				// chosen by the filter below.
				textBox1.DataBindings.Clear();
				textBox1.DataBindings.Add(new Binding("Text", ColumnBS, "Contact1"));
				textBox2.DataBindings.Clear();
				textBox2.DataBindings.Add(new Binding("Text", ColumnBS, "Contact2"));
				textBox3.DataBindings.Clear();
				textBox3.DataBindings.Add(new Binding("Text", ColumnBS, "Contact3"));
				textBox4.DataBindings.Clear();
				textBox4.DataBindings.Add(new Binding("Text", ColumnBS, "Contact4"));
				textBox5.DataBindings.Clear();
				textBox5.DataBindings.Add(new Binding("Text", ColumnBS, "Contact5"));
				textBox6.DataBindings.Clear();
				textBox6.DataBindings.Add(new Binding("Text", ColumnBS, "Contact6"));
				textBox7.DataBindings.Clear();
				textBox7.DataBindings.Add(new Binding("Text", ColumnBS, "Contact7"));
				textBox8.DataBindings.Clear();
				textBox8.DataBindings.Add(new Binding("Text", ColumnBS, "Contact8"));
				textBox9.DataBindings.Clear();
				textBox9.DataBindings.Add(new Binding("Text", ColumnBS, "Contact9"));
				textBox10.DataBindings.Clear();
				textBox10.DataBindings.Add(new Binding("Text", ColumnBS, "Contact10"));
				
				// Must run after the pattern filter above, because patternID.Text comes from the
				// filtered pattern row. Example: t3 text "2" narrows PatternBS to ID '2',
				// patternID.Text becomes "2", and ColumnBS shows the Contacts row with ID '2'.
				ColumnBS.Filter = "ID = '" + patternID.Text + "'";

				// A caption left empty in the pattern row hides its entry box. Each of the ten
				// pairs is checked on its own, so a pattern may hide any mix; a hidden box is
				// still sent to the database with its text.
				if (textBox1.Text == "") {
					column1.Hide();
				}

				if (textBox2.Text == "") {
					column2.Hide();
				}

				if (textBox3.Text == "") {
					column3.Hide();
				}

				if (textBox4.Text == "") {
					column4.Hide();
				}

				if (textBox5.Text == "") {
					column5.Hide();
				}

				if (textBox6.Text == "") {
					column6.Hide();
				}

				if (textBox7.Text == "") {
					column7.Hide();
				}

				if (textBox8.Text == "") {
					column8.Hide();
				}

				if (textBox9.Text == "") {
					column9.Hide();
				}

				if (textBox10.Text == "") {
					column10.Hide();
				}
			}
			
			//edit mode to fill in
			if (ContactsAdmin.t2.Text == "SAVE") {
				// Edit mode: the contact row is shown in the boxes and the save button is offered.
				cmbCompany.ResetText();
				cmbDepartment.ResetText();
				cmbOffice.ResetText();

				// The whole Contact table is loaded and then narrowed to one row by
				// ContactsAdmin.t1's text.
				daContact.SelectCommand = new SqlCommand("SELECT * from Contact", cs);
				dsContact.Clear();
				daContact.Fill(dsContact);
				ContactBS.DataSource = dsContact.Tables[0];
				
				save.Show();
				
				// The combos keep their list sources but their Text is bound to the stored names.
				// When the text matches a list item, that item is selected, which moves the list's
				// current row and, through the ID boxes, refilters the lists below it.
				cmbCompany.DataBindings.Clear();
				cmbCompany.DataBindings.Add(new Binding("Text", ContactBS, "Company"));
				cmbDepartment.DataBindings.Clear();
				cmbDepartment.DataBindings.Add(new Binding("Text", ContactBS, "Department"));
				cmbOffice.DataBindings.Clear();
				cmbOffice.DataBindings.Add(new Binding("Text", ContactBS, "Office"));
				ID.DataBindings.Clear();
				ID.DataBindings.Add(new Binding("Text", ContactBS, "ID"));
				this.contact.DataBindings.Clear();
				this.contact.DataBindings.Add(new Binding("Text", ContactBS, "Contact"));
				this.phone.DataBindings.Clear();
				this.phone.DataBindings.Add(new Binding("Text", ContactBS, "Phone"));
				this.cellphone.DataBindings.Clear();
				this.cellphone.DataBindings.Add(new Binding("Text", ContactBS, "CellPhone"));
				this.otherphone.DataBindings.Clear();
				this.otherphone.DataBindings.Add(new Binding("Text", ContactBS, "OtherPhone"));
				this.email.DataBindings.Clear();
				this.email.DataBindings.Add(new Binding("Text", ContactBS, "Email"));
				this.date.DataBindings.Clear();
				this.date.DataBindings.Add(new Binding("Text", ContactBS, "Date"));
				this.time.DataBindings.Clear();
				this.time.DataBindings.Add(new Binding("Text", ContactBS, "Time"));
				this.databaseuser.DataBindings.Clear();
				this.databaseuser.DataBindings.Add(new Binding("Text", ContactBS, "DataBaseUser"));
				this.pattern.DataBindings.Clear();
				this.pattern.DataBindings.Add(new Binding("Text", ContactBS, "Pattern"));
				this.patternID.DataBindings.Clear();
				// In edit mode patternID follows the contact's stored PatternID, so the captions
				// below match the pattern the record was saved with.
				this.patternID.DataBindings.Add(new Binding("Text", ContactBS, "PatternID"));
				this.column1.DataBindings.Clear();
				// The ten entry boxes bind to Collumn1..Collumn10 of Contact, while their captions
				// come from Contact1..Contact10 of Contacts.
				this.column1.DataBindings.Add(new Binding("Text", ContactBS, "Collumn1"));
				this.column2.DataBindings.Clear();
				this.column2.DataBindings.Add(new Binding("Text", ContactBS, "Collumn2"));
				this.column3.DataBindings.Clear();
				this.column3.DataBindings.Add(new Binding("Text", ContactBS, "Collumn3"));
				this.column4.DataBindings.Clear();
				this.column4.DataBindings.Add(new Binding("Text", ContactBS, "Collumn4"));
				this.column5.DataBindings.Clear();
				this.column5.DataBindings.Add(new Binding("Text", ContactBS, "Collumn5"));
				this.column6.DataBindings.Clear();
				this.column6.DataBindings.Add(new Binding("Text", ContactBS, "Collumn6"));
				this.column7.DataBindings.Clear();
				this.column7.DataBindings.Add(new Binding("Text", ContactBS, "Collumn7"));
				this.column8.DataBindings.Clear();
				this.column8.DataBindings.Add(new Binding("Text", ContactBS, "Collumn8"));
				this.column9.DataBindings.Clear();
				this.column9.DataBindings.Add(new Binding("Text", ContactBS, "Collumn9"));
				this.column10.DataBindings.Clear();
				this.column10.DataBindings.Add(new Binding("Text", ContactBS, "Collumn10"));
				
				// From here the boxes show the contact whose ID equals t1's text; save_Click later
				// reads that ID back from the ID box.
				ContactBS.Filter = "ID = '" + ContactsAdmin.t1.Text + "'";
				
				// The captions are rebound the same way as in add mode.
				textBox1.DataBindings.Clear();
				textBox1.DataBindings.Add(new Binding("Text", ColumnBS, "Contact1"));
				textBox2.DataBindings.Clear();
				textBox2.DataBindings.Add(new Binding("Text", ColumnBS, "Contact2"));
				textBox3.DataBindings.Clear();
				textBox3.DataBindings.Add(new Binding("Text", ColumnBS, "Contact3"));
				textBox4.DataBindings.Clear();
				textBox4.DataBindings.Add(new Binding("Text", ColumnBS, "Contact4"));
				textBox5.DataBindings.Clear();
				textBox5.DataBindings.Add(new Binding("Text", ColumnBS, "Contact5"));
				textBox6.DataBindings.Clear();
				textBox6.DataBindings.Add(new Binding("Text", ColumnBS, "Contact6"));
				textBox7.DataBindings.Clear();
				textBox7.DataBindings.Add(new Binding("Text", ColumnBS, "Contact7"));
				textBox8.DataBindings.Clear();
				textBox8.DataBindings.Add(new Binding("Text", ColumnBS, "Contact8"));
				textBox9.DataBindings.Clear();
				textBox9.DataBindings.Add(new Binding("Text", ColumnBS, "Contact9"));
				textBox10.DataBindings.Clear();
				textBox10.DataBindings.Add(new Binding("Text", ColumnBS, "Contact10"));
				
				// Must follow the contact filter above, because patternID.Text is only the stored
				// pattern ID once ContactBS is on the chosen contact.
				ColumnBS.Filter = "ID = '" + patternID.Text + "'";
				
				// An empty caption hides its box, the same as in add mode.
				if (textBox1.Text == "") {
					column1.Hide();
				}

				if (textBox2.Text == "") {
					column2.Hide();
				}

				if (textBox3.Text == "") {
					column3.Hide();
				}

				if (textBox4.Text == "") {
					column4.Hide();
				}

				if (textBox5.Text == "") {
					column5.Hide();
				}

				if (textBox6.Text == "") {
					column6.Hide();
				}

				if (textBox7.Text == "") {
					column7.Hide();
				}

				if (textBox8.Text == "") {
					column8.Hide();
				}

				if (textBox9.Text == "") {
					column9.Hide();
				}

				if (textBox10.Text == "") {
					column10.Hide();
				}
			}
			// These boxes stay bound while hidden; add_Click and save_Click still read pattern,
			// patternID and the three ID boxes.
			pattern.Hide();
			patternID.Hide();
			IDcompany.Hide();
			IDdepartment.Hide();
			IDoffice.Hide();
			companyID.Hide();
			departmentID.Hide();
		}

		/// <summary>
		/// Inserts a new Contact row from the boxes after a Yes/No confirmation.
		/// </summary>
		void add_Click(object sender, System.EventArgs e)
		{
			string warning, adding, confirm;
			warning = rm.GetString("warning");
			adding = rm.GetString("adding");
			confirm = rm.GetString("confirm");
			
			// The dialog uses the "confirm" text as its message and "adding" as its caption; only
			// Yes writes anything.
			DialogResult result1 = MessageBox.Show(confirm, adding,
				MessageBoxButtons.YesNo);
			if(result1 == DialogResult.Yes)
			{
				// VALUES has no column list, so the 26 parameters must follow the Contact table's
				// column order exactly; ID is not among them.
				daContact.InsertCommand = new SqlCommand("INSERT INTO Contact VALUES (@Contact, @Phone, @CellPhone, @OtherPhone, @Email, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Company, @Department, @Office, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @CompanyID, @DepartmentID, @OfficeID)", cs);
				daContact.InsertCommand.Parameters.Add("@Contact", SqlDbType.NVarChar).Value = contact.Text;
				daContact.InsertCommand.Parameters.Add("@Phone", SqlDbType.NVarChar).Value = phone.Text;
				daContact.InsertCommand.Parameters.Add("@CellPhone", SqlDbType.NVarChar).Value = cellphone.Text;
				daContact.InsertCommand.Parameters.Add("@OtherPhone", SqlDbType.NVarChar).Value = otherphone.Text;
				daContact.InsertCommand.Parameters.Add("@Email", SqlDbType.NVarChar).Value = email.Text;
				// Date, time and user come from the session data held in maindata, not from the
				// form's date, time and user boxes, which are only filled in edit mode.
				daContact.InsertCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = maindata.Logindate;
				daContact.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
				daContact.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
				daContact.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = pattern.Text;
				daContact.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = patternID.Text;
				// Names are taken from the combo text, and the matching IDs below from the hidden
				// boxes bound to each list's current row.
				daContact.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = cmbCompany.Text;
				daContact.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = cmbDepartment.Text;
				daContact.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = cmbOffice.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = column1.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = column2.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = column3.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = column4.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = column5.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = column6.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = column7.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = column8.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = column9.Text;
				daContact.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = column10.Text;
				// All three IDs are sent as text, whatever column types the table uses.
				this.daContact.InsertCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = this.IDcompany.Text;
				this.daContact.InsertCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = this.IDdepartment.Text;
				this.daContact.InsertCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = this.IDoffice.Text;
				// ExecuteNonQuery needs an open connection, unlike Fill above, so it is opened and
				// closed around the call.
				cs.Open();
				daContact.InsertCommand.ExecuteNonQuery();
				cs.Close();
				// Closing raises FormClosed, which restores the controls on ContactsAdmin.
				this.Close();
			}
			else
			{
				//preventing it from auto closing
			}
		}
		
		/// <summary>
		/// Writes the boxes back over the Contact row whose ID the ID box shows, after a Yes/No
		/// confirmation.
		/// </summary>
		void save_Click(object sender, System.EventArgs e)
		{
			string warning, saving, confirm;
			warning = rm.GetString("warning");
			saving = rm.GetString("saving");
			confirm = rm.GetString("confirm");
			
			DialogResult result1 = MessageBox.Show(confirm,saving,
				MessageBoxButtons.YesNo);
			if(result1 == DialogResult.Yes)
			{
				// Parameters are matched by name, so the order of the Add calls below does not
				// matter.
				daContact.UpdateCommand = new SqlCommand("UPDATE Contact SET Contact = @Contact, Phone = @Phone, CellPhone = @CellPhone, OtherPhone = @OtherPhone, Email = @Email, Date = @Date, Time = @Time, DatabaseUser = @DatabaseUser, Pattern = @Pattern, PatternID = @PatternID, Company = @Company, Department = @Department, Office = @Office, Collumn1 = @Collumn1, Collumn2 = @Collumn2, Collumn3 = @Collumn3, Collumn4 = @Collumn4, Collumn5 = @Collumn5, Collumn6 = @Collumn6, Collumn7 = @Collumn7, Collumn8 = @Collumn8, Collumn9 = @Collumn9, Collumn10 = @Collumn10, CompanyID = @CompanyID, DepartmentID = @DepartmentID, OfficeID = @OfficeID WHERE ID = @ID", cs);
				// ID.Text comes from the contact row chosen by the filter in Load, so the WHERE
				// clause targets that one row.
				daContact.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID.Text;
				daContact.UpdateCommand.Parameters.Add("@Contact", SqlDbType.NVarChar).Value = contact.Text;
				daContact.UpdateCommand.Parameters.Add("@Phone", SqlDbType.NVarChar).Value = phone.Text;
				daContact.UpdateCommand.Parameters.Add("@CellPhone", SqlDbType.NVarChar).Value = cellphone.Text;
				daContact.UpdateCommand.Parameters.Add("@OtherPhone", SqlDbType.NVarChar).Value = otherphone.Text;
				daContact.UpdateCommand.Parameters.Add("@Email", SqlDbType.NVarChar).Value = email.Text;
				// The stored date, time and user are replaced by the current session's values on
				// every save, whatever the boxes show.
				daContact.UpdateCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = maindata.Logindate;
				daContact.UpdateCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
				daContact.UpdateCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
				daContact.UpdateCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = pattern.Text;
				daContact.UpdateCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = patternID.Text;
				daContact.UpdateCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = cmbCompany.Text;
				daContact.UpdateCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = cmbDepartment.Text;
				daContact.UpdateCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = cmbOffice.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = column1.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = column2.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = column3.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = column4.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = column5.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = column6.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = column7.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = column8.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = column9.Text;
				daContact.UpdateCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = column10.Text;
				daContact.UpdateCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = this.IDcompany.Text;
				daContact.UpdateCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = this.IDdepartment.Text;
				daContact.UpdateCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = this.IDoffice.Text;
				// Opened just for this one command and closed again, as in add_Click.
				cs.Open();
				daContact.UpdateCommand.ExecuteNonQuery();
				cs.Close();
				this.Close();
			}
			else
			{
				//preventing it from auto closing
			}
		}
		
		/// <summary>
		/// Runs however the form closes, by either button or by the window frame. It calls
		/// SendToBack on ContactsAdmin.pn and Show on nine other members of ContactsAdmin.
		/// </summary>
		void ContactsAdmin1_FormClosed(object sender, FormClosedEventArgs e)
		{
			ContactsAdmin.pn.SendToBack();
			ContactsAdmin.l1.Show();
			ContactsAdmin.l2.Show();
			ContactsAdmin.c1.Show();
			ContactsAdmin.c2.Show();
			ContactsAdmin.b1.Show();
			ContactsAdmin.b2.Show();
			ContactsAdmin.b3.Show();
			ContactsAdmin.b4.Show();
			ContactsAdmin.r1.Show();
		}
		
		/// <summary>
		/// Raised whenever the bound company ID changes, that is, each time a different company row
		/// becomes current. It narrows the department list to that company, or empties it when
		/// there is no ID.
		/// </summary>
		void IDcompany_TextChanged(object sender, System.EventArgs e)
		{
			if (IDcompany.Text != "") {
				cmbDepartment.DataSource = DepartmentBS;
				cmbDepartment.DisplayMember = "Department";
				DepartmentBS.Filter = "companyID = '" + IDcompany.Text + "'";
			}
			else {
				cmbDepartment.DataSource = null;
			}
		}
		
		/// <summary>
		/// Second link of the chain: a new current department narrows the office list, so a company
		/// change that moves the department row also reaches the offices.
		/// </summary>
		void IDdepartment_TextChanged(object sender, System.EventArgs e)
		{
			if (IDdepartment.Text != "") {
				cmbOffice.DataSource = OfficeBS;
				cmbOffice.DisplayMember = "Office";
				OfficeBS.Filter = "departmentID = '" + IDdepartment.Text + "'";
			}
			else {
				cmbOffice.DataSource = null;
			}
		}
	}
}
