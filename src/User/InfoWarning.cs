/*
 * Shows one DataActivity record picked in DataHistory, lets the user set an info date, and saves
 * the result back. On load, datainfo_proc is called with DataHistory.w11.Text and the form's text
 * boxes are bound to the returned row through ActivityBS. Then historyinfodate1_proc is called
 * with maindata.Pattern3 and the bound DataInputID, and its rows fill the grid dg. The read-only
 * status box decides whether the info-date controls are shown, and the chosen date plus
 * txtSolution are combined into txtSolution2. Saving inserts one DataActivity row for each row
 * selected in DataHistory.adg, then updates InfoDate on the record whose ID is w11 and closes the
 * form.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6;
using System.Resources;
using System.Reflection;

namespace User
{
    public partial class InfoWarning : Form
    {
        /// <summary>
        /// dsActivity, daActivity and ActivityBS hold the single record loaded in Load. daActivity
        /// is used again in btnSave_Click to carry the insert and update commands.
        /// </summary>
        DataSet dsActivity = new DataSet();
        /// <summary>
        /// One connection is shared by every query, and its connection string is Login.ip.Text as
        /// it stands when the form is constructed. Fill opens and closes a closed connection by
        /// itself, while btnSave_Click opens and closes it around each command.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daActivity = new SqlDataAdapter();
        BindingSource ActivityBS = new BindingSource();
        /// <summary>
        /// The second dataset, adapter and binding source hold the info-date history shown in dg.
        /// </summary>
        DataSet dsActivity1 = new DataSet();
        SqlDataAdapter daActivity1 = new SqlDataAdapter();
        BindingSource Activity1BS = new BindingSource();

        /// <summary>
        /// All message texts are read from the "User.Users1" resources of this assembly. GetString
        /// returns null for an unknown key, and string concatenation treats null as empty.
        /// </summary>
        private ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
        /// <summary>
        /// Shared instance that supplies Pattern3 for the history query and Logindate, Logintime
        /// and Username for the inserted rows.
        /// </summary>
        ApplicationData maindata = ApplicationData.getInstance();

        public InfoWarning()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The order of steps matters here. The record must be filled and bound before
        /// activity.Text and datainputID.Text are read, because the "Other activity" check and the
        /// history query depend on them. The labels copy their captions from the Main.dghistory1
        /// columns, so a column name missing there throws.
        /// </summary>
        private void InfoWarning_Load(object sender, EventArgs e)
        {
            // header text
            label1.Text = Main.dghistory1.Columns["Description"].HeaderText;
            label2.Text = Main.dghistory1.Columns["Solution"].HeaderText;
            label5.Text = Main.dghistory1.Columns["Activity"].HeaderText;
            label3.Text = Main.dghistory1.Columns["OtherActivity"].HeaderText;
            label4.Text = Main.dghistory1.Columns["Status"].HeaderText;

            // mesages 
            string infoend = rm.GetString("infoended");
            string warning = rm.GetString("warning");
            string adding = rm.GetString("adding");
            string nod = rm.GetString("nofile");
            string nofile = rm.GetString("confirm");

            // @id is typed Int, so DataHistory.w11.Text must convert to an integer when Fill runs
            // the procedure.
            SqlCommand selectDataInput = new SqlCommand("datainfo_proc", cs);
            selectDataInput.CommandType = CommandType.StoredProcedure;

            SqlParameter para = new SqlParameter("@id", SqlDbType.Int);
            para.Direction = ParameterDirection.InputOutput;
            para.Value = DataHistory.w11.Text;
            selectDataInput.Parameters.Add(para);
            daActivity.SelectCommand = selectDataInput;

            // Clearing first means a repeated Fill replaces the rows instead of adding to them.
            dsActivity.Clear();
            daActivity.Fill(dsActivity, "DataActivity");
            ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
            
            // hide controls or change the visibility
            ID.Hide();
            year.Hide();
            datainputID.Hide();
            txtinfodate.Hide();
            infodate.Hide();
            clear.Hide();
            txtSolution2.Hide();
            label8.Hide();
            // Initial solution text, in the same format the handlers build when no date is set:
            // txtSolution text, then " (", the "infoended" text, today's short date and ")".
            txtSolution2.Text = txtSolution.Text + " (" + infoend + System.DateTime.Now.ToShortDateString() + ")";
            // The status can only come from the bound Status column. Each change of its text runs
            // cmbStatus_TextChanged, which shows or hides the info-date controls.
            cmbStatus.ReadOnly = true;

            //textbox data bind
            string idd = DataHistory.w11.Text;
            // idd is also used in the filter below. The binding added next ties ID to the ID
            // column of the current row.
            ID.Text = idd;
            ID.DataBindings.Clear();
            ID.DataBindings.Add("Text", ActivityBS, "ID");

            activity.DataBindings.Clear();
            activity.DataBindings.Add("Text", ActivityBS, "Activity");

            txtOtherActivity.DataBindings.Clear();
            txtOtherActivity.DataBindings.Add("Text", ActivityBS, "OtherActivity");

            cmbStatus.DataBindings.Clear();
            cmbStatus.DataBindings.Add("Text", ActivityBS, "Status");

            datainputID.DataBindings.Clear();
            datainputID.DataBindings.Add("Text", ActivityBS, "DataInputID");
            // Keeps only rows whose ID equals idd. The value is written into the DataView filter
            // expression as a single-quoted string literal, and the bound boxes follow the first
            // row left by the filter.
            ActivityBS.Filter = "ID = '" + idd + "'";

            // show controls accrdg to act
            label3.Hide();
            txtOtherActivity.Hide();
            // The exact, case-sensitive text "Other activity" is the only value that reveals the
            // extra activity field and its label.
            if (activity.Text == "Other activity")
            {
                label3.Show();
                txtOtherActivity.Show();
            }

            // load info date history
            SqlCommand selectDataInput1 = new SqlCommand("historyinfodate1_proc", cs);
            // This call must run after binding, because @activityID reads datainputID.Text, which
            // holds the bound DataInputID value. A size of -1 declares both parameters as
            // nvarchar(max).
            selectDataInput1.CommandType = CommandType.StoredProcedure;

            SqlParameter para1 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            SqlParameter para2 = new SqlParameter("@activityID", SqlDbType.NVarChar, -1);
            para1.Direction = ParameterDirection.InputOutput;
            para2.Direction = ParameterDirection.InputOutput;
            para1.Value = maindata.Pattern3;
            para2.Value = datainputID.Text;

            selectDataInput1.Parameters.Add(para1);
            selectDataInput1.Parameters.Add(para2);
            
            daActivity1.SelectCommand = selectDataInput1;

            dsActivity1.Clear();
            // The grid shows these history rows through Activity1BS. The designer settings make
            // the grid read-only and limit it to selecting one full row.
            daActivity1.Fill(dsActivity1, "DataActivity");
            Activity1BS.DataSource = dsActivity1.Tables["DataActivity"];
            dg.DataSource = Activity1BS;
   
        }

        /// <summary>
        /// Runs however the form closes, whether or not anything was saved. It sends
        /// DataHistory.pan1 to the back and shows bat1 to bat4, w12, w13, l2 and l3 again.
        /// </summary>
        private void InfoWarning_FormClosed(object sender, FormClosedEventArgs e)
        {
            DataHistory.pan1.SendToBack();

            DataHistory.bat2.Show();
            DataHistory.bat1.Show();
            DataHistory.bat3.Show();
            DataHistory.bat4.Show();
            DataHistory.w12.Show();
            DataHistory.w13.Show();
            DataHistory.l2.Show();
            DataHistory.l3.Show();
        }

        /// <summary>
        /// Saving needs a non-empty status and a Yes answer to the confirmation. With an empty
        /// status, only the "statusactivity" warning appears and nothing is written; answering No
        /// leaves the form open and unchanged.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
             // messages
            string infoend = rm.GetString("infoended");
            string warning = rm.GetString("warning");
            string saving = rm.GetString("saving");
            string stat = rm.GetString("statusactivity");
            string nofile = rm.GetString("confirm");
            
            //confirmation
            if (cmbStatus.Text == "")
            {
                DialogResult dr = MessageBox.Show(stat, warning);
            }
            else
            {
                DialogResult dr = MessageBox.Show(nofile, saving, MessageBoxButtons.YesNo);
                if (dr == DialogResult.Yes)
                {
                    //insert
                    foreach (DataGridViewRow item in DataHistory.adg.SelectedRows)
                    {
                        // A new command is built for each selected row so its parameters do not
                        // pile up between rows. The INSERT has no column list, so its values go
                        // into the table's columns in the order of the VALUES list. Parameters are
                        // matched by name, so the order of the Add calls below does not matter.
                        daActivity.InsertCommand = new SqlCommand("INSERT INTO DataActivity VALUES (@Company, @Department, @Office, @Username, @Password, @FirstName, @LastName, @Description, @Solution, @Activity, @OtherActivity, @Status, @Bussines, @HomePhone, @CellPhone, @OtherPhone, @Email, @Birthday, @HomeAddress, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @Remark, @CompanyID, @DepartmentID, @OfficeID, @InfoDate, @DataDetailsID)", cs);
                        // The cell name must exist in the grid. A cell holding DBNull becomes an
                        // empty string through ToString, but a cell whose Value is null throws
                        // here.
                        daActivity.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = item.Cells["Company"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = item.Cells["Department"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = item.Cells["Office"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Username", SqlDbType.NVarChar).Value = item.Cells["Username"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = item.Cells["Password"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = item.Cells["FirstName"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = item.Cells["LastName"].Value.ToString();
                        // Description, Activity, OtherActivity and Status come from this form, and
                        // Solution takes the generated txtSolution2 text rather than txtSolution.
                        daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value =txtDescription.Text;
                        daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = txtSolution2.Text;
                        daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = activity.Text;
                        daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtherActivity.Text;
                        daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                        daActivity.InsertCommand.Parameters.Add("@Bussines", SqlDbType.NVarChar).Value = item.Cells["Bussines"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@HomePhone", SqlDbType.NVarChar).Value = item.Cells["HomePhone"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@CellPhone", SqlDbType.NVarChar).Value = item.Cells["CellPhone"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@OtherPhone", SqlDbType.NVarChar).Value = item.Cells["OtherPhone"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Email", SqlDbType.NVarChar).Value = item.Cells["Email"].Value.ToString();
                        // Birthday is always stored as null, and HomeAddress, Year and Remark are
                        // always stored as empty strings.
                        daActivity.InsertCommand.Parameters.Add("@Birthday", SqlDbType.NVarChar).Value = DBNull.Value;
                        daActivity.InsertCommand.Parameters.Add("@HomeAddress", SqlDbType.NVarChar).Value = "";
                        // The date, time and database user come from the login data held in
                        // maindata.
                        daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = maindata.Logindate;
                        daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                        daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                        // The pattern, data, company, department, office and details ids are
                        // copied from the DataHistory text boxes w6, w7, w4, w8, w9, w10 and w14.
                        daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = DataHistory.w6.Text;
                        daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = DataHistory.w7.Text;
                        daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = item.Cells["Collumn1"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = item.Cells["Collumn2"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = item.Cells["Collumn3"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = item.Cells["Collumn4"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = item.Cells["Collumn5"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = item.Cells["Collumn6"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = item.Cells["Collumn7"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = item.Cells["Collumn8"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = item.Cells["Collumn9"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = item.Cells["Collumn10"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = item.Cells["Collumn11"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = item.Cells["Collumn12"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = item.Cells["Collumn13"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = item.Cells["Collumn14"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = item.Cells["Collumn15"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = item.Cells["Collumn16"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = item.Cells["Collumn17"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = item.Cells["Collumn18"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = item.Cells["Collumn19"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = item.Cells["Collumn20"].Value.ToString();
                        daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
                        daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = DataHistory.w4.Text;
                        daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = DataHistory.w8.Text;
                        daActivity.InsertCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = DataHistory.w9.Text;
                        daActivity.InsertCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = DataHistory.w10.Text;
                        daActivity.InsertCommand.Parameters.Add("@DataDetailsID", SqlDbType.NVarChar).Value = DataHistory.w14.Text;
                       
                    
                        // An empty txtinfodate stores null. Otherwise its text, written by
                        // infodate_ValueChanged as a short date, is converted to a date when the
                        // command runs.
                        if (txtinfodate.Text != "")
                        {
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = txtinfodate.Text;
                        }
                        else
                        {
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                        }

                        // Each insert runs on its own, so rows already inserted stay in the table
                        // if a later insert throws.
                        cs.Open();
                        daActivity.InsertCommand.ExecuteNonQuery();
                        cs.Close();
                    }

                    // Runs even when no rows are selected in DataHistory.adg. It stamps the source
                    // record with today's date when an info date was chosen, not with the chosen
                    // date, and sets InfoDate to null otherwise.
                    daActivity.UpdateCommand = new SqlCommand("UPDATE DataActivity SET InfoDate = @InfoDate WHERE ID = @ID", cs);
                     if (txtinfodate.Text != "")
                        {
                            daActivity.UpdateCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = System.DateTime.Now.ToShortDateString();
                        }
                        else
                        {
                            daActivity.UpdateCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                        }

                        // The ID is sent as NVarChar, and SQL Server converts it when comparing it
                        // with the ID column.
                        daActivity.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = DataHistory.w11.Text;
                        cs.Open();
                        daActivity.UpdateCommand.ExecuteNonQuery();
                        cs.Close();

                        // Closing raises FormClosed, which shows the DataHistory controls again.
                        this.Close();


                }
            }

        }

        private void infodate_ValueChanged(object sender, EventArgs e)
        {
            // Setting txtinfodate raises txtinfodate_TextChanged, which rebuilds txtSolution2 with
            // the new date.
            txtinfodate.Text = infodate.Value.ToShortDateString();
        }


        private void cmbStatus_TextChanged(object sender, EventArgs e)
        {
            // Exact match only. Any other status clears txtinfodate, which puts txtSolution2 back
            // into its ended form, and hides the date controls.
            if (cmbStatus.Text == "INFO")
            {
                txtinfodate.Show();
                infodate.Show();
                clear.Show();
                label8.Show();
            }
            else
            {
                txtinfodate.Clear();
                txtinfodate.Hide();
                infodate.Hide();
                clear.Hide();
                label8.Hide();
            }
        }

        private void clear_Click(object sender, EventArgs e)
        {
            // If resetting the picker raises ValueChanged and refills txtinfodate, the Clear that
            // follows still leaves it empty, and that restores the ended form of txtSolution2.
            infodate.ResetText();
            txtinfodate.Clear();
        }

        private void txtinfodate_TextChanged(object sender, EventArgs e)
        {
            // messages
            string infoend = rm.GetString("infoended");
            string inew = rm.GetString("infoshouldend");
            string postponed = rm.GetString("postponed");

            // With no date, the text is "solution (infoended + today)". With a date, it becomes
            // txtSolution text, " (", the "infoshouldend" text, DataHistory.infod.Text, the
            // "postponed" text, the chosen date and ")". Any spacing comes from the resource
            // texts.
            if (txtinfodate.Text == "")
            {
                txtSolution2.Text = txtSolution.Text + " (" + infoend + System.DateTime.Now.ToShortDateString() + ")";
            }
            else
            {
                txtSolution2.Text = txtSolution.Text + " (" + inew + DataHistory.infod.Text + postponed + txtinfodate.Text + ")";
            }
            
        }

        private void txtSolution_TextChanged(object sender, EventArgs e)
        {
            // messages
            string infoend = rm.GetString("infoended");
            string inew = rm.GetString("infoshouldend");
            string postponed = rm.GetString("postponed");
           
            // This is the same rule as txtinfodate_TextChanged, so editing either the solution or
            // the date gives the same txtSolution2. Both handlers must be changed together.
            if (txtinfodate.Text == "")
            {
                txtSolution2.Text = txtSolution.Text + " (" + infoend + System.DateTime.Now.ToShortDateString() + ")";
            }
            else
            {
                txtSolution2.Text = txtSolution.Text + " (" + inew + DataHistory.infod.Text + postponed + txtinfodate.Text + ")";
            }
        }
    }
}
