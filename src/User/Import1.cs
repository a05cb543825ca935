/*
 * Loads the sheet named Sheet1 from a chosen spreadsheet into a read-only grid, then inserts every
 * grid row into StorageDetails inside one SQL transaction. When the form opens, a stored procedure
 * returns a count for the current pattern, which is kept in a hidden text box. The save handler
 * checks that count against the 100-row limit for unregistered copies. The load handler checks the
 * grid's own row count instead. Saving reads cells by column name, so the sheet's header row must
 * supply every name the insert expects. The connection field is shared by the form-load and save
 * handlers, and each opens and closes it around its own use.
 */
using System;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using System.Resources;
using static User.Main;
using System.Data.SqlClient;
using System.Data.OleDb;

namespace User
{
    public partial class Import1 : Form
    {
        /// <summary>
        /// Built from the Text of Login.ip when the form is constructed. Import1_Load and
        /// btndatadetails_Click both open and close this one connection, so neither may leave it
        /// open or the other's Open will fail.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        /// <summary>
        /// Supplies the localized message and caption strings that the handlers look up by name.
        /// </summary>
        ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        /// <summary>
        /// Provides Pattern3, which Import1_Load passes to the stored procedure as the pattern id.
        /// </summary>
        private ApplicationData maindata = ApplicationData.getInstance();
        
        public Import1()
        {
            InitializeComponent();
        }

        private void btnbrowse_Click(object sender, EventArgs e)
        {
            // This local dialog hides the designer's openFileDialog1 field, so the designer's
            // dialog settings do not apply here. Cancelling leaves the current path unchanged.
            OpenFileDialog openFileDialog1 = new OpenFileDialog();
            DialogResult result = openFileDialog1.ShowDialog();
            if (result == DialogResult.OK)
            {
                textBox1.Text = openFileDialog1.FileName;
            }

        }
        /// <summary>
        /// Reads the path typed or browsed into textBox1. If no file exists there, it only shows
        /// the nofile message.
        /// </summary>
        private void btnload_Click(object sender, EventArgs e)
        {
            string msg = rm.GetString("importtrial"),
            warning = rm.GetString("warning");
            string adding = rm.GetString("adding"),
            nofile = rm.GetString("nofile"),
            confirm = rm.GetString("confirm");

            if (File.Exists(textBox1.Text))
            {
                // Sheet1, first row = column names, every value read as text (ExcelDataReader; .xls and .xlsx)
                DataSet myDataSet = new DataSet();
                // The table is created before reading. If the workbook has no sheet named Sheet1,
                // the grid is bound to this table with no columns and no rows.
                DataTable sheet = myDataSet.Tables.Add("Sheet1");
                using (FileStream stream = File.Open(textBox1.Text, FileMode.Open, FileAccess.Read))
                using (ExcelDataReader.IExcelDataReader reader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream))
                {
                    // Each result set is one worksheet. Inside a do-while, continue jumps to the
                    // NextResult condition, so every sheet other than Sheet1 is skipped.
                    do
                    {
                        if (reader.Name != "Sheet1") continue;
                        bool header = true;
                        while (reader.Read())
                        {
                            // The first row read becomes the column names, and DataTable columns
                            // added by name default to the string type. An empty header cell gets
                            // a generated name. A repeated header name makes Columns.Add throw a
                            // DuplicateNameException.
                            if (header) { for (int i = 0; i < reader.FieldCount; i++) sheet.Columns.Add(Convert.ToString(reader.GetValue(i))); header = false; continue; }
                            DataRow r = sheet.NewRow();
                            // Only as many fields as there are header columns are copied. A null
                            // or empty cell becomes DBNull, and anything else is stored as text
                            // through the current culture. For example, a numeric cell 12.5 is
                            // stored as the string "12.5".
                            for (int i = 0; i < sheet.Columns.Count; i++) r[i] = reader.GetValue(i) == null || Convert.ToString(reader.GetValue(i)) == "" ? (object)DBNull.Value : Convert.ToString(reader.GetValue(i));
                            sheet.Rows.Add(r);
                        }
                    } while (reader.NextResult());
                }
                // Tables[0] is the Sheet1 table filled above.
                dg.DataSource = myDataSet.Tables[0];
                // AllowUserToAddRows is false, so the count includes data rows only. Unregistered,
                // 101 rows triggers the warning and 100 does not. Clicking Clear then empties the
                // grid's columns and the path.
                if (Registration.IsRegistered() == false && dg.Rows.Count > 100)
                {
                    MessageBox.Show(msg, warning);
                    btnClear.PerformClick();
                }
            }
            else
            { MessageBox.Show(nofile); }
        }
        private void btndatadetails_Click(object sender, EventArgs e)
        {
            string msg = rm.GetString("trial"),
            warning = rm.GetString("warning");
            string saving = rm.GetString("saving"),
            nofile = rm.GetString("nofile"),
            confirm = rm.GetString("confirm"),
            successful = rm.GetString("successful");
            
                // This limit uses the count fetched at form load, not the grid's row count.
                // Convert.ToInt32 throws a FormatException if that text is not an integer.
                if (Registration.IsRegistered() == false && Convert.ToInt32(count.Text) > 100)
                {
                    MessageBox.Show(msg, warning);
                }
                else{
                DialogResult result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                if (result == DialogResult.Yes)
                {
                    SqlCommand insertCommand = new SqlCommand();
                    insertCommand.Connection = cs;
                    // VALUES has no column list, so the 40 parameters fill the table's columns by
                    // position. Their order must match the table's column order exactly.
                    insertCommand.CommandText = @"INSERT INTO StorageDetails VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @supplierID, @manufacturerID, @typeID)";

                    // The parameters are declared once and only their values change per row. @Date
                    // is typed Date while grid cells hold text, so the text is converted to a date
                    // when the command executes.
                    insertCommand.Parameters.Add(new SqlParameter("@Code", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Date", SqlDbType.Date));
                    insertCommand.Parameters.Add(new SqlParameter("@Time", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Amount", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@SN", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Supplier", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Manufacturer", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Type", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Tax", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Purchase", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Selling", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@VAT", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Discount", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Remark", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@DataBaseUser", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Pattern", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@PatternID", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn1", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn2", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn3", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn4", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn5", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn6", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn7", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn8", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn9", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn10", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn11", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn12", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn13", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn14", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn15", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn16", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn17", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn18", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn19", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@Collumn20", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@supplierID", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@manufacturerID", SqlDbType.NVarChar));
                    insertCommand.Parameters.Add(new SqlParameter("@typeID", SqlDbType.NVarChar));
               
                    cs.Open();
                    // Every insert runs in this one transaction, so a failure on any row leaves
                    // none of the rows in the table.
                    SqlTransaction tran = cs.BeginTransaction();
                    insertCommand.Transaction = tran;
                    try
                    {
                    // Each row's cells are looked up by name, so a sheet lacking any of the 40
                    // headers makes the indexer throw on the first row. DBNull cells are sent as
                    // SQL NULL.
                    foreach (DataGridViewRow row in dg.Rows)
                    {
                        // This skips the placeholder new row. The grid shows none because
                        // AllowUserToAddRows is false.
                        if (!row.IsNewRow)
                        {
                            insertCommand.Parameters["@Code"].Value = row.Cells["Code"].Value;
                            insertCommand.Parameters["@Date"].Value = row.Cells["Date"].Value;
                            insertCommand.Parameters["@Time"].Value = row.Cells["Time"].Value;
                            insertCommand.Parameters["@Amount"].Value = row.Cells["Amount"].Value;
                            insertCommand.Parameters["@SN"].Value = row.Cells["SN"].Value;
                            insertCommand.Parameters["@Supplier"].Value = row.Cells["Supplier"].Value;
                            insertCommand.Parameters["@Manufacturer"].Value = row.Cells["Manufacturer"].Value;
                            insertCommand.Parameters["@Type"].Value = row.Cells["Type"].Value;
                            insertCommand.Parameters["@Tax"].Value = row.Cells["Tax"].Value;
                            insertCommand.Parameters["@Purchase"].Value = row.Cells["Purchase"].Value;
                            insertCommand.Parameters["@Selling"].Value = row.Cells["Selling"].Value;
                            insertCommand.Parameters["@VAT"].Value = row.Cells["VAT"].Value;
                            insertCommand.Parameters["@Discount"].Value = row.Cells["Discount"].Value;
                            insertCommand.Parameters["@Remark"].Value = row.Cells["Remark"].Value;
                            insertCommand.Parameters["@DataBaseUser"].Value = row.Cells["DataBaseUser"].Value;
                            insertCommand.Parameters["@Pattern"].Value = row.Cells["Pattern"].Value;
                            insertCommand.Parameters["@PatternID"].Value = row.Cells["PatternID"].Value;
                            insertCommand.Parameters["@Collumn1"].Value = row.Cells["Collumn1"].Value;
                            insertCommand.Parameters["@Collumn2"].Value = row.Cells["Collumn2"].Value;
                            insertCommand.Parameters["@Collumn3"].Value = row.Cells["Collumn3"].Value;
                            insertCommand.Parameters["@Collumn4"].Value = row.Cells["Collumn4"].Value;
                            insertCommand.Parameters["@Collumn5"].Value = row.Cells["Collumn5"].Value;
                            insertCommand.Parameters["@Collumn6"].Value = row.Cells["Collumn6"].Value;
                            insertCommand.Parameters["@Collumn7"].Value = row.Cells["Collumn7"].Value;
                            insertCommand.Parameters["@Collumn8"].Value = row.Cells["Collumn8"].Value;
                            insertCommand.Parameters["@Collumn9"].Value = row.Cells["Collumn9"].Value;
                            insertCommand.Parameters["@Collumn10"].Value = row.Cells["Collumn10"].Value;
                            insertCommand.Parameters["@Collumn11"].Value = row.Cells["Collumn11"].Value;
                            insertCommand.Parameters["@Collumn12"].Value = row.Cells["Collumn12"].Value;
                            insertCommand.Parameters["@Collumn13"].Value = row.Cells["Collumn13"].Value;
                            insertCommand.Parameters["@Collumn14"].Value = row.Cells["Collumn14"].Value;
                            insertCommand.Parameters["@Collumn15"].Value = row.Cells["Collumn15"].Value;
                            insertCommand.Parameters["@Collumn16"].Value = row.Cells["Collumn16"].Value;
                            insertCommand.Parameters["@Collumn17"].Value = row.Cells["Collumn17"].Value;
                            insertCommand.Parameters["@Collumn18"].Value = row.Cells["Collumn18"].Value;
                            insertCommand.Parameters["@Collumn19"].Value = row.Cells["Collumn19"].Value;
                            insertCommand.Parameters["@Collumn20"].Value = row.Cells["Collumn20"].Value;
                            insertCommand.Parameters["@supplierID"].Value = row.Cells["supplierID"].Value;
                            insertCommand.Parameters["@manufacturerID"].Value = row.Cells["manufacturerID"].Value;
                            insertCommand.Parameters["@typeID"].Value = row.Cells["typeID"].Value;
                        
                            insertCommand.ExecuteNonQuery();
                        }
                    }
                    tran.Commit();
                    }
                    catch
                    {
                        // This undoes every insert already executed in the transaction and
                        // rethrows the error. The finally block still closes the connection, and
                        // the success message and clear are skipped.
                        tran.Rollback();
                        throw;
                    }
                    finally
                    {
                        cs.Close();
                    }
                    MessageBox.Show(successful);
                     // Clearing removes the grid's columns and the path, so the file must be
                     // loaded again before another save.
                     btnClear.PerformClick();
                }
            }
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Escape closes the form whichever control has focus. Returning true marks the key as
            // handled, and every other key goes to the base handler.
            if (keyData == (Keys.Escape))
            {
                this.Close();
                return true;
            }
            else
                return base.ProcessCmdKey(ref msg, keyData);
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            // Removes the displayed columns and redraws the grid, then empties the path box.
            dg.Columns.Clear();
            dg.Refresh();
            textBox1.Clear();
        }

        private void Import1_Load(object sender, EventArgs e)
        {
            SqlCommand cmd = new SqlCommand("storagecounter_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            // Size -1 makes the parameter nvarchar(max). It is InputOutput, but only its input
            // value, the current pattern id, is used here.
            SqlParameter par = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            par.Direction = ParameterDirection.InputOutput;
            par.Value = maindata.Pattern3;
            cmd.Parameters.Add(par);
            cs.Open();
            // ExecuteScalar returns the first column of the first row. If the procedure returns no
            // rows, it returns null and the ToString call throws.
            count.Text = cmd.ExecuteScalar().ToString();
            cs.Close();
            // The box stays hidden but keeps the count, which the save handler reads for its limit
            // check.
            count.Hide();
        }
    }
}
