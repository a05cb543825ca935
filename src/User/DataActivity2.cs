/*
 * Loads the activity rows for one record into bound controls, tags matching DataActivity rows with
 * a DataInputID, and lists related rows in the grid. Load must run first: it fills the hidden ID,
 * year and datainputID text boxes from static controls on DataHistory, and the second query and
 * btnSave_Click both read the DataInputID it sets. Saving inserts one DataActivity row per row
 * selected in DataHistory.adg, then writes the chosen status to every row with that DataInputID
 * and closes the form. Closing restores the DataHistory controls. Choosing the status "INFO"
 * reveals the info-date controls, whose text box feeds @InfoDate.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;

using System.Data.SqlClient;

using System.Reflection;

namespace User
{
    public partial class DataActivity2 : Form
    {
        /// <summary>
        /// Looked up by key only in btnSave_Click, to get the confirmation and warning texts.
        /// </summary>
        System.Resources.ResourceManager rm = new System.Resources.ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        private ApplicationData maindata = ApplicationData.getInstance();
        /// <summary>
        /// The connection string is read from Login.ip when the form object is constructed, so that
        /// control must already hold it. One connection is shared by every command here and is
        /// opened and closed around each direct ExecuteNonQuery.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);

        /// <summary>
        /// The result of datactivity2_proc feeds the bound controls. daActivity also carries the
        /// UPDATE and INSERT commands built later.
        /// </summary>
        DataSet dsActivity = new DataSet();
        SqlDataAdapter daActivity = new SqlDataAdapter();
        BindingSource ActivityBS = new BindingSource();

        /// <summary>
        /// The result of historyinfodate1_proc is shown in the grid dg.
        /// </summary>
        DataSet dsActivity1 = new DataSet();
        SqlDataAdapter daActivity1 = new SqlDataAdapter();
        BindingSource Activity1BS = new BindingSource();

        DataSet dsData = new DataSet();
        SqlDataAdapter daData = new SqlDataAdapter();
        BindingSource DataBS = new BindingSource();

        public DataActivity2()
        {
            InitializeComponent();
        }

        private void DataActivity2_Load(object sender, EventArgs e)
        {
            // Labels copy their text from Main.dghistory1's column headers, so each named column
            // must exist there, or the indexer returns null and this throws.
            label1.Text = Main.dghistory1.Columns["Description"].HeaderText;
            label2.Text = Main.dghistory1.Columns["Solution"].HeaderText;
            label5.Text = Main.dghistory1.Columns["Activity"].HeaderText;
            label3.Text = Main.dghistory1.Columns["OtherActivity"].HeaderText;
            label4.Text = Main.dghistory1.Columns["Status"].HeaderText;

            // ID and year are hidden below and serve only as holders for values used in later
            // queries.
            ID.Text = DataHistory.w1.Text;
            year.Text = DataHistory.w2.Text;

            SqlCommand cmdActivity = new SqlCommand("datactivity2_proc", cs);
            cmdActivity.CommandType = CommandType.StoredProcedure;
            SqlParameter lanid = new SqlParameter("@filter", SqlDbType.Int);
            // Size -1 maps to nvarchar(max). Both parameters are InputOutput, but no output value
            // is read back.
            SqlParameter patternid = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

            lanid.Direction = ParameterDirection.InputOutput;
            patternid.Direction = ParameterDirection.InputOutput;

            // The text is given to an Int parameter and is only converted when Fill executes the
            // command, so non-numeric text fails there.
            lanid.Value = DataHistory.w1.Text;
            patternid.Value = maindata.Pattern3;

            cmdActivity.Parameters.Add(lanid);
            cmdActivity.Parameters.Add(patternid);

            daActivity.SelectCommand = cmdActivity;

            // Clearing first stops a repeated load from appending rows. Fill opens and closes the
            // connection itself when it is closed.
            dsActivity.Clear();
            daActivity.Fill(dsActivity, "DataActivity");

            ActivityBS.DataSource = dsActivity.Tables["DataActivity"];

            // Each control's bindings are cleared before adding, because a second binding on the
            // same Text property throws. The controls show the BindingSource's current row, which
            // is the first row after the fill.
            activity.DataBindings.Clear();
            activity.DataBindings.Add(new Binding("Text", ActivityBS, "Activity"));
            txtOtherActivity.DataBindings.Clear();
            txtOtherActivity.DataBindings.Add(new Binding("Text", ActivityBS, "OtherActivity"));
            cmbStatus.DataBindings.Clear();
            cmbStatus.DataBindings.Add(new Binding("Text", ActivityBS, "Status"));

            ID.Visible = false;
            year.Visible = false;
            datainputID.Visible = false;
            txtinfodate.Visible = false;
            infodate.Visible = false;
            clear.Visible = false;
            label6.Visible = false;

            label3.Visible = false;
            txtOtherActivity.Visible = false;

            // Whether the other-activity field is shown is decided once, at load, by an exact
            // match on the bound activity text.
            if (activity.Text == "Other activity")
            {
                label3.Visible = true;
                txtOtherActivity.Visible = true;
            }
            else { }

            // The two ifs are complementary, so exactly one of them runs. When DataHistory.w3 is
            // empty, a DataInputID is built from year and ID. The left operand is a string, so '_'
            // is appended as a character: year "24" and ID "15" give "24_15".
            if (DataHistory.w3.Text == "")
            {
                datainputID.Text = year.Text + '_' + ID.Text;

                // Every DataActivity row whose ID equals ID.Text receives the DataInputID. Unlike
                // Fill, ExecuteNonQuery needs an open connection, hence the explicit Open and
                // Close.
                daActivity.UpdateCommand = new SqlCommand("UPDATE DataActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
                daActivity.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID.Text;
                daActivity.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;   

                cs.Open();
                daActivity.UpdateCommand.ExecuteNonQuery();
                cs.Close();
            }
            else { }

            // A non-empty DataHistory.w3 is reused as the DataInputID instead of being built.
            if (DataHistory.w3.Text != "")
            {
                datainputID.Text = DataHistory.w3.Text;

                daActivity.UpdateCommand = new SqlCommand("UPDATE DataActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
                daActivity.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID.Text;
                daActivity.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = DataHistory.w3.Text;

                cs.Open();
                daActivity.UpdateCommand.ExecuteNonQuery();
                cs.Close();
            }
            else { }

            // This query depends on datainputID.Text, so it must run after the blocks above have
            // set it.
            SqlCommand cmdActivity1 = new SqlCommand("historyinfodate1_proc", cs);
            cmdActivity1.CommandType = CommandType.StoredProcedure;
            SqlParameter patternid1 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            SqlParameter activityID = new SqlParameter("@activityID", SqlDbType.NVarChar, -1);

            patternid1.Direction = ParameterDirection.InputOutput;
            activityID.Direction = ParameterDirection.InputOutput;

            patternid1.Value = maindata.Pattern3;

            activityID.Value = datainputID.Text;

            cmdActivity1.Parameters.Add(patternid1);
            cmdActivity1.Parameters.Add(activityID);

            daActivity1.SelectCommand = cmdActivity1;

            dsActivity1.Clear();
            daActivity1.Fill(dsActivity1, "DataActivity");

            Activity1BS.DataSource = dsActivity1.Tables["DataActivity"];

            // The designer defines no grid columns, so they are generated from the procedure's
            // result set.
            dg.DataSource = Activity1BS;
            
        }

        private void DataActivity2_FormClosed(object sender, FormClosedEventArgs e)
        {
            // bat2 is made visible before PerformClick, because a button raises Click from
            // PerformClick only when it can be selected.
            DataHistory.pan1.SendToBack();
            DataHistory.bat2.Visible = true;
            DataHistory.bat2.PerformClick();
            DataHistory.bat1.Visible = true;
            DataHistory.bat3.Visible = true;
            DataHistory.w12.Visible = true;
            DataHistory.w13.Visible = true;
            DataHistory.l2.Visible = true;
            DataHistory.l3.Visible = true;
        }

        /// <summary>
        /// An empty status shows a warning and saves nothing. Because cmbStatus is a DropDownList,
        /// its text is empty only while no listed item is selected.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            string my_confirm = rm.GetString("confirm");
            string my_saving = rm.GetString("saving");
            string my_warning = rm.GetString("warning");
            string my_statusactivity = rm.GetString("statusactivity");

            if (cmbStatus.Text == "")
            {
                DialogResult dr = MessageBox.Show(my_statusactivity, my_warning);

            }
            else
            {

                DialogResult dr = MessageBox.Show(my_confirm, my_saving,
                MessageBoxButtons.YesNo);

                if (dr == DialogResult.Yes)
                {


                    // Each selected row in DataHistory.adg gives one insert. With no selection
                    // nothing is inserted, yet the status update below still runs and the form
                    // closes. A cell holding DBNull becomes an empty string, while a cell whose
                    // Value is null throws.
                    foreach (DataGridViewRow row in DataHistory.adg.SelectedRows)
                    {
                        // The INSERT names no columns, so the VALUES order must match the table's
                        // column order. Parameters bind by name, so the order of the Add calls
                        // does not matter; @DataDetailsID, for example, is added before @InfoDate.
                        daActivity.InsertCommand = new SqlCommand("INSERT INTO DataActivity VALUES (@Company, @Department, @Office, @Username, @Password, @FirstName, @LastName, @Description, @Solution, @Activity, @OtherActivity, @Status, @Bussines, @HomePhone, @CellPhone, @OtherPhone, @Email, @Birthday, @HomeAddress, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @Remark, @CompanyID, @DepartmentID, @OfficeID, @InfoDate, @DataDetailsID)", cs);
                        daActivity.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = row.Cells["Company"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = row.Cells["Department"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = row.Cells["Office"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Username", SqlDbType.NVarChar).Value = row.Cells["Username"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = row.Cells["Password"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = row.Cells["FirstName"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = row.Cells["LastName"].Value.ToString();

                        // These five values come from this form and are the same for every
                        // inserted row.
                        daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                        daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = txtSolution.Text;
                        daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = activity.Text;
                        daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtherActivity.Text;
                        daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;

                        daActivity.InsertCommand.Parameters.Add("@Bussines", SqlDbType.NVarChar).Value = row.Cells["Bussines"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@HomePhone", SqlDbType.NVarChar).Value = row.Cells["HomePhone"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@CellPhone", SqlDbType.NVarChar).Value = row.Cells["CellPhone"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@OtherPhone", SqlDbType.NVarChar).Value = row.Cells["OtherPhone"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Email", SqlDbType.NVarChar).Value = row.Cells["Email"].Value.ToString();
                        // Birthday is always inserted as NULL, whatever the source row holds.
                        daActivity.InsertCommand.Parameters.Add("@Birthday", SqlDbType.Date).Value = DBNull.Value;
                        daActivity.InsertCommand.Parameters.Add("@HomeAddress", SqlDbType.NVarChar).Value = row.Cells["HomeAddress"].Value.ToString();

                        // Date, time and user come from the ApplicationData singleton, not from
                        // the selected row.
                        daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                        daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                        daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                        daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = DataHistory.w6.Text;
                        daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = DataHistory.w7.Text;

                        daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = row.Cells["Collumn1"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = row.Cells["Collumn2"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = row.Cells["Collumn3"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = row.Cells["Collumn4"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = row.Cells["Collumn5"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = row.Cells["Collumn6"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = row.Cells["Collumn7"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = row.Cells["Collumn8"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = row.Cells["Collumn9"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = row.Cells["Collumn10"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = row.Cells["Collumn11"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = row.Cells["Collumn12"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = row.Cells["Collumn13"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = row.Cells["Collumn14"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = row.Cells["Collumn15"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = row.Cells["Collumn16"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = row.Cells["Collumn17"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = row.Cells["Collumn18"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = row.Cells["Collumn19"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = row.Cells["Collumn20"].Value.ToString();

                        // Using the DataInputID set at load ties each new row to the group whose
                        // status is updated after the loop.
                        daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
                        daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = DataHistory.w4.Text;
                        // Year and Remark are always inserted as empty strings.
                        daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = "";

                        daActivity.InsertCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = DataHistory.w8.Text;
                        daActivity.InsertCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = DataHistory.w9.Text;
                        daActivity.InsertCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = DataHistory.w10.Text;
                        daActivity.InsertCommand.Parameters.Add("@DataDetailsID", SqlDbType.NVarChar).Value = DataHistory.w14.Text;

                        // txtinfodate holds the picker's short date string and is converted to a
                        // date when the command runs. Empty text, which also happens whenever the
                        // status is not "INFO", gives NULL.
                        if (txtinfodate.Text != "")
                        {
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = txtinfodate.Text;
                        }
                        else 
                        {
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                        }

                        cs.Open();
                        daActivity.InsertCommand.ExecuteNonQuery();
                        cs.Close();
                    }

                    // Runs once after all inserts and sets the status on every row sharing this
                    // DataInputID, both the rows just inserted and any earlier ones.
                    daActivity.UpdateCommand = new SqlCommand("UPDATE DataActivity SET Status = @Status WHERE DataInputID = @DataInputID", cs);
                    daActivity.UpdateCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                    daActivity.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;

                    cs.Open();
                    daActivity.UpdateCommand.ExecuteNonQuery();
                    cs.Close();
                    // Closing raises FormClosed, which restores the DataHistory controls.
                    this.Close();
                }    
                else { }
            }
        }

        private void infodate_ValueChanged(object sender, EventArgs e)
        {
            // Only this text box is read on save, so a date reaches the database only after the
            // picker's value has changed at least once.
            txtinfodate.Text = infodate.Value.ToShortDateString();
        }

        private void cmbStatus_TextChanged(object sender, EventArgs e)
        {
            // An exact, case-sensitive match. Any other status clears txtinfodate, so a date
            // picked earlier is dropped. The handler also fires when the data binding sets the
            // combo's text during Load.
            if (cmbStatus.Text == "INFO")
            {
                txtinfodate.Visible = true;
                infodate.Visible = true;
                clear.Visible = true;
                label6.Visible = true;
            }
            else
            {
                txtinfodate.Clear();
                txtinfodate.Visible = false;
                infodate.Visible = false;
                clear.Visible = false;
                label6.Visible = false;
            }
        }

        private void clear_Click(object sender, EventArgs e)
        {
            // The text box is cleared after the picker is reset, so it ends empty even if the
            // reset raises ValueChanged and writes a date into it.
            infodate.ResetText();
            txtinfodate.Clear();
        }


        private void txtDescription_MouseEnter(object sender, EventArgs e)
        {
            // The tooltip is rebuilt on every mouse enter from DataHistory.ltb1's items, one per
            // line. Each item is cast to string by the foreach, so an item of any other type
            // throws.
            StringBuilder builder = new StringBuilder();
            foreach (string category in DataHistory.ltb1.Items)
            {
                builder.AppendLine(category);
            }
            toolTip1.SetToolTip(txtDescription, builder.ToString());
        }
    }
}
