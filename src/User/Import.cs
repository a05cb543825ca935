/*
 * Reads the worksheet named Sheet1 from a spreadsheet into the grid, then inserts every grid row
 * into the DataDetails table inside one transaction. All database work goes through the shared
 * connection cs, and each handler opens and closes it itself. The expected order is: the browse
 * button fills textBox1 with a path, the load button reads that file into dg, and the save button
 * copies dg's cells into SQL parameters by column name. Unregistered use is limited in two places.
 * Loading rejects a sheet with more than 100 data rows, and saving is refused while the stored
 * count, fetched by Import_Load into the hidden count box, is above 100.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Management;
using System.Net.NetworkInformation;
using System.Resources;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Microsoft.Win32;

namespace User
{
    public partial class Import : Form
    {
        #region VARIABLES

        /// <summary>
        /// The connection string is read from Login.ip.Text once, when the form is constructed, so
        /// later edits to that text don't affect this form.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);

        /// <summary>
        /// Message texts come from the "User.Users1" resources of the running assembly, looked up
        /// by key in each handler.
        /// </summary>
        ResourceManager rm = new ResourceManager("User.Users1", System.Reflection.Assembly.GetExecutingAssembly());
        
        /// <summary>
        /// Shared application data object; only Pattern3 is read here, as the input to Counter_proc
        /// in Import_Load.
        /// </summary>
        ApplicationData maindata = ApplicationData.getInstance();

        #endregion

        public Import()
        {
            InitializeComponent();
        }

        private void btnbrowse_Click(object sender, EventArgs e)
        {
            // This local dialog shadows the designer's openFileDialog1 field, so settings on that
            // field don't apply here.
            OpenFileDialog openFileDialog1 = new OpenFileDialog();
            DialogResult result = openFileDialog1.ShowDialog(); // Show the dialog.
            // On Cancel the path box keeps whatever it held before.
            if (result == DialogResult.OK) // Test result.
            {
                textBox1.Text = openFileDialog1.FileName; 
            }
        }

        private void btnload_Click(object sender, EventArgs e)
        {
            string lsg = rm.GetString("importtrial");

            string lsg1 = rm.GetString("warning");

            string lsg2 = rm.GetString("adding");

            string lsg3 = rm.GetString("nofile");

            string lsg4 = rm.GetString("confirm");

            // The path is re-checked at click time because textBox1 can also be typed into
            // directly.
            if (File.Exists(textBox1.Text)) // check whether the file exist or NOT
            {
                // Sheet1, first row = column names, every value read as text (ExcelDataReader; .xls and .xlsx)
                DataSet ds = new DataSet();
                // The table is added before reading, so ds.Tables[0] exists even when the file has
                // no sheet named Sheet1; the grid is then bound to an empty table with no columns.
                DataTable sheet = ds.Tables.Add("Sheet1");
                using (FileStream stream = File.Open(textBox1.Text, FileMode.Open, FileAccess.Read))
                using (ExcelDataReader.IExcelDataReader reader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream))
                {
                    // The reader starts on the first sheet, and NextResult moves to the next. A
                    // continue inside do/while still evaluates NextResult, so sheets with other
                    // names are skipped rather than ending the loop.
                    do
                    {
                        if (reader.Name != "Sheet1") continue;
                        bool header = true;
                        while (reader.Read())
                        {
                            // The first row becomes the column names. An empty header cell
                            // converts to "" and gets a default name such as "Column1", while two
                            // identical header texts make Columns.Add throw.
                            if (header) { for (int i = 0; i < reader.FieldCount; i++) sheet.Columns.Add(Convert.ToString(reader.GetValue(i))); header = false; continue; }
                            DataRow r = sheet.NewRow();
                            // Each value is stored as text, and null or empty cells become DBNull.
                            // For example, the number 42 becomes "42", and a date cell becomes its
                            // DateTime string in the current culture.
                            for (int i = 0; i < sheet.Columns.Count; i++) r[i] = reader.GetValue(i) == null || Convert.ToString(reader.GetValue(i)) == "" ? (object)DBNull.Value : Convert.ToString(reader.GetValue(i));
                            sheet.Rows.Add(r);
                        }
                    } while (reader.NextResult());
                }
                // The save handler later reads cells by header name, so the sheet's first row must
                // contain exactly the names used there, such as Company, Email and Collumn1.
                dg.DataSource = ds.Tables[0];

                if (!Main.Registration.IsRegistered())
                {
                    // The designer disallows user-added rows, so Rows.Count equals the number of
                    // data rows. 101 rows triggers the warning, while exactly 100 are kept.
                    if (dg.Rows.Count > 100)
                    {
                        MessageBox.Show(lsg, lsg1);
                        // Runs btnClear_Click, which empties the grid and the path box.
                        btnClear.PerformClick();
                    }

                }
            }
            else
            {
                MessageBox.Show(lsg3);
            }
        }

        private void btndatadetails_Click(object sender, EventArgs e)
        {
            string lsg = rm.GetString("trial");

            string lsg1 = rm.GetString("warning");

            string lsg2 = rm.GetString("saving");

            string lsg3 = rm.GetString("nofile");

            string lsg4 = rm.GetString("confirm");

            string lsg5 = rm.GetString("successful");

            // count.Text holds the number Counter_proc returned when the form loaded, not the
            // grid's row count. For registered users the && skips the Convert.ToInt32 call
            // entirely.
            if (!Main.Registration.IsRegistered() && Convert.ToInt32(count.Text) > 100)
            {
                MessageBox.Show(lsg, lsg1);
            }
            else
            {
                // Answering No ends the handler without touching the database.
                DialogResult result1 = MessageBox.Show(lsg4, lsg2, MessageBoxButtons.YesNo);
                if (result1 == DialogResult.Yes)
                {
                    // One command serves every row. Its parameters are created once, and their
                    // values are overwritten per row.
                    SqlCommand myCommand = new SqlCommand();
                    myCommand.Connection = cs;
                    // There is no column list, so the 45 values are matched to the table's columns
                    // by position, and this order must follow the table's layout.
                    myCommand.CommandText = "INSERT INTO DataDetails VALUES (@Company, @Department, @Office, @Username, @Password, @FirstName, @LastName, @Bussines, @HomePhone, @CellPhone, @OtherPhone, @Email, @Birthday, @HomeAddress, @Image, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @Remark, @CompanyID, @DepartmentID, @OfficeID, @ImageName)"; 
                    myCommand.Parameters.Add(new SqlParameter("@Company", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Department", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Office", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Username", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Password", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@FirstName", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@LastName", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Bussines", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@HomePhone", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@CellPhone", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@OtherPhone", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Email", SqlDbType.NVarChar));
                    // Grid cells hold text or DBNull, so every Birthday and Date cell must convert
                    // to a date. One value that fails makes the insert throw, and the whole batch
                    // rolls back.
                    myCommand.Parameters.Add(new SqlParameter("@Birthday", SqlDbType.Date));
                    myCommand.Parameters.Add(new SqlParameter("@HomeAddress", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Image", SqlDbType.Image));
                    myCommand.Parameters.Add(new SqlParameter("@Date", SqlDbType.Date));
                    myCommand.Parameters.Add(new SqlParameter("@Time", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@DataBaseUser", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Pattern", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@PatternID", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn1", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn2", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn3", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn4", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn5", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn6", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn7", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn8", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn9", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn10", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn11", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn12", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn13", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn14", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn15", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn16", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn17", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn18", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn19", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Collumn20", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@Remark", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@CompanyID", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@DepartmentID", SqlDbType.NVarChar));
                    myCommand.Parameters.Add(new SqlParameter("@OfficeID", SqlDbType.NVarChar));                       
                    myCommand.Parameters.Add(new SqlParameter("@ImageName", SqlDbType.NVarChar));

                    // The connection is opened before BeginTransaction because a transaction needs
                    // an open connection. Every insert below joins that single transaction.
                    cs.Open();
                    SqlTransaction tran = cs.BeginTransaction();
                    myCommand.Transaction = tran;

                    try
                    {
                    // Rows are inserted in grid order. IsNewRow filters out the placeholder row,
                    // which doesn't appear while AllowUserToAddRows is false.
                    foreach (DataGridViewRow row in dg.Rows)
                    {
                        if (!row.IsNewRow)
                        {
                            // Indexing Cells by a name that isn't a grid column throws
                            // ArgumentException, which rolls back all rows inserted so far.
                            myCommand.Parameters["@Company"].Value = row.Cells["Company"].Value;
                            myCommand.Parameters["@Department"].Value = row.Cells["Department"].Value;
                            myCommand.Parameters["@Office"].Value = row.Cells["Office"].Value;
                            myCommand.Parameters["@Username"].Value = row.Cells["Username"].Value;
                            myCommand.Parameters["@Password"].Value = row.Cells["Password"].Value;
                            myCommand.Parameters["@FirstName"].Value = row.Cells["FirstName"].Value;
                            myCommand.Parameters["@LastName"].Value = row.Cells["LastName"].Value;
                            myCommand.Parameters["@Bussines"].Value = row.Cells["Bussines"].Value;
                            myCommand.Parameters["@HomePhone"].Value = row.Cells["HomePhone"].Value;
                            myCommand.Parameters["@CellPhone"].Value = row.Cells["CellPhone"].Value;
                            myCommand.Parameters["@OtherPhone"].Value = row.Cells["OtherPhone"].Value;
                            myCommand.Parameters["@Email"].Value = row.Cells["Email"].Value;
                            myCommand.Parameters["@Birthday"].Value = row.Cells["Birthday"].Value;
                            myCommand.Parameters["@HomeAddress"].Value = row.Cells["HomeAddress"].Value;
                            myCommand.Parameters["@Image"].Value = row.Cells["Image"].Value;
                            myCommand.Parameters["@Date"].Value = row.Cells["Date"].Value;
                            myCommand.Parameters["@Time"].Value = row.Cells["Time"].Value;
                            myCommand.Parameters["@DataBaseUser"].Value = row.Cells["DataBaseUser"].Value;
                            myCommand.Parameters["@Pattern"].Value = row.Cells["Pattern"].Value;
                            myCommand.Parameters["@PatternID"].Value = row.Cells["PatternID"].Value;
                            myCommand.Parameters["@Collumn1"].Value = row.Cells["Collumn1"].Value;
                            myCommand.Parameters["@Collumn2"].Value = row.Cells["Collumn2"].Value;
                            myCommand.Parameters["@Collumn3"].Value = row.Cells["Collumn3"].Value;
                            myCommand.Parameters["@Collumn4"].Value = row.Cells["Collumn4"].Value;
                            myCommand.Parameters["@Collumn5"].Value = row.Cells["Collumn5"].Value;
                            myCommand.Parameters["@Collumn6"].Value = row.Cells["Collumn6"].Value;
                            myCommand.Parameters["@Collumn7"].Value = row.Cells["Collumn7"].Value;
                            myCommand.Parameters["@Collumn8"].Value = row.Cells["Collumn8"].Value;
                            myCommand.Parameters["@Collumn9"].Value = row.Cells["Collumn9"].Value;
                            myCommand.Parameters["@Collumn10"].Value = row.Cells["Collumn10"].Value;
                            myCommand.Parameters["@Collumn11"].Value = row.Cells["Collumn11"].Value;
                            myCommand.Parameters["@Collumn12"].Value = row.Cells["Collumn12"].Value;
                            myCommand.Parameters["@Collumn13"].Value = row.Cells["Collumn13"].Value;
                            myCommand.Parameters["@Collumn14"].Value = row.Cells["Collumn14"].Value;
                            myCommand.Parameters["@Collumn15"].Value = row.Cells["Collumn15"].Value;
                            myCommand.Parameters["@Collumn16"].Value = row.Cells["Collumn16"].Value;
                            myCommand.Parameters["@Collumn17"].Value = row.Cells["Collumn17"].Value;
                            myCommand.Parameters["@Collumn18"].Value = row.Cells["Collumn18"].Value;
                            myCommand.Parameters["@Collumn19"].Value = row.Cells["Collumn19"].Value;
                            myCommand.Parameters["@Collumn20"].Value = row.Cells["Collumn20"].Value;
                            myCommand.Parameters["@Remark"].Value = row.Cells["Remark"].Value;
                            myCommand.Parameters["@CompanyID"].Value = row.Cells["CompanyID"].Value;
                            myCommand.Parameters["@DepartmentID"].Value = row.Cells["DepartmentID"].Value;
                            myCommand.Parameters["@OfficeID"].Value = row.Cells["OfficeID"].Value;
                            // ImageName is always stored as NULL, whatever the sheet contains.
                            myCommand.Parameters["@ImageName"].Value = DBNull.Value;
                            myCommand.ExecuteNonQuery();
                        }
                    }
                    // The commit happens only after every row has been executed, so either all
                    // rows are saved or none are.
                    tran.Commit();
                    }
                    catch
                    {
                        // After the rollback the exception is rethrown, so the success message and
                        // the clearing below are skipped. The finally block still closes the
                        // connection.
                        tran.Rollback();
                        throw;
                    }
                    finally
                    {
                        cs.Close();
                    }
                    MessageBox.Show(lsg5);
                    // The grid is cleared after a successful save, so clicking Save again cannot
                    // insert the same rows twice from the same grid.
                    btnClear.PerformClick();
                }
            }
        }              

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Escape closes the form, and returning true marks the key as handled. Every other key
            // goes to the base handling.
            if (keyData == (Keys.Escape))
            {
                this.Close();
                return true;

            }
            else return base.ProcessCmdKey(ref msg, keyData);
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            // Removing the columns blanks the grid's display.
            dg.Columns.Clear();
            dg.Refresh();
            // Clearing the path means a new file must be chosen or typed before loading again.
            textBox1.Clear();
        }

        private void Import_Load(object sender, EventArgs e)
        {
            // The count shown to the save check comes from this stored procedure, keyed by
            // maindata.Pattern3.
            SqlCommand cmm = new SqlCommand("Counter_proc", cs);
            cmm.CommandType = CommandType.StoredProcedure;
            // A size of -1 declares the parameter as nvarchar(max). Because the direction is
            // InputOutput, the procedure may write back to it, but only the scalar result is used.
            SqlParameter sqlParam1 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            sqlParam1.Direction = ParameterDirection.InputOutput;
            sqlParam1.Value = maindata.Pattern3;
            cmm.Parameters.Add(sqlParam1);
            cs.Open();
            // ExecuteScalar returns the first column of the first result row, which is kept as
            // text for the Convert.ToInt32 call in the save handler.
            count.Text = cmm.ExecuteScalar().ToString();
            cs.Close();

            // The box stays hidden; it serves only as storage for the count between form load and
            // save.
            count.Hide();
        }
    }
}
