/*
 * Holds the data plumbing of the storage interface form: one SQL connection, a DataSet,
 * SqlDataAdapter and BindingSource trio for each data source, and a resource manager for localized
 * text. source binds the upper grid dg to DataBS and source1 binds the lower grid dg1 to
 * ActivityBS. Each then renames that grid's column headers from resource strings. records and
 * records1 write how many rows each of those binding sources exposes into a label. The header
 * renaming assumes the bound tables already carry every named column, so the binding sources must
 * be filled before source or source1 runs.
 */
#region

using System;
using System.ComponentModel;
using System.Data;
using System.Drawing.Text;
using System.Management;
using System.Resources;
using System.Windows.Forms;
using System.Data.SqlClient;

#endregion

namespace User
{
    public partial class StorageInterface : Form
    {
        /// <summary>
        /// DataBS is the source for dg (set in source); dsData and daData are its data set and
        /// adapter.
        /// </summary>
        private DataSet dsData = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip.Text once, when the form is constructed, so
        /// a later change to that box does not affect this form.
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
        private DataSet dsPattern = new DataSet();
        private SqlDataAdapter daPattern = new SqlDataAdapter();
        private BindingSource PatternBS = new BindingSource();
        /// <summary>
        /// ActivityBS is the source for dg1 (set in source1); dsActivity and daActivity are its
        /// data set and adapter.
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
        private DataSet dsType = new DataSet();
        private SqlDataAdapter daType = new SqlDataAdapter();
        private BindingSource TypeBS = new BindingSource();
        private DataSet dsManufacturer = new DataSet();
        private SqlDataAdapter daManufacturer = new SqlDataAdapter();
        private BindingSource ManufacturerBS = new BindingSource();
        private DataSet dsSupplier = new DataSet();
        private SqlDataAdapter daSupplier = new SqlDataAdapter();
        private BindingSource SupplierBS = new BindingSource();
        private DataSet dsVisibilityS = new DataSet();
        private SqlDataAdapter daVisibilityS = new SqlDataAdapter();
        private BindingSource VisibilitySBS = new BindingSource();
        private DataSet dsVisibilityS1 = new DataSet();
        private SqlDataAdapter daVisibilityS1 = new SqlDataAdapter();
        private BindingSource VisibilityS1BS = new BindingSource();
        private DataSet dsVisibilityS2 = new DataSet();
        private SqlDataAdapter daVisibilityS2 = new SqlDataAdapter();
        private BindingSource VisibilityS2BS = new BindingSource();
        private DataSet dsUnos = new DataSet();
        private SqlDataAdapter daUnos = new SqlDataAdapter();
        private BindingSource UnosBS = new BindingSource();
        private DataSet dsDetails = new DataSet();
        private SqlDataAdapter daDetails = new SqlDataAdapter();
        private BindingSource DetailsBS = new BindingSource();
        /// <summary>
        /// Looks up strings in the "User.Users1" resources of this assembly; GetString uses the
        /// current UI culture and returns null for a key that does not exist.
        /// </summary>
        private ResourceManager rm = new ResourceManager("User.Users1", System.Reflection.Assembly.GetExecutingAssembly());
        private ApplicationData maindata = ApplicationData.getInstance();

        public StorageInterface ()
        {
            InitializeComponent();
        }

        /// <summary>
        /// label2 gets a snapshot of DataBS.Count, which counts only the rows passing any filter on
        /// the binding source; it must be called again after each fill or filter change, because
        /// the label does not update on its own.
        /// </summary>
        private void records ()
        {
            label2.Text = DataBS.Count.ToString();
        }

        /// <summary>
        /// Same as records, for ActivityBS into label4.
        /// </summary>
        private void records1 ()
        {
            label4.Text = ActivityBS.Count.ToString();
        }

        /// <summary>
        /// Binds dg first so that its columns exist, then fetches the fifteen localized header
        /// strings into fields and applies them by column name.
        /// </summary>
        private void source ()
        {
            dg.DataSource = DataBS;
            storagecode = rm.GetString("storagecode");
            storagedate = rm.GetString("storagedate");
            storagetime = rm.GetString("storagetime");
            storageamount = rm.GetString("storageamount");
            storagesn = rm.GetString("storagesn");
            storagesupplier = rm.GetString("storagesupplier");
            storagemanufacturer = rm.GetString("storagemanufacturer");
            storagetype = rm.GetString("storagetype");
            storagetax = rm.GetString("storagetax");
            storagepurchase = rm.GetString("storagepurchase");
            storageselling = rm.GetString("storageselling");
            storagevat = rm.GetString("storagevat");
            storagediscount = rm.GetString("storagediscount");
            storageremark = rm.GetString("storageremark");
            storageuser = rm.GetString("storageuser");
            // The name indexer returns null for a column the grid lacks, so each of these fifteen
            // columns must exist in DataBS's table, or setting HeaderText throws
            // NullReferenceException.
            dg.Columns["Code"].HeaderText = storagecode;
            dg.Columns["Date"].HeaderText = storagedate;
            dg.Columns["Time"].HeaderText = storagetime;
            dg.Columns["Amount"].HeaderText = storageamount;
            dg.Columns["SN"].HeaderText = storagesn;
            dg.Columns["Supplier"].HeaderText = storagesupplier;
            dg.Columns["Manufacturer"].HeaderText = storagemanufacturer;
            dg.Columns["Type"].HeaderText = storagetype;
            dg.Columns["Tax"].HeaderText = storagetax;
            dg.Columns["Purchase"].HeaderText = storagepurchase;
            dg.Columns["Selling"].HeaderText = storageselling;
            dg.Columns["VAT"].HeaderText = storagevat;
            dg.Columns["Discount"].HeaderText = storagediscount;
            dg.Columns["Remark"].HeaderText = storageremark;
            dg.Columns["DataBaseUser"].HeaderText = storageuser;
        }

        /// <summary>
        /// Binds dg1 and renames its headers. It reads the fifteen shared strings itself instead of
        /// relying on source, so the two methods can be called in either order or alone.
        /// </summary>
        private void source1 ()
        {
            dg1.DataSource = ActivityBS;
            storagecode = rm.GetString("storagecode");
            storagedate = rm.GetString("storagedate");
            storagetime = rm.GetString("storagetime");
            storageamount = rm.GetString("storageamount");
            storagesn = rm.GetString("storagesn");
            storagesupplier = rm.GetString("storagesupplier");
            storagemanufacturer = rm.GetString("storagemanufacturer");
            storagetype = rm.GetString("storagetype");
            storagetax = rm.GetString("storagetax");
            storagepurchase = rm.GetString("storagepurchase");
            storageselling = rm.GetString("storageselling");
            storagevat = rm.GetString("storagevat");
            storagediscount = rm.GetString("storagediscount");
            storageremark = rm.GetString("storageremark");
            storageuser = rm.GetString("storageuser");
            // The six extra strings cover the columns that exist only in the activity table.
            storageactivityid = rm.GetString("storageactivityid");
            storageactivity = rm.GetString("storageactivity");
            storagestatus = rm.GetString("storagestatus");
            storagedescription = rm.GetString("storagedescription");
            storagesolution = rm.GetString("storagesolution");
            storageotheractivity = rm.GetString("storageotheractivity");
            // All twenty-one named columns must be present in ActivityBS's table, for the same
            // null-indexer reason as in source.
            dg1.Columns["Code"].HeaderText = storagecode;
            dg1.Columns["Date"].HeaderText = storagedate;
            dg1.Columns["Time"].HeaderText = storagetime;
            dg1.Columns["Amount"].HeaderText = storageamount;
            dg1.Columns["SN"].HeaderText = storagesn;
            dg1.Columns["Supplier"].HeaderText = storagesupplier;
            dg1.Columns["Manufacturer"].HeaderText = storagemanufacturer;
            dg1.Columns["Type"].HeaderText = storagetype;
            dg1.Columns["Tax"].HeaderText = storagetax;
            dg1.Columns["Purchase"].HeaderText = storagepurchase;
            dg1.Columns["Selling"].HeaderText = storageselling;
            dg1.Columns["VAT"].HeaderText = storagevat;
            dg1.Columns["Discount"].HeaderText = storagediscount;
            dg1.Columns["Remark"].HeaderText = storageremark;
            dg1.Columns["DataBaseUser"].HeaderText = storageuser;
            dg1.Columns["DataInputID"].HeaderText = storageactivityid;
            dg1.Columns["Activity"].HeaderText = storageactivity;
            dg1.Columns["Status"].HeaderText = storagestatus;
            dg1.Columns["Description"].HeaderText = storagedescription;
            dg1.Columns["Solution"].HeaderText = storagesolution;
            dg1.Columns["OtherActivity"].HeaderText = storageotheractivity;
        }
    }
}
