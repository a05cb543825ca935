/*
 * After a yes/no confirmation, the handler inserts one DataActivity record for each selected grid
 * row, then stamps that record with a DataInputID and reloads the first history page and the page
 * count. Each record combines the row's cells, the form's description, activity and status inputs,
 * and login values from maindata. For each row the insert must finish before
 * infowarningupdatedatainputid_proc runs, because the ID that procedure returns is read back
 * through a binding and used in the UPDATE. The grid is refocused, Main.btn1 is clicked and paint
 * is called on every click, even when the user answers No.
 */
using System;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Data;
using System.Resources;

namespace User
{
    public partial class DataInterface : Form
    {
        /// <summary>
        /// Save button handler that runs the insert, stamp and reload sequence; a No answer skips
        /// straight to the refocus at the end.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            //Confirmation
            string str, caption;
            str = rm.GetString("confirm");
            caption = rm.GetString("saving");
            DialogResult result;
            // The prompt and caption come from the "confirm" and "saving" resource strings, so
            // their wording depends on the current resource set.
            result = MessageBox.Show(str, caption, MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes)
            {
                
                // With no rows selected no record is written, but the history list and page count
                // are still reloaded below.
                foreach (DataGridViewRow DGVRow in dg.SelectedRows)
                {
                    
                    // A new command is built for each row, so parameters from the previous row
                    // never pile up on it. The VALUES list has no column list, so its 53 values
                    // must follow the table's column order exactly.
                    daActivity.InsertCommand = new SqlCommand("INSERT INTO DataActivity VALUES (@Company, @Department, @Office, @Username, @Password, @FirstName, @LastName, @Description, @Solution, @Activity, @OtherActivity, @Status, @Bussines, @HomePhone, @CellPhone, @OtherPhone, @Email, @Birthday, @HomeAddress, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @Remark, @CompanyID, @DepartmentID, @OfficeID, @InfoDate, @DataDetailsID)", cs);
                    // A cell holding DBNull turns into an empty string here; a cell whose Value is
                    // null throws before anything is written.
                    daActivity.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = DGVRow.Cells["Company"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = DGVRow.Cells["Department"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = DGVRow.Cells["Office"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Username", SqlDbType.NVarChar).Value = DGVRow.Cells["Username"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DGVRow.Cells["Password"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = DGVRow.Cells["FirstName"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = DGVRow.Cells["LastName"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                    daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = "";
                    if (listActivity.Text == "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = "";
                    }
                    else
                    {
                        daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = listActivity.Text;
                    }
                    daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtheractivity.Text;
                    // An empty status box stores "CLOSED" instead of an empty string.
                    if (cmbStatus.Text == "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
                    }
                    else
                    {
                        daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                    }
                    daActivity.InsertCommand.Parameters.Add("@Bussines", SqlDbType.NVarChar).Value = DGVRow.Cells["Bussines"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@HomePhone", SqlDbType.NVarChar).Value = DGVRow.Cells["HomePhone"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@CellPhone", SqlDbType.NVarChar).Value = DGVRow.Cells["CellPhone"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@OtherPhone", SqlDbType.NVarChar).Value = DGVRow.Cells["OtherPhone"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Email", SqlDbType.NVarChar).Value = DGVRow.Cells["Email"].Value.ToString();
                    // Birthday is always written as NULL, whatever the grid row holds.
                    daActivity.InsertCommand.Parameters.Add("@Birthday", SqlDbType.Date).Value = DBNull.Value;
                    daActivity.InsertCommand.Parameters.Add("@HomeAddress", SqlDbType.NVarChar).Value = DGVRow.Cells["HomeAddress"].Value.ToString();
                    // Date, time and database user come from the login values in maindata, not
                    // from the row, so every record in one save shares them.
                    daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                    daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                    daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                    daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = Pattern.lt1.Text;
                    // PatternID takes maindata.Pattern3, the same value later passed as @patternid
                    // to all three stored procedures.
                    daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                    daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn1"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn2"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn3"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn4"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn5"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn6"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn7"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn8"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn9"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn10"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn11"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn12"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn13"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn14"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn15"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn16"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn17"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn18"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn19"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = DGVRow.Cells["Collumn20"].Value.ToString();
                    // DataInputID starts empty and is filled in by the UPDATE further down, once
                    // the new record's ID is known.
                    daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = DGVRow.Cells["ID"].Value.ToString();
                    // The year is a four-digit string taken from the local clock at the moment of
                    // saving.
                    daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = System.DateTime.Now.ToString("yyyy");
                    daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = DGVRow.Cells["Remark"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = DGVRow.Cells["CompanyID"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = DGVRow.Cells["DepartmentID"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = DGVRow.Cells["OfficeID"].Value.ToString();
                    daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                    // DataDetailsID and DataID both receive the row's ID cell.
                    daActivity.InsertCommand.Parameters.Add("@DataDetailsID", SqlDbType.NVarChar).Value = DGVRow.Cells["ID"].Value.ToString();
                    // The connection is opened only for this statement and closed right after, so
                    // each later Fill finds it closed and opens and closes it on its own.
                    cs.Open();
                    daActivity.InsertCommand.ExecuteNonQuery();
                    cs.Close();


                    // The procedure is called with page size "1" and page number "1", so it
                    // returns one row, and that row's ID is the one stamped below. All three
                    // parameters are InputOutput with size -1.
                    SqlCommand selectCommand1 = new SqlCommand("infowarningupdatedatainputid_proc", cs);
                    selectCommand1.CommandType = CommandType.StoredProcedure;
                    SqlParameter param12 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                    SqlParameter param22 = new SqlParameter("@Pagesize", SqlDbType.NVarChar, -1);
                    SqlParameter param31 = new SqlParameter("@Pagenum", SqlDbType.NVarChar, -1);
                    param12.Direction = ParameterDirection.InputOutput;
                    param22.Direction = ParameterDirection.InputOutput;
                    param31.Direction = ParameterDirection.InputOutput;
                    param12.Value = maindata.Pattern3;
                    param22.Value = "1";
                    param31.Value = "1";
                    selectCommand1.Parameters.Add(param12);
                    selectCommand1.Parameters.Add(param22);
                    selectCommand1.Parameters.Add(param31);

                    daAct.SelectCommand = selectCommand1;
                    // Clearing the set first keeps rows from the previous selected row out of the
                    // table that is bound next.
                    dsAct.Clear();
                    daAct.Fill(dsAct, "DataActivity");
                    ActBS.DataSource = dsAct.Tables["DataActivity"];

                    ID1.DataBindings.Clear();
                    // The binding is rebuilt on each pass so that ID1.Text shows the ID of the
                    // current item in ActBS, and that ID is read on the next line.
                    ID1.DataBindings.Add(new Binding("Text", ActBS, "ID"));
                    // With an ID of 42 the text becomes the four-digit year, an underscore and 42.
                    datainputID.Text = System.DateTime.Now.ToString("yyyy") + "_" + ID1.Text;


                    // Only the record whose ID matches ID1.Text receives the new DataInputID; if
                    // no row came back, no record is changed.
                    daAct.UpdateCommand = new SqlCommand("UPDATE DataActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
                    daAct.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID1.Text;
                    daAct.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;

                    cs.Open();
                    daAct.UpdateCommand.ExecuteNonQuery();
                    cs.Close();

                    // These inputs are cleared inside the loop, so when several rows are selected
                    // only the first record gets the typed description and other activity, and
                    // later records get the cleared values.
                    txtOtheractivity.Clear();

                    txtDescription.Clear();

                    listActivity.ClearSelected();
                }

                // Saving always returns the history view to page 1, and the page box is passed to
                // the procedure as the page number.
                page1.Text = "1";

                // The history page is fetched with page size 25 for the same pattern; the string
                // values are converted to the Int parameters when the command runs.
                SqlCommand selectCommand = new SqlCommand("DataHistory_proc", cs);
                selectCommand.CommandType = CommandType.StoredProcedure;
                SqlParameter param1 = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter param2 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter param3 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                param1.Direction = ParameterDirection.InputOutput;
                param2.Direction = ParameterDirection.InputOutput;
                param3.Direction = ParameterDirection.InputOutput;
                param1.Value = page1.Text;
                param2.Value = "25";
                param3.Value = maindata.Pattern3;
                selectCommand.Parameters.Add(param1);
                selectCommand.Parameters.Add(param2);
                selectCommand.Parameters.Add(param3);

                daActivity.SelectCommand = selectCommand;
                dsActivity.Clear();
                daActivity.Fill(dsActivity, "DataActivity");
                // ActivityBS is bound to the newly filled table before source1 runs, so source1
                // sees the reloaded history.
                ActivityBS.DataSource = dsActivity.Tables["DataActivity"];

                source1();

                // The count procedure uses the same page size of 25 as the history fetch, and its
                // single scalar result is shown in nlast1. If the procedure returns no row,
                // ExecuteScalar gives null and ToString throws.
                SqlCommand command = new SqlCommand("CountHistory_proc", cs);
                command.CommandType = CommandType.StoredProcedure;
                SqlParameter param11 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter param21 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                param11.Direction = ParameterDirection.InputOutput;
                param21.Direction = ParameterDirection.InputOutput;
                param11.Value = "25";
                param21.Value = maindata.Pattern3;
                command.Parameters.Add(param11);
                command.Parameters.Add(param21);
                cs.Open();
                nlast1.Text = command.ExecuteScalar().ToString();
                cs.Close();
            }

            // This runs whether or not the save was confirmed, so focus returns to the grid after
            // either answer.
            this.ActiveControl = dg;
            // PerformClick raises Main.btn1's Click event as if the user had pressed it, and paint
            // runs only after that handler has finished.
            Main.btn1.PerformClick();
            paint();
        }
    }
}
