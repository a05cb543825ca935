/*
 * Saves the rows typed into dgadd as new DataDetails records for the current pattern, and reacts
 * to the history filter checkbox. add_Click first applies the registration and count gate, then
 * runs a username lookup procedure for each row, collecting every name it returns in listBox2. Any
 * match cancels the save and resets the grid; otherwise, after confirmation, one parameterized
 * INSERT is refilled and run per row on a single open connection. After saving, it reloads the
 * record's image and, when dgcheck is checked, the filtered history page and its count through
 * daActivity, dsActivity and ActivityBS. The same adapter and data set are reused by
 * dgcheck_CheckedChanged, which reloads the unfiltered first page when the box is cleared and
 * stores the box state in the user settings.
 */
using System.Data.Sql;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using System.Data;
using Microsoft.Win32;
using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.ComponentModel.Design;
using System.Management;
using System.Security.Cryptography;
using System.Windows.Forms;

using User;


namespace User
{
    public partial class DataInterface : Form
    {
        #region btnadd
        /// <summary>
        /// Inserts every filled row of dgadd, but only when the gate passes, no row's username is
        /// returned by the lookup, and the user confirms the save.
        /// </summary>
        private void add_Click(object sender, EventArgs e)
        {
            // All messages are fetched by key before branching, since each path below may need one
            // of them.
            string trial = rm.GetString("trial");
            string warning = rm.GetString("warning");
            string saving2 = rm.GetString("saving");
            string nofile = rm.GetString("nofile");
            string confirm = rm.GetString("confirm");
            string successful = rm.GetString("successful");
            string usernameexists = rm.GetString("usernameexists");

            // Registered installs always pass; otherwise the number in txtcount must be at most
            // 100. For example, an unregistered install with txtcount "101" shows the trial
            // message and saves nothing.
            bool valid = (Main.Registration.IsRegistered() || System.Convert.ToInt32(txtcount.Text) <= 100);
            if (!valid)
            {
                MessageBox.Show(trial,warning);

            }
            else
            {

                // First pass: look up each row's username and collect the results in listBox2,
                // which is not cleared between rows, so matches from all rows add up.
                foreach (DataGridViewRow row in dgadd.Rows)
                {

                    // The check depends on the Username column's visibility in Main.dgdata1, not
                    // in dgadd, and it skips rows whose Username cell is empty.
                    if (Main.dgdata1.Columns["Username"].Visible == true && row.Cells["Username"].Value != null)
                    {

                        if (!row.IsNewRow)
                        {
                            // listBox1 is cleared and given only this row's username, so the inner
                            // loop runs once per row.
                            listBox1.Items.Clear();
                            listBox1.Items.Add(row.Cells["Username"].Value.ToString());


                            foreach (string usercheck in listBox1.Items)
                            {

                                // The lookup procedure receives the username and the pattern id
                                // from maindata.Pattern3, and a new command is built on each pass.
                                SqlCommand nuilCheck = new SqlCommand("datadetailsusername_proc", cs);
                                nuilCheck.CommandType = CommandType.StoredProcedure;
                                SqlParameter pUsername = new SqlParameter("@username", SqlDbType.NVarChar, -1);
                                SqlParameter pPatternId = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                                pUsername.Direction = ParameterDirection.InputOutput;
                                pPatternId.Direction = ParameterDirection.InputOutput;
                                pUsername.Value = usercheck;
                                pPatternId.Value = maindata.Pattern3;

                                nuilCheck.Parameters.Clear();
                                nuilCheck.Parameters.Add(pUsername);
                                nuilCheck.Parameters.Add(pPatternId);

                                // dsData1 is cleared first so the DataDetails table holds only
                                // this lookup's result and no rows from earlier lookups.
                                daData1.SelectCommand = nuilCheck;
                                dsData1.Clear();
                                daData1.Fill(dsData1, "DataDetails");
                                Data1BS.DataSource = dsData1.Tables["DataDetails"];

                                // Rebinding username and IDusername to Data1BS puts the current
                                // result row's Username and ID into the boxes. Whatever username
                                // then shows is queued in listBox2.
                                username.DataBindings.Clear();
                                username.DataBindings.Add(new Binding("Text", Data1BS, "Username"));
                                IDusername.DataBindings.Clear();
                                IDusername.DataBindings.Add(new Binding("Text", Data1BS, "ID"));
                                listBox2.Items.Add(username.Text);
                            }

                            int max2 = listBox2.Items.Count;

                            // Empty entries stand for no match and are removed. The loop walks
                            // backwards so that removals do not shift indices still to be visited.
                            // For example, ["", "ann", ""] is checked at 2, 1 and 0 and leaves
                            // ["ann"].
                            for (int c2 = max2 - 1; c2 >= 0; c2--)
                            {

                                if (listBox2.Items[c2].ToString() == "")
                                {
                                    listBox2.Items.RemoveAt(c2);

                                }
                            }



                        }
                    }
                }


                // Any remaining entry blocks the whole save, so nothing is inserted for any row,
                // including rows whose names were not found.
                if (listBox2.Items.Count != 0)
                {
                    // Shows one warning per found username. Clearing the image path, the grid rows
                    // and the columns inside the loop has the same effect on every pass.
                    foreach (string empname in listBox2.Items)
                    {
                        MessageBox.Show(usernameexists + "   '" + empname + "'   ", warning);
                        textBox21.Clear();
                        dgadd.Rows.Clear();
                        dgadd.Columns.Clear();
                        btnNew.Show();

                    }
                    // The scratch lists and the username box are emptied so that the next click
                    // starts with no leftover matches.
                    listBox1.Items.Clear();
                    listBox2.Items.Clear();
                    username.Clear();
                }
                else
                {
                    // Answering No leaves the grid as it is and writes nothing.
                    DialogResult answer = MessageBox.Show(confirm, saving2, MessageBoxButtons.YesNo);
                    if (answer == DialogResult.Yes)
                    {
                        SqlCommand cmd = new SqlCommand();
                        cmd.Connection = cs;
                        // The VALUES list names no columns, so SQL Server maps the values by the
                        // table's column order. The parameters must therefore keep exactly that
                        // order and count.
                        cmd.CommandText = "INSERT INTO DataDetails VALUES (@Company, @Department, @Office, @Username, @Password, @FirstName, @LastName, @Bussines, @HomePhone, @CellPhone, @OtherPhone, @Email, @Birthday, @HomeAddress, @Image, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @Remark, @CompanyID, @DepartmentID, @OfficeID, @ImageName)";
                        // Parameters are created once, and only their values change per row.
                        // Birthday and Date are typed as dates, Image as binary, and the rest as
                        // text.
                        cmd.Parameters.Add(new SqlParameter("@Company", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Department", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Office", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Username", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Password", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@FirstName", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@LastName", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Bussines", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@HomePhone", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@CellPhone", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@OtherPhone", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Email", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Birthday", SqlDbType.Date));
                        cmd.Parameters.Add(new SqlParameter("@HomeAddress", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Image", SqlDbType.Image));
                        cmd.Parameters.Add(new SqlParameter("@Date", SqlDbType.Date));
                        cmd.Parameters.Add(new SqlParameter("@Time", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@DataBaseUser", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Pattern", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@PatternID", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn1", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn2", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn3", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn4", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn5", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn6", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn7", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn8", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn9", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn10", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn11", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn12", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn13", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn14", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn15", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn16", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn17", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn18", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn19", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Collumn20", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@Remark", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@CompanyID", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@DepartmentID", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@OfficeID", SqlDbType.NVarChar));
                        cmd.Parameters.Add(new SqlParameter("@ImageName", SqlDbType.NVarChar));





                        // One open connection serves every insert. The finally block closes it
                        // even when an insert throws, so the later Open calls do not fail on a
                        // connection that is still open.
                        cs.Open();
                        try
                        {
                        // The image file is read once, and the same bytes go into every inserted
                        // row. With no path in textBox21, picture stays null and is never used.
                        byte[] picture = null;
                        if (textBox21.Text != "")
                        {
                            picture = ReadImageFile(textBox21.Text);
                        }
                        else
                        {

                        }
                        // Second pass: one INSERT per row, with the same parameter objects
                        // refilled each time.
                        foreach (DataGridViewRow row in dgadd.Rows)
                        {
                            // The grid's placeholder row for new entries is skipped.
                            if (!row.IsNewRow)
                            {
                                // Each field follows the same rule: a visible column with a
                                // non-null cell sends the cell value, while a hidden column or an
                                // empty cell sends NULL. For example, a hidden Department column
                                // with "Sales" typed in still stores NULL.
                                if (dgadd.Columns["Company"].Visible == true && row.Cells["Company"].Value != null)
                                {
                                    cmd.Parameters["@Company"].Value = row.Cells["Company"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Company"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Department"].Visible == true && row.Cells["Department"].Value != null)
                                {
                                    cmd.Parameters["@Department"].Value = row.Cells["Department"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Department"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Office"].Visible == true && row.Cells["Office"].Value != null)
                                {
                                    cmd.Parameters["@Office"].Value = row.Cells["Office"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Office"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Username"].Visible == true && row.Cells["Username"].Value != null)
                                {
                                    cmd.Parameters["@Username"].Value = row.Cells["Username"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Username"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Password"].Visible == true && row.Cells["Password"].Value != null)
                                {
                                    cmd.Parameters["@Password"].Value = row.Cells["Password"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Password"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["FirstName"].Visible == true && row.Cells["FirstName"].Value != null)
                                {
                                    cmd.Parameters["@FirstName"].Value = row.Cells["FirstName"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@FirstName"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["LastName"].Visible == true && row.Cells["LastName"].Value != null)
                                {
                                    cmd.Parameters["@LastName"].Value = row.Cells["LastName"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@LastName"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Bussines"].Visible == true && row.Cells["Bussines"].Value != null)
                                {
                                    cmd.Parameters["@Bussines"].Value = row.Cells["Bussines"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Bussines"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["HomePhone"].Visible == true && row.Cells["HomePhone"].Value != null)
                                {
                                    cmd.Parameters["@HomePhone"].Value = row.Cells["HomePhone"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@HomePhone"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["CellPhone"].Visible == true && row.Cells["CellPhone"].Value != null)
                                {
                                    cmd.Parameters["@CellPhone"].Value = row.Cells["CellPhone"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@CellPhone"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["OtherPhone"].Visible == true && row.Cells["OtherPhone"].Value != null)
                                {
                                    cmd.Parameters["@OtherPhone"].Value = row.Cells["OtherPhone"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@OtherPhone"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Email"].Visible == true && row.Cells["Email"].Value != null)
                                {
                                    cmd.Parameters["@Email"].Value = row.Cells["Email"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Email"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Birthday"].Visible == true && row.Cells["Birthday"].Value != null)
                                {
                                    cmd.Parameters["@Birthday"].Value = row.Cells["Birthday"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Birthday"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["HomeAddress"].Visible == true && row.Cells["HomeAddress"].Value != null)
                                {
                                    cmd.Parameters["@HomeAddress"].Value = row.Cells["HomeAddress"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@HomeAddress"].Value = DBNull.Value;
                                }
                                // When an image path is set, its bytes and ImageFileName are
                                // stored. Without one, the image is NULL but the name is stored as
                                // an empty string, not NULL.
                                if (textBox21.Text != "")
                                {
                                    cmd.Parameters["@Image"].Value = picture;
                                    cmd.Parameters["@ImageName"].Value = ImageFileName;
                                }
                                else
                                {
                                    cmd.Parameters["@Image"].Value = DBNull.Value;
                                    cmd.Parameters["@ImageName"].Value = "";
                                }
                                // Login date, time and user come from the session, the pattern
                                // name from Pattern.lt1 and its id from maindata.Pattern3, so
                                // these five values are identical for every row saved in one
                                // click.
                                cmd.Parameters["@Date"].Value = maindata.Logindate;
                                cmd.Parameters["@Time"].Value = maindata.Logintime;
                                cmd.Parameters["@DataBaseUser"].Value = maindata.Username;
                                cmd.Parameters["@Pattern"].Value = Pattern.lt1.Text;
                                cmd.Parameters["@PatternID"].Value = maindata.Pattern3;

                                // Collumn1 to Collumn20 follow the same visible-and-non-null rule
                                // as the fixed fields.
                                if (dgadd.Columns["Collumn1"].Visible == true && row.Cells["Collumn1"].Value != null)
                                {
                                    cmd.Parameters["@Collumn1"].Value = row.Cells["Collumn1"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn1"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn2"].Visible == true && row.Cells["Collumn2"].Value != null)
                                {
                                    cmd.Parameters["@Collumn2"].Value = row.Cells["Collumn2"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn2"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn3"].Visible == true && row.Cells["Collumn3"].Value != null)
                                {
                                    cmd.Parameters["@Collumn3"].Value = row.Cells["Collumn3"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn3"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn4"].Visible == true && row.Cells["Collumn4"].Value != null)
                                {
                                    cmd.Parameters["@Collumn4"].Value = row.Cells["Collumn4"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn4"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn5"].Visible == true && row.Cells["Collumn5"].Value != null)
                                {
                                    cmd.Parameters["@Collumn5"].Value = row.Cells["Collumn5"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn5"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn6"].Visible == true && row.Cells["Collumn6"].Value != null)
                                {
                                    cmd.Parameters["@Collumn6"].Value = row.Cells["Collumn6"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn6"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn7"].Visible == true && row.Cells["Collumn7"].Value != null)
                                {
                                    cmd.Parameters["@Collumn7"].Value = row.Cells["Collumn7"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn7"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn8"].Visible == true && row.Cells["Collumn8"].Value != null)
                                {
                                    cmd.Parameters["@Collumn8"].Value = row.Cells["Collumn8"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn8"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn9"].Visible == true && row.Cells["Collumn9"].Value != null)
                                {
                                    cmd.Parameters["@Collumn9"].Value = row.Cells["Collumn9"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn9"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn10"].Visible == true && row.Cells["Collumn10"].Value != null)
                                {
                                    cmd.Parameters["@Collumn10"].Value = row.Cells["Collumn10"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn10"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn11"].Visible == true && row.Cells["Collumn11"].Value != null)
                                {
                                    cmd.Parameters["@Collumn11"].Value = row.Cells["Collumn11"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn11"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn12"].Visible == true && row.Cells["Collumn12"].Value != null)
                                {
                                    cmd.Parameters["@Collumn12"].Value = row.Cells["Collumn12"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn12"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn13"].Visible == true && row.Cells["Collumn13"].Value != null)
                                {
                                    cmd.Parameters["@Collumn13"].Value = row.Cells["Collumn13"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn13"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn14"].Visible == true && row.Cells["Collumn14"].Value != null)
                                {
                                    cmd.Parameters["@Collumn14"].Value = row.Cells["Collumn14"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn14"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn15"].Visible == true && row.Cells["Collumn15"].Value != null)
                                {
                                    cmd.Parameters["@Collumn15"].Value = row.Cells["Collumn15"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn15"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn16"].Visible == true && row.Cells["Collumn16"].Value != null)
                                {
                                    cmd.Parameters["@Collumn16"].Value = row.Cells["Collumn16"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn16"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn17"].Visible == true && row.Cells["Collumn17"].Value != null)
                                {
                                    cmd.Parameters["@Collumn17"].Value = row.Cells["Collumn17"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn17"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn18"].Visible == true && row.Cells["Collumn18"].Value != null)
                                {
                                    cmd.Parameters["@Collumn18"].Value = row.Cells["Collumn18"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn18"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn19"].Visible == true && row.Cells["Collumn19"].Value != null)
                                {
                                    cmd.Parameters["@Collumn19"].Value = row.Cells["Collumn19"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn19"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Collumn20"].Visible == true && row.Cells["Collumn20"].Value != null)
                                {
                                    cmd.Parameters["@Collumn20"].Value = row.Cells["Collumn20"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Collumn20"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["Remark"].Visible == true && row.Cells["Remark"].Value != null)
                                {
                                    cmd.Parameters["@Remark"].Value = row.Cells["Remark"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@Remark"].Value = DBNull.Value;
                                }
                                // The company, department and office ids are taken from dgadd
                                // under the same rule; they are not derived from the name columns.
                                if (dgadd.Columns["CompanyID"].Visible == true && row.Cells["CompanyID"].Value != null)
                                {
                                    cmd.Parameters["@CompanyID"].Value = row.Cells["CompanyID"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@CompanyID"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["DepartmentID"].Visible == true && row.Cells["DepartmentID"].Value != null)
                                {
                                    cmd.Parameters["@DepartmentID"].Value = row.Cells["DepartmentID"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@DepartmentID"].Value = DBNull.Value;
                                }
                                if (dgadd.Columns["OfficeID"].Visible == true && row.Cells["OfficeID"].Value != null)
                                {
                                    cmd.Parameters["@OfficeID"].Value = row.Cells["OfficeID"].Value;
                                }
                                else
                                {
                                    cmd.Parameters["@OfficeID"].Value = DBNull.Value;
                                }
                                // Each row is its own statement, and no transaction is used here,
                                // so rows inserted before a failing row stay saved.
                                cmd.ExecuteNonQuery();
                            }
                        }
                        }
                        finally
                        {
                            cs.Close();
                        }

                        // Reached only when every insert succeeded, since an exception leaves the
                        // method after the finally block runs.
                        MessageBox.Show(successful);




                        // With a record id in dgID, that record's stored image is read back to
                        // refresh image1; dgID must then hold a whole number.
                        if (dgID.Text != "")
                        {
                            cs.Open();
                            SqlCommand imageshow = new SqlCommand("ReadImage_proc", cs);
                            imageshow.CommandType = CommandType.StoredProcedure;
                            imageshow.Parameters.Add("@imgId", SqlDbType.Int).Value = System.Convert.ToInt32(dgID.Text);

                            SqlDataAdapter cmda = new System.Data.SqlClient.SqlDataAdapter(imageshow);

                            DataSet ds = new DataSet();
                            // Fill runs the procedure to fill the table used below. ExecuteScalar
                            // runs it again, and the first column of its first row decides whether
                            // image1 is shown or hidden.
                            cmda.Fill(ds);
                            object imageResult = imageshow.ExecuteScalar();
                            if (imageResult != null && imageResult != DBNull.Value)
                            {
                                image1.Show();
                                Byte[] data1 = new Byte[0];
                                // The bytes come from the Image column of the first filled row.
                                data1 = (Byte[])ds.Tables[0].Rows[0]["Image"];
                                // The stream is left open because an image made by
                                // Image.FromStream needs its stream for as long as the image is in
                                // use.
                                MemoryStream ms1 = new MemoryStream(data1);
                                image1.Image = System.Drawing.Image.FromStream(ms1);
                            }
                            else
                            {
                                image1.Hide();


                            }
                            // Closed before the history reload, whose count query opens the same
                            // connection again.
                            cs.Close();


                        }
                        else
                        {


                        }






                        // With the filter box checked and a record id present, the history is
                        // reloaded for that id only, on the page shown in page1, with 25 rows per
                        // page.
                        if (dgcheck.Checked == true && dgID.Text != "")
                        {
                            // Cleared first because Fill adds rows to the existing DataActivity
                            // table instead of replacing them.
                            dsActivity.Clear();
                            SqlCommand historyCommand = new SqlCommand("historydatadetailsid_proc", cs);
                            historyCommand.CommandType = CommandType.StoredProcedure;
                            SqlParameter pHistoryFilter = new SqlParameter("@filter", SqlDbType.NVarChar, -1);
                            SqlParameter pPageSize = new SqlParameter("@PageSize", SqlDbType.Int);
                            SqlParameter pPageNum = new SqlParameter("@PageNum", SqlDbType.Int);
                            SqlParameter pPatternId = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                            pHistoryFilter.Direction = ParameterDirection.InputOutput;
                            pPageSize.Direction = ParameterDirection.InputOutput;
                            pPageNum.Direction = ParameterDirection.InputOutput;
                            pPatternId.Direction = ParameterDirection.InputOutput;
                            pHistoryFilter.Value = dgID.Text;
                            pPageSize.Value = "25";
                            pPageNum.Value = page1.Text;
                            pPatternId.Value = maindata.Pattern3;
                            historyCommand.Parameters.Add(pHistoryFilter);
                            historyCommand.Parameters.Add(pPageSize);
                            historyCommand.Parameters.Add(pPageNum);
                            historyCommand.Parameters.Add(pPatternId);
                            // No explicit Open is needed here, because Fill opens the closed
                            // connection itself and closes it again afterwards.
                            daActivity.SelectCommand = historyCommand;
                            daActivity.Fill(dsActivity, "DataActivity");
                            ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
                            source1();





                            // The count procedure receives the same filter, pattern id and page
                            // size as the page query, so nlast1 follows the same filtered history.
                            SqlCommand countCommand = new SqlCommand("historycountdatadetailsid_proc", cs);

                            countCommand.CommandType = CommandType.StoredProcedure;

                            SqlParameter pCountPageSize = new SqlParameter("@PageSize", SqlDbType.Int);
                            SqlParameter pCountPatternId = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                            SqlParameter pFilter = new SqlParameter("@filter", SqlDbType.NVarChar, -1);
                            pCountPageSize.Direction = ParameterDirection.InputOutput;
                            pCountPatternId.Direction = ParameterDirection.InputOutput;
                            pFilter.Direction = ParameterDirection.InputOutput;
                            pCountPageSize.Value = "25";
                            pCountPatternId.Value = maindata.Pattern3;
                            pFilter.Value = dgID.Text;

                            countCommand.Parameters.Add(pCountPageSize);
                            countCommand.Parameters.Add(pCountPatternId);
                            countCommand.Parameters.Add(pFilter);
                            // Opened explicitly because ExecuteScalar, unlike Fill, needs an open
                            // connection.
                            cs.Open();
                            nlast1.Text = countCommand.ExecuteScalar().ToString();
                            cs.Close();
                            records1();



                        }
                        // btnNew and btnDelete are shown again after a confirmed save, whether or
                        // not the history was reloaded.
                        btnNew.Show();


                        btnDelete.Show();




                    }
                    else
                    {
                    }

                }
            }
        }
        #endregion
        #region btns
        /// <summary>
        /// Opened with Show, not ShowDialog, so this form stays usable while HideColumns is open.
        /// </summary>
        private void btnHide_Click(object sender, EventArgs e)
        {
            HideColumns hides = new HideColumns();
            hides.Show();
        }

        /// <summary>
        /// HideColumns1 is opened the same modeless way.
        /// </summary>
        private void btnHide1_Click(object sender, EventArgs e)
        {
            HideColumns1 hides = new HideColumns1();
            hides.Show();
        }

        /// <summary>
        /// Unchecking drops the record filter and reloads the pattern's unfiltered history from
        /// page 1, whatever page1 shows. Checking the box reloads nothing here.
        /// </summary>
        private void dgcheck_CheckedChanged(object sender, EventArgs e)
        {


            if (dgcheck.Checked == false)
            {
                // Cleared first because Fill appends to the existing DataActivity table.
                dsActivity.Clear();
                SqlCommand historyCommand = new SqlCommand("DataHistory_proc", cs);
                historyCommand.CommandType = CommandType.StoredProcedure;
                SqlParameter pPageNum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter pPageSize = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter pPatternId = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                pPageNum.Direction = ParameterDirection.InputOutput;
                pPageSize.Direction = ParameterDirection.InputOutput;
                pPatternId.Direction = ParameterDirection.InputOutput;
                pPageNum.Value = "1";
                pPageSize.Value = "25";
                pPatternId.Value = maindata.Pattern3;
                historyCommand.Parameters.Add(pPageNum);
                historyCommand.Parameters.Add(pPageSize);
                historyCommand.Parameters.Add(pPatternId);
                daActivity.SelectCommand = historyCommand;
                // Fill opens and closes the connection on its own, so no Open or Close surrounds
                // it.
                daActivity.Fill(dsActivity, "DataActivity");
                ActivityBS.DataSource = dsActivity.Tables["DataActivity"];
                source1();
                count1();
                records();
                records1();
            }
            // The checkbox state is saved on every change, in both directions, so the choice
            // persists in the user settings.
            User.Properties.Settings.Default.downfilter = dgcheck.Checked;
            User.Properties.Settings.Default.Save();



        }
        #endregion
    }
}
