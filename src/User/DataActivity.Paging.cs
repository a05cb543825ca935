/*
 * Loads the form's list 25 rows at a time and moves between pages. The first, previous, next and
 * last buttons change the number in page.Text. With no filter text, they run the stored procedure
 * DataDetails2_proc with that page number, a page size of 25 and maindata.Pattern3, fill the
 * "DataDetails" table of dsData, rebind listmember through DataBS, then call count() and
 * records(). With filter text present, they hand off to filtering() instead. page.Text,
 * nfirst.Text, nlast.Text, dsData, daData and the connection cs are shared by all these handlers.
 * Smaller handlers set the cursor, switch a timer, append focused text to a message box, show a
 * clear button and dispose components.
 */
using System;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Data.SqlClient;


namespace User
{
    public partial class DataActivity : Form
    {
        /// <summary>
        /// Moves one page forward, but only when member has text; if member is empty, neither
        /// branch runs.
        /// </summary>
        private void next_Click(object sender, EventArgs e)
        {
            // The label values are compared as strings, so on the last page (page.Text equal to
            // nlast.Text) the click does nothing.
            if (page.Text != nlast.Text)
            {
                if ((member.Text!="") && (filter.Text==""))
                {
                // Clearing first matters because Fill adds rows to the existing table; without it
                // the new page's rows would join the old page's rows.
                dsData.Clear();

                // The label goes through double arithmetic, for example "3" becomes 3.0 + 1.0 = 4,
                // written back as "4"; a non-numeric label throws FormatException.
                page.Text = Convert.ToString(Convert.ToDouble(page.Text) + Convert.ToDouble(1));

                SqlCommand command;
                command = new SqlCommand("DataDetails2_proc", cs);
                command.CommandType = System.Data.CommandType.StoredProcedure;

                SqlParameter pageNum;
                pageNum = new SqlParameter("@PageNum", System.Data.SqlDbType.Int);
                pageNum.Direction = System.Data.ParameterDirection.InputOutput;
                // The page number is passed as label text and is converted to Int when the command
                // executes.
                pageNum.Value = page.Text;

                SqlParameter pageSize;
                pageSize = new SqlParameter("@PageSize", System.Data.SqlDbType.Int);
                pageSize.Direction = System.Data.ParameterDirection.InputOutput;
                // The page size is fixed at 25 rows, the same in every handler here.
                pageSize.Value = 25;

                SqlParameter patternId;
                // A size of -1 makes this an nvarchar(max) parameter.
                patternId = new SqlParameter("@patternid", System.Data.SqlDbType.NVarChar, -1);
                patternId.Direction = System.Data.ParameterDirection.InputOutput;
                patternId.Value = maindata.Pattern3;



                command.Parameters.Add(pageNum);
                command.Parameters.Add(pageSize);
                command.Parameters.Add(patternId);

                // If cs is closed, the adapter opens it for the Fill and closes it again
                // afterwards.
                daData.SelectCommand = command;

                daData.Fill(dsData, "DataDetails");
                // The table is rebound on every page change, and count() and records() run only
                // after the new rows are bound.
                DataBS.DataSource = dsData.Tables["DataDetails"];
                listmember.DataSource = DataBS;
                count();
                records();
                }

                if ((member.Text!="") && (filter.Text!=""))
                {
                    // In the filtered case, dsData is emptied and the page is advanced before
                    // filtering() runs, so filtering() sees the new page value.
                    dsData.Clear();
                    page.Text = Convert.ToString(Convert.ToDouble(page.Text) + Convert.ToDouble(1));
                    filtering();
                }
            }
        }
        /// <summary>
        /// This mirrors next_Click. It stops when page.Text equals nfirst.Text and otherwise
        /// subtracts one, so "4" becomes "3".
        /// </summary>
        private void previous_Click(object sender, EventArgs e)
        {
            if (page.Text != nfirst.Text)
            {
                if ((member.Text != "") && (filter.Text == ""))
                {
                dsData.Clear();

                page.Text = Convert.ToString(Convert.ToDouble(page.Text) - Convert.ToDouble(1));

                SqlCommand command;
                command = new SqlCommand("DataDetails2_proc", cs);
                command.CommandType = System.Data.CommandType.StoredProcedure;

                SqlParameter pageNum;
                pageNum = new SqlParameter("@PageNum", System.Data.SqlDbType.Int);
                pageNum.Direction = System.Data.ParameterDirection.InputOutput;
                pageNum.Value = page.Text;

                SqlParameter pageSize;
                pageSize = new SqlParameter("@PageSize", System.Data.SqlDbType.Int);
                pageSize.Direction = System.Data.ParameterDirection.InputOutput;
                pageSize.Value = 25;

                SqlParameter patternId;
                patternId = new SqlParameter("@patternid", System.Data.SqlDbType.NVarChar, -1);
                patternId.Direction = System.Data.ParameterDirection.InputOutput;
                patternId.Value = maindata.Pattern3;

                command.Parameters.Add(pageNum);
                command.Parameters.Add(pageSize);
                command.Parameters.Add(patternId);

                daData.SelectCommand = command;
                daData.Fill(dsData, "DataDetails");
                DataBS.DataSource = dsData.Tables["DataDetails"];
                listmember.DataSource = DataBS;
                count();
                records();   

                }

                if ((member.Text != "") && (filter.Text != ""))
                {
                    dsData.Clear();
                    page.Text = Convert.ToString(Convert.ToDouble(page.Text) - Convert.ToDouble(1));
                    filtering();
                }
            }
        }
        /// <summary>
        /// Jumps straight to the value in nlast.Text without a bounds check; page.Text is set
        /// before either branch, so filtering() also runs with the last page.
        /// </summary>
        private void last_Click(object sender, EventArgs e)
        {

            page.Text = nlast.Text;

            if ((member.Text!="") && (filter.Text==""))
            {
            dsData.Clear();

            SqlCommand command;
            command = new SqlCommand("DataDetails2_proc", cs);
            command.CommandType = System.Data.CommandType.StoredProcedure;

            SqlParameter pageNum;
            pageNum = new SqlParameter("@PageNum", System.Data.SqlDbType.Int);
            pageNum.Direction = System.Data.ParameterDirection.InputOutput;
            pageNum.Value = page.Text;

            SqlParameter pageSize;
            pageSize = new SqlParameter("@PageSize", System.Data.SqlDbType.Int);
            pageSize.Direction = System.Data.ParameterDirection.InputOutput;
            pageSize.Value = 25;

            SqlParameter patternId;
            patternId = new SqlParameter("@patternid", System.Data.SqlDbType.NVarChar, -1);
            patternId.Direction = System.Data.ParameterDirection.InputOutput;
            patternId.Value = maindata.Pattern3;

            command.Parameters.Add(pageNum);
            command.Parameters.Add(pageSize);
            command.Parameters.Add(patternId);

            daData.SelectCommand = command;
            daData.Fill(dsData, "DataDetails");
            DataBS.DataSource = dsData.Tables["DataDetails"];
            listmember.DataSource = DataBS;
            count();
            records();   
            }

            // Unlike next and previous, this filtered branch does not clear dsData before calling
            // filtering().
            if ((member.Text!="") && (filter.Text!=""))
            {
                filtering();            
            }

        }
        /// <summary>
        /// Jumps to the value in nfirst.Text; it follows the same two branches as last_Click, with
        /// the same member.Text requirement.
        /// </summary>
        private void first_Click(object sender, EventArgs e)
        {

            page.Text = nfirst.Text;

            if ((member.Text!="") && (filter.Text==""))
            {
            dsData.Clear();

            SqlCommand command;
            command = new SqlCommand("DataDetails2_proc", cs);
            command.CommandType = System.Data.CommandType.StoredProcedure;

            SqlParameter pageNum;
            pageNum = new SqlParameter("@PageNum", System.Data.SqlDbType.Int);
            pageNum.Direction = System.Data.ParameterDirection.InputOutput;
            pageNum.Value = page.Text;

            SqlParameter pageSize;
            pageSize = new SqlParameter("@PageSize", System.Data.SqlDbType.Int);
            pageSize.Direction = System.Data.ParameterDirection.InputOutput;
            pageSize.Value = 25;

            SqlParameter patternId;
            patternId = new SqlParameter("@patternid", System.Data.SqlDbType.NVarChar, -1);
            patternId.Direction = System.Data.ParameterDirection.InputOutput;
            patternId.Value = maindata.Pattern3;

            command.Parameters.Add(pageNum);
            command.Parameters.Add(pageSize);
            command.Parameters.Add(patternId);

            daData.SelectCommand = command;

            daData.Fill(dsData, "DataDetails");
            DataBS.DataSource = dsData.Tables["DataDetails"];

            listmember.DataSource = DataBS;
            count();
            records();
            }

            if ((member.Text!="") && (filter.Text!=""))
            {
                filtering();
            }

        }
        /// <summary>
        /// Sets the form's cursor, not the button's, to a hand while the pointer is over the
        /// control.
        /// </summary>
        private void first_MouseEnter(object sender, EventArgs e)
        {
            Cursor = Cursors.Hand;
        }
        private void first_MouseLeave(object sender, EventArgs e)
        {
            Cursor = Cursors.Default;
        }
        /// <summary>
        /// Runs only when the filter text becomes empty; typing filter text does nothing here. It
        /// does not check member.Text.
        /// </summary>
        private void filter_TextChanged(object sender, EventArgs e)
        {
            if (filter.Text=="")
            {
                dsData.Clear();
                // Resets to page 1, and the stored procedure gets the literal 1 rather than the
                // label text.
                page.Text = "1";

                    SqlCommand command;
                    command = new SqlCommand("DataDetails2_proc", cs);
                    command.CommandType = System.Data.CommandType.StoredProcedure;

                    SqlParameter pageNum;
                    pageNum = new SqlParameter("@PageNum", System.Data.SqlDbType.Int);
                    pageNum.Direction = System.Data.ParameterDirection.InputOutput;
                    pageNum.Value = 1;

                    SqlParameter pageSize;
                    pageSize = new SqlParameter("@PageSize", System.Data.SqlDbType.Int);
                    pageSize.Direction = System.Data.ParameterDirection.InputOutput;
                    pageSize.Value = 25;

                    SqlParameter patternId;
                    patternId = new SqlParameter("@patternid", System.Data.SqlDbType.NVarChar, -1);
                    patternId.Direction = System.Data.ParameterDirection.InputOutput;
                    patternId.Value = maindata.Pattern3;



                command.Parameters.Add(pageNum);
                command.Parameters.Add(pageSize);
                command.Parameters.Add(patternId);

                daData.SelectCommand = command;
                dsData.Clear();
                daData.Fill(dsData, "DataDetails");
                // Only DataBS is reassigned here. listmember is not rebound and records() is not
                // called; only count() runs.
                DataBS.DataSource = dsData.Tables["DataDetails"];

                count();
            }
        }
        /// <summary>
        /// Keeps timer1 running only while ID1 holds text, and stops it when ID1 is emptied.
        /// </summary>
        private void ID1_TextChanged(object sender, EventArgs e)
        {
            if (ID1.Text == "")
            {
                timer1.Enabled = false;
        }
            else
            {
                timer1.Enabled = true;
            }
        }
        /// <summary>
        /// Collects text only while DataActivity1.ch is checked, scanning panel2 and then panel3.
        /// </summary>
        private void txtOffice_Click(object sender, EventArgs e)
        {
            if (DataActivity1.ch.Checked==true)
            {
            // The foreach casts every control in the panel to TextBox, so any other kind of
            // control there throws InvalidCastException.
            foreach (TextBox t in panel2.Controls){
                // Only a focused TextBox contributes its text.
                if (t.Focused==true)
                {
                    if (DataActivity1.msg.Text=="")
                    {
                        // The first piece is stored as is; each later piece is added after a
                        // single space, for example "A" then "B" gives "A B".
                        DataActivity1.msg.Text = t.Text;
                    }
                    else
                    {
                        DataActivity1.msg.Text = DataActivity1.msg.Text + " " + t.Text;
                    }
                }
                }

            foreach (TextBox t in panel3.Controls){
                if (t.Focused==true)
                {
                    if (DataActivity1.msg.Text=="")
                    {
                        DataActivity1.msg.Text = t.Text;
                    }
                    else
                    {
                        DataActivity1.msg.Text = DataActivity1.msg.Text + " " + t.Text;
                    }
                }
                }
            }
        }
        private void txtPattern_TextChanged(object sender, EventArgs e)
        {
             // Shows the clear button only while txtPattern holds text.
             if (txtPattern.Text=="")
            {
                clear.Visible = false;
            }
            else
            {
                clear.Visible = true;
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Managed components are disposed only when disposing is true and the container
            // exists; the base form is disposed in either case.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
