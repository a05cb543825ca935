/*
 * Connects a Windows Forms window to SQL Server data and shows two record grids with localized
 * column headers. Field initializers create one SqlConnection from the text of Login.ip, but do
 * not open it. They also create a DataSet, SqlDataAdapter and BindingSource for each data set the
 * form deals with. DataBS feeds grid dg and ActivityBS feeds dg1: source and source1 attach these
 * sources and then rename the generated columns with strings from the User.Users1 resources, while
 * records and records1 write each source's row count into a label. Headers are found by column
 * name, so each BindingSource must already hold a table with those columns before its source
 * method runs.
 */
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

namespace User
{
    public partial class DataInterface : Form
    {
        private IContainer components = null;

        /// <summary>
        /// This triple backs the main grid: DataBS is what source() binds to dg and what records()
        /// counts.
        /// </summary>
        private DataSet dsData = new DataSet();
        /// <summary>
        /// The connection string is whatever Login.ip holds when this form is constructed, because
        /// field initializers run before the constructor body. Later edits to that text do not
        /// reach this connection.
        /// </summary>
        private SqlConnection cs = new SqlConnection(Login.ip.Text);
        private SqlDataAdapter daData = new SqlDataAdapter();
        private BindingSource DataBS = new BindingSource();

        private DataSet dsColumn = new DataSet();
        private SqlDataAdapter daColumn = new SqlDataAdapter();
        private BindingSource ColumnBS = new BindingSource();

        private DataSet dsData1 = new DataSet();
        private SqlDataAdapter daData1 = new SqlDataAdapter();
        private BindingSource Data1BS = new BindingSource();

        private DataSet dsDepartment = new DataSet();
        private SqlDataAdapter daDepartment = new SqlDataAdapter();
        private BindingSource DepartmentBS = new BindingSource();

        private DataSet dsCompany = new DataSet();
        private SqlDataAdapter daCompany = new SqlDataAdapter();
        private BindingSource CompanyBS = new BindingSource();

        private DataSet dsOffice = new DataSet();
        private SqlDataAdapter daOffice = new SqlDataAdapter();
        private BindingSource OfficeBS = new BindingSource();

        private DataSet dsMail = new DataSet();
        private SqlDataAdapter daMail = new SqlDataAdapter();
        private BindingSource MailBS = new BindingSource();

        private DataSet dsText = new DataSet();
        private SqlDataAdapter daText = new SqlDataAdapter();
        private BindingSource TextBS = new BindingSource();

        private DataSet dsPattern = new DataSet();
        private SqlDataAdapter daPattern = new SqlDataAdapter();
        private BindingSource PatternBS = new BindingSource();

        /// <summary>
        /// ActivityBS backs the second grid: source1() binds it to dg1 and records1() counts it.
        /// </summary>
        private DataSet dsActivity = new DataSet();
        private SqlDataAdapter daActivity = new SqlDataAdapter();
        private BindingSource ActivityBS = new BindingSource();

        private DataSet dsActivity1 = new DataSet();
        private SqlDataAdapter daActivity1 = new SqlDataAdapter();
        private BindingSource Activity1BS = new BindingSource();

        private DataSet dsAct = new DataSet();
        private SqlDataAdapter daAct = new SqlDataAdapter();
        private BindingSource ActBS = new BindingSource();

        private DataSet dsDepartment2 = new DataSet();
        private SqlDataAdapter daDepartment2 = new SqlDataAdapter();
        private BindingSource Department2BS = new BindingSource();

        private DataSet dsCompany2 = new DataSet();
        private SqlDataAdapter daCompany2 = new SqlDataAdapter();
        private BindingSource Company2BS = new BindingSource();

        private DataSet dsOffice2 = new DataSet();
        private SqlDataAdapter daOffice2 = new SqlDataAdapter();
        private BindingSource Office2BS = new BindingSource();

        private DataSet dsDepartment1 = new DataSet();
        private SqlDataAdapter daDepartment1 = new SqlDataAdapter();
        private BindingSource Department1BS = new BindingSource();

        private DataSet dsCompany1 = new DataSet();
        private SqlDataAdapter daCompany1 = new SqlDataAdapter();
        private BindingSource Company1BS = new BindingSource();

        private DataSet dsOffice1 = new DataSet();
        private SqlDataAdapter daOffice1 = new SqlDataAdapter();
        private BindingSource Office1BS = new BindingSource();

        private DataSet dsVisibility = new DataSet();
        private SqlDataAdapter daVisibility = new SqlDataAdapter();
        private BindingSource VisibilityBS = new BindingSource();

        private DataSet dsVisibility1 = new DataSet();
        private SqlDataAdapter daVisibility1 = new SqlDataAdapter();
        private BindingSource Visibility1BS = new BindingSource();

        private DataSet dsVisibility2 = new DataSet();
        private SqlDataAdapter daVisibility2 = new SqlDataAdapter();
        private BindingSource Visibility2BS = new BindingSource();

        /// <summary>
        /// Caption strings come from the User.Users1 resources embedded in this assembly. GetString
        /// uses the current UI culture and returns null for a key it cannot find.
        /// </summary>
        System.Resources.ResourceManager rm = new System.Resources.ResourceManager("User.Users1", System.Reflection.Assembly.GetExecutingAssembly());

        ApplicationData maindata = ApplicationData.getInstance();

        public DataInterface()
        {
            // The data fields above are already initialized by the time the designer controls are
            // built here, so the connection exists before any control does.
            InitializeComponent();
        }

        /// <summary>
        /// Shows how many rows DataBS exposes after any filter is applied. For example, a table of
        /// 10 rows filtered down to 3 makes label2 read 3. The label does not track later changes,
        /// so this must be called again after reloading or filtering.
        /// </summary>
        private void records()
        {
            label2.Text = DataBS.Count.ToString();
        }

        /// <summary>
        /// Same as records() for the second grid: ActivityBS's visible row count goes into label4,
        /// and it must be called again after the data changes.
        /// </summary>
        private void records1()
        {
            label4.Text = ActivityBS.Count.ToString();
        }

        /// <summary>
        /// Binds dg to DataBS and gives its 18 data columns captions from the resources.
        /// </summary>
        private void source()
        {

            // Setting DataSource first lets the grid generate its columns from the list DataBS
            // currently holds. Each name looked up below must match a column of that bound table.
            dg.DataSource = DataBS;

            // The strings are read again on every call, so the captions follow the UI culture
            // active at the time of the call.
            datacompany = rm.GetString("datacompany");
            datadepartment = rm.GetString("datadepartment");
            dataoffice = rm.GetString("dataoffice");
            datausername = rm.GetString("datausername");
            datapassword = rm.GetString("datapassword");
            datafirstname = rm.GetString("datafirstname");
            datalastname = rm.GetString("datalastname");
            databussines = rm.GetString("databussines");
            datahomephone = rm.GetString("datahomephone");
            datacellphone = rm.GetString("datacellphone");
            dataotherphone = rm.GetString("dataotherphone");
            databirthday = rm.GetString("databirthday");
            datahomeaddress = rm.GetString("datahomeaddress");
            dataemail = rm.GetString("dataemail");
            datadate = rm.GetString("datadate");
            datatime = rm.GetString("datatime");
            datauser = rm.GetString("datauser");
            dataremark = rm.GetString("dataremark");


            // Only the HeaderText changes; the column names stay the database names, so code that
            // looks columns up by name keeps working whatever the language.
            dg.Columns["Company"].HeaderText = datacompany;
            dg.Columns["Department"].HeaderText = datadepartment;
            dg.Columns["Office"].HeaderText = dataoffice;
            dg.Columns["Username"].HeaderText = datausername;
            dg.Columns["Password"].HeaderText = datapassword;
            dg.Columns["FirstName"].HeaderText = datafirstname;
            dg.Columns["LastName"].HeaderText = datalastname;
            dg.Columns["Bussines"].HeaderText = databussines;
            dg.Columns["HomePhone"].HeaderText = datahomephone;
            dg.Columns["CellPhone"].HeaderText = datacellphone;
            dg.Columns["OtherPhone"].HeaderText = dataotherphone;
            dg.Columns["Email"].HeaderText = dataemail;
            dg.Columns["Birthday"].HeaderText = databirthday;
            dg.Columns["HomeAddress"].HeaderText = datahomeaddress;
            dg.Columns["Date"].HeaderText = datadate;
            dg.Columns["Time"].HeaderText = datatime;
            dg.Columns["DataBaseUser"].HeaderText = datauser;
            dg.Columns["Remark"].HeaderText = dataremark;

        }

        /// <summary>
        /// Follows the same steps as source(), but for dg1 and ActivityBS. It adds six captions for
        /// the activity columns, 24 in all.
        /// </summary>
        private void source1()
        {
            // As in source(), binding must come first so that dg1 has generated the columns the
            // lookups below rely on.
            dg1.DataSource = ActivityBS;

            datacompany = rm.GetString("datacompany");
            datadepartment = rm.GetString("datadepartment");
            dataoffice = rm.GetString("dataoffice");
            datausername = rm.GetString("datausername");
            datapassword = rm.GetString("datapassword");
            datafirstname = rm.GetString("datafirstname");
            datalastname = rm.GetString("datalastname");
            databussines = rm.GetString("databussines");
            datahomephone = rm.GetString("datahomephone");
            datacellphone = rm.GetString("datacellphone");
            dataotherphone = rm.GetString("dataotherphone");
            databirthday = rm.GetString("databirthday");
            datahomeaddress = rm.GetString("datahomeaddress");
            dataemail = rm.GetString("dataemail");
            datadate = rm.GetString("datadate");
            datatime = rm.GetString("datatime");
            datauser = rm.GetString("datauser");
            dataremark = rm.GetString("dataremark");
            // The first eighteen lookups repeat those in source(); these six are the activity-only
            // captions.
            datastatus = rm.GetString("datastatus");
            dataactivityid = rm.GetString("dataactivityid");
            dataactivity = rm.GetString("dataactivity");
            datadescription = rm.GetString("datadescription");
            datasolution = rm.GetString("datasolution");
            dataotheractivity = rm.GetString("dataotheractivity");

            dg1.Columns["Company"].HeaderText = datacompany;
            dg1.Columns["Department"].HeaderText = datadepartment;
            dg1.Columns["Office"].HeaderText = dataoffice;
            dg1.Columns["Username"].HeaderText = datausername;
            dg1.Columns["Password"].HeaderText = datapassword;
            dg1.Columns["FirstName"].HeaderText = datafirstname;
            dg1.Columns["LastName"].HeaderText = datalastname;
            dg1.Columns["Bussines"].HeaderText = databussines;
            dg1.Columns["HomePhone"].HeaderText = datahomephone;
            dg1.Columns["CellPhone"].HeaderText = datacellphone;
            dg1.Columns["OtherPhone"].HeaderText = dataotherphone;
            dg1.Columns["Email"].HeaderText = dataemail;
            dg1.Columns["Birthday"].HeaderText = databirthday;
            dg1.Columns["HomeAddress"].HeaderText = datahomeaddress;
            dg1.Columns["Date"].HeaderText = datadate;
            dg1.Columns["Time"].HeaderText = datatime;
            dg1.Columns["DataBaseUser"].HeaderText = datauser;
            dg1.Columns["Remark"].HeaderText = dataremark;
            // The DataInputID column is given the dataactivityid caption, so the grid labels this
            // id column with the activity-id string rather than its database name.
            dg1.Columns["DataInputID"].HeaderText = dataactivityid;
            dg1.Columns["Activity"].HeaderText = dataactivity;
            dg1.Columns["Status"].HeaderText = datastatus;
            dg1.Columns["Description"].HeaderText = datadescription;
            dg1.Columns["Solution"].HeaderText = datasolution;
            dg1.Columns["OtherActivity"].HeaderText = dataotheractivity;

        }
    }
}
