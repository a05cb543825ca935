/*
 * Event handlers and one helper for a storage form that share the connection cs, the adapters
 * daAct and daActivity, their datasets and binding sources. update() reloads one activity row,
 * builds a DataInputID for it from the year and the row ID, writes it back, and clears the entry
 * controls. The amount handlers keep amount2 in step with amount1 and the typed amount. When
 * dgcheck is on, clicks and key presses in dg load a 25-row page of history for dgID and its count
 * through stored procedures, always in the order fill, source1, count, records1. Other handlers
 * save checkbox choices to user settings, restore saved column choices, or recolour the filter and
 * page boxes.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.PowerPacks;

namespace User
{
    public partial class StorageInterface : System.Windows.Forms.Form
    {
        #region Vars
        /// <summary>
        /// Static, so one grid instance is shared by every StorageInterface form and by any code
        /// that reaches it through the class; it is created once when the type is first used.
        /// </summary>
        public static System.Windows.Forms.DataGridView dgcopy = new DataGridView();
        public static System.Windows.Forms.DataGridView dgcopy1 = new DataGridView();
        /// <summary>
        /// Static like the grids above, so every form instance sees the same CheckBox object.
        /// </summary>
        public static CheckBox ft = new CheckBox();
        #endregion
        #region Methods

        /// <summary>
        /// Fetches a single activity row, derives its DataInputID and saves it. The select fills
        /// dsAct and rebinds ID1 to the "ID" column, and ID1.Text is then read back to build the
        /// new value. So the UPDATE targets the row ActBS is positioned on after the fill, and with
        /// a page size of 1 that is the only row loaded.
        /// </summary>
        private void update()
        {
            SqlCommand cmd = new SqlCommand("infowarning1updatedatainputid_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            // The page size and page number go to NVarChar parameters as the strings "1" and "1",
            // and not as integers.
            System.Data.SqlClient.SqlParameter pat = new System.Data.SqlClient.SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            System.Data.SqlClient.SqlParameter pag = new System.Data.SqlClient.SqlParameter("@Pagesize", SqlDbType.NVarChar, -1);
            System.Data.SqlClient.SqlParameter pagn = new System.Data.SqlClient.SqlParameter("@Pagenum", SqlDbType.NVarChar, -1);

            pat.Direction = System.Data.ParameterDirection.InputOutput;
            pag.Direction = System.Data.ParameterDirection.InputOutput;
            pagn.Direction = System.Data.ParameterDirection.InputOutput;

            pat.Value = maindata.Pattern3;
            pag.Value = "1";
            pagn.Value = "1";

            cmd.Parameters.Add(pat);
            cmd.Parameters.Add(pag);
            cmd.Parameters.Add(pagn);

            daAct.SelectCommand = cmd;

            // Clearing first keeps Fill from adding the new rows to ones left over from an earlier
            // call.
            dsAct.Clear();
            daAct.Fill(dsAct, "StorageActivity");
            ActBS.DataSource = dsAct.Tables["StorageActivity"];

            // Adding a second Binding to the same "Text" property throws ArgumentException, so the
            // old binding has to be removed before the new one is added.
            ID1.DataBindings.Clear();
            ID1.DataBindings.Add(new System.Windows.Forms.Binding("Text", ActBS, "ID"));
            // Four-digit year, an underscore, then the bound ID: for an ID of 57 this gives the
            // year followed by "_57". ID1.Text is read right after binding, so it holds the value
            // from the current row of ActBS.
            datainputID.Text = DateTime.Now.ToString("yyyy") + "_" + ID1.Text;

            // This command is run directly with ExecuteNonQuery and never through daAct.Update, so
            // it writes this one value whatever state the rows in dsAct are in.
            daAct.UpdateCommand = new SqlCommand("UPDATE StorageActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
            daAct.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID1.Text;
            daAct.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;


            // Fill opens and closes a closed connection by itself, but ExecuteNonQuery does not,
            // so cs is opened just around the call.
            cs.Open();
            daAct.UpdateCommand.ExecuteNonQuery();
            cs.Close();

            // Clearing amount raises amount_TextChanged with empty text. That handler then does
            // nothing, so amount2 keeps the last total it showed.
            txtOtheractivity.Clear();
            txtDescription.Clear();
            listActivity.ClearSelected();
            amount.Clear();
        }


        #endregion
        #region Events handlers
        /// <summary>
        /// Works out amount2 from amount1 and the typed amount, based on the selected activity.
        /// With amount1 "100" and amount "25", IN gives "125" and OUT gives "75". Any other
        /// activity, or an empty amount, leaves amount2 unchanged.
        /// </summary>
        private void amount_TextChanged(object sender, EventArgs e)
        {
            if (amount.Text != "")
            {
                if (listActivity.Text == "IN" && amount.Text != "")
                {
                    double amo = Convert.ToDouble(amount1.Text);
                    amo += Convert.ToDouble(amount.Text);
                    amount2.Text = amo.ToString();
                }
                if (listActivity.Text == "OUT" && amount.Text != "")
                {
                    double amo = Convert.ToDouble(amount1.Text);
                    amo -= Convert.ToDouble(amount.Text);
                    amount2.Text = amo.ToString();
                }
            }
            else
            {

            }
        }

        #region Checks

        /// <summary>
        /// A checked box shows listActivity and an unchecked box hides it. The choice is then
        /// saved, so it is kept the next time the settings are loaded.
        /// </summary>
        private void checkhideactivity_CheckedChanged(object sender, EventArgs e)
        {
            if (checkhideactivity.Checked == true)
            {
                listActivity.Show();
            }
            else
            {
                listActivity.Hide();
            }
            User.Properties.Settings.Default.storagehideactivity = checkhideactivity.Checked;
            User.Properties.Settings.Default.Save();
        }

        /// <summary>
        /// Saves the state of dgcheck, which decides whether dg_MouseClick and dg_KeyUp load
        /// history for the selected ID.
        /// </summary>
        private void dgcheck_CheckedChanged(object sender, EventArgs e)
        {
            User.Properties.Settings.Default.storagedownfilter = dgcheck.Checked;
            User.Properties.Settings.Default.Save();
        }

        #endregion

        #region Hide columns

        /// <summary>
        /// Show is not modal and returns at once, so each click opens another HideColumnsS window
        /// next to the ones already open.
        /// </summary>
        private void btnHide_Click(object sender, EventArgs e)
        {
            HideColumnsS dg = new HideColumnsS();
            dg.Show();
        }

        private void btnHide1_Click(object sender, EventArgs e)
        {
            HideColumnsS1 dg = new HideColumnsS1();
            dg.Show();
        }

        #endregion

        /// <summary>
        /// Changes only the z-order: dg is drawn over dgadd again, and neither control is hidden or
        /// disposed.
        /// </summary>
        private void btnQuit_Click(object sender, EventArgs e)
        {
            dgadd.SendToBack();
            dg.BringToFront();
        }

        /// <summary>
        /// Unchecking checkBox6 restores the r6–r43 boxes (38 of them) from the sr settings and the
        /// t1–t43 boxes (43 of them) from the st settings, each number matched to its own setting.
        /// Checking checkBox6 does nothing here.
        /// </summary>
        private void checkBox6_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBox6.Checked == false)
            {
                r6.Checked = User.Properties.Settings.Default.sr6;
                r7.Checked = User.Properties.Settings.Default.sr7;
                r8.Checked = User.Properties.Settings.Default.sr8;
                r9.Checked = User.Properties.Settings.Default.sr9;
                r10.Checked = User.Properties.Settings.Default.sr10;
                r11.Checked = User.Properties.Settings.Default.sr11;
                r12.Checked = User.Properties.Settings.Default.sr12;
                r13.Checked = User.Properties.Settings.Default.sr13;
                r14.Checked = User.Properties.Settings.Default.sr14;
                r15.Checked = User.Properties.Settings.Default.sr15;
                r16.Checked = User.Properties.Settings.Default.sr16;
                r17.Checked = User.Properties.Settings.Default.sr17;
                r18.Checked = User.Properties.Settings.Default.sr18;
                r19.Checked = User.Properties.Settings.Default.sr19;
                r20.Checked = User.Properties.Settings.Default.sr20;
                r21.Checked = User.Properties.Settings.Default.sr21;
                r22.Checked = User.Properties.Settings.Default.sr22;
                r23.Checked = User.Properties.Settings.Default.sr23;
                r24.Checked = User.Properties.Settings.Default.sr24;
                r25.Checked = User.Properties.Settings.Default.sr25;
                r26.Checked = User.Properties.Settings.Default.sr26;
                r27.Checked = User.Properties.Settings.Default.sr27;
                r28.Checked = User.Properties.Settings.Default.sr28;
                r29.Checked = User.Properties.Settings.Default.sr29;
                r30.Checked = User.Properties.Settings.Default.sr30;
                r31.Checked = User.Properties.Settings.Default.sr31;
                r32.Checked = User.Properties.Settings.Default.sr32;
                r33.Checked = User.Properties.Settings.Default.sr33;
                r34.Checked = User.Properties.Settings.Default.sr34;
                r35.Checked = User.Properties.Settings.Default.sr35;
                r36.Checked = User.Properties.Settings.Default.sr36;
                r37.Checked = User.Properties.Settings.Default.sr37;
                r38.Checked = User.Properties.Settings.Default.sr38;
                r39.Checked = User.Properties.Settings.Default.sr39;
                r40.Checked = User.Properties.Settings.Default.sr40;
                r41.Checked = User.Properties.Settings.Default.sr41;
                r42.Checked = User.Properties.Settings.Default.sr42;
                r43.Checked = User.Properties.Settings.Default.sr43;

                // Same restore for the t group, numbered from 1 where the r group starts at 6.
                t1.Checked = User.Properties.Settings.Default.st1;
                t2.Checked = User.Properties.Settings.Default.st2;
                t3.Checked = User.Properties.Settings.Default.st3;
                t4.Checked = User.Properties.Settings.Default.st4;
                t5.Checked = User.Properties.Settings.Default.st5;
                t6.Checked = User.Properties.Settings.Default.st6;
                t7.Checked = User.Properties.Settings.Default.st7;
                t8.Checked = User.Properties.Settings.Default.st8;
                t9.Checked = User.Properties.Settings.Default.st9;
                t10.Checked = User.Properties.Settings.Default.st10;
                t11.Checked = User.Properties.Settings.Default.st11;
                t12.Checked = User.Properties.Settings.Default.st12;
                t13.Checked = User.Properties.Settings.Default.st13;
                t14.Checked = User.Properties.Settings.Default.st14;
                t15.Checked = User.Properties.Settings.Default.st15;
                t16.Checked = User.Properties.Settings.Default.st16;
                t17.Checked = User.Properties.Settings.Default.st17;
                t18.Checked = User.Properties.Settings.Default.st18;
                t19.Checked = User.Properties.Settings.Default.st19;
                t20.Checked = User.Properties.Settings.Default.st20;
                t21.Checked = User.Properties.Settings.Default.st21;
                t22.Checked = User.Properties.Settings.Default.st22;
                t23.Checked = User.Properties.Settings.Default.st23;
                t24.Checked = User.Properties.Settings.Default.st24;
                t25.Checked = User.Properties.Settings.Default.st25;
                t26.Checked = User.Properties.Settings.Default.st26;
                t27.Checked = User.Properties.Settings.Default.st27;
                t28.Checked = User.Properties.Settings.Default.st28;
                t29.Checked = User.Properties.Settings.Default.st29;
                t30.Checked = User.Properties.Settings.Default.st30;
                t31.Checked = User.Properties.Settings.Default.st31;
                t32.Checked = User.Properties.Settings.Default.st32;
                t33.Checked = User.Properties.Settings.Default.st33;
                t34.Checked = User.Properties.Settings.Default.st34;
                t35.Checked = User.Properties.Settings.Default.st35;
                t36.Checked = User.Properties.Settings.Default.st36;
                t37.Checked = User.Properties.Settings.Default.st37;
                t38.Checked = User.Properties.Settings.Default.st38;
                t39.Checked = User.Properties.Settings.Default.st39;
                t40.Checked = User.Properties.Settings.Default.st40;
                t41.Checked = User.Properties.Settings.Default.st41;
                t42.Checked = User.Properties.Settings.Default.st42;
                t43.Checked = User.Properties.Settings.Default.st43;

            }
        }

        private void dgID_TextChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Lets through digits, backspace (8) and Enter (13), and drops every other key, including
        /// the decimal point and the minus sign. So typed amounts are whole, non-negative numbers.
        /// </summary>
        private void amount_KeyPress(object sender, KeyPressEventArgs e)
        {
            char ch = e.KeyChar;

            if (!Char.IsDigit(ch) && ch != 8 && ch != 13)
            {
                e.Handled = true;
            }
            else
            {
                e.Handled = false;
            }
        }

        #endregion

        #region Paginations

        /// <summary>
        /// Only with dgcheck on and a non-empty dgID, loads one 25-row page of history for dgID,
        /// then asks for the count and writes it to nlast1. paint() runs either way, so the grid is
        /// redrawn even when no data is loaded. dg_KeyUp repeats this logic, so any change has to
        /// be made in both handlers.
        /// </summary>
        private void dg_MouseClick(object sender, MouseEventArgs e)
        {
            if (dgcheck.Checked == true && dgID.Text != "")
            {
                // Cleared before Fill so the new page replaces the rows of the last one and is not
                // added to them.
                dsActivity.Clear();

                SqlCommand cmdArh = new SqlCommand("storagehistorydataid_proc", cs);
                cmdArh.CommandType = CommandType.StoredProcedure;
                System.Data.SqlClient.SqlParameter filte = new System.Data.SqlClient.SqlParameter("@filter", SqlDbType.NVarChar, -1);
                // Integer parameters are given string values ("25" and page1.Text), which
                // SqlClient converts when the command runs. page1.Text must therefore hold an
                // integer, or execution fails.
                System.Data.SqlClient.SqlParameter pageS = new System.Data.SqlClient.SqlParameter("@PageSize", SqlDbType.Int);
                System.Data.SqlClient.SqlParameter pageN = new System.Data.SqlClient.SqlParameter("@PageNum", SqlDbType.Int);
                System.Data.SqlClient.SqlParameter pat = new System.Data.SqlClient.SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                // Every parameter is marked InputOutput, but none of their values is read back
                // after execution.
                filte.Direction = System.Data.ParameterDirection.InputOutput;
                pageS.Direction = System.Data.ParameterDirection.InputOutput;
                pageN.Direction = System.Data.ParameterDirection.InputOutput;
                pat.Direction = System.Data.ParameterDirection.InputOutput;

                filte.Value = dgID.Text;
                pageS.Value = "25";
                pageN.Value = page1.Text;
                pat.Value = maindata.Pattern3;

                cmdArh.Parameters.Add(filte);
                cmdArh.Parameters.Add(pageS);
                cmdArh.Parameters.Add(pageN);
                cmdArh.Parameters.Add(pat);

                daActivity.SelectCommand = cmdArh;
                daActivity.Fill(dsActivity, "DataActivity");
                ActivityBS.DataSource = dsActivity.Tables["DataActivity"];

                // source1 runs only once ActivityBS points at the freshly filled table.
                source1();

                // The count procedure takes the same page size, pattern and filter as the data
                // call, so its result matches the paging used to load the page.
                SqlCommand cmd = new SqlCommand("storagehistorycountdataid_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                System.Data.SqlClient.SqlParameter pageS1 = new System.Data.SqlClient.SqlParameter("@PageSize", SqlDbType.Int);
                System.Data.SqlClient.SqlParameter pat1 = new System.Data.SqlClient.SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                System.Data.SqlClient.SqlParameter filte1 = new System.Data.SqlClient.SqlParameter("@filter", SqlDbType.NVarChar, -1);
                
                pageS1.Direction = System.Data.ParameterDirection.InputOutput;
                pat1.Direction = System.Data.ParameterDirection.InputOutput;
                filte1.Direction = System.Data.ParameterDirection.InputOutput;

                pageS1.Value = "25";
                pat1.Value = maindata.Pattern3;
                filte1.Value = dgID.Text;

                cmd.Parameters.Add(pageS1);
                cmd.Parameters.Add(pat1);
                cmd.Parameters.Add(filte1);

                // ExecuteScalar needs an open connection, unlike Fill, so cs is opened just around
                // the call.
                cs.Open();
                nlast1.Text = cmd.ExecuteScalar().ToString();
                cs.Close();

                // records1 runs only after nlast1 holds the new count.
                records1();
            }

            paint();
        }

        /// <summary>
        /// Same load as dg_MouseClick, so moving through dg with the keyboard refreshes the history
        /// just as a click does.
        /// </summary>
        private void dg_KeyUp(object sender, KeyEventArgs e)
        {
            if (dgcheck.Checked == true && dgID.Text != "")
            {
                dsActivity.Clear();

                SqlCommand cmdArh = new SqlCommand("storagehistorydataid_proc", cs);
                cmdArh.CommandType = CommandType.StoredProcedure;
                System.Data.SqlClient.SqlParameter filte = new System.Data.SqlClient.SqlParameter("@filter", SqlDbType.NVarChar, -1);
                System.Data.SqlClient.SqlParameter pageS = new System.Data.SqlClient.SqlParameter("@PageSize", SqlDbType.Int);
                System.Data.SqlClient.SqlParameter pageN = new System.Data.SqlClient.SqlParameter("@PageNum", SqlDbType.Int);
                System.Data.SqlClient.SqlParameter pat = new System.Data.SqlClient.SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                filte.Direction = System.Data.ParameterDirection.InputOutput;
                pageS.Direction = System.Data.ParameterDirection.InputOutput;
                pageN.Direction = System.Data.ParameterDirection.InputOutput;
                pat.Direction = System.Data.ParameterDirection.InputOutput;

                filte.Value = dgID.Text;
                pageS.Value = "25";
                pageN.Value = page1.Text;
                pat.Value = maindata.Pattern3;

                cmdArh.Parameters.Add(filte);
                cmdArh.Parameters.Add(pageS);
                cmdArh.Parameters.Add(pageN);
                cmdArh.Parameters.Add(pat);

                daActivity.SelectCommand = cmdArh;
                daActivity.Fill(dsActivity, "DataActivity");
                ActivityBS.DataSource = dsActivity.Tables["DataActivity"];

                source1();

                SqlCommand cmd = new SqlCommand("storagehistorycountdataid_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                System.Data.SqlClient.SqlParameter pageS1 = new System.Data.SqlClient.SqlParameter("@PageSize", SqlDbType.Int);
                System.Data.SqlClient.SqlParameter pat1 = new System.Data.SqlClient.SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                System.Data.SqlClient.SqlParameter filte1 = new System.Data.SqlClient.SqlParameter("@filter", SqlDbType.NVarChar, -1);

                pageS1.Direction = System.Data.ParameterDirection.InputOutput;
                pat1.Direction = System.Data.ParameterDirection.InputOutput;
                filte1.Direction = System.Data.ParameterDirection.InputOutput;

                pageS1.Value = "25";
                pat1.Value = maindata.Pattern3;
                filte1.Value = dgID.Text;

                cmd.Parameters.Add(pageS1);
                cmd.Parameters.Add(pat1);
                cmd.Parameters.Add(filte1);

                cs.Open();
                nlast1.Text = cmd.ExecuteScalar().ToString();
                cs.Close();

                records1();
            }

            paint();
        }

        /// <summary>
        /// Highlights filter in dark slate gray with white text while checkBox1 is checked, and
        /// returns it to white smoke with black text otherwise. The next three handlers do the same
        /// for filter1, page and page1.
        /// </summary>
        private void checkBox1_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBox1.Checked == true)
            {
                filter.BackColor = System.Drawing.Color.DarkSlateGray;
                filter.ForeColor = System.Drawing.Color.White;
            }
            else
            {
                filter.BackColor = System.Drawing.Color.WhiteSmoke;
                filter.ForeColor = System.Drawing.Color.Black;
            }
        }

        /// <summary>
        /// Same colour toggle, for filter1.
        /// </summary>
        private void checkBox2_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBox2.Checked == true)
            {
                filter1.BackColor = System.Drawing.Color.DarkSlateGray;
                filter1.ForeColor = System.Drawing.Color.White;
            }
            else
            {
                filter1.BackColor = System.Drawing.Color.WhiteSmoke;
                filter1.ForeColor = System.Drawing.Color.Black;
            }
        }

        /// <summary>
        /// Same colour toggle, for page.
        /// </summary>
        private void checkBox3_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBox3.Checked == true)
            {
                page.BackColor = System.Drawing.Color.DarkSlateGray;
                page.ForeColor = System.Drawing.Color.White;
            }
            else
            {
                page.BackColor = System.Drawing.Color.WhiteSmoke;
                page.ForeColor = System.Drawing.Color.Black;
            }
        }

        /// <summary>
        /// Same colour toggle, for page1, the box that supplies the page number for the history
        /// load.
        /// </summary>
        private void checkBox4_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBox4.Checked == true)
            {
                page1.BackColor = System.Drawing.Color.DarkSlateGray;
                page1.ForeColor = System.Drawing.Color.White;
            }
            else
            {
                page1.BackColor = System.Drawing.Color.WhiteSmoke;
                page1.ForeColor = System.Drawing.Color.Black;
            }
        }

        #endregion

        /// <summary>
        /// Shown fires once, the first time the form is displayed, so paint() runs once after the
        /// controls are visible.
        /// </summary>
        private void StorageInterface_Shown(object sender, EventArgs e)
        {
            paint();
        }

    }
}
