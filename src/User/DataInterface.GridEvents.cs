/*
 * Event handlers for the DataInterface form that tie its grids to SQL Server stored procedures and
 * to saved user settings. A click or key release on the main grid uses the record ID in dgID to
 * load that record's image. When dgcheck is ticked, the same event also loads a 25-row page of
 * activity rows and their total count. Other handlers swap grids, restore saved checkbox states,
 * let the user pick an image file, show the image viewer, and delete a record and reload page one
 * of the data. The handlers share one connection cs, which each block opens and closes around its
 * own commands, and each grid handler ends by calling paint.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Resources;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Text;
using System.IO;
using System.Management;
using System.Net.Mail;
using System.Security;

namespace User
{
    public partial class DataInterface : Form
    {
        /// <summary>
        /// A header click only re-runs paint, so whatever paint applies to the grid is redone after
        /// the user clicks a column header.
        /// </summary>
        private void dg1_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            paint();
        }

        /// <summary>
        /// Reads the whole file into a byte array whose size is the file length from FileInfo. The
        /// cast to int makes that size meaningful only for files below 2^31 bytes.
        /// BinaryReader.ReadBytes returns fewer bytes if the stream ends early.
        /// </summary>
        public byte[] ReadImageFile(string imageLocation)
        {
            byte[] imageData = null;

            FileInfo fileInfo = new FileInfo(imageLocation);
            long imageFileLength = fileInfo.Length;

            FileStream fs = new FileStream(imageLocation, FileMode.Open, FileAccess.Read);
            BinaryReader br = new BinaryReader(fs);

            imageData = br.ReadBytes((int)imageFileLength);

            return imageData;
        }

        /// <summary>
        /// Swaps the add grid out and the main grid back in, then shows the New and Delete buttons
        /// again.
        /// </summary>
        private void btnQuit_Click(object sender, System.EventArgs e)
        {
            // go back to the main

            dgadd.SendToBack();
            dg.BringToFront();
            // Both rows and columns of dgadd are removed, so whatever fills dgadd next starts from
            // a grid with no columns.
            dgadd.Rows.Clear();
            dgadd.Columns.Clear();
            btnNew.Show();
            btnDelete.Show();


        }

        /// <summary>
        /// Runs two independent steps for the row whose ID sits in dgID: the image lookup, then the
        /// activity page when dgcheck is ticked. paint runs afterwards either way.
        /// </summary>
        private void dg_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // An empty dgID skips both database steps, so a click with no record selected only
            // repaints.
            if (dgID.Text != "")
            {
                // The connection is opened before the adapter runs. SqlDataAdapter.Fill leaves an
                // already open connection open, so the Fill and the ExecuteScalar that follows
                // share this session until the Close below.
                cs.Open();
                SqlCommand cmd = new SqlCommand("ReadImage_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                // Convert.ToInt32 throws a FormatException if dgID holds anything other than an
                // integer.
                cmd.Parameters.Add("@imgId", SqlDbType.Int).Value = Convert.ToInt32(dgID.Text);

                SqlDataAdapter da = new SqlDataAdapter(cmd);
                DataSet myDs = new DataSet();
                da.Fill(myDs);

                // Both checks must pass to show the image. The row count guards the Rows[0]
                // access, and ExecuteScalar runs ReadImage_proc again to test the first column of
                // its first row for a database NULL. For example, a record whose image column is
                // NULL returns one row, but DBNull stops the cast below and hides the picture box.
                if (myDs.Tables[0].Rows.Count > 0 && cmd.ExecuteScalar() != DBNull.Value)
                {
                    image1.Show();
                    // in the byte[] we retrive the image from database 
                    byte[] binaryData = new Byte[0];
                    // The cast assumes the Image column comes back as a byte array (a binary SQL
                    // column).
                    binaryData = (byte[])(myDs.Tables[0].Rows[0]["Image"]);
                    // Initialize image variable 
                    MemoryStream sb = new System.IO.MemoryStream(binaryData);
                    // GDI+ requires the source stream to stay open for the life of an image made
                    // with Image.FromStream, so the MemoryStream is kept rather than disposed
                    // here.
                    image1.Image = System.Drawing.Image.FromStream(sb);
                }
                else
                {
                    // No row, or a NULL image, hides the picture box instead of leaving the
                    // previous record's picture visible.
                    image1.Hide();
                }

                cs.Close();
            }

            // activity funtion

            if ((dgcheck.Checked == true) && (dgID.Text != ""))
            {
                // Fill adds to an existing table, so clearing first keeps rows from the previously
                // selected record out of DataActivity.
                dsActivity.Clear();

                SqlCommand cmdData = new SqlCommand("historydatadetailsid_proc", cs);
                cmdData.CommandType = CommandType.StoredProcedure;

                // A size of -1 declares the parameter as nvarchar(max).
                SqlParameter filter = new SqlParameter("@filter", SqlDbType.NVarChar,-1);
                SqlParameter PageSize = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter PageNum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter patternid = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

                // Every parameter is declared InputOutput, so the procedure may write values back
                // into them after execution.
                filter.Direction = ParameterDirection.InputOutput;
                PageSize.Direction = ParameterDirection.InputOutput;
                PageNum.Direction = ParameterDirection.InputOutput;
                patternid.Direction = ParameterDirection.InputOutput;

                filter.Value = dgID.Text;
                // The string values are converted to int by SqlClient when the command runs. A
                // page1 text that is not a whole number makes the Fill fail.
                PageSize.Value = "25";
                PageNum.Value = page1.Text;
                patternid.Value = maindata.Pattern3;

                cmdData.Parameters.Add(filter);
                cmdData.Parameters.Add(PageSize);
                cmdData.Parameters.Add(PageNum);
                cmdData.Parameters.Add(patternid);

                // The connection is closed at this point, so the adapter opens it for the Fill and
                // closes it again afterwards.
                daActivity.SelectCommand = cmdData;

                daActivity.Fill(dsActivity, "DataActivity");
                // Rebinding to the refilled table updates every control bound through ActivityBS.
                ActivityBS.DataSource = dsActivity.Tables["DataActivity"];

                // source
                source1();

                /////////////////////////////////
                //activity counting
                SqlCommand cmdActivityC = new SqlCommand("historycountdatadetailsid_proc", cs);
                // The count query takes the same filter, page size and pattern as the data query,
                // without a page number, and returns one scalar.
                cmdActivityC.CommandType = CommandType.StoredProcedure;

                SqlParameter PageSize1 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter patternid1 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                // datefrom1 carries the same dgID text to @filter as the data query does.
                SqlParameter datefrom1 = new SqlParameter("@filter", SqlDbType.NVarChar,-1);

                PageSize1.Direction = ParameterDirection.InputOutput;
                patternid1.Direction = ParameterDirection.InputOutput;
                datefrom1.Direction = ParameterDirection.InputOutput;

                PageSize1.Value = "25";
                patternid1.Value = maindata.Pattern3;
                datefrom1.Value = dgID.Text;

                cmdActivityC.Parameters.Add(PageSize1);
                cmdActivityC.Parameters.Add(patternid1);
                cmdActivityC.Parameters.Add(datefrom1);

                // Unlike the adapter, ExecuteScalar does not open the connection itself, so it is
                // opened explicitly around this one call.
                cs.Open();
                // If the procedure returns no rows, ExecuteScalar yields null and ToString throws.
                // A database NULL becomes an empty string.
                nlast1.Text = cmdActivityC.ExecuteScalar().ToString();
                cs.Close();

                // Called only after nlast1 holds the new count.
                records1();
            }

            paint();
        }

        /// <summary>
        /// Repeats the dg_MouseClick sequence step for step, so moving through rows with the
        /// keyboard refreshes the image and activity the same way a click does. A change to one
        /// handler needs the same change in the other.
        /// </summary>
        private void dg_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (dgID.Text != "")
            {
                cs.Open();
                SqlCommand cmd = new SqlCommand("ReadImage_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@imgId", SqlDbType.Int).Value = Convert.ToInt32(dgID.Text);

                SqlDataAdapter da = new SqlDataAdapter(cmd);
                DataSet myDs = new DataSet();
                da.Fill(myDs);
                if (myDs.Tables[0].Rows.Count > 0 && cmd.ExecuteScalar() != DBNull.Value)
                {
                    image1.Show();
                    // in the byte[] we retrive the image from database 
                    byte[] binaryData = new Byte[0];
                    binaryData = (byte[])(myDs.Tables[0].Rows[0]["Image"]);
                    // Initialize image variable 
                    MemoryStream sb = new System.IO.MemoryStream(binaryData);
                    image1.Image = System.Drawing.Image.FromStream(sb);
                }
                else
                {
                    image1.Hide();
                }

                cs.Close();
            }

            // activity funtion

            if ((dgcheck.Checked == true) && (dgID.Text != ""))
            {
                dsActivity.Clear();

                SqlCommand cmdData = new SqlCommand("historydatadetailsid_proc", cs);
                cmdData.CommandType = CommandType.StoredProcedure;

                SqlParameter filter = new SqlParameter("@filter", SqlDbType.NVarChar, -1);
                SqlParameter PageSize = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter PageNum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter patternid = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

                filter.Direction = ParameterDirection.InputOutput;
                PageSize.Direction = ParameterDirection.InputOutput;
                PageNum.Direction = ParameterDirection.InputOutput;
                patternid.Direction = ParameterDirection.InputOutput;

                filter.Value = dgID.Text;
                PageSize.Value = "25";
                PageNum.Value = page1.Text;
                patternid.Value = maindata.Pattern3;

                cmdData.Parameters.Add(filter);
                cmdData.Parameters.Add(PageSize);
                cmdData.Parameters.Add(PageNum);
                cmdData.Parameters.Add(patternid);

                daActivity.SelectCommand = cmdData;

                daActivity.Fill(dsActivity, "DataActivity");
                ActivityBS.DataSource = dsActivity.Tables["DataActivity"];

                // source
                source1();

                /////////////////////////////////
                //activity counting
                SqlCommand cmdActivityC = new SqlCommand("historycountdatadetailsid_proc", cs);
                cmdActivityC.CommandType = CommandType.StoredProcedure;

                SqlParameter PageSize1 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter patternid1 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                SqlParameter datefrom1 = new SqlParameter("@filter", SqlDbType.NVarChar, -1);

                PageSize1.Direction = ParameterDirection.InputOutput;
                patternid1.Direction = ParameterDirection.InputOutput;
                datefrom1.Direction = ParameterDirection.InputOutput;


                PageSize1.Value = "25";
                patternid1.Value = maindata.Pattern3;
                datefrom1.Value = dgID.Text;

                cmdActivityC.Parameters.Add(PageSize1);
                cmdActivityC.Parameters.Add(patternid1);
                cmdActivityC.Parameters.Add(datefrom1);

                cs.Open();
                nlast1.Text = cmdActivityC.ExecuteScalar().ToString();
                cs.Close();

                records1();
            }

            paint();
        }

        /// <summary>
        /// Emptying the text box clears the list selection. If an item was selected, that clearing
        /// raises SelectedIndexChanged, whose handler then hides this text box.
        /// </summary>
        private void txtOtheractivity_TextChanged(object sender, System.EventArgs e)
        {
            if (txtOtheractivity.Text == "")
                listActivity.ClearSelected();
        }

        private void listActivity_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // SelectedIndex is -1 when nothing is selected. Selecting an item does not show the
            // text box again from here.
            if (listActivity.SelectedIndex == -1)
                txtOtheractivity.Hide();
        }

        /// <summary>
        /// Only unchecking restores state: r7 through r43 and t1 through t43 are set back to the
        /// values stored in user settings. Checking the box changes nothing.
        /// </summary>
        private void checkBox6_CheckedChanged(object sender, System.EventArgs e)
        {
            if (checkBox6.Checked == false)
            {
                r7.Checked = User.Properties.Settings.Default.r7;
                r8.Checked = User.Properties.Settings.Default.r8;
                r9.Checked = User.Properties.Settings.Default.r9;
                r10.Checked = User.Properties.Settings.Default.r10;
                r11.Checked = User.Properties.Settings.Default.r11;
                r12.Checked = User.Properties.Settings.Default.r12;
                r13.Checked = User.Properties.Settings.Default.r13;
                r14.Checked = User.Properties.Settings.Default.r14;
                r15.Checked = User.Properties.Settings.Default.r15;
                r16.Checked = User.Properties.Settings.Default.r16;
                r17.Checked = User.Properties.Settings.Default.r17;
                r18.Checked = User.Properties.Settings.Default.r18;
                r19.Checked = User.Properties.Settings.Default.r19;
                r20.Checked = User.Properties.Settings.Default.r20;
                r21.Checked = User.Properties.Settings.Default.r21;
                r22.Checked = User.Properties.Settings.Default.r22;
                r23.Checked = User.Properties.Settings.Default.r23;
                r24.Checked = User.Properties.Settings.Default.r24;
                r25.Checked = User.Properties.Settings.Default.r25;
                r26.Checked = User.Properties.Settings.Default.r26;
                r27.Checked = User.Properties.Settings.Default.r27;
                r28.Checked = User.Properties.Settings.Default.r28;
                r29.Checked = User.Properties.Settings.Default.r29;
                r30.Checked = User.Properties.Settings.Default.r30;
                r31.Checked = User.Properties.Settings.Default.r31;
                r32.Checked = User.Properties.Settings.Default.r32;
                r33.Checked = User.Properties.Settings.Default.r33;
                r34.Checked = User.Properties.Settings.Default.r34;
                r35.Checked = User.Properties.Settings.Default.r35;
                r36.Checked = User.Properties.Settings.Default.r36;
                r37.Checked = User.Properties.Settings.Default.r37;
                r38.Checked = User.Properties.Settings.Default.r38;
                r39.Checked = User.Properties.Settings.Default.r39;
                r40.Checked = User.Properties.Settings.Default.r40;
                r41.Checked = User.Properties.Settings.Default.r41;
                r42.Checked = User.Properties.Settings.Default.r42;
                r43.Checked = User.Properties.Settings.Default.r43;

                t1.Checked = User.Properties.Settings.Default.t1;
                t2.Checked = User.Properties.Settings.Default.t2;
                t3.Checked = User.Properties.Settings.Default.t3;
                t4.Checked = User.Properties.Settings.Default.t4;
                t5.Checked = User.Properties.Settings.Default.t5;
                t6.Checked = User.Properties.Settings.Default.t6;
                t7.Checked = User.Properties.Settings.Default.t7;
                t8.Checked = User.Properties.Settings.Default.t8;
                t9.Checked = User.Properties.Settings.Default.t9;
                t10.Checked = User.Properties.Settings.Default.t10;
                t11.Checked = User.Properties.Settings.Default.t11;
                t12.Checked = User.Properties.Settings.Default.t12;
                t13.Checked = User.Properties.Settings.Default.t13;
                t14.Checked = User.Properties.Settings.Default.t14;
                t15.Checked = User.Properties.Settings.Default.t15;
                t16.Checked = User.Properties.Settings.Default.t16;
                t17.Checked = User.Properties.Settings.Default.t17;
                t18.Checked = User.Properties.Settings.Default.t18;
                t19.Checked = User.Properties.Settings.Default.t19;
                t20.Checked = User.Properties.Settings.Default.t20;
                t21.Checked = User.Properties.Settings.Default.t21;
                t22.Checked = User.Properties.Settings.Default.t22;
                t23.Checked = User.Properties.Settings.Default.t23;
                t24.Checked = User.Properties.Settings.Default.t24;
                t25.Checked = User.Properties.Settings.Default.t25;
                t26.Checked = User.Properties.Settings.Default.t26;
                t27.Checked = User.Properties.Settings.Default.t27;
                t28.Checked = User.Properties.Settings.Default.t28;
                t29.Checked = User.Properties.Settings.Default.t29;
                t30.Checked = User.Properties.Settings.Default.t30;
                t31.Checked = User.Properties.Settings.Default.t31;
                t32.Checked = User.Properties.Settings.Default.t32;
                t33.Checked = User.Properties.Settings.Default.t33;
                t34.Checked = User.Properties.Settings.Default.t34;
                t35.Checked = User.Properties.Settings.Default.t35;
                t36.Checked = User.Properties.Settings.Default.t36;
                t37.Checked = User.Properties.Settings.Default.t37;
                t38.Checked = User.Properties.Settings.Default.t38;
                t39.Checked = User.Properties.Settings.Default.t39;
                t40.Checked = User.Properties.Settings.Default.t40;
                t41.Checked = User.Properties.Settings.Default.t41;
                t42.Checked = User.Properties.Settings.Default.t42;
                t43.Checked = User.Properties.Settings.Default.t43;
            }

        }

        /// <summary>
        /// The list's visibility follows the checkbox in both directions.
        /// </summary>
        private void checkhideactivity_CheckedChanged(object sender, System.EventArgs e)
        {
            if (checkhideactivity.Checked == true)
            {
                listActivity.Show();
            }
            else
            {
                listActivity.Hide();
            }

            // The choice is saved at once, so it survives a restart without waiting for the form
            // to close.
            User.Properties.Settings.Default.checkhideactivity = checkhideactivity.Checked;
            User.Properties.Settings.Default.Save();
        }

        /// <summary>
        /// An image can be picked by double-clicking a cell of the add grid, but only while
        /// checkBox5 is ticked.
        /// </summary>
        private void dgadd_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (checkBox5.Checked == true)
            {
                // open the open file dialog
                string imagelocation = "";
                // The dialog starts in the user's documents folder and has its file name reset, so
                // a previous pick is not offered again.
                openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                openFileDialog1.Title = "Insert an Image";
                openFileDialog1.FileName = "";
                // Filter entries are label|pattern pairs. With the default FilterIndex of 1, JPEG
                // is the filter shown first.
                openFileDialog1.Filter = "JPEG Images|*.jpg|GIF Images|*.gif|BITMAPS|*.bmp|TIFF Images|*.tiff|PNG Images|*.png|PICT Images|*.pict|All Files|*.*";

                // Any result other than Cancel is treated as a chosen file.
                if (openFileDialog1.ShowDialog() != DialogResult.Cancel)
                {
                    imagelocation = openFileDialog1.FileName;
                    // display image in picture box
                    image.Image = System.Drawing.Image.FromFile(imagelocation);
                    // display image file path in textbox
                    textBox21.Text = openFileDialog1.FileName;
                    // The full path goes to textBox21, while ImageFileName keeps only the name and
                    // extension from SafeFileName.
                    ImageFileName = openFileDialog1.SafeFileName;
                }
            }
            
        }


        private void image1_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // short.Parse throws on an empty dgID, on non-numeric text, and on IDs outside -32768
            // to 32767. Saving before creating Image1 means the setting already holds this ID when
            // that form is built.
            User.Properties.Settings.Default.dgID = short.Parse(dgID.Text);
            User.Properties.Settings.Default.Save();

            // The viewer opens as a separate modeless window, and each double-click opens another
            // one.
            new Image1().Show();
        }
        /// <summary>
        /// These three controls are static, so a single instance of each, created when the class is
        /// first used, is shared by every DataInterface form.
        /// </summary>
        public static System.Windows.Forms.DataGridView dgcopy = new System.Windows.Forms.DataGridView();
        public static System.Windows.Forms.DataGridView dgcopy1 = new System.Windows.Forms.DataGridView();
        public static System.Windows.Forms.CheckBox ft = new System.Windows.Forms.CheckBox();

        /// <summary>
        /// Has an empty body. The record loads are driven by the grid's click and key-up events,
        /// not by changes to dgID.
        /// </summary>
        private void dgID_TextChanged(object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// Ticking the box gives the filter box a dark background with white text; unticking
        /// restores a light background with black text. checkBox2 to checkBox4 do the same for
        /// filter1, page and page1.
        /// </summary>
        private void checkBox1_CheckedChanged(object sender, System.EventArgs e)
        {
            if (checkBox1.Checked == true)
            {
                filter.BackColor = Color.DarkSlateGray;
                filter.ForeColor = Color.White;
            }
            else
            {
                filter.BackColor = Color.WhiteSmoke;
                filter.ForeColor = Color.Black;
            }
        }

        private void checkBox2_CheckedChanged(object sender, System.EventArgs e)
        {
            if (checkBox2.Checked == true)
            {
                filter1.BackColor = Color.DarkSlateGray;
                filter1.ForeColor = Color.White;
            }
            else
            {
                filter1.BackColor = Color.WhiteSmoke;
                filter1.ForeColor = Color.Black;
            }   
        }

        private void checkBox3_CheckedChanged(object sender, System.EventArgs e)
        {
            if (checkBox3.Checked == true)
            {
                page.BackColor = Color.DarkSlateGray;
                page.ForeColor = Color.White;
            }
            else
            {
                page.BackColor = Color.WhiteSmoke;
                page.ForeColor = Color.Black;
            }
        }

        private void checkBox4_CheckedChanged(object sender, System.EventArgs e)
        {
            if (checkBox4.Checked == true)
            {
                page1.BackColor = Color.DarkSlateGray;
                page1.ForeColor = Color.White;
            }
            else
            {
                page1.BackColor = Color.WhiteSmoke;
                page1.ForeColor = Color.Black;
            }
        }

        /// <summary>
        /// Asks for confirmation, deletes the record whose ID is in dgID, then reloads page 1 of
        /// DataDetails and refreshes the counts.
        /// </summary>
        private void btnDelete_Click(object sender, System.EventArgs e)
        {
            // Messages (Deleting, Are you sure you want to delete this data, Sucessful)
            string deleting = rm.GetString("deleting");
            string warning = rm.GetString("warning");
            string confirm = rm.GetString("confirm");
            string successful = rm.GetString("successful");

            // The confirm text is the body and the deleting text is the caption. Only Yes
            // continues.
            DialogResult result = MessageBox.Show(confirm, deleting, MessageBoxButtons.YesNo);

            if (result == DialogResult.Yes)
            {
                // Delete the data from the database
                daData.DeleteCommand = new SqlCommand("DELETE FROM DataDetails WHERE ID = @ID", cs);
                daData.DeleteCommand.Parameters.AddWithValue("@ID", dgID.Text);
                // Open the database code
                cs.Open();

                // ExecuteNonQuery returns the number of deleted rows. For example, an existing ID
                // gives 1 and shows the success message, while an unknown ID gives 0 and shows
                // nothing, but the reload below still runs.
                var check = int.Parse(daData.DeleteCommand.ExecuteNonQuery() + "");
                cs.Close();

                if (check >= 1)
                    MessageBox.Show(successful);

                // records
                records();
                // Clearing first stops Fill from adding page 1 on top of the rows already in
                // DataDetails.
                dsData.Clear();

                SqlCommand cmd = new SqlCommand("DataDetails2_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;

                SqlParameter PageNum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter PageSize = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter patternid = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);

                PageNum.Direction = ParameterDirection.InputOutput;
                PageSize.Direction = ParameterDirection.InputOutput;
                patternid.Direction = ParameterDirection.InputOutput;

                // The page number is reset to 1 after a delete, so the grid returns to the first
                // page whatever page was shown before.
                PageNum.Value = "1";
                PageSize.Value = "25";
                patternid.Value = maindata.Pattern3;

                cmd.Parameters.Add(PageNum);
                cmd.Parameters.Add(PageSize);
                cmd.Parameters.Add(patternid);

                // With the connection closed here, the adapter opens and closes it itself for this
                // Fill.
                daData.SelectCommand = cmd;

                daData.Fill(dsData, "DataDetails");
                // Rebinding DataBS shows the refreshed table in every control bound to it.
                DataBS.DataSource = dsData.Tables["DataDetails"];

                source();
                count();

                // records runs again after the table is refilled, and records1 follows, so both
                // counters are refreshed after the delete.
                records();

                // load the reacrds
                records1();
            }
        }

    }
}
