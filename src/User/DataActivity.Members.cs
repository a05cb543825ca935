/*
 * Handles the member side of DataActivity. The chosen column decides what the member lists show,
 * the detail text boxes are bound to DataBS and switched between read-only and editable, and
 * DataActivity1 is embedded in panel1. Choosing an entry in member maps its header text back to a
 * column name in member1, which member1_TextChanged uses to rebind; memberfilter maps by position
 * into memberfilter1. timer1_Tick writes a DataInputID into DataActivity. The timer stops when the
 * user picks or clears a member or a control enters panel1, and runs again when a control leaves
 * panel1.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using Microsoft.VisualBasic.PowerPacks;

namespace User
{
	public partial class DataActivity : System.Windows.Forms.Form
	{
        /// <summary>
        /// Rebinds both member lists and every detail box to DataBS, using member1.Text as the
        /// column the lists display. For example, "CellPhone" makes cmbmember and listmember show
        /// each member's cell phone.
        /// </summary>
        private void member1_TextChanged(object sender, EventArgs e)
        {
            // Both lists and all the boxes share DataBS, so they share one current position.
            // Selecting a member in either list moves every bound box to that row.
            cmbmember.DataSource = DataBS;
            cmbmember.DisplayMember = member1.Text;
            listmember.DataSource = DataBS;
            listmember.DisplayMember = member1.Text;
            // Each box's bindings are cleared before the new Binding is added. This handler runs
            // every time member1 changes, and adding a second binding to the same Text property
            // throws.
            ID.DataBindings.Clear();
            ID.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "ID"));

            txtCompany.DataBindings.Clear();
            txtCompany.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Company"));

            txtDepartment.DataBindings.Clear();
            txtDepartment.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Department"));

            txtOffice.DataBindings.Clear();
            txtOffice.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Office"));

            txtUsername.DataBindings.Clear();
            txtUsername.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Username"));

            txtPassword.DataBindings.Clear();
            txtPassword.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Password"));

            txtFirstName.DataBindings.Clear();
            txtFirstName.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "FirstName"));

            txtLastName.DataBindings.Clear();
            txtLastName.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "LastName"));

            txtBussines.DataBindings.Clear();
            txtBussines.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Bussines"));

            txtHomePhone.DataBindings.Clear();
            txtHomePhone.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "HomePhone"));

            txtCellPhone.DataBindings.Clear();
            txtCellPhone.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "CellPhone"));

            txtOtherPhone.DataBindings.Clear();
            txtOtherPhone.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "OtherPhone"));

            txtEmail.DataBindings.Clear();
            txtEmail.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Email"));

            txtBirthday.DataBindings.Clear();
            txtBirthday.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Birthday"));

            txtHomeAddress.DataBindings.Clear();
            txtHomeAddress.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "HomeAddress"));

            txtDate.DataBindings.Clear();
            txtDate.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Date"));

            txtTime.DataBindings.Clear();
            txtTime.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Time"));

            txtDataBaseUser.DataBindings.Clear();
            txtDataBaseUser.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "DataBaseUser"));

            txtPattern.DataBindings.Clear();
            txtPattern.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Pattern"));

            patternID.DataBindings.Clear();
            patternID.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "PatternID"));


            // The table's columns are spelled Collumn1–Collumn20, while the boxes are named
            // txtColumn1–txtColumn20. The binding strings must use the column spelling.
            txtColumn1.DataBindings.Clear();
            txtColumn1.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn1"));
            txtColumn2.DataBindings.Clear();
            txtColumn2.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn2"));
            txtColumn3.DataBindings.Clear();
            txtColumn3.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn3"));
            txtColumn4.DataBindings.Clear();
            txtColumn4.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn4"));
            txtColumn5.DataBindings.Clear();
            txtColumn5.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn5"));
            txtColumn6.DataBindings.Clear();
            txtColumn6.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn6"));
            txtColumn7.DataBindings.Clear();
            txtColumn7.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn7"));
            txtColumn8.DataBindings.Clear();
            txtColumn8.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn8"));
            txtColumn9.DataBindings.Clear();
            txtColumn9.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn9"));
            txtColumn10.DataBindings.Clear();
            txtColumn10.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn10"));
            txtColumn11.DataBindings.Clear();
            txtColumn11.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn11"));
            txtColumn12.DataBindings.Clear();
            txtColumn12.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn12"));
            txtColumn13.DataBindings.Clear();
            txtColumn13.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn13"));
            txtColumn14.DataBindings.Clear();
            txtColumn14.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn14"));
            txtColumn15.DataBindings.Clear();
            txtColumn15.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn15"));
            txtColumn16.DataBindings.Clear();
            txtColumn16.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn16"));
            txtColumn17.DataBindings.Clear();
            txtColumn17.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn17"));
            txtColumn18.DataBindings.Clear();
            txtColumn18.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn18"));
            txtColumn19.DataBindings.Clear();
            txtColumn19.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn19"));
            txtColumn20.DataBindings.Clear();
            txtColumn20.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Collumn20"));

            // These three boxes hold the row's CompanyID, DepartmentID and OfficeID, alongside the
            // names shown in txtCompany, txtDepartment and txtOffice.
            IDcompany1.DataBindings.Clear();
            IDcompany1.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "CompanyID"));

            IDdepartment1.DataBindings.Clear();
            IDdepartment1.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "DepartmentID"));
            IDoffice1.DataBindings.Clear();
            IDoffice1.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "OfficeID"));
            // Limits DataBS, and with it both lists and every bound box, to rows whose PatternID
            // equals maindata.Pattern3, replacing any earlier filter. For example, Pattern3 "7"
            // gives the RowFilter PatternID = '7'. records() runs after the filter, so the label
            // counts only the rows that pass it.
            DataBS.Filter = "PatternID = '" + maindata.Pattern3 + "'";
            records();
        }

        /// <summary>
        /// Runs when a member entry is chosen. It stops timer1 so no DataInputID update runs
        /// meanwhile, locks the detail boxes, and maps the chosen header text to a column name.
        /// </summary>
        private void member_SelectedIndexChanged(object sender, EventArgs e)
        {
            timer1.Enabled = false;
            // The boxes are read-only while browsing, so they show the bound row without being
            // edited. clear_Click unlocks exactly this set of boxes again.
            txtCompany.ReadOnly = true;
            txtDepartment.ReadOnly = true;
            txtOffice.ReadOnly = true;
            txtUsername.ReadOnly = true;
            txtPassword.ReadOnly = true;
            txtFirstName.ReadOnly = true;
            txtLastName.ReadOnly = true;
            txtBussines.ReadOnly = true;
            txtHomePhone.ReadOnly = true;
            txtCellPhone.ReadOnly = true;
            txtOtherPhone.ReadOnly = true;
            txtEmail.ReadOnly = true;
            txtBirthday.ReadOnly = true;
            txtHomeAddress.ReadOnly = true;
            txtRemark.ReadOnly = true;
            txtColumn1.ReadOnly = true;
            txtColumn2.ReadOnly = true;
            txtColumn3.ReadOnly = true;
            txtColumn4.ReadOnly = true;
            txtColumn5.ReadOnly = true;
            txtColumn6.ReadOnly = true;
            txtColumn7.ReadOnly = true;
            txtColumn8.ReadOnly = true;
            txtColumn9.ReadOnly = true;
            txtColumn10.ReadOnly = true;
            txtColumn11.ReadOnly = true;
            txtColumn12.ReadOnly = true;
            txtColumn13.ReadOnly = true;
            txtColumn14.ReadOnly = true;
            txtColumn15.ReadOnly = true;
            txtColumn16.ReadOnly = true;
            txtColumn17.ReadOnly = true;
            txtColumn18.ReadOnly = true;
            txtColumn19.ReadOnly = true;
            txtColumn20.ReadOnly = true;


            // member lists the header texts shown in Main.dgdata1, which can differ from the
            // column names. Each test maps one header back to its column name: if the Email
            // column's header reads "E-mail", choosing "E-mail" sets member1 to "Email". The tests
            // run one after another without stopping, so when two columns share a header text, the
            // last one tested wins. Only Username through Email and Collumn1–Collumn20 are tested;
            // any other header leaves member1 as it was.
            if ((member.Text == Main.dgdata1.Columns["Username"].HeaderText)) {
                // The column name written into member1 here is the one member1_TextChanged binds
                // the lists to.
                member1.Text = "Username";
            }

            if ((member.Text == Main.dgdata1.Columns["Password"].HeaderText)) {
                member1.Text = "Password";
            }

            if ((member.Text == Main.dgdata1.Columns["FirstName"].HeaderText)) {
                member1.Text = "FirstName";
            }

            if (member.Text == Main.dgdata1.Columns["LastName"].HeaderText) {
                member1.Text = "LastName";
            }

            if (member.Text == Main.dgdata1.Columns["Bussines"].HeaderText) {
                member1.Text = "Bussines";
            }

            if (member.Text == Main.dgdata1.Columns["HomePhone"].HeaderText) {
                member1.Text = "HomePhone";
            }

            if (member.Text == Main.dgdata1.Columns["CellPhone"].HeaderText) {
                member1.Text = "CellPhone";
            }

            if (member.Text == Main.dgdata1.Columns["OtherPhone"].HeaderText) {
                member1.Text = "OtherPhone";
            }

            if (member.Text == Main.dgdata1.Columns["Email"].HeaderText) {
                member1.Text = "Email";
            }



            if (member.Text == Main.dgdata1.Columns["Collumn1"].HeaderText) {
                member1.Text = "Collumn1";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn2"].HeaderText) {
                member1.Text = "Collumn2";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn3"].HeaderText) {
                member1.Text = "Collumn3";
            }



            if (member.Text == Main.dgdata1.Columns["Collumn4"].HeaderText) {
                member1.Text = "Collumn4";
            }


            if (member.Text == Main.dgdata1.Columns["Collumn5"].HeaderText) {
                member1.Text = "Collumn5";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn6"].HeaderText) {
                member1.Text = "Collumn6";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn7"].HeaderText) {
                member1.Text = "Collumn7";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn8"].HeaderText) {
                member1.Text = "Collumn8";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn9"].HeaderText) {
                member1.Text = "Collumn9";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn10"].HeaderText) {
                member1.Text = "Collumn10";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn11"].HeaderText) {
                member1.Text = "Collumn11";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn12"].HeaderText) {
                member1.Text = "Collumn12";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn13"].HeaderText) {
                member1.Text = "Collumn13";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn14"].HeaderText) {
                member1.Text = "Collumn14";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn15"].HeaderText) {
                member1.Text = "Collumn15";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn16"].HeaderText) {
                member1.Text = "Collumn16";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn17"].HeaderText) {
                member1.Text = "Collumn17";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn18"].HeaderText) {
                member1.Text = "Collumn18";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn19"].HeaderText) {
                member1.Text = "Collumn19";
            }

            if (member.Text == Main.dgdata1.Columns["Collumn20"].HeaderText) {
                member1.Text = "Collumn20";
            }

            // records() only refreshes the count label. The mapping above changes no filter, so
            // the count reflects DataBS's current filter.
            records();
        }

        private void memberfilter1_TextChanged(object sender, EventArgs e)
        {
            if (memberfilter1.Text == "") {
            }
            else {
            }
        }



        /// <summary>
        /// Maps memberfilter's selected position, rather than its header text, to a column name in
        /// memberfilter1. The entries of memberfilter therefore must stay in exactly this order.
        /// Positions 0–10 are Company through OtherPhone, in the order tested below.
        /// </summary>
        private void memberfilter_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (memberfilter.SelectedIndex.Equals(0)) {
                memberfilter1.Text = "Company";
            }

            if (memberfilter.SelectedIndex.Equals(1)) {
                memberfilter1.Text = "Department";
            }

            if (memberfilter.SelectedIndex.Equals(2)) {
                memberfilter1.Text = "Office";
            }

            if (memberfilter.SelectedIndex.Equals(3)) {
                memberfilter1.Text = "Username";
            }

            if (memberfilter.SelectedIndex.Equals(4)) {
                memberfilter1.Text = "Password";
            }

            if (memberfilter.SelectedIndex.Equals(5)) {
                memberfilter1.Text = "FirstName";
            }

            if (memberfilter.SelectedIndex.Equals(6)) {
                memberfilter1.Text = "LastName";
            }

            if (memberfilter.SelectedIndex.Equals(7)) {
                memberfilter1.Text = "Bussines";
            }

            if (memberfilter.SelectedIndex.Equals(8)) {
                memberfilter1.Text = "HomePhone";
            }

            if (memberfilter.SelectedIndex.Equals(9)) {
                memberfilter1.Text = "CellPhone";
            }

            if (memberfilter.SelectedIndex.Equals(10)) {
                memberfilter1.Text = "OtherPhone";
            }


            // Positions 11–30 are Collumn1–Collumn20, so position p gives Collumn(p − 10); for
            // example, 14 gives Collumn4. Position −1 (no selection) or any position above 30
            // matches no test and leaves memberfilter1 unchanged.
            if (memberfilter.SelectedIndex.Equals(11)) {
                memberfilter1.Text = "Collumn1";
            }

            if (memberfilter.SelectedIndex.Equals(12)) {
                memberfilter1.Text = "Collumn2";
            }

            if (memberfilter.SelectedIndex.Equals(13)) {
                memberfilter1.Text = "Collumn3";
            }

            if (memberfilter.SelectedIndex.Equals(14)) {
                memberfilter1.Text = "Collumn4";
            }

            if (memberfilter.SelectedIndex.Equals(15)) {
                memberfilter1.Text = "Collumn5";
            }

            if (memberfilter.SelectedIndex.Equals(16)) {
                memberfilter1.Text = "Collumn6";
            }

            if (memberfilter.SelectedIndex.Equals(17)) {
                memberfilter1.Text = "Collumn7";
            }

            if (memberfilter.SelectedIndex.Equals(18)) {
                memberfilter1.Text = "Collumn8";
            }

            if (memberfilter.SelectedIndex.Equals(19)) {
                memberfilter1.Text = "Collumn9";
            }

            if (memberfilter.SelectedIndex.Equals(20)) {
                memberfilter1.Text = "Collumn10";
            }

            if (memberfilter.SelectedIndex.Equals(21)) {
                memberfilter1.Text = "Collumn11";
            }

            if (memberfilter.SelectedIndex.Equals(22)) {
                memberfilter1.Text = "Collumn12";
            }

            if (memberfilter.SelectedIndex.Equals(23)) {
                memberfilter1.Text = "Collumn13";
            }

            if (memberfilter.SelectedIndex.Equals(24)) {
                memberfilter1.Text = "Collumn14";
            }

            if (memberfilter.SelectedIndex.Equals(25)) {
                memberfilter1.Text = "Collumn15";
            }

            if (memberfilter.SelectedIndex.Equals(26)) {
                memberfilter1.Text = "Collumn16";
            }

            if (memberfilter.SelectedIndex.Equals(27)) {
                memberfilter1.Text = "Collumn17";
            }

            if (memberfilter.SelectedIndex.Equals(28)) {
                memberfilter1.Text = "Collumn18";
            }

            if (memberfilter.SelectedIndex.Equals(29)) {
                memberfilter1.Text = "Collumn19";
            }

            if (memberfilter.SelectedIndex.Equals(30)) {
                memberfilter1.Text = "Collumn20";
            }

            // As in member_SelectedIndexChanged, records() only refreshes the count; DataBS is not
            // refiltered here.
            records();
        }

        /// <summary>
        /// Opens DataActivity1 inside panel1 when an entry of listActivity is double-clicked, after
        /// stopping timer1. An empty listActivity.Text, as when nothing is selected, returns before
        /// any form is created.
        /// </summary>
        private void listActivity_DoubleClick(object sender, EventArgs e)
        {
            timer1.Enabled = false;

            if (listActivity.Text == "") {
            return;
            } else {
                // A Form must have TopLevel false before it can sit in another control's Controls;
                // otherwise adding it throws. Adding it raises panel1_ControlAdded, which stops
                // timer1 again and empties DataActivity1.msg. panel1 is brought in front of the
                // member view, and Dock Fill sizes the form to the panel.
                DataActivity1 frm1 = new DataActivity1();
                frm1.TopLevel = false;
                frm1.Visible = true;
                panel1.Controls.Add(frm1);
                panel1.BringToFront();
                frm1.Dock = DockStyle.Fill;
            }
        }

        /// <summary>
        /// Empties and unlocks the detail boxes for new input. cmbmember first loses its data
        /// source, which empties its list. Then timer1 stops, ID and the detail boxes are cleared,
        /// and the boxes that member_SelectedIndexChanged locks are made writable.
        /// </summary>
        private void clear_Click(object sender, EventArgs e)
        {
            cmbmember.DataSource = null;
            timer1.Enabled = false;
            ID.Clear();
            txtCompany.Clear();
            txtDepartment.Clear();
            txtOffice.Clear();
            txtUsername.Clear();
            txtPassword.Clear();
            txtFirstName.Clear();
            txtLastName.Clear();
            txtBussines.Clear();
            txtHomePhone.Clear();
            txtCellPhone.Clear();
            txtOtherPhone.Clear();
            txtEmail.Clear();
            txtBirthday.Clear();
            txtHomeAddress.Clear();

            txtDate.Clear();
            txtTime.Clear();

            txtDataBaseUser.Clear();
            txtRemark.Clear();
            txtColumn1.Clear();
            txtColumn2.Clear();
            txtColumn3.Clear();
            txtColumn4.Clear();
            txtColumn5.Clear();
            txtColumn6.Clear();
            txtColumn7.Clear();
            txtColumn8.Clear();
            txtColumn9.Clear();
            txtColumn10.Clear();
            txtColumn11.Clear();
            txtColumn12.Clear();
            txtColumn13.Clear();
            txtColumn14.Clear();
            txtColumn15.Clear();
            txtColumn16.Clear();
            txtColumn17.Clear();
            txtColumn18.Clear();
            txtColumn19.Clear();
            txtColumn20.Clear();

            // This is exactly the set of boxes that member_SelectedIndexChanged makes read-only. A
            // box added to one list belongs in the other too; otherwise it stays locked, or stays
            // writable, when the form switches mode.
            txtCompany.ReadOnly = false;
            txtDepartment.ReadOnly = false;
            txtOffice.ReadOnly = false;
            txtUsername.ReadOnly = false;
            txtPassword.ReadOnly = false;
            txtFirstName.ReadOnly = false;
            txtLastName.ReadOnly = false;
            txtBussines.ReadOnly = false;
            txtHomePhone.ReadOnly = false;
            txtCellPhone.ReadOnly = false;
            txtOtherPhone.ReadOnly = false;
            txtEmail.ReadOnly = false;
            txtBirthday.ReadOnly = false;
            txtHomeAddress.ReadOnly = false;
            txtRemark.ReadOnly = false;
            txtColumn1.ReadOnly = false;
            txtColumn2.ReadOnly = false;
            txtColumn3.ReadOnly = false;
            txtColumn4.ReadOnly = false;
            txtColumn5.ReadOnly = false;
            txtColumn6.ReadOnly = false;
            txtColumn7.ReadOnly = false;
            txtColumn8.ReadOnly = false;
            txtColumn9.ReadOnly = false;
            txtColumn10.ReadOnly = false;
            txtColumn11.ReadOnly = false;
            txtColumn12.ReadOnly = false;
            txtColumn13.ReadOnly = false;
            txtColumn14.ReadOnly = false;
            txtColumn15.ReadOnly = false;
            txtColumn16.ReadOnly = false;
            txtColumn17.ReadOnly = false;
            txtColumn18.ReadOnly = false;
            txtColumn19.ReadOnly = false;
            txtColumn20.ReadOnly = false;
        }

        /// <summary>
        /// Each tick reads a row for the current pattern through infowarningupdatedatainputid_proc.
        /// It builds a DataInputID from year.Text and that row's ID, then writes it into the
        /// DataActivity row with that ID.
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            SqlCommand command = new SqlCommand("infowarningupdatedatainputid_proc", cs);
            // specify command as a stored procedure
            command.CommandType =  CommandType.StoredProcedure;
            // All three parameters are NVarChar(max) and InputOutput, so page size and page number
            // travel as the text "1". Values the procedure writes back into them are not read
            // afterwards.
            SqlParameter patternId = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            SqlParameter pageSize = new SqlParameter("@Pagesize", SqlDbType.NVarChar, -1);
            SqlParameter pageNum = new SqlParameter("@Pagenum", SqlDbType.NVarChar, -1);
            patternId.Direction = ParameterDirection.InputOutput;
            pageSize.Direction = ParameterDirection.InputOutput;
            pageNum.Direction = ParameterDirection.InputOutput;

            patternId.Value = maindata.Pattern3;
            pageSize.Value = "1";
            pageNum.Value = "1";
            command.Parameters.Add(patternId);
            command.Parameters.Add(pageSize);
            command.Parameters.Add(pageNum);
            // Fill opens cs by itself when cs is closed and then closes it again, so the select
            // needs no explicit Open, unlike the UPDATE below. dsAct is cleared first so old rows
            // do not pile up with the new ones.
            daAct.SelectCommand = command;
            dsAct.Clear();
            daAct.Fill(dsAct, "DataActivity");
            ActBS.DataSource = dsAct.Tables["DataActivity"];
            // The table behind ActBS is replaced on each tick, and ID1 is rebound to it. The old
            // binding is removed first, since a second binding to the same Text property would
            // throw on the next tick.
            ID1.DataBindings.Clear();
            ID1.DataBindings.Add(new Binding("Text", ActBS, "ID"));

            // For example, if year shows "Y" and ID1 shows "42", datainputID becomes "Y_42".
            datainputID.Text = year.Text + "_" + ID1.Text;

            // Add update command 
            daAct.UpdateCommand = new SqlCommand("UPDATE DataActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
            daAct.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID1.Text;
            daAct.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
            // cs is opened outside the try, so a failed Open leaves nothing to close. Once cs is
            // open, finally closes it even if the UPDATE throws, so later Open calls and Fills on
            // the shared connection do not meet an already open connection.
            cs.Open();
            try
            {
                daAct.UpdateCommand.ExecuteNonQuery();
            }
            finally
            {
                cs.Close();
            }
        }



        /// <summary>
        /// When a control leaves panel1, for example when the embedded DataActivity1 is disposed,
        /// timer1 runs again. Main.btn1 is then clicked in code, which runs whatever Click handler
        /// Main attaches to it.
        /// </summary>
        private void panel1_ControlRemoved(object sender, ControlEventArgs e)
        {
            timer1.Enabled = true;
            Main.btn1.PerformClick();

        }

        /// <summary>
        /// Any control entering panel1, such as the DataActivity1 from listActivity_DoubleClick,
        /// stops timer1 and empties DataActivity1.msg. msg is a static member reached through the
        /// class, so the shown form starts without text left from before.
        /// </summary>
        private void panel1_ControlAdded(object sender, ControlEventArgs e)
        {
            timer1.Enabled = false;
            DataActivity1.msg.Clear();
        }

        /// <summary>
        /// Clicking cmbmember stops timer1, so no DataInputID update runs while the user is picking
        /// a member.
        /// </summary>
        private void cmbmember_Click(object sender, EventArgs e)
        {
            timer1.Enabled = false;
        }
    }
}
