/*
 * Shows a paged log of sent emails and lets the user filter it. On load it fills the company and
 * department lookups. It then chooses a stored procedure by `maindata.Userlevel`: "USER" and
 * "ADMIN" get one limited to `maindata.Username`, and any other level gets an unrestricted one. It
 * loads page 1 of 25 rows into `dsMail`, binds the grid and detail text boxes through `MailBS`,
 * and puts a count result into the hidden `nlast`. Picking an entry in `cmbFilter` checks one of
 * `r0`..`r13`, and the `r0` and `r11` handlers swap the filter input between text, date picker and
 * company/department combos. `ProcessCmdKey` turns arrow, Home and End keys into paging button
 * clicks according to the hidden `arrows` label, and turns Enter into a filter query over the
 * shared `cs` connection.
 */
using System;
using System.Linq;
using System.Text;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.Management;
using System.Resources;

namespace User
{
    public partial class SentEmail : Form
    {
        /// <summary>
        /// These static fields point at form controls so other code can reach them without a form
        /// instance. They are set in `Email_Load`, so they stay null until a form has loaded, and
        /// they then refer to the most recently loaded form's controls.
        /// </summary>
        public static Button bat1;
        public static Button bat2;
        public static Label l1;
        public static Label l2;
        public static ComboBox cmb1;
        public static RichTextBox rt1;
        public static DateTimePicker dt1;
        /// <summary>
        /// `ltb` and `exp` are set to `listBox1` and `txtexport`, which are hidden right after, so
        /// the controls are reached in code rather than shown.
        /// </summary>
        public static ListBox ltb;
        public static TextBox exp;
        
        /// <summary>
        /// Handles form load: fills the lookups, loads the first page for the user's level, sets up
        /// the filter choices, then relabels grid columns and hides controls. Column setup must
        /// follow the fill, because the grid's columns come from the bound table.
        /// </summary>
        private void Email_Load(object sender, EventArgs e)
        {
            ltb = listBox1;
            exp = txtexport;
            listBox1.Hide();
            txtexport.Hide();
            // The hidden `arrows` label works as a mode flag for `ProcessCmdKey`. The value
            // "arrows" sends Left, Right, Home and End to the grid paging buttons, and "mailarrow"
            // sends Left and Right to `btnprevious` and `btnnext`.
            arrows.Text = "arrows";
            arrows.Hide();

            // The whole Department table is loaded. `Idcompany1_TextChanged` later narrows
            // `Department1BS` with a row filter, so `cmbDepartment` lists only one company's
            // departments.
            daDepartment1.SelectCommand = new SqlCommand("SELECT * from Department", cs);
            // Fill adds rows to an existing table, so clearing first keeps a reload from adding
            // the rows again.
            dsDepartment1.Clear();
            daDepartment1.Fill(dsDepartment1);
            Department1BS.DataSource = dsDepartment1.Tables[0];

            daCompany1.SelectCommand = new SqlCommand("SELECT * from Company", cs);
            dsCompany1.Clear();
            daCompany1.Fill(dsCompany1);
            Company1BS.DataSource = dsCompany1.Tables[0];

            // The combo is bound through the binding source rather than the table, so a Filter set
            // on `Department1BS` also narrows its items.
            cmbDepartment.DataSource = Department1BS;
            cmbDepartment.DisplayMember = "Department";

            cmbCompany.DataSource = Company1BS;
            cmbCompany.DisplayMember = "Company";

            //Resources
            string TimeScheduledemail = rm.GetString("sentemaildate");
            // These localized captions are used twice: as `cmbFilter` items and as grid headers.
            // The order they are added to `cmbFilter` decides which radio button each index
            // checks, from index 0 (`sentemaildate`) to index 13 (`sentemailpattern`).
            string Timeemail = rm.GetString("sentemailtime");
            string UserStatus = rm.GetString("sentemaildatabaseusername");
            string EmailFrom = rm.GetString("sentemailfrom");
            string EmailTo = rm.GetString("sentemailto");
            string UsernameC = rm.GetString("sentemailusername");
            string SubjectC = rm.GetString("sentemailfirstname");
            string MessageC = rm.GetString("sentemaillastname");
            string CopyC = rm.GetString("sentemailsubject");
            string CCC = rm.GetString("sentemailmessage");
            string CountryC = rm.GetString("sentemailcompany");
            string CityC = rm.GetString("sentemaildepartment");
            string MpartmentC = rm.GetString("sentemailoffice");
            string CompanyIiCity1c = rm.GetString("sentemailpattern");

            // A null or any other level string fails both comparisons and falls to the else
            // branch, whose procedures take no username.
            if ((maindata.Userlevel == "USER") || (maindata.Userlevel == "ADMIN"))
            {
                // Paging state lives as text in the `page` and `size` boxes. The text is handed to
                // Int parameters and converted when the command runs, so non-numeric text there
                // makes the call fail.
                page.Text = "1";
                size.Text = "25";
                SqlCommand cmd;
                cmd = new SqlCommand("useremail_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                SqlParameter PageNumPara = new SqlParameter("@PageNum", SqlDbType.Int);
                // The parameters are declared InputOutput, but this method never reads values back
                // from them.
                PageNumPara.Direction = ParameterDirection.InputOutput;
                PageNumPara.Value = page.Text;
                cmd.Parameters.Add(PageNumPara);
                SqlParameter PageSizePara = new SqlParameter("@PageSize", SqlDbType.Int);
                PageSizePara.Direction = ParameterDirection.InputOutput;
                PageSizePara.Value = size.Text;
                cmd.Parameters.Add(PageSizePara);
                // A size of -1 maps the parameter to nvarchar(max).
                SqlParameter cPara = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
                cPara.Direction = ParameterDirection.InputOutput;
                cPara.Value = maindata.Username;
                cmd.Parameters.Add(cPara);
                // `daMail.Fill` opens and closes the connection itself when it is closed, so no
                // explicit Open is needed here, unlike the `ExecuteScalar` call further down.
                daMail.SelectCommand = cmd;
                dsMail.Clear();
                // Every query in this file fills the same "SentEmail" table name, so `MailBS` and
                // the grid keep pointing at the same table's rows.
                daMail.Fill(dsMail, "SentEmail");
                MailBS.DataSource = dsMail.Tables["SentEmail"];
                dg.DataSource = MailBS;
                // Each binding is cleared before it is added again, because WinForms throws if a
                // second binding targets the same Text property. This matters when the bindings
                // are set up more than once.
                ID.DataBindings.Clear();
                // These bindings follow `MailBS`'s current row, so moving the selection in the
                // grid refreshes the detail text boxes.
                ID.DataBindings.Add("Text", MailBS, "ID");
                flowdate.DataBindings.Clear();
                flowdate.DataBindings.Add("Text", MailBS, "Date");
                flowtime.DataBindings.Clear();
                flowtime.DataBindings.Add("Text", MailBS, "Time");
                flowdatabaseuser.DataBindings.Clear();
                flowdatabaseuser.DataBindings.Add("Text", MailBS, "DataBaseUsername");
                flowemailfrom.DataBindings.Clear();
                flowemailfrom.DataBindings.Add("Text", MailBS, "EmailFrom");
                flowemailto.DataBindings.Clear();
                flowemailto.DataBindings.Add("Text", MailBS, "EmailTo");

                flowcompany.DataBindings.Clear();
                flowcompany.DataBindings.Add("Text", MailBS, "Company");
                flowdepartment.DataBindings.Clear();
                flowdepartment.DataBindings.Add("Text", MailBS, "Department");
                flowoffice.DataBindings.Clear();
                flowoffice.DataBindings.Add("Text", MailBS, "Office");
                flowusername.DataBindings.Clear();
                flowusername.DataBindings.Add("Text", MailBS, "Username");
                flowfirstname.DataBindings.Clear();
                flowfirstname.DataBindings.Add("Text", MailBS, "FirstName");
                flowlastname.DataBindings.Clear();
                flowlastname.DataBindings.Add("Text", MailBS, "LastName");
                flowpattern.DataBindings.Clear();
                flowpattern.DataBindings.Add("Text", MailBS, "Pattern");
                flowsubject.DataBindings.Clear();
                flowsubject.DataBindings.Add("Text", MailBS, "Subject");
                flowmessage.DataBindings.Clear();
                flowmessage.DataBindings.Add("Text", MailBS, "Message");

                // The second procedure gets the page size and user, and its scalar result is
                // stored as text in `nlast`. `nlast` is hidden at the end of load, so it serves as
                // storage for the paging code rather than as a display.
                SqlCommand cmd2;
                cmd2 = new SqlCommand("usercountemail_proc", cs);
                cmd2.CommandType = CommandType.StoredProcedure;
                SqlParameter PageSizePara2 = new SqlParameter("@PageSize", SqlDbType.Int);
                PageSizePara2.Direction = ParameterDirection.InputOutput;
                PageSizePara2.Value = size.Text;
                cmd2.Parameters.Add(PageSizePara2);
                SqlParameter cPara2 = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
                cPara2.Direction = ParameterDirection.InputOutput;
                cPara2.Value = maindata.Username;
                cmd2.Parameters.Add(cPara2);
                // `ExecuteScalar` does not open the connection itself, so Open and Close wrap it.
                // If the procedure returns no rows, `ExecuteScalar` yields null and the `ToString`
                // call throws.
                cs.Open();
                nlast.Text = cmd2.ExecuteScalar().ToString();
                cs.Close();
                // `records()` runs after both the page fill and the count, so it sees the new rows
                // and the new `nlast` value.
                records();
            }
            else
            {
                // This branch mirrors the one above, but its procedures get no
                // `@databaseusername`, so the rows are not limited to one database user.
                page.Text = "1";
                size.Text = "25";
                SqlCommand cmd;
                cmd = new SqlCommand("adminemail_proc", cs);
                cmd.CommandType = CommandType.StoredProcedure;
                SqlParameter PageNumPara = new SqlParameter("@PageNum", SqlDbType.Int);
                PageNumPara.Direction = ParameterDirection.InputOutput;
                PageNumPara.Value = page.Text;
                cmd.Parameters.Add(PageNumPara);
                SqlParameter PageSizePara = new SqlParameter("@PageSize", SqlDbType.Int);
                PageSizePara.Direction = ParameterDirection.InputOutput;
                PageSizePara.Value = size.Text;
                cmd.Parameters.Add(PageSizePara);
                daMail.SelectCommand = cmd;
                dsMail.Clear();
                daMail.Fill(dsMail, "SentEmail");
                MailBS.DataSource = dsMail.Tables["SentEmail"];
                dg.DataSource = MailBS;
                ID.DataBindings.Clear();
                ID.DataBindings.Add("Text", MailBS, "ID");
                flowdate.DataBindings.Clear();
                flowdate.DataBindings.Add("Text", MailBS, "Date");
                flowtime.DataBindings.Clear();
                flowtime.DataBindings.Add("Text", MailBS, "Time");
                flowdatabaseuser.DataBindings.Clear();
                flowdatabaseuser.DataBindings.Add("Text", MailBS, "DataBaseUsername");
                flowemailfrom.DataBindings.Clear();
                flowemailfrom.DataBindings.Add("Text", MailBS, "EmailFrom");
                flowemailto.DataBindings.Clear();
                flowemailto.DataBindings.Add("Text", MailBS, "EmailTo");

                flowcompany.DataBindings.Clear();
                flowcompany.DataBindings.Add("Text", MailBS, "Company");
                flowdepartment.DataBindings.Clear();
                flowdepartment.DataBindings.Add("Text", MailBS, "Department");
                flowoffice.DataBindings.Clear();
                flowoffice.DataBindings.Add("Text", MailBS, "Office");
                flowusername.DataBindings.Clear();
                flowusername.DataBindings.Add("Text", MailBS, "Username");
                flowfirstname.DataBindings.Clear();
                flowfirstname.DataBindings.Add("Text", MailBS, "FirstName");
                flowlastname.DataBindings.Clear();
                flowlastname.DataBindings.Add("Text", MailBS, "LastName");
                flowpattern.DataBindings.Clear();
                flowpattern.DataBindings.Add("Text", MailBS, "Pattern");
                flowsubject.DataBindings.Clear();
                flowsubject.DataBindings.Add("Text", MailBS, "Subject");
                flowmessage.DataBindings.Clear();
                flowmessage.DataBindings.Add("Text", MailBS, "Message");


                // This count call also has no username parameter, matching `adminemail_proc`.
                SqlCommand cmd2;
                cmd2 = new SqlCommand("admincountemail_proc", cs);
                cmd2.CommandType = CommandType.StoredProcedure;
                SqlParameter PageSizePara2 = new SqlParameter("@PageSize", SqlDbType.Int);
                PageSizePara2.Direction = ParameterDirection.InputOutput;
                PageSizePara2.Value = size.Text;
                cmd2.Parameters.Add(PageSizePara2);
                cs.Open();
                nlast.Text = cmd2.ExecuteScalar().ToString();
                cs.Close();
                records();
            }

            // The static fields now refer to this form's reload button, filter labels, date
            // picker, filter combo and filter text box.
            bat1 = btnReload;
            bat2 = multiplefilter;
            l1 = label2;
            l2 = label20;
            dt1 = datefilter;
            cmb1 = cmbFilter;
            rt1 = filter;

            // Item positions here must line up with the `r0`..`r13` checks in
            // `cmbFilter_SelectedIndexChanged`. For example, item 11 is the department caption,
            // and selecting it checks `r11`, which shows the company and department combos.
            cmbFilter.Items.Add(TimeScheduledemail);
            cmbFilter.Items.Add(Timeemail);
            cmbFilter.Items.Add(UserStatus);
            cmbFilter.Items.Add(EmailFrom);
            cmbFilter.Items.Add(EmailTo);
            cmbFilter.Items.Add(UsernameC);
            cmbFilter.Items.Add(SubjectC);
            cmbFilter.Items.Add(MessageC);
            cmbFilter.Items.Add(CopyC);
            cmbFilter.Items.Add(CCC);
            cmbFilter.Items.Add(CountryC);
            cmbFilter.Items.Add(CityC);
            cmbFilter.Items.Add(MpartmentC);
            cmbFilter.Items.Add(CompanyIiCity1c);

            // These lookups rely on the grid having created columns named after the result set's
            // columns. A name missing from the procedure's output gives a null column and a
            // `NullReferenceException`. ID stays in the table for the hidden ID text box binding.
            dg.Columns["ID"].Visible = false;
            dg.Columns["PatternID"].Visible = false;
            dg.Columns["RowNumber"].Visible = false;
            // Each header takes the caption loaded for the same resource key that was also added
            // to `cmbFilter`, so the filter list and the column headers show the same words.
            dg.Columns["Date"].HeaderText = TimeScheduledemail;
            dg.Columns["Time"].HeaderText = Timeemail;
            dg.Columns["DataBaseUsername"].HeaderText = UserStatus;
            dg.Columns["EmailFrom"].HeaderText = EmailFrom;
            dg.Columns["EmailTo"].HeaderText = EmailTo;
            dg.Columns["Username"].HeaderText = UsernameC;
            dg.Columns["FirstName"].HeaderText = SubjectC;
            dg.Columns["LastName"].HeaderText = MessageC;
            dg.Columns["Subject"].HeaderText = CopyC;
            dg.Columns["Message"].HeaderText = CCC;
            dg.Columns["Company"].HeaderText = CountryC;
            dg.Columns["Department"].HeaderText = CityC;
            dg.Columns["Office"].HeaderText = MpartmentC;
            dg.Columns["Pattern"].HeaderText = CompanyIiCity1c;
            
            // These inputs start hidden; `r0_CheckedChanged` and `r11_CheckedChanged` show the
            // ones the chosen filter needs.
            datefilter.Hide();
            gb.Hide();
            nfirst.Hide();
            nlast.Hide();
            btnGo.Hide();
            multiple.Hide();
            
            // `Idcompany1` stays hidden; only its text changes matter, because they drive the
            // department filter.
            Idcompany1.Hide();
            cmbCompany.Hide();
            cmbDepartment.Hide();
            ID.Hide();
            dateFrom.Hide(); dateTo.Hide();
        }

        /// <summary>
        /// Runs the date query only while `r0`, the date filter mode, is checked, so changes the
        /// picker gets in other modes are ignored. The page goes back to 1 so the result opens at
        /// its first page. The picker's text is passed to a Date parameter and converted when the
        /// command runs.
        /// </summary>
        private void datefilter_ValueChanged(object sender, EventArgs e)
        {
            if (r0.Checked)
            {
                if ((maindata.Userlevel == "USER") || (maindata.Userlevel == "ADMIN"))
                {
                    page.Text = "1";
                    dsMail.Clear();
                    SqlCommand cmd;
                    cmd = new SqlCommand("userdateemail_proc", cs);
                    cmd.CommandType = CommandType.StoredProcedure;
                    SqlParameter PageNumPara = new SqlParameter("@PageNum", SqlDbType.Int);
                    PageNumPara.Direction = ParameterDirection.InputOutput;
                    PageNumPara.Value = page.Text;
                    cmd.Parameters.Add(PageNumPara);
                    SqlParameter PageSizePara = new SqlParameter("@PageSize", SqlDbType.Int);
                    PageSizePara.Direction = ParameterDirection.InputOutput;
                    PageSizePara.Value = size.Text;
                    cmd.Parameters.Add(PageSizePara);
                    // `@filter` is typed Date here, unlike the NVarChar text filter used on Enter.
                    SqlParameter filterPara = new SqlParameter("@filter", SqlDbType.Date);
                    filterPara.Direction = ParameterDirection.InputOutput;
                    filterPara.Value = datefilter.Text;
                    cmd.Parameters.Add(filterPara);
                    SqlParameter cPara = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
                    cPara.Direction = ParameterDirection.InputOutput;
                    cPara.Value = maindata.Username;
                    cmd.Parameters.Add(cPara);
                    daMail.SelectCommand = cmd;
                    dsMail.Clear();
                    daMail.Fill(dsMail, "SentEmail");
                    MailBS.DataSource = dsMail.Tables["SentEmail"];
                    dg.DataSource = MailBS;
                    // `datefilters()` and then `records()` run only after the grid has been
                    // rebound to the filtered rows.
                    datefilters();
                    records();
                }
                else
                {
                    page.Text = "1";
                    dsMail.Clear();
                    SqlCommand cmd;
                    cmd = new SqlCommand("admindateemail_proc", cs);
                    cmd.CommandType = CommandType.StoredProcedure;
                    SqlParameter PageNumPara = new SqlParameter("@PageNum", SqlDbType.Int);
                    PageNumPara.Direction = ParameterDirection.InputOutput;
                    PageNumPara.Value = page.Text;
                    cmd.Parameters.Add(PageNumPara);
                    SqlParameter PageSizePara = new SqlParameter("@PageSize", SqlDbType.Int);
                    PageSizePara.Direction = ParameterDirection.InputOutput;
                    PageSizePara.Value = size.Text;
                    cmd.Parameters.Add(PageSizePara);
                    SqlParameter filterPara = new SqlParameter("@filter", SqlDbType.Date);
                    filterPara.Direction = ParameterDirection.InputOutput;
                    filterPara.Value = datefilter.Text;
                    cmd.Parameters.Add(filterPara);
                    daMail.SelectCommand = cmd;
                    dsMail.Clear();
                    daMail.Fill(dsMail, "SentEmail");
                    MailBS.DataSource = dsMail.Tables["SentEmail"];
                    dg.DataSource = MailBS;
                    datefilters();
                    records();
                }
            }
        }

        /// <summary>
        /// Checks exactly the radio button whose number equals the selected index and unchecks the
        /// other thirteen. An index of -1, meaning no selection, unchecks all of them. Order
        /// matters when moving from index 0 to 11: setting `r0` false first shows the text filter
        /// and hides the picker, then setting `r11` true hides the text filter again and shows the
        /// combos.
        /// </summary>
        private void cmbFilter_SelectedIndexChanged(object sender, EventArgs e)
        {
            int index = cmbFilter.SelectedIndex;
            if (index.Equals(0))
            {
                r0.Checked = true;
            }
            else
            {
                r0.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(1))
            {
                r1.Checked = true;
            }
            else
            {
                r1.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(2))
            {
                r2.Checked = true;
            }
            else
            {
                r2.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(3))
            {
                r3.Checked = true;
            }
            else
            {
                r3.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(4))
            {
                r4.Checked = true;
            }
            else
            {
                r4.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(5))
            {
                r5.Checked = true;
            }
            else
            {
                r5.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(6))
            {
                r6.Checked = true;
            }
            else
            {
                r6.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(7))
            {
                r7.Checked = true;
            }
            else
            {
                r7.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(8))
            {
                r8.Checked = true;
            }
            else
            {
                r8.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(9))
            {
                r9.Checked = true;
            }
            else
            {
                r9.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(10))
            {
                r10.Checked = true;
            }
            else
            {
                r10.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(11))
            {
                r11.Checked = true;
            }
            else
            {
                r11.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(12))
            {
                r12.Checked = true;
            }
            else
            {
                r12.Checked = false;
            }

            index = cmbFilter.SelectedIndex;
            if (index.Equals(13))
            {
                r13.Checked = true;
            }
            else
            {
                r13.Checked = false;
            }
        }

        /// <summary>
        /// Rebuilds the department row filter from the hidden company id text, so `cmbDepartment`
        /// shows only rows whose companyID equals that text.
        /// </summary>
        private void Idcompany1_TextChanged(object sender, EventArgs e)
        {
            Department1BS.Filter = "companyID = '" + Idcompany1.Text + "'";
        }

        /// <summary>
        /// In department mode (`r11`), the chosen department is copied into the hidden filter box.
        /// That makes `filter.Text` non-empty, so pressing Enter runs a filter. In any other mode
        /// the box is cleared.
        /// </summary>
        private void cmbDepartment_TextChanged(object sender, EventArgs e)
        {
            if (r11.Checked)
            {
                filter.Text = cmbDepartment.Text;
            }
            else
            {
                filter.Clear();
            }
        }

        /// <summary>
        /// Accepts digits, backspace (char 8) and Enter (char 13). Setting Handled to true drops
        /// any other key before it reaches the text box.
        /// </summary>
        private void page_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Setting Handled to false for accepted keys lets the box take them normally.
            char car = e.KeyChar;
            if (!Char.IsDigit(car) && (car != 8) && (car != 13))
            {
                e.Handled = true;
            }
            else
            {
                e.Handled = false;
            }
        }

        /// <summary>
        /// In date mode the text filter is cleared as well as hidden, so a later Enter does not run
        /// an old text filter.
        /// </summary>
        private void r0_CheckedChanged(object sender, EventArgs e)
        {
            if (r0.Checked)
            {
                filter.Hide();
                filter.Clear();
                datefilter.Show();
            }
            else
            {
                filter.Show();
                datefilter.Hide();
            }
        }

        /// <summary>
        /// In department mode the company and department combos replace both the text box and the
        /// date picker. On uncheck, `ResetText` raises `cmbDepartment_TextChanged`; `r11` is
        /// already false by then, so that handler clears the filter text.
        /// </summary>
        private void r11_CheckedChanged(object sender, EventArgs e)
        {
            if (r11.Checked)
            {
                filter.Hide();
                filter.Clear();
                datefilter.Hide();
                cmbCompany.Show();
                cmbDepartment.Show();
            }
            else
            {
                filter.Show();
                datefilter.Hide();
                cmbCompany.Hide();
                cmbDepartment.Hide();
                cmbDepartment.ResetText();
            }
        }

        ////ESC event
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // `ProcessCmdKey` sees keys before the focused control does, and returning true
            // consumes the key. Escape closes the form.
            if (keyData == Keys.Escape)
            {
                this.Close();
                return true;
            }
            // F4 and F5 are consumed with no action, so controls never receive them; for example,
            // F4 does not open a combo's dropdown.
            if (keyData == Keys.F4)
            {
                return true;
            }
            if (keyData == Keys.F5)
            {
                return true;
            }
            // Paging keys depend on the mode in `arrows.Text`. In "arrows" mode, Right clicks the
            // grid's next button.
            if ((arrows.Text == "arrows") && (keyData == (Keys.Right)))
            {
                next.PerformClick();
                return true;
            }
            // In "mailarrow" mode, Right and Left go to `btnnext` and `btnprevious`. End and Home
            // do nothing special in this mode and fall through to base handling.
            if ((arrows.Text == "mailarrow") && (keyData == (Keys.Right)))
            {
                btnnext.PerformClick();
                return true;
            }
            //Previous
            if ((arrows.Text == "arrows") && (keyData == (Keys.Left)))
            {
                previous.PerformClick();
                return true;
            }
            if ((arrows.Text == "mailarrow") && (keyData == (Keys.Left)))
            {
                btnprevious.PerformClick();
                return true;
            }
            //Last
            if ((arrows.Text == "arrows") && (keyData == (Keys.End)))
            {
                // End and Home jump to the last and first page, but only in "arrows" mode.
                last.PerformClick();
                return true;
            }
            //First
            if ((arrows.Text == "arrows") && (keyData == (Keys.Home)))
            {
                first.PerformClick();
                return true;
            }
            ////ENTER RETURN event
            if (keyData == Keys.Return)
            {

                // A general text filter runs when text is entered but no filter column is chosen
                // and `multiple` is empty. It uses the current `page.Text` rather than resetting
                // to page 1.
                if ((filter.Text != "" && cmbFilter.Text == "") && multiple.Text == "")
                {
                    if ((maindata.Userlevel == "USER") || (maindata.Userlevel == "ADMIN"))
                    {
                        dsMail.Clear();
                        SqlCommand cmd;
                        cmd = new SqlCommand("usersentemailfilter_proc", cs);
                        cmd.CommandType = CommandType.StoredProcedure;
                        SqlParameter PageNumPara = new SqlParameter("@PageNum", SqlDbType.Int);
                        PageNumPara.Direction = ParameterDirection.InputOutput;
                        PageNumPara.Value = page.Text;
                        cmd.Parameters.Add(PageNumPara);
                        SqlParameter PageSizePara = new SqlParameter("@PageSize", SqlDbType.Int);
                        PageSizePara.Direction = ParameterDirection.InputOutput;
                        PageSizePara.Value = size.Text;
                        cmd.Parameters.Add(PageSizePara);
                        // This filter is NVarChar(max), taken straight from the filter box text.
                        SqlParameter filterPara = new SqlParameter("@filter", SqlDbType.NVarChar, -1);
                        filterPara.Direction = ParameterDirection.InputOutput;
                        filterPara.Value = filter.Text;
                        cmd.Parameters.Add(filterPara);
                        SqlParameter cPara = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
                        cPara.Direction = ParameterDirection.InputOutput;
                        cPara.Value = maindata.Username;
                        cmd.Parameters.Add(cPara);
                        daMail.SelectCommand = cmd;
                        dsMail.Clear();
                        daMail.Fill(dsMail, "SentEmail");
                        MailBS.DataSource = dsMail.Tables["SentEmail"];
                        dg.DataSource = MailBS;
                        // `countfilter()` then `records()` run after the grid has been rebound to
                        // the filtered rows, just as in load and the date filter.
                        countfilter();
                        records();
                    }
                    else
                    {
                        // This branch runs the admin filter procedure, which takes no username
                        // parameter.
                        dsMail.Clear();
                        SqlCommand cmd;
                        cmd = new SqlCommand("adminsentemailfilter_proc", cs);
                        cmd.CommandType = CommandType.StoredProcedure;
                        SqlParameter PageNumPara = new SqlParameter("@PageNum", SqlDbType.Int);
                        PageNumPara.Direction = ParameterDirection.InputOutput;
                        PageNumPara.Value = page.Text;
                        cmd.Parameters.Add(PageNumPara);
                        SqlParameter PageSizePara = new SqlParameter("@PageSize", SqlDbType.Int);
                        PageSizePara.Direction = ParameterDirection.InputOutput;
                        PageSizePara.Value = size.Text;
                        cmd.Parameters.Add(PageSizePara);
                        SqlParameter filterPara = new SqlParameter("@filter", SqlDbType.NVarChar, -1);
                        filterPara.Direction = ParameterDirection.InputOutput;
                        filterPara.Value = filter.Text;
                        cmd.Parameters.Add(filterPara);
                        daMail.SelectCommand = cmd;
                        dsMail.Clear();
                        daMail.Fill(dsMail, "SentEmail");
                        MailBS.DataSource = dsMail.Tables["SentEmail"];
                        dg.DataSource = MailBS;
                        countfilter();
                        records();
                    }
                }

                // When a filter column is chosen, the work goes to `filtering()`. The two
                // conditions differ on `cmbFilter.Text`, so at most one of them runs per Enter.
                if ((filter.Text != "" && cmbFilter.Text != "") && multiple.Text == "")
                {
                      filtering();
                }
                // Enter is consumed whether or not a query ran, so the rich text filter box never
                // gets a newline from it.
                return true;
            }

            // All other keys get the normal handling.
            return base.ProcessCmdKey(ref msg, keyData);
        }
    }
}
