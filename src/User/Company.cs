/*
 * Maintains a three-level tree of companies, departments and offices kept in SQL Server tables of
 * those names, and lets the user browse it and add, rename or delete entries at any level. Each
 * table is loaded twice: one copy feeds the browse list boxes, and the other feeds the combo boxes
 * used to pick the row an edit acts on, so the two selections move independently. Hidden text
 * boxes bound to each current row's ID fire TextChanged handlers that filter the child level by
 * that ID, which cascades from company to department to office. A radio button chooses the level,
 * a mode button rearranges the form, an action button runs the SQL, and the cancel button restores
 * browsing and reloads every table from the database.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Data.SqlClient;
using System.Reflection;
using System.Drawing;
using System.Resources;
using System.ComponentModel;

namespace User
{
    /// <summary>
    /// Form state lives in control visibility and radio button checks rather than in fields: the
    /// checked radio button picks the table each handler works on, and whichever of add, save and
    /// delete is showing marks the pending action.
    /// </summary>
    public class Company : Form
    {
        /// <summary>
        /// label4, label5 and label6 sit in panel1 and show the row counts that records() writes
        /// for companies, departments and offices in that order.
        /// </summary>
        private Label label6;
        private Label label5;
        private Label label4;
        private TextBox state;
        /// <summary>
        /// Bound to the ID of the current office row in OfficeBS, and read-only, so it only
        /// reflects the list selection.
        /// </summary>
        private TextBox IDoffice;
        /// <summary>
        /// Bound to the ID of the current DepartmentBS row; its TextChanged filters OfficeBS, so
        /// the office list follows the department list.
        /// </summary>
        private TextBox IDdepartment;
        /// <summary>
        /// departmentID and companyID hold the parent keys of the current office and department
        /// rows; they are bound on load and then hidden.
        /// </summary>
        private TextBox departmentID;
        private TextBox companyID;
        /// <summary>
        /// Bound to the ID of the current CompanyBS row; when the company list selection moves, its
        /// text changes and ID_TextChanged narrows DepartmentBS to that company.
        /// </summary>
        private TextBox ID;
        private ListBox listOffice;
        private Label label3;
        private ListBox listDepartment;
        private Label label2;
        private ListBox listCompany;
        private Label label1;
        private GroupBox gb;
        /// <summary>
        /// r1, r2 and r3 select the company, department and office level; the add, change and
        /// delete handlers branch on which one is checked and do nothing when all three are clear.
        /// </summary>
        private RadioButton r3;
        private RadioButton r2;
        private RadioButton r1;
        /// <summary>
        /// delete, add and save are the action buttons that run SQL; btnDelete, btnAdd and btnSave
        /// only switch the form into the matching mode and are hidden while that mode is active.
        /// </summary>
        private Button delete;
        private Button btnAdd;
        private Button add;
        private Button btnSave;
        /// <summary>
        /// Its Visible state doubles as the change-mode flag read by the three combo box
        /// SelectedIndexChanged handlers.
        /// </summary>
        private Button save;
        /// <summary>
        /// Cancel button; it is shown when a level radio button is checked and hidden when it is
        /// cleared, and its click returns the form to browsing.
        /// </summary>
        private Button end;
        /// <summary>
        /// The three combo boxes are drop-down lists bound to the second table copies, so only
        /// existing rows can be picked; their selection sets the hidden copy ID boxes that the SQL
        /// commands read.
        /// </summary>
        private ComboBox cmbCompany;
        private ComboBox cmbDepartment;
        /// <summary>
        /// Holds the name typed for an insert or the edited name for an update; it is the only
        /// user-typed value the SQL commands use.
        /// </summary>
        private TextBox textaddchange;
        /// <summary>
        /// The copy boxes are bound to the current rows of the combo box sources and stay hidden;
        /// IDcopy, IDdepartmentcopy and IDofficecopy supply the row keys that inserts, updates and
        /// deletes use.
        /// </summary>
        private TextBox IDofficecopy;
        private TextBox IDdepartmentcopy;
        private TextBox departmentIDcopy;
        private TextBox companyIDcopy;
        private TextBox IDcopy;
        private ComboBox cmbOffice;
        private Label label10;
        private Panel panel1;
        private Button btnDelete;
        private ToolTip toolTip1;
        /// <summary>
        /// Owns toolTip1, so Dispose releases it together with the form.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// First table set: the browse lists, the bound ID boxes and the counts in records() all
        /// read from these binding sources.
        /// </summary>
        readonly DataSet dsCompany = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip.Text once, when the form is constructed.
        /// Every command shares this one connection and opens and closes it around each execution,
        /// while Fill opens and closes it by itself when it finds it closed.
        /// </summary>
        readonly SqlConnection cs = new SqlConnection(Login.ip.Text);
        readonly SqlDataAdapter daCompany = new SqlDataAdapter();
        readonly BindingSource CompanyBS = new BindingSource();

        readonly DataSet dsDepartment = new DataSet();
        readonly SqlDataAdapter daDepartment= new SqlDataAdapter();
        readonly BindingSource DepartmentBS = new BindingSource();

        readonly DataSet dsOffice = new DataSet();
        readonly SqlDataAdapter daOffice = new SqlDataAdapter();
        readonly BindingSource OfficeBS = new BindingSource();

        /// <summary>
        /// Second table set, filled with the same queries but bound only to the combo boxes;
        /// because the binding sources are separate, picking a target in a combo box never moves
        /// the browse list selection or its filters.
        /// </summary>
        readonly DataSet dsCompany1 = new DataSet();
        readonly SqlDataAdapter daCompany1 = new SqlDataAdapter();
        readonly BindingSource Company1BS = new BindingSource();

        readonly DataSet dsDepartment1 = new DataSet();
        readonly SqlDataAdapter daDepartment1 = new SqlDataAdapter();
        readonly BindingSource Department1BS = new BindingSource();

        readonly DataSet dsOffice1 = new DataSet();
        readonly SqlDataAdapter daOffice1 = new SqlDataAdapter();
        readonly BindingSource Office1BS = new BindingSource();

	    /// <summary>
	    /// These adapters carry only the UPDATE commands that copy a renamed company, department or
	    /// office into the Users, DataDetails and Contact tables.
	    /// </summary>
	    readonly DataSet dsUsers = new DataSet();
	    readonly SqlDataAdapter daUsers = new SqlDataAdapter();
	    readonly BindingSource UsersBS = new BindingSource();
        
        readonly DataSet dsData = new DataSet();
        readonly SqlDataAdapter daData = new SqlDataAdapter();
        readonly BindingSource DataBS = new BindingSource();
        
        readonly DataSet dsContacts = new DataSet();
        readonly SqlDataAdapter daContacts = new SqlDataAdapter();
        readonly BindingSource ContactsBS = new BindingSource();

        /// <summary>
        /// Supplies the message box texts and mode titles by key, such as confirm and companyadd.
        /// </summary>
        readonly ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());

        public Company()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Releases the designer-created components, here toolTip1, before the base form disposes
        /// its controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and lays out every control and wires its event handlers; text, positions and
        /// sizes come from the form's resources through ApplyResources, so those values are changed
        /// there rather than in this method.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            var resources = new ComponentResourceManager(typeof(Company));
            label6 = new Label();
            label5 = new Label();
            label4 = new Label();
            state = new TextBox();
            IDoffice = new TextBox();
            IDdepartment = new TextBox();
            departmentID = new TextBox();
            companyID = new TextBox();
            ID = new TextBox();
            listOffice = new ListBox();
            label3 = new Label();
            listDepartment = new ListBox();
            label2 = new Label();
            listCompany = new ListBox();
            label1 = new Label();
            gb = new GroupBox();
            end = new Button();
            r3 = new RadioButton();
            r2 = new RadioButton();
            r1 = new RadioButton();
            btnSave = new Button();
            save = new Button();
            btnDelete = new Button();
            delete = new Button();
            btnAdd = new Button();
            add = new Button();
            cmbCompany = new ComboBox();
            cmbDepartment = new ComboBox();
            textaddchange = new TextBox();
            IDofficecopy = new TextBox();
            IDdepartmentcopy = new TextBox();
            departmentIDcopy = new TextBox();
            companyIDcopy = new TextBox();
            IDcopy = new TextBox();
            cmbOffice = new ComboBox();
            label10 = new Label();
            panel1 = new Panel();
            toolTip1 = new ToolTip(components);
            gb.SuspendLayout();
            panel1.SuspendLayout();
            SuspendLayout();
            // label6
            resources.ApplyResources(label6, "label6");
            label6.Name = "label6";
            // label5
            resources.ApplyResources(label5, "label5");
            label5.Name = "label5";
            // label4
            resources.ApplyResources(label4, "label4");
            label4.Name = "label4";
            // state
            resources.ApplyResources(state, "state");
            state.Name = "state";
            // IDoffice
            resources.ApplyResources(IDoffice, "IDoffice");
            IDoffice.Name = "IDoffice";
            IDoffice.ReadOnly = true;
            toolTip1.SetToolTip(IDoffice, resources.GetString("IDoffice.ToolTip"));
            // IDdepartment
            resources.ApplyResources(IDdepartment, "IDdepartment");
            IDdepartment.Name = "IDdepartment";
            IDdepartment.ReadOnly = true;
            toolTip1.SetToolTip(IDdepartment, resources.GetString("IDdepartment.ToolTip"));
            IDdepartment.TextChanged += IDdepartment_TextChanged;
            // departmentID
            resources.ApplyResources(departmentID, "departmentID");
            departmentID.Name = "departmentID";
            // companyID
            resources.ApplyResources(companyID, "companyID");
            companyID.Name = "companyID";
            // ID
            resources.ApplyResources(ID, "ID");
            ID.Name = "ID";
            ID.ReadOnly = true;
            toolTip1.SetToolTip(ID, resources.GetString("ID.ToolTip"));
            ID.TextChanged += ID_TextChanged;
            // listOffice
            listOffice.BackColor = Color.WhiteSmoke;
            listOffice.DisplayMember = "Office";
            resources.ApplyResources(listOffice, "listOffice");
            listOffice.FormattingEnabled = true;
            listOffice.Name = "listOffice";
            // label3
            resources.ApplyResources(label3, "label3");
            label3.Name = "label3";
            // listDepartment
            listDepartment.BackColor = Color.WhiteSmoke;
            listDepartment.DisplayMember = "Department";
            resources.ApplyResources(listDepartment, "listDepartment");
            listDepartment.FormattingEnabled = true;
            listDepartment.Name = "listDepartment";
            // label2
            resources.ApplyResources(label2, "label2");
            label2.Name = "label2";
            // listCompany
            listCompany.BackColor = Color.WhiteSmoke;
            listCompany.DisplayMember = "Company";
            resources.ApplyResources(listCompany, "listCompany");
            listCompany.FormattingEnabled = true;
            listCompany.Name = "listCompany";
            // label1
            resources.ApplyResources(label1, "label1");
            label1.Name = "label1";
            // gb
            gb.Controls.Add(end);
            gb.Controls.Add(r3);
            gb.Controls.Add(r2);
            gb.Controls.Add(r1);
            gb.Controls.Add(btnSave);
            gb.Controls.Add(save);
            gb.Controls.Add(btnDelete);
            gb.Controls.Add(delete);
            gb.Controls.Add(btnAdd);
            gb.Controls.Add(add);
            resources.ApplyResources(gb, "gb");
            gb.Name = "gb";
            gb.TabStop = false;
            // end
            end.Image = Properties.Resources.cancel;
            resources.ApplyResources(end, "end");
            end.Name = "end";
            end.UseVisualStyleBackColor = true;
            end.Click += end_Click;
            // r3
            resources.ApplyResources(r3, "r3");
            r3.Name = "r3";
            r3.TabStop = true;
            r3.UseVisualStyleBackColor = true;
            r3.CheckedChanged += r3_CheckedChanged;
            // r2
            resources.ApplyResources(r2, "r2");
            r2.Name = "r2";
            r2.TabStop = true;
            r2.UseVisualStyleBackColor = true;
            r2.CheckedChanged += r2_CheckedChanged;
            // r1
            resources.ApplyResources(r1, "r1");
            r1.Name = "r1";
            r1.TabStop = true;
            r1.UseVisualStyleBackColor = true;
            r1.CheckedChanged += r1_CheckedChanged;
            // btnSave
            btnSave.BackColor = Color.Transparent;
            resources.ApplyResources(btnSave, "btnSave");
            btnSave.Image = Properties.Resources._1384963411_battery_two_thirds;
            btnSave.Name = "btnSave";
            btnSave.UseVisualStyleBackColor = false;
            btnSave.Click += btnSave_Click;
            // save
            save.BackColor = Color.Transparent;
            resources.ApplyResources(save, "save");
            save.ForeColor = Color.Black;
            save.Image = Properties.Resources.save;
            save.Name = "save";
            save.UseVisualStyleBackColor = false;
            save.Click += save_Click;
            // btnDelete
            btnDelete.BackColor = Color.Transparent;
            resources.ApplyResources(btnDelete, "btnDelete");
            btnDelete.Image = Properties.Resources.delete;
            btnDelete.Name = "btnDelete";
            btnDelete.UseVisualStyleBackColor = false;
            btnDelete.Click += btnDelete_Click;
            // delete
            delete.BackColor = Color.Transparent;
            resources.ApplyResources(delete, "delete");
            delete.Image = Properties.Resources.delete;
            delete.Name = "delete";
            delete.UseVisualStyleBackColor = false;
            delete.Click += delete_Click;
            // btnAdd
            btnAdd.BackColor = Color.Transparent;
            resources.ApplyResources(btnAdd, "btnAdd");
            btnAdd.Image = Properties.Resources._new;
            btnAdd.Name = "btnAdd";
            btnAdd.UseVisualStyleBackColor = false;
            btnAdd.Click += btnAdd_Click;
            // add
            add.BackColor = Color.Transparent;
            resources.ApplyResources(add, "add");
            add.ForeColor = Color.Black;
            add.Image = Properties.Resources.add;
            add.Name = "add";
            add.UseVisualStyleBackColor = false;
            add.Click += add_Click;
            // cmbCompany
            cmbCompany.BackColor = Color.WhiteSmoke;
            cmbCompany.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cmbCompany, "cmbCompany");
            cmbCompany.FormattingEnabled = true;
            cmbCompany.Name = "cmbCompany";
            cmbCompany.SelectedIndexChanged += cmbCompany_SelectedIndexChanged;
            // cmbDepartment
            cmbDepartment.BackColor = Color.WhiteSmoke;
            cmbDepartment.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cmbDepartment, "cmbDepartment");
            cmbDepartment.FormattingEnabled = true;
            cmbDepartment.Name = "cmbDepartment";
            cmbDepartment.SelectedIndexChanged += cmbDepartment_SelectedIndexChanged;
            // textaddchange
            textaddchange.BackColor = Color.WhiteSmoke;
            resources.ApplyResources(textaddchange, "textaddchange");
            textaddchange.Name = "textaddchange";
            // IDofficecopy
            resources.ApplyResources(IDofficecopy, "IDofficecopy");
            IDofficecopy.Name = "IDofficecopy";
            // IDdepartmentcopy
            resources.ApplyResources(IDdepartmentcopy, "IDdepartmentcopy");
            IDdepartmentcopy.Name = "IDdepartmentcopy";
            IDdepartmentcopy.TextChanged += IDdepartmentcopy_TextChanged;
            // departmentIDcopy
            resources.ApplyResources(departmentIDcopy, "departmentIDcopy");
            departmentIDcopy.Name = "departmentIDcopy";
            // companyIDcopy
            resources.ApplyResources(companyIDcopy, "companyIDcopy");
            companyIDcopy.Name = "companyIDcopy";
            // IDcopy
            resources.ApplyResources(IDcopy, "IDcopy");
            IDcopy.Name = "IDcopy";
            IDcopy.TextChanged += IDcopy_TextChanged;
            // cmbOffice
            cmbOffice.BackColor = Color.WhiteSmoke;
            cmbOffice.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cmbOffice, "cmbOffice");
            cmbOffice.FormattingEnabled = true;
            cmbOffice.Name = "cmbOffice";
            cmbOffice.SelectedIndexChanged += cmbOffice_SelectedIndexChanged;
            // label10
            resources.ApplyResources(label10, "label10");
            label10.Name = "label10";
            // panel1
            panel1.Controls.Add(label5);
            panel1.Controls.Add(label4);
            panel1.Controls.Add(label6);
            resources.ApplyResources(panel1, "panel1");
            panel1.Name = "panel1";
            // toolTip1
            toolTip1.AutomaticDelay = 100;
            // Company
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = Color.White;
            Controls.Add(panel1);
            Controls.Add(label10);
            Controls.Add(cmbOffice);
            Controls.Add(IDofficecopy);
            Controls.Add(IDdepartmentcopy);
            Controls.Add(departmentIDcopy);
            Controls.Add(companyIDcopy);
            Controls.Add(IDcopy);
            Controls.Add(textaddchange);
            Controls.Add(cmbDepartment);
            Controls.Add(cmbCompany);
            Controls.Add(gb);
            Controls.Add(state);
            Controls.Add(IDoffice);
            Controls.Add(IDdepartment);
            Controls.Add(departmentID);
            Controls.Add(companyID);
            Controls.Add(ID);
            Controls.Add(listOffice);
            Controls.Add(label3);
            Controls.Add(listDepartment);
            Controls.Add(label2);
            Controls.Add(listCompany);
            Controls.Add(label1);
            DoubleBuffered = true;
            FormBorderStyle = FormBorderStyle.Fixed3D;
            Name = "Company";
            ShowIcon = false;
            Load += Company_Load;
            gb.ResumeLayout(false);
            gb.PerformLayout();
            panel1.ResumeLayout(false);
            panel1.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// BindingSource.Count counts only rows that pass the current filter. After ID_TextChanged
        /// filters DepartmentBS to companyID '4', label5 shows the number of departments of company
        /// 4 rather than the table total; OfficeBS behaves the same way for label6.
        /// </summary>
        void records()
        {
            label4.Text = CompanyBS.Count.ToString();
            label5.Text = DepartmentBS.Count.ToString();
            label6.Text = OfficeBS.Count.ToString();
        }
        /// <summary>
        /// Runs when the form loads: it copies captions from the main grid, fills both table sets,
        /// binds the lists and ID boxes, hides the edit controls so the form opens in browse mode,
        /// and applies the first department and office filters.
        /// </summary>
        private void Company_Load(object sender, EventArgs e)
        {
            // The labels and radio captions reuse the header texts of the Company, Department and
            // Office columns in Main.dgdata1, so that grid must already have columns with those
            // names when this form loads.
            label1.Text = Main.dgdata1.Columns["Company"].HeaderText;
            label2.Text = Main.dgdata1.Columns["Department"].HeaderText;
            label3.Text = Main.dgdata1.Columns["Office"].HeaderText;
            r1.Text = Main.dgdata1.Columns["Company"].HeaderText;
            r2.Text = Main.dgdata1.Columns["Department"].HeaderText;
            r3.Text = Main.dgdata1.Columns["Office"].HeaderText;

            // SELECT * fills Tables[0] with every column, including ID, companyID and
            // departmentID, which the bindings and filters below use.
            daCompany.SelectCommand = new SqlCommand("SELECT * from Company", cs);
            // Fill appends rows, so the data set is emptied first to keep a repeated load from
            // duplicating rows in Tables[0].
            dsCompany.Clear();
            daCompany.Fill(dsCompany);
            CompanyBS.DataSource = dsCompany.Tables[0];

            daDepartment.SelectCommand = new SqlCommand("SELECT * from Department", cs);
            dsDepartment.Clear();
            daDepartment.Fill(dsDepartment);
            DepartmentBS.DataSource = dsDepartment.Tables[0];

            daOffice.SelectCommand = new SqlCommand("SELECT * from Office", cs);
            dsOffice.Clear();
            daOffice.Fill(dsOffice);
            OfficeBS.DataSource = dsOffice.Tables[0];

            state.Hide();
            // Clearing comes before adding because a control cannot hold two bindings to its Text
            // property, and adding a second one throws.
            ID.DataBindings.Clear();
            ID.DataBindings.Add("Text", CompanyBS, "ID");
            companyID.DataBindings.Clear();
            companyID.DataBindings.Add("Text", DepartmentBS, "companyID");
            IDdepartment.DataBindings.Clear();
            IDdepartment.DataBindings.Add("Text", DepartmentBS, "ID");
            departmentID.DataBindings.Clear();
            departmentID.DataBindings.Add("Text", OfficeBS, "departmentID");
            IDoffice.DataBindings.Clear();
            IDoffice.DataBindings.Add("Text", OfficeBS, "ID");
            
            // Assigning a binding source as DataSource ties the list selection to that source's
            // current position, which is what updates the bound ID boxes when the user clicks a
            // row.
            listCompany.DataSource = CompanyBS;
            listDepartment.DataSource = DepartmentBS;
            listOffice.DataSource = OfficeBS;
            records();
            // Every control used only while adding, changing or deleting starts hidden.
            companyID.Hide();
            departmentID.Hide();
            end.Hide();
            add.Hide();
            save.Hide();
            delete.Hide();
            cmbCompany.Hide();
            cmbDepartment.Hide();
            cmbOffice.Hide();
            textaddchange.Hide();
            label10.Hide();
            IDcopy.Hide();
            IDdepartmentcopy.Hide();
            IDofficecopy.Hide();
            companyIDcopy.Hide();
            departmentIDcopy.Hide();

            // Second copy for the combo boxes, loaded with the same three queries.
            daCompany1.SelectCommand = new SqlCommand("SELECT * from Company", cs); 
            dsCompany1.Clear(); 
            daCompany1.Fill(dsCompany1); 
            Company1BS.DataSource = dsCompany1.Tables[0];
            daDepartment1.SelectCommand = new SqlCommand("SELECT * from Department", cs); 
            dsDepartment1.Clear(); 
            daDepartment1.Fill(dsDepartment1);
            Department1BS.DataSource = dsDepartment1.Tables[0];
            daOffice1.SelectCommand = new SqlCommand("SELECT * from Office", cs); 
            dsOffice1.Clear(); 
            daOffice1.Fill(dsOffice1); 
            Office1BS.DataSource = dsOffice1.Tables[0];

            cmbCompany.DataSource = Company1BS;
            cmbCompany.DisplayMember = "Company";
            cmbDepartment.DataSource = Department1BS;
            cmbDepartment.DisplayMember = "Department";
            cmbOffice.DataSource = Office1BS;
            cmbOffice.DisplayMember = "Office";

            // Same binding pattern as above but on the combo sources, so the copy boxes track the
            // combo selections.
            IDcopy.DataBindings.Clear();
            IDcopy.DataBindings.Add("Text", Company1BS, "ID");
            companyIDcopy.DataBindings.Clear();
            companyIDcopy.DataBindings.Add("Text", Department1BS, "companyID");
            IDdepartmentcopy.DataBindings.Clear();
            IDdepartmentcopy.DataBindings.Add("Text", Department1BS, "ID");
            departmentIDcopy.DataBindings.Clear();
            departmentIDcopy.DataBindings.Add("Text", Office1BS, "departmentID");
            IDofficecopy.DataBindings.Clear();
            IDofficecopy.DataBindings.Add("Text", Office1BS, "ID");

            // Applies the department filter for the company row that is current after binding,
            // using the same logic as ID_TextChanged; with company ID 2 the filter string is
            // companyID = '2'. With no companies, the department list is unbound and shows
            // nothing.
            if (ID.Text != "")
            {
                listDepartment.DataSource = DepartmentBS;
                listDepartment.DisplayMember = "Department";
                DepartmentBS.Filter = "companyID = '" + ID.Text + "'";
                records();
            }
            else
            {
                listDepartment.DataSource = null;
                records();
            }
            // In the same way, narrows offices to the current department, so both browse lists
            // agree before the user clicks anything.
            if (IDdepartment.Text != "")
            {
                listOffice.DataSource = OfficeBS;
                listOffice.DisplayMember = "Office";
                OfficeBS.Filter = "departmentID = '" + IDdepartment.Text + "'";
                records();
            }
            else
            {
                listOffice.DataSource = null;
                records();
            }
        }
        /// <summary>
        /// Switches to add mode for the checked level. The other radio buttons are disabled so the
        /// level cannot change mid-entry, and the add button and name box appear. Parent combo
        /// boxes are shown as the level needs: none for a company, the company list for a
        /// department, and the company and department lists for an office.
        /// </summary>
        private void btnAdd_Click(object sender, EventArgs e) //ADD DESIGN
        {
            // Title shown in label10 while adding; the same key is used for all three levels.
            var addingtitle = rm.GetString("companyadd");
            //COMPANY
            if (r1.Checked)
            {
                r2.Enabled = false;
                r3.Enabled = false;
                btnAdd.Hide();
                add.Show();
                btnSave.Hide();
                btnDelete.Hide();
                delete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                textaddchange.Show();
                label10.Show();
                label10.Text = addingtitle;
            }
            //DEPARTMENT
            if (r2.Checked)
            {
                r1.Enabled = false;
                r3.Enabled = false;
                btnAdd.Hide();
                add.Show();
                btnSave.Hide();
                btnDelete.Hide();
                delete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
                textaddchange.Show();
                label10.Show();
                label10.Text = addingtitle;
            }
            //OFFICE
            if (r3.Checked)
            {
                r1.Enabled = false;
                r2.Enabled = false;
                btnAdd.Hide();
                add.Show();
                btnSave.Hide();
                btnDelete.Hide();
                delete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
                cmbDepartment.Show();
                textaddchange.Show();
                label10.Show();
                label10.Text = addingtitle;
            }
        }
        /// <summary>
        /// Checking a level hides the browse lists, labels and ID boxes and shows the cancel
        /// button; clearing it only hides the cancel button, because end_Click restores the rest.
        /// </summary>
        private void r1_CheckedChanged(object sender, EventArgs e)
        {
            if (r1.Checked)
            {
                end.Show();
                r2.Checked = false;
                r2.Checked = false;
                listCompany.Hide();
                listDepartment.Hide();
                listOffice.Hide();

                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();

                ID.Hide();
                IDdepartment.Hide();
                IDoffice.Hide();
            }
            else
            {
                end.Hide();
            }
        }
        /// <summary>
        /// Same layout switch as r1_CheckedChanged, for the department level.
        /// </summary>
        private void r2_CheckedChanged(object sender, EventArgs e)
        {
            if (r2.Checked)
            {
                end.Show();
                r1.Checked = false;
                r3.Checked = false;
                listCompany.Hide();
                listDepartment.Hide();
                listOffice.Hide();

                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();

                ID.Hide();
                IDdepartment.Hide();
                IDoffice.Hide();
            }
            else
            {
                end.Hide();
            }
        }
        /// <summary>
        /// Same layout switch, for the office level.
        /// </summary>
        private void r3_CheckedChanged(object sender, EventArgs e)
        {
            if (r3.Checked)
            {
                end.Show();
                r1.Checked = false;
                r2.Checked = false;
                listCompany.Hide();
                listDepartment.Hide();
                listOffice.Hide();

                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();

                ID.Hide();
                IDdepartment.Hide();
                IDoffice.Hide();
            }
            else
            {
                end.Hide();
            }
        }
        /// <summary>
        /// Returns to browse mode. It clears and re-enables the radio buttons, swaps the action
        /// buttons for the mode buttons, shows the lists again, and refills all six data sets so
        /// that inserts, renames and deletes made in edit mode appear. delete_Click reaches it
        /// through end.PerformClick.
        /// </summary>
        private void end_Click(object sender, EventArgs e) //CANCEL DESIGN
        {
            // Clearing the radio buttons also runs their CheckedChanged handlers, which hide the
            // cancel button as well.
            r1.Checked = false;
            r2.Checked = false;
            r3.Checked = false;

            r1.Enabled = true;
            r2.Enabled = true;
            r3.Enabled = true;

            listCompany.Show();
            listDepartment.Show();
            listOffice.Show();

            label1.Show();
            label2.Show();
            label3.Show();

            add.Hide();
            save.Hide();
            end.Hide();
            cmbCompany.Hide();
            cmbDepartment.Hide();
            cmbOffice.Hide();
            textaddchange.Hide();
            label10.Hide();

            btnAdd.Show();
            btnSave.Show();
            btnDelete.Show();
            panel1.Show();
            delete.Hide();
            ID.Show();
            IDdepartment.Show();
            IDoffice.Show();

            // Refills both sets; the list boxes and combo boxes stay bound to the same binding
            // sources and pick up the new rows when DataSource is reassigned.
            daCompany.SelectCommand = new SqlCommand("SELECT * from Company", cs); 
            dsCompany.Clear(); 
            daCompany.Fill(dsCompany); 
            CompanyBS.DataSource = dsCompany.Tables[0]; 
            
            daDepartment.SelectCommand = new SqlCommand("SELECT * from Department", cs);
            dsDepartment.Clear();
            daDepartment.Fill(dsDepartment);
            DepartmentBS.DataSource = dsDepartment.Tables[0];

            daOffice.SelectCommand = new SqlCommand("SELECT * from Office", cs);
            dsOffice.Clear();
            daOffice.Fill(dsOffice);
            OfficeBS.DataSource = dsOffice.Tables[0];

            daCompany1.SelectCommand = new SqlCommand("SELECT * from Company", cs);
            dsCompany1.Clear();
            daCompany1.Fill(dsCompany1);
            Company1BS.DataSource = dsCompany1.Tables[0];
            daDepartment1.SelectCommand = new SqlCommand("SELECT * from Department", cs);
            dsDepartment1.Clear();
            daDepartment1.Fill(dsDepartment1);
            Department1BS.DataSource = dsDepartment1.Tables[0];
            daOffice1.SelectCommand = new SqlCommand("SELECT * from Office", cs);
            dsOffice1.Clear();
            daOffice1.Fill(dsOffice1);
            Office1BS.DataSource = dsOffice1.Tables[0];
        // Counts are taken last, after every source holds fresh rows.
        records();
        }
        /// <summary>
        /// Inserts one row at the checked level after a blank check and a Yes/No confirmation;
        /// answering No leaves the form in add mode with the typed text kept.
        /// </summary>
        private void add_Click(object sender, EventArgs e) //INSERT ACTION
        {

            var warningblankentry = rm.GetString("blankcompany");
            var warning = rm.GetString("warning");
            var confirm = rm.GetString("confirm");
            var successful = rm.GetString("successful");
            var blankdepartment = rm.GetString("blankdepartment");
            var blankoffice = rm.GetString("blankoffice");
            var adding = rm.GetString("adding");

            //COMPANY
            if (r1.Checked)
            {
                // Only an empty string counts as blank; any other text, spaces included, goes to
                // the insert as typed.
                if (textaddchange.Text == "")
                {
                    MessageBox.Show(warningblankentry, warning);
                }
                else
                {
                    var dialogResult = MessageBox.Show(confirm, adding, MessageBoxButtons.YesNo);
                    if (dialogResult == DialogResult.Yes)
                    {
                        // The insert lists no columns, so values must match the table's column
                        // order: here the name alone, and for the other levels the name followed
                        // by the parent IDs.
                        daCompany1.InsertCommand = new SqlCommand("INSERT INTO Company VALUES (@Company)", cs);
                        daCompany1.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        int row;
                        // The finally closes the connection even when the insert throws; the
                        // exception still reaches the caller.
                        try { row = daCompany1.InsertCommand.ExecuteNonQuery(); }
                        finally { cs.Close(); }
                        // A success message appears only when the server reports at least one
                        // affected row.
                        if (row >= 1) MessageBox.Show(successful);
                        // The form stays in add mode with the radio buttons still locked, and the
                        // new row is not shown in the lists or combo boxes until end_Click reloads
                        // them.
                        textaddchange.Clear();
                        textaddchange.Hide();
                        add.Hide();
                        btnAdd.Show();
                        label10.Hide();

                records();
                    }
                    else
                    {
                    }
                }
            }
            //DEPARTMENT
            if (r2.Checked)
            {
                if (textaddchange.Text == "")
                {
                    MessageBox.Show(blankdepartment, warning);
                }
                else
                {
                    var dialogResult = MessageBox.Show(confirm, adding, MessageBoxButtons.YesNo);
                    if (dialogResult == DialogResult.Yes)
                    {
                        // The parent company ID comes from IDcopy, that is, the row currently
                        // chosen in cmbCompany.
                        daDepartment1.InsertCommand = new SqlCommand("INSERT INTO Department VALUES (@Department, @companyID)", cs);
                        daDepartment1.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = textaddchange.Text;
                        daDepartment1.InsertCommand.Parameters.Add("@companyID", SqlDbType.NVarChar).Value = IDcopy.Text;
                        cs.Open();
                        var row = daDepartment1.InsertCommand.ExecuteNonQuery();
                        cs.Close();
                        if (row >= 1) MessageBox.Show(successful);
                        textaddchange.Clear();
                        textaddchange.Hide();
                        add.Hide();
                        btnAdd.Show();
                        label10.Hide();
                        records();
                    }
                    else
                    {
                    }
                }
            }
            //OFFICE
            if (r3.Checked)
            {
                if (textaddchange.Text == "")
                {
                    MessageBox.Show(blankoffice, warning);
                }
                else
                {
                   var dialogResult = MessageBox.Show(confirm, adding, MessageBoxButtons.YesNo);
                    if (dialogResult == DialogResult.Yes)
                    {
                        // Both parent keys come from the combo selections: the department from
                        // cmbDepartment through IDdepartmentcopy, and the company from cmbCompany
                        // through IDcopy. Because cmbDepartment is filtered to the chosen company,
                        // the two keys stay consistent.
                        daOffice1.InsertCommand = new SqlCommand("INSERT INTO Office VALUES (@Office, @departmentID, @companyID)", cs);
                        daOffice1.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = textaddchange.Text;
                        daOffice1.InsertCommand.Parameters.Add("@departmentID", SqlDbType.NVarChar).Value = IDdepartmentcopy.Text;
                        daOffice1.InsertCommand.Parameters.Add("@companyID", SqlDbType.NVarChar).Value = IDcopy.Text;
                        cs.Open();
                        var row = daOffice1.InsertCommand.ExecuteNonQuery();
                        cs.Close();
                        if (row >= 1) MessageBox.Show(successful);
                        textaddchange.Clear();
                        textaddchange.Hide();
                        add.Hide();
                        btnAdd.Show();
                        label10.Hide();
                        records();
                    }
                    else
                    {
                    }
                }
            }
        }
        
        /// <summary>
        /// Runs when cmbCompany's selection moves Company1BS. It narrows Department1BS to that
        /// company so cmbDepartment lists only its departments, which in turn changes
        /// IDdepartmentcopy and refilters the offices. An empty ID unbinds cmbDepartment.
        /// </summary>
        private void IDcopy_TextChanged(object sender, EventArgs e) //FILTERING COMPANY
        {
            //COMPANY (FILTER DEPARTMENT)
            if (IDcopy.Text != "")
            {
                cmbDepartment.DataSource = Department1BS;
                cmbDepartment.DisplayMember = "Department";
                Department1BS.Filter = "companyID = '" + IDcopy.Text + "'";
                // records() counts only the browse sources, so these combo filters do not change
                // the displayed totals.
                records();
            }
            else
            {
                cmbDepartment.DataSource = null;
            }
        }
        /// <summary>
        /// Second step of the combo cascade: narrows Office1BS to the department in
        /// IDdepartmentcopy, for example departmentID = '5', or unbinds cmbOffice when no
        /// department is current.
        /// </summary>
        private void IDdepartmentcopy_TextChanged(object sender, EventArgs e) //FILTERING DEPARTMENT
        {
            //DEPARTMENT (FILTER OFFICE)
            if (IDdepartmentcopy.Text != "")
            {
                cmbOffice.DataSource = Office1BS;
                cmbOffice.DisplayMember = "Office";
                Office1BS.Filter = "departmentID = '" + IDdepartmentcopy.Text + "'";
                records();
            }
            else
            {
                cmbOffice.DataSource = null;
            }
        }
        /// <summary>
        /// Browse-side cascade driven by the company list: narrows DepartmentBS to the current
        /// company and recounts, or unbinds the department list when there is no current company.
        /// </summary>
        private void ID_TextChanged(object sender, EventArgs e) //FILTERING COMPANY
        {
            //COMPANY (FILTER DEPARTMENT)
            if (ID.Text != "")
            {
                listDepartment.DataSource = DepartmentBS;
                listDepartment.DisplayMember = "Department";
                DepartmentBS.Filter = "companyID = '" + ID.Text + "'";
                records();
            }
            else
            {
                listDepartment.DataSource = null;
                records();
            }
        }
        /// <summary>
        /// Browse-side cascade from the department list to the office list, following the same
        /// pattern as ID_TextChanged.
        /// </summary>
        private void IDdepartment_TextChanged(object sender, EventArgs e) //FILTERING DEPARTMENT
        {
            //DEPARTMENT (FILTER OFFICE)
            if (IDdepartment.Text != "")
            {
                listOffice.DataSource = OfficeBS;
                listOffice.DisplayMember = "Office";
                OfficeBS.Filter = "departmentID = '" + IDdepartment.Text + "'";
                records();
            }
            else
            {
                listOffice.DataSource = null;
                records();
            }
        }

        /// <summary>
        /// Switches to change mode for the checked level: the combo path down to that level is
        /// shown, and the name box is prefilled with the selected row's name, which the combo
        /// handlers keep in step as the selection changes.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e) //CHANGE DESIGN
        {
            var updatingtitle = rm.GetString("companychange");
            //COMPANY
            if (r1.Checked)
            {
                r2.Enabled = false;
                r3.Enabled = false;
                btnAdd.Hide();
                save.Show();
                btnSave.Hide();
                btnDelete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
                textaddchange.Show();
                label10.Show();
                label10.Text = updatingtitle;
                // Seeds the text from the current selection because SelectedIndexChanged does not
                // fire until the user picks a different row.
                textaddchange.Text = cmbCompany.Text;
            }
            //DEPARTMENT
            if (r2.Checked)
            {
                r1.Enabled = false;
                r3.Enabled = false;
                btnAdd.Hide();
                save.Show();
                btnSave.Hide();
                btnDelete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
                cmbDepartment.Show();
                textaddchange.Show();
                label10.Show();
                label10.Text = updatingtitle;
                textaddchange.Text = cmbDepartment.Text;
            }
            //OFFICE
            if (r3.Checked)
            {
                r1.Enabled = false;
                r2.Enabled = false;
                btnAdd.Hide();
                save.Show();
                btnSave.Hide();
                btnDelete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
                cmbDepartment.Show();
                cmbOffice.Show();
                textaddchange.Show();
                label10.Show();
                label10.Text = updatingtitle;
                textaddchange.Text = cmbOffice.Text;
            }
        }

        /// <summary>
        /// Only in company change mode does a new selection replace the typed name; in other modes
        /// cmbCompany only drives the department filter through IDcopy.
        /// </summary>
        private void cmbCompany_SelectedIndexChanged(object sender, EventArgs e)
        {
            //COMPANY
            if (r1.Checked && save.Visible)
            {
                textaddchange.Text = cmbCompany.Text;
            }
        }
        /// <summary>
        /// Same rule for departments: the name box follows cmbDepartment only while a department is
        /// being changed.
        /// </summary>
        private void cmbDepartment_SelectedIndexChanged(object sender, EventArgs e)
        {
            //DEPARTMENT
            if (r2.Checked && save.Visible)
            {
                textaddchange.Text = cmbDepartment.Text;
            }
        }
        /// <summary>
        /// Same rule for offices.
        /// </summary>
        private void cmbOffice_SelectedIndexChanged(object sender, EventArgs e)
        {
            //OFFICE
            if (r3.Checked && save.Visible)
            {
                textaddchange.Text = cmbOffice.Text;
            }
        }

        /// <summary>
        /// Renames the selected row at the checked level, then writes the new name into the Users,
        /// DataDetails and Contact rows that hold the same ID, so those tables carry the new name
        /// too. An empty name box makes the click do nothing.
        /// </summary>
        private void save_Click(object sender, EventArgs e) //UPDATE ACTION
        {
            var warningblankentry = rm.GetString("blankcompany");
            var warning = rm.GetString("warning");
            var confirm = rm.GetString("confirm");
            var successful = rm.GetString("successful");
            var blankdepartment = rm.GetString("blankdepartment");
            var blankoffice = rm.GetString("blankoffice");
            var saving = rm.GetString("saving");

            //COMPANY
            if (r1.Checked && textaddchange.Text != "")
            {
                if (textaddchange.Text == "")
                {
                    MessageBox.Show(warningblankentry, warning);
                }
                else
                {
                    var dialogResult = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                    if (dialogResult == DialogResult.Yes)
                    {
                        //COMPANY UPDATE
                        daCompany1.UpdateCommand = new SqlCommand("UPDATE Company SET Company = @Company WHERE ID = @ID", cs);
                        // Matches the company by the ID of the row chosen in cmbCompany; @ID is
                        // added before @Company, which works because SqlClient binds parameters by
                        // name.
                        daCompany1.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = IDcopy.Text;
                        daCompany1.UpdateCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        var row = daCompany1.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        
                        //UPDATE EVERYTHING ELSE
                        daUsers.UpdateCommand = new SqlCommand("UPDATE Users SET Company = @Company WHERE CompanyID = @CompanyID", cs);
                        // The Users, DataDetails and Contact updates run one after another with
                        // the same ID and name, each opening and closing the connection, and their
                        // affected-row counts are not checked.
                        daUsers.UpdateCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = IDcopy.Text;
                        daUsers.UpdateCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daUsers.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        daData.UpdateCommand = new SqlCommand("UPDATE DataDetails SET Company = @Company WHERE CompanyID = @CompanyID", cs);
                        daData.UpdateCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = IDcopy.Text;
                        daData.UpdateCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daData.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        daContacts.UpdateCommand = new SqlCommand("UPDATE Contact SET Company = @Company WHERE CompanyID = @CompanyID", cs);
                        daContacts.UpdateCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = IDcopy.Text;
                        daContacts.UpdateCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daContacts.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        
                        // Success is judged on the Company update alone; renaming company 3 gives
                        // row 1 whether or not any Users, DataDetails or Contact rows matched.
                        if (row >= 1) MessageBox.Show(successful);
                        // Swaps the save action button back to btnSave, while the radio buttons
                        // stay locked until end_Click.
                        textaddchange.Clear();
                        textaddchange.Hide();
                        save.Hide();
                        btnSave.Show();
                        label10.Hide();        

                        //REFRESH SOURCES

            daCompany.SelectCommand = new SqlCommand("SELECT * from Company", cs); 
            // Reloads both table sets so the lists and combo boxes show the new name at once,
            // without waiting for end_Click.
            dsCompany.Clear(); 
            daCompany.Fill(dsCompany); 
            CompanyBS.DataSource = dsCompany.Tables[0];
            daDepartment.SelectCommand = new SqlCommand("SELECT * from Department", cs);
            dsDepartment.Clear();
            daDepartment.Fill(dsDepartment);
            DepartmentBS.DataSource = dsDepartment.Tables[0];
            daOffice.SelectCommand = new SqlCommand("SELECT * from Office", cs);
            dsOffice.Clear();
            daOffice.Fill(dsOffice);
            OfficeBS.DataSource = dsOffice.Tables[0];
            daCompany1.SelectCommand = new SqlCommand("SELECT * from Company", cs);
            dsCompany1.Clear();
            daCompany1.Fill(dsCompany1);
            Company1BS.DataSource = dsCompany1.Tables[0];
            daDepartment1.SelectCommand = new SqlCommand("SELECT * from Department", cs);
            dsDepartment1.Clear();
            daDepartment1.Fill(dsDepartment1);
            Department1BS.DataSource = dsDepartment1.Tables[0];
            daOffice1.SelectCommand = new SqlCommand("SELECT * from Office", cs);
            dsOffice1.Clear();
            daOffice1.Fill(dsOffice1);
            Office1BS.DataSource = dsOffice1.Tables[0];

            records();
                    }
                    else
                    {
                    }
                }
            }
            //DEPARTMENT
            if (r2.Checked && textaddchange.Text != "")
            {
                if (textaddchange.Text == "")
                {
                    MessageBox.Show(blankdepartment, warning);
                }
                else
                {
                    var dialogResult = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                    if (dialogResult == DialogResult.Yes)
                    {
                        // The department rename is keyed by IDdepartmentcopy, the department
                        // chosen in cmbDepartment.
                        daDepartment1.UpdateCommand = new SqlCommand("UPDATE Department SET Department = @Department WHERE ID = @ID", cs);
                        daDepartment1.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = IDdepartmentcopy.Text;
                        daDepartment1.UpdateCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        var row = daDepartment1.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        // In this branch, the success message appears before the copies in Users,
                        // DataDetails and Contact are updated, so it reports only the Department
                        // update.
                        if (row >= 1) MessageBox.Show(successful);
                        
                        // Users, DataDetails and Contact rows are matched on DepartmentID, the ID
                        // of the renamed Department row.
                        daUsers.UpdateCommand = new SqlCommand("UPDATE Users SET Department = @Department WHERE DepartmentID = @DepartmentID", cs);
                        daUsers.UpdateCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = IDdepartmentcopy.Text;
                        daUsers.UpdateCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daUsers.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        daData.UpdateCommand = new SqlCommand("UPDATE DataDetails SET Department = @Department WHERE DepartmentID = @DepartmentID", cs);
                        daData.UpdateCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = IDdepartmentcopy.Text;
                        daData.UpdateCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daData.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        daContacts.UpdateCommand = new SqlCommand("UPDATE Contact SET Department = @Department WHERE DepartmentID = @DepartmentID", cs);
                        daContacts.UpdateCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = IDdepartmentcopy.Text;
                        daContacts.UpdateCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daContacts.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        
                        textaddchange.Clear();
                        textaddchange.Hide();
                        save.Hide();
                        btnSave.Show();
                        label10.Hide();

                        //REFRESH SOURCES
                        daCompany.SelectCommand = new SqlCommand("SELECT * from Company", cs);
                        // Full reload of both sets, as in the company branch.
                        dsCompany.Clear();
                        daCompany.Fill(dsCompany);
                        CompanyBS.DataSource = dsCompany.Tables[0];
                        daDepartment.SelectCommand = new SqlCommand("SELECT * from Department", cs);
                        dsDepartment.Clear();
                        daDepartment.Fill(dsDepartment);
                        DepartmentBS.DataSource = dsDepartment.Tables[0];
                        daOffice.SelectCommand = new SqlCommand("SELECT * from Office", cs);
                        dsOffice.Clear();
                        daOffice.Fill(dsOffice);
                        OfficeBS.DataSource = dsOffice.Tables[0];
                        daCompany1.SelectCommand = new SqlCommand("SELECT * from Company", cs);
                        dsCompany1.Clear();
                        daCompany1.Fill(dsCompany1);
                        Company1BS.DataSource = dsCompany1.Tables[0];
                        daDepartment1.SelectCommand = new SqlCommand("SELECT * from Department", cs);
                        dsDepartment1.Clear();
                        daDepartment1.Fill(dsDepartment1);
                        Department1BS.DataSource = dsDepartment1.Tables[0];
                        daOffice1.SelectCommand = new SqlCommand("SELECT * from Office", cs);
                        dsOffice1.Clear();
                        daOffice1.Fill(dsOffice1);
                        Office1BS.DataSource = dsOffice1.Tables[0];
                        records();

                    }
                    else
                    {
                    }
                }
            }
            //OFFICE
            if (r3.Checked && textaddchange.Text != "")
            {
                if (textaddchange.Text == "")
                {
                    MessageBox.Show(blankoffice, warning);
                }
                else
                {
                   var dialogResult = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                    if (dialogResult == DialogResult.Yes)
                    {
                        // The office rename is keyed by IDofficecopy, the office chosen in
                        // cmbOffice.
                        daOffice1.UpdateCommand = new SqlCommand("UPDATE Office SET Office = @Office WHERE ID = @ID", cs);
                        daOffice1.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = IDofficecopy.Text;
                        daOffice1.UpdateCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                       var row = daOffice1.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        if (row >= 1) MessageBox.Show(successful);

                        // The copies follow the same pattern and are matched on OfficeID.
                        daUsers.UpdateCommand = new SqlCommand("UPDATE Users SET Office = @Office WHERE OfficeID = @OfficeID", cs);
                        daUsers.UpdateCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = IDofficecopy.Text;
                        daUsers.UpdateCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daUsers.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        daData.UpdateCommand = new SqlCommand("UPDATE DataDetails SET Office = @Office WHERE OfficeID = @OfficeID", cs);
                        daData.UpdateCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = IDofficecopy.Text;
                        daData.UpdateCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daData.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        daContacts.UpdateCommand = new SqlCommand("UPDATE Contact SET Office = @Office WHERE OfficeID = @OfficeID", cs);
                        daContacts.UpdateCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = IDofficecopy.Text;
                        daContacts.UpdateCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = textaddchange.Text;
                        cs.Open();
                        daContacts.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        
                        textaddchange.Clear();
                        textaddchange.Hide();
                        save.Hide();
                        btnSave.Show();
                        label10.Hide();

                        //REFRESH SOURCES
                        daCompany.SelectCommand = new SqlCommand("SELECT * from Company", cs);
                        // Full reload of both sets, as in the other branches.
                        dsCompany.Clear();
                        daCompany.Fill(dsCompany);
                        CompanyBS.DataSource = dsCompany.Tables[0];
                        daDepartment.SelectCommand = new SqlCommand("SELECT * from Department", cs);
                        dsDepartment.Clear();
                        daDepartment.Fill(dsDepartment);
                        DepartmentBS.DataSource = dsDepartment.Tables[0];
                        daOffice.SelectCommand = new SqlCommand("SELECT * from Office", cs);
                        dsOffice.Clear();
                        daOffice.Fill(dsOffice);
                        OfficeBS.DataSource = dsOffice.Tables[0];
                        daCompany1.SelectCommand = new SqlCommand("SELECT * from Company", cs);
                        dsCompany1.Clear();
                        daCompany1.Fill(dsCompany1);
                        Company1BS.DataSource = dsCompany1.Tables[0];
                        daDepartment1.SelectCommand = new SqlCommand("SELECT * from Department", cs);
                        dsDepartment1.Clear();
                        daDepartment1.Fill(dsDepartment1);
                        Department1BS.DataSource = dsDepartment1.Tables[0];
                        daOffice1.SelectCommand = new SqlCommand("SELECT * from Office", cs);
                        dsOffice1.Clear();
                        daOffice1.Fill(dsOffice1);
                        Office1BS.DataSource = dsOffice1.Tables[0];
                        records();
                    }
                    else
                    {
                    }
                }
            }
        }
        //DELETE ACTION
        private void delete_Click(object sender, EventArgs e)
        {
            // Deletes the row chosen in the combo boxes at the checked level, together with its
            // children, after a Yes/No confirmation; the company and department cases remove
            // dependent rows by their parent key.
            var warning = rm.GetString("warning");
            var confirm = rm.GetString("confirm");
            var deleting = rm.GetString("deleting");
            var successful = rm.GetString("successful");
            
            //COMPANY
            if (r1.Checked)
            {
                var dialogResult = MessageBox.Show(confirm, deleting, MessageBoxButtons.YesNo);
                if (dialogResult == DialogResult.Yes)
                {
                    // All three commands are built before the connection opens and then run on it
                    // in order: the company, its departments, then its offices, each matched on
                    // the ID in IDcopy.
                    daCompany1.DeleteCommand = new SqlCommand("DELETE FROM Company WHERE ID = @ID", cs);
                    daCompany1.DeleteCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = IDcopy.Text;
                    daDepartment1.DeleteCommand = new SqlCommand("DELETE FROM Department WHERE companyID = @companyID", cs);
                    daDepartment1.DeleteCommand.Parameters.Add("@companyID", SqlDbType.NVarChar).Value = IDcopy.Text;
                    daOffice1.DeleteCommand = new SqlCommand("DELETE FROM Office WHERE companyID = @companyID", cs);
                    daOffice1.DeleteCommand.Parameters.Add("@companyID", SqlDbType.NVarChar).Value = IDcopy.Text;
                    cs.Open();
                    var row = daCompany1.DeleteCommand.ExecuteNonQuery();
                    // row sums the three counts, so deleting one company with 2 departments and 3
                    // offices gives 6, and any non-zero total shows the success message.
                    row += daDepartment1.DeleteCommand.ExecuteNonQuery();
                    row += daOffice1.DeleteCommand.ExecuteNonQuery();
                    cs.Close();
                    if (row >= 1) MessageBox.Show(successful);
                    cmbCompany.Hide();
                    cmbCompany.ResetText();
                    delete.Hide();
                    btnDelete.Show();
                    // PerformClick raises Click only while end is visible and enabled, which holds
                    // here because a level radio button is checked; end_Click then restores
                    // browsing and reloads the data.
                    end.PerformClick();
                }
                else
                {
                }

            }

            //DEPARTMENT
            if (r2.Checked)
            {
                var dialogResult = MessageBox.Show(confirm, deleting, MessageBoxButtons.YesNo);
                if (dialogResult == DialogResult.Yes)
                {
                    // Deletes the department and every office whose departmentID matches it;
                    // offices of other departments in the same company stay.
                    daDepartment1.DeleteCommand = new SqlCommand("DELETE FROM Department WHERE ID = @ID", cs);
                    daDepartment1.DeleteCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = IDdepartmentcopy.Text;
                    daOffice1.DeleteCommand = new SqlCommand("DELETE FROM Office WHERE departmentID = @departmentID", cs);
                    daOffice1.DeleteCommand.Parameters.Add("@departmentID", SqlDbType.NVarChar).Value = IDdepartmentcopy.Text;
                    cs.Open();
                    // Counts add up as in the company case, so 1 department plus 4 offices gives
                    // 5.
                    var row = daDepartment1.DeleteCommand.ExecuteNonQuery();
                    row += daOffice1.DeleteCommand.ExecuteNonQuery();
                    cs.Close();
                    if (row >= 1) MessageBox.Show(successful);
                    cmbCompany.Hide();
                    cmbDepartment.Hide();
                    cmbCompany.ResetText();
                    cmbDepartment.ResetText();
                    delete.Hide();
                    btnDelete.Show();
                    end.PerformClick();
                }
                else
                {
                }
            }

            //OFFICE
            if (r3.Checked)
            {
                var dialogResult = MessageBox.Show(confirm, deleting, MessageBoxButtons.YesNo);
                if (dialogResult == DialogResult.Yes)
                {
                    // An office has no child rows here, so only its own row is removed.
                    daOffice1.DeleteCommand = new SqlCommand("DELETE FROM Office WHERE ID = @ID", cs);
                    daOffice1.DeleteCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = IDofficecopy.Text;
                    cs.Open();
                    var row = daOffice1.DeleteCommand.ExecuteNonQuery();
                    cs.Close();
                    if (row >= 1) MessageBox.Show(successful);
                    cmbCompany.Hide();
                    cmbDepartment.Hide();
                    cmbOffice.Hide();
                    cmbCompany.ResetText();
                    cmbDepartment.ResetText();
                    cmbOffice.ResetText();
                    delete.Hide();
                    btnDelete.Show();
                    end.PerformClick();
                }
                else
                {
                }
            }
        }
        /// <summary>
        /// Switches to delete mode: it shows the delete action button and the combo boxes down to
        /// the checked level so the user can pick the row to remove. Unlike add and change mode, no
        /// name box is shown.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e) //DELETE DESIGN
        {
            //COMPANY
            if (r1.Checked)
            {
                r2.Enabled = false;
                r3.Enabled = false;
                btnAdd.Hide();
                btnSave.Hide();
                btnDelete.Hide();
                delete.Show();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
            }
            //DEPARTMENT
            if (r2.Checked)
            {
                r1.Enabled = false;
                r3.Enabled = false;
                btnAdd.Hide();
                btnSave.Hide();
                delete.Show();
                btnDelete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
                cmbDepartment.Show();
            }
            //OFFICE
            if (r3.Checked)
            {
                r1.Enabled = false;
                r2.Enabled = false;
                btnAdd.Hide();
                btnSave.Hide();
                delete.Show();
                btnDelete.Hide();
                label1.Hide();
                label2.Hide();
                label3.Hide();
                panel1.Hide();
                cmbCompany.Show();
                cmbDepartment.Show();
                cmbOffice.Show();
            }
        }

        /// <summary>
        /// Escape closes the form from any control, even in the middle of an edit and without
        /// confirmation; returning true marks the key as handled, and every other key goes to the
        /// base handling.
        /// </summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData == Keys.Escape)
            {
                Close();
                return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }
    }
}
