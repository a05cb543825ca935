/*
 * Builds a read-only detail view for the records of one pattern, identified by maindata.Pattern3,
 * when the form loads. Captions and show/hide choices are copied from the columns of the shared
 * grid Main.dgdata1, so this form shows the same field names and the same hidden fields as that
 * grid. Three tables are loaded through the connection cs: Columns, a page of DataDetails from a
 * stored procedure, and Activities. Each table is exposed through its own BindingSource and
 * filtered to the current pattern. The page size and whether navigation is allowed depend on
 * registration and on a count returned by Counter_proc. Finally the combo boxes and the activity
 * list are filled from the grid settings and from the bound activity text boxes, and helper
 * controls are hidden.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Resources;
using System.Data.SqlClient;
using System.Security.Cryptography;

namespace User
{
    public partial class DataActivity : Form
    {
        /// <summary>
        /// Runs once when the form loads and does all of its setup in a fixed order. Captions come
        /// first, then data loading, then bindings and filters, then the lists that read bound
        /// values, and last the visibility and read-only settings. Later steps read what earlier
        /// ones produced. For example, listActivity is filled from activity text boxes that only
        /// hold values once ActivityBS is bound and filtered.
        /// </summary>
        private void DataActivity_Load(object sender, EventArgs e)
        {
            // Captions are taken from the HeaderText of same-named columns in Main.dgdata1, so
            // renaming a grid header renames the matching label here. These lookups need columns
            // with exactly these names, including the spellings "Bussines" and "Collumn", to exist
            // in that grid.
            label36.Text = Main.dgdata1.Columns["Company"].HeaderText;
            label3.Text = Main.dgdata1.Columns["Department"].HeaderText;
            label4.Text = Main.dgdata1.Columns["Office"].HeaderText;
            label6.Text = Main.dgdata1.Columns["Username"].HeaderText;
            label7.Text = Main.dgdata1.Columns["Password"].HeaderText;
            label8.Text = Main.dgdata1.Columns["FirstName"].HeaderText;
            label9.Text = Main.dgdata1.Columns["LastName"].HeaderText;
            label13.Text = Main.dgdata1.Columns["Remark"].HeaderText;
            label23.Text = Main.dgdata1.Columns["Birthday"].HeaderText;
            label24.Text = Main.dgdata1.Columns["HomeAddress"].HeaderText;
            label21.Text = Main.dgdata1.Columns["Email"].HeaderText;
            label11.Text = Main.dgdata1.Columns["Bussines"].HeaderText;
            label14.Text = Main.dgdata1.Columns["HomePhone"].HeaderText;
            label17.Text = Main.dgdata1.Columns["CellPhone"].HeaderText;
            label19.Text = Main.dgdata1.Columns["OtherPhone"].HeaderText;
            label32.Text = Main.dgdata1.Columns["DataBaseUser"].HeaderText;
            // The twenty user-defined columns show their captions in text boxes rather than
            // labels. textBoxN carries the header of "CollumnN", and later steps hide it together
            // with txtColumnN when that grid column is hidden.
            textBox1.Text = Main.dgdata1.Columns["Collumn1"].HeaderText;
            textBox2.Text = Main.dgdata1.Columns["Collumn2"].HeaderText;
            textBox3.Text = Main.dgdata1.Columns["Collumn3"].HeaderText;
            textBox4.Text = Main.dgdata1.Columns["Collumn4"].HeaderText;
            textBox5.Text = Main.dgdata1.Columns["Collumn5"].HeaderText;
            textBox6.Text = Main.dgdata1.Columns["Collumn6"].HeaderText;
            textBox7.Text = Main.dgdata1.Columns["Collumn7"].HeaderText;
            textBox8.Text = Main.dgdata1.Columns["Collumn8"].HeaderText;
            textBox9.Text = Main.dgdata1.Columns["Collumn9"].HeaderText;
            textBox10.Text = Main.dgdata1.Columns["Collumn10"].HeaderText;
            textBox11.Text = Main.dgdata1.Columns["Collumn11"].HeaderText;
            textBox12.Text = Main.dgdata1.Columns["Collumn12"].HeaderText;
            textBox13.Text = Main.dgdata1.Columns["Collumn13"].HeaderText;
            textBox14.Text = Main.dgdata1.Columns["Collumn14"].HeaderText;
            textBox15.Text = Main.dgdata1.Columns["Collumn15"].HeaderText;
            textBox16.Text = Main.dgdata1.Columns["Collumn16"].HeaderText;
            textBox17.Text = Main.dgdata1.Columns["Collumn17"].HeaderText;
            textBox18.Text = Main.dgdata1.Columns["Collumn18"].HeaderText;
            textBox19.Text = Main.dgdata1.Columns["Collumn19"].HeaderText;
            textBox20.Text = Main.dgdata1.Columns["Collumn20"].HeaderText;
            // Both resource strings are read up front, but only the branch that limits the data
            // shows them.
            String trial = rm.GetString("trial");
            String warning = rm.GetString("warning");

            // Loads every row of the Columns table. ColumnBS is later narrowed to the current
            // pattern by its Filter, not by the SQL. dsColumn is cleared first so that a repeated
            // load does not add the rows a second time.
            daColumn.SelectCommand = new SqlCommand("SELECT * from Columns", cs);
            dsColumn.Clear();
            daColumn.Fill(dsColumn);
            ColumnBS.DataSource = dsColumn.Tables[0];

            // Counter_proc gets the pattern id as an NVarChar parameter of size -1, which
            // SqlClient treats as nvarchar(max). Its scalar result is kept as text in counter and
            // then compared as a number below.
            SqlCommand cmd = new SqlCommand("Counter_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;
            SqlParameter parm7 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            parm7.Direction = ParameterDirection.InputOutput;
            parm7.Value = maindata.Pattern3;
            cmd.Parameters.Add(parm7);
            // ExecuteScalar needs an open connection, so cs is opened just around this call and
            // closed right after. The Fill calls that follow open and close the connection
            // themselves when they find it closed.
            cs.Open();
            counter = cmd.ExecuteScalar().ToString();
            cs.Close();

            // The full, paged mode is chosen when registration is reported or when the count is at
            // most 100. For example, a count of 100 takes this branch, while a count of 101 on an
            // unregistered copy takes the else branch. Convert.ToInt32 parses the text that
            // Counter_proc returned.
            if (Main.Registration.IsRegistered() == true || Convert.ToInt32(counter) <= 100)
            {

                // The hidden page box starts at "1" to match the @PageNum sent below. The
                // navigation buttons enabled in this mode can move on from that value.
                page.Text = "1";
                // DataDetails2_proc is called with page number 1, page size 25 and the pattern id.
                // The adapter keeps this command as its SelectCommand, so later refills through
                // daData reuse it with whatever parameter values are set then.
                SqlCommand command = new SqlCommand("DataDetails2_proc", cs);
                command.CommandType = CommandType.StoredProcedure;
                SqlParameter parm = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter parm1 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter parm2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                parm.Direction = ParameterDirection.InputOutput;
                parm1.Direction = ParameterDirection.InputOutput;
                parm2.Direction = ParameterDirection.InputOutput;
                // The page values are given as strings on parameters typed SqlDbType.Int. They are
                // converted to int when the command runs.
                parm.Value = "1";
                parm1.Value = "25";
                parm2.Value = maindata.Pattern3;
                command.Parameters.Add(parm);
                command.Parameters.Add(parm1);
                command.Parameters.Add(parm2);
                daData.SelectCommand = command;
                // The dataset is cleared before each Fill so that rows from an earlier load do not
                // stay next to the new page in the "DataDetails" table.
                dsData.Clear();
                daData.Fill(dsData, "DataDetails");
                DataBS.DataSource = dsData.Tables["DataDetails"];
                // count() runs only in the paged mode, once DataBS points at the freshly filled
                // table.
                count();
            }
            else
            {

                // Shows the trial text with the warning text as its caption before loading the
                // limited data.
                MessageBox.Show(trial, warning);

                SqlCommand command = new SqlCommand("DataDetails2_proc", cs);
                command.CommandType = CommandType.StoredProcedure;
                SqlParameter parm = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter parm1 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter parm2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
                parm.Direction = ParameterDirection.InputOutput;
                parm1.Direction = ParameterDirection.InputOutput;
                parm2.Direction = ParameterDirection.InputOutput;
                parm.Value = "1";
                // This mode asks for one page of 100 rows. Navigation and filtering are then
                // switched off, so that first page is all the form can show in this mode.
                parm1.Value = "100";
                parm2.Value = maindata.Pattern3;
                command.Parameters.Add(parm);
                command.Parameters.Add(parm1);
                command.Parameters.Add(parm2);
                daData.SelectCommand = command;
                dsData.Clear();
                daData.Fill(dsData, "DataDetails");
                DataBS.DataSource = dsData.Tables["DataDetails"];

                // Disabling these five buttons keeps the view fixed on the single 100-row page
                // loaded just above.
                next.Enabled = false;
                previous.Enabled = false;
                last.Enabled = false;
                first.Enabled = false;
                filter.Enabled = false;
            }
            // All Activities rows are loaded. Like the other tables, the set is cleared before
            // Fill to avoid duplicate rows on reload.
            daActivity.SelectCommand = new SqlCommand("SELECT * from Activities", cs);
            dsActivity.Clear();
            daActivity.Fill(dsActivity);
            ActivityBS.DataSource = dsActivity.Tables[0];

            // The form title comes from maindata.Amenu2.
            this.Text = maindata.Amenu2;
            // Clearing existing bindings before adding one prevents an error from adding a second
            // binding for the same Text property if this handler runs again on the same controls.
            // The same pattern is repeated for each activity box.
            patternID.DataBindings.Clear();
            patternID.DataBindings.Add(new Binding("Text", DataBS, "PatternID"));
            // ColumnBS shows only the Columns row whose ID equals the current pattern id. The
            // value is placed between single quotes as a string literal in the filter expression.
            ColumnBS.Filter = "ID = '" + maindata.Pattern3 + "'";

            // Each activityN box is bound to column ActivityN of ActivityBS. It shows the value
            // from the current row, and after the filter set below that row is the first activity
            // row of the current pattern.
            activity1.DataBindings.Clear();
            activity1.DataBindings.Add(new Binding("Text", ActivityBS, "Activity1"));

            activity2.DataBindings.Clear();
            activity2.DataBindings.Add(new Binding("Text", ActivityBS, "Activity2"));


            activity3.DataBindings.Clear();
            activity3.DataBindings.Add(new Binding("Text", ActivityBS, "Activity3"));


            activity4.DataBindings.Clear();
            activity4.DataBindings.Add(new Binding("Text", ActivityBS, "Activity4"));


            activity5.DataBindings.Clear();
            activity5.DataBindings.Add(new Binding("Text", ActivityBS, "Activity5"));


            activity6.DataBindings.Clear();
            activity6.DataBindings.Add(new Binding("Text", ActivityBS, "Activity6"));


            activity7.DataBindings.Clear();
            activity7.DataBindings.Add(new Binding("Text", ActivityBS, "Activity7"));


            activity8.DataBindings.Clear();
            activity8.DataBindings.Add(new Binding("Text", ActivityBS, "Activity8"));


            activity9.DataBindings.Clear();
            activity9.DataBindings.Add(new Binding("Text", ActivityBS, "Activity9"));


            activity10.DataBindings.Clear();
            activity10.DataBindings.Add(new Binding("Text", ActivityBS, "Activity10"));


            activity11.DataBindings.Clear();
            activity11.DataBindings.Add(new Binding("Text", ActivityBS, "Activity11"));


            activity12.DataBindings.Clear();
            activity12.DataBindings.Add(new Binding("Text", ActivityBS, "Activity12"));


            activity13.DataBindings.Clear();
            activity13.DataBindings.Add(new Binding("Text", ActivityBS, "Activity13"));


            activity14.DataBindings.Clear();
            activity14.DataBindings.Add(new Binding("Text", ActivityBS, "Activity14"));


            activity15.DataBindings.Clear();
            activity15.DataBindings.Add(new Binding("Text", ActivityBS, "Activity15"));


            activity16.DataBindings.Clear();
            activity16.DataBindings.Add(new Binding("Text", ActivityBS, "Activity16"));


            activity17.DataBindings.Clear();
            activity17.DataBindings.Add(new Binding("Text", ActivityBS, "Activity17"));


            activity18.DataBindings.Clear();
            activity18.DataBindings.Add(new Binding("Text", ActivityBS, "Activity18"));


            activity19.DataBindings.Clear();
            activity19.DataBindings.Add(new Binding("Text", ActivityBS, "Activity19"));


            activity20.DataBindings.Clear();
            activity20.DataBindings.Add(new Binding("Text", ActivityBS, "Activity20"));

            // The filter is set after the bindings so that the bound boxes move to the first row
            // matching the pattern. If no row matches, the bound boxes have no row to show.
            ActivityBS.Filter = "ID = '" + maindata.Pattern3 + "'";

            // DataBS keeps only rows of the loaded page whose PatternID equals the current
            // pattern. Because the stored procedure already received the same id, this mainly
            // guards the view against rows of other patterns in the result.
            DataBS.Filter = "PatternID = '" + maindata.Pattern3 + "'";



            // Each custom field hides its value box and its caption box when the grid column with
            // the same number is hidden. Fields 1 to 20 follow the same rule.
            if (Main.dgdata1.Columns["Collumn1"].Visible == false)
            {
                txtColumn1.Hide();
                textBox1.Hide();
            }
            if (Main.dgdata1.Columns["Collumn2"].Visible == false)
            {
                txtColumn2.Hide();
                textBox2.Hide();
            }
            if (Main.dgdata1.Columns["Collumn3"].Visible == false)
            {
                txtColumn3.Hide();
                textBox3.Hide();
            }
            if (Main.dgdata1.Columns["Collumn4"].Visible == false)
            {
                txtColumn4.Hide();
                textBox4.Hide();
            }
            if (Main.dgdata1.Columns["Collumn5"].Visible == false)
            {
                txtColumn5.Hide();
                textBox5.Hide();
            }
            if (Main.dgdata1.Columns["Collumn6"].Visible == false)
            {
                txtColumn6.Hide();
                textBox6.Hide();
            }
            if (Main.dgdata1.Columns["Collumn7"].Visible == false)
            {
                txtColumn7.Hide();
                textBox7.Hide();
            }
            if (Main.dgdata1.Columns["Collumn8"].Visible == false)
            {
                txtColumn8.Hide();
                textBox8.Hide();
            }
            if (Main.dgdata1.Columns["Collumn9"].Visible == false)
            {
                txtColumn9.Hide();
                textBox9.Hide();
            }
            if (Main.dgdata1.Columns["Collumn10"].Visible == false)
            {
                txtColumn10.Hide();
                textBox10.Hide();
            }
            if (Main.dgdata1.Columns["Collumn11"].Visible == false)
            {
                txtColumn11.Hide();
                textBox11.Hide();
            }
            if (Main.dgdata1.Columns["Collumn12"].Visible == false)
            {
                txtColumn12.Hide();
                textBox12.Hide();
            }
            if (Main.dgdata1.Columns["Collumn13"].Visible == false)
            {
                txtColumn13.Hide();
                textBox13.Hide();
            }
            if (Main.dgdata1.Columns["Collumn14"].Visible == false)
            {
                txtColumn14.Hide();
                textBox14.Hide();
            }
            if (Main.dgdata1.Columns["Collumn15"].Visible == false)
            {
                txtColumn15.Hide();
                textBox15.Hide();
            }
            if (Main.dgdata1.Columns["Collumn16"].Visible == false)
            {
                txtColumn16.Hide();
                textBox16.Hide();
            }
            if (Main.dgdata1.Columns["Collumn17"].Visible == false)
            {
                txtColumn17.Hide();
                textBox17.Hide();
            }
            if (Main.dgdata1.Columns["Collumn18"].Visible == false)
            {
                txtColumn18.Hide();
                textBox18.Hide();
            }
            if (Main.dgdata1.Columns["Collumn19"].Visible == false)
            {
                txtColumn19.Hide();
                textBox19.Hide();
            }
            if (Main.dgdata1.Columns["Collumn20"].Visible == false)
            {
                txtColumn20.Hide();
                textBox20.Hide();
            }

            String username = rm.GetString("memberusername");
            String password = rm.GetString("memberpassword");
            String firstName = rm.GetString("memberfirstname");
            String lastName = rm.GetString("memberlastname");
            String business = rm.GetString("memberbussines");
            String home = rm.GetString("memberhome");
            String cell = rm.GetString("membercell");
            String other = rm.GetString("memberother");
            String email = rm.GetString("memberemail");
            String company = rm.GetString("contactcompany");
            String department = rm.GetString("contactdepartment");
            String office = rm.GetString("contactoffice");

            // member and memberfilter receive the same headers in the same order: Username,
            // Password, FirstName, LastName, Bussines, the three phones, Email, and then Collumn1
            // to Collumn20. Hidden grid columns are skipped, so an index means the same field in
            // both boxes. For example, with Password hidden, index 1 in both is the FirstName
            // header.
            if (Main.dgdata1.Columns["Username"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Username"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Username"].HeaderText);
            }
            if (Main.dgdata1.Columns["Password"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Password"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Password"].HeaderText);
            }
            if (Main.dgdata1.Columns["FirstName"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["FirstName"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["FirstName"].HeaderText);
            }
            if (Main.dgdata1.Columns["LastName"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["LastName"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["LastName"].HeaderText);
            }
            if (Main.dgdata1.Columns["Bussines"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Bussines"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Bussines"].HeaderText);
            }
            if (Main.dgdata1.Columns["HomePhone"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["HomePhone"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["HomePhone"].HeaderText);
            }
            if (Main.dgdata1.Columns["CellPhone"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["CellPhone"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["CellPhone"].HeaderText);
            }
            if (Main.dgdata1.Columns["OtherPhone"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["OtherPhone"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["OtherPhone"].HeaderText);
            }
            if (Main.dgdata1.Columns["Email"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Email"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Email"].HeaderText);
            }
            // The custom columns come after the fixed fields, so their positions in both combo
            // boxes move down by one for each fixed field that is hidden.
            if (Main.dgdata1.Columns["Collumn1"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn1"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn1"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn2"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn2"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn2"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn3"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn3"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn3"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn4"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn4"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn4"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn5"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn5"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn5"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn6"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn6"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn6"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn7"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn7"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn7"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn8"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn8"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn8"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn9"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn9"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn9"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn10"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn10"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn10"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn11"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn11"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn11"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn12"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn12"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn12"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn13"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn13"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn13"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn14"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn14"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn14"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn15"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn15"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn15"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn16"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn16"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn16"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn17"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn17"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn17"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn18"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn18"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn18"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn19"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn19"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn19"].HeaderText);
            }
            if (Main.dgdata1.Columns["Collumn20"].Visible != false){
                member.Items.Add(Main.dgdata1.Columns["Collumn20"].HeaderText);
                memberfilter.Items.Add(Main.dgdata1.Columns["Collumn20"].HeaderText);
            }



            // This step reads activity1 to activity20 after binding and filtering, so the list
            // shows the activity names of the current pattern's row. It keeps the order from 1 to
            // 20 and skips empty names, so unused activity slots leave no blank entries.
            if (activity1.Text != "")
            {
                listActivity.Items.Add(activity1.Text);
            }
            if (activity2.Text != "")
            {
                listActivity.Items.Add(activity2.Text);
            }
            if (activity3.Text != "")
            {
                listActivity.Items.Add(activity3.Text);
            }
            if (activity4.Text != "")
            {
                listActivity.Items.Add(activity4.Text);
            }
            if (activity5.Text != "")
            {
                listActivity.Items.Add(activity5.Text);
            }
            if (activity6.Text != "")
            {
                listActivity.Items.Add(activity6.Text);
            }
            if (activity7.Text != "")
            {
                listActivity.Items.Add(activity7.Text);
            }
            if (activity8.Text != "")
            {
                listActivity.Items.Add(activity8.Text);
            }
            if (activity9.Text != "")
            {
                listActivity.Items.Add(activity9.Text);
            }
            if (activity10.Text != "")
            {
                listActivity.Items.Add(activity10.Text);
            }
            if (activity11.Text != "")
            {
                listActivity.Items.Add(activity11.Text);
            }
            if (activity12.Text != "")
            {
                listActivity.Items.Add(activity12.Text);
            }
            if (activity13.Text != "")
            {
                listActivity.Items.Add(activity13.Text);
            }
            if (activity14.Text != "")
            {
                listActivity.Items.Add(activity14.Text);
            }
            if (activity15.Text != "")
            {
                listActivity.Items.Add(activity15.Text);
            }
            if (activity16.Text != "")
            {
                listActivity.Items.Add(activity16.Text);
            }
            if (activity17.Text != "")
            {
                listActivity.Items.Add(activity17.Text);
            }
            if (activity18.Text != "")
            {
                listActivity.Items.Add(activity18.Text);
            }
            if (activity19.Text != "")
            {
                listActivity.Items.Add(activity19.Text);
            }
            if (activity20.Text != "")
            {
                listActivity.Items.Add(activity20.Text);
            }
            
            // records() is called only after DataBS is bound and filtered and listActivity is
            // filled.
            records();

            // These controls stay on the form and keep their bindings and values but are not
            // shown. For example, patternID still follows DataBS through its binding on PatternID.
            patternID.Hide();
            IDpattern.Hide();
            IDdepartment.Hide();
            IDcompany.Hide();
            activity1.Hide();
            activity2.Hide();
            activity3.Hide();
            activity4.Hide();
            activity5.Hide();
            activity6.Hide();
            activity7.Hide();
            activity8.Hide();
            activity9.Hide();
            activity10.Hide();
            activity11.Hide();
            activity12.Hide();
            activity13.Hide();
            activity14.Hide();
            activity15.Hide();
            activity16.Hide();
            activity17.Hide();
            activity18.Hide();
            activity19.Hide();
            activity20.Hide();
            member1.Hide();
            datainputID.Hide();
            year.Hide();
            ID1.Hide();
            IDcompany1.Hide();
            IDdepartment1.Hide();
            IDoffice1.Hide();
            cmbmember.Hide();
            nfirst.Hide();
            nlast.Hide();
            page.Hide();
            memberfilter.Hide();
            memberfilter1.Hide();

            // panel and list receive references to panel1 and listActivity. The numbered
            // assignments that follow store references to the form's own text boxes and id
            // controls. ID is assigned twice, to t37 and to t42.
            panel = panel1;
            t1 = txtCompany;
            t2 = txtDepartment;
            t3 = txtOffice;
            t4 = txtUsername;
            t5 = txtPassword;
            t6 = txtFirstName;
            t7 = txtLastName;
            t8 = txtBussines;
            t9 = txtHomePhone;
            t10 = txtCellPhone;
            t11 = txtOtherPhone;
            t12 = txtEmail;
            t13 = txtBirthday;
            t14 = txtHomeAddress;
            t15 = txtPattern;
            t16 = patternID;
            t17 = txtColumn1;
            t18 = txtColumn2;
            t19 = txtColumn3;
            t20 = txtColumn4;
            t21 = txtColumn5;
            t22 = txtColumn6;
            t23 = txtColumn7;
            t24 = txtColumn8;
            t25 = txtColumn9;
            t26 = txtColumn10;
            t27 = txtColumn11;
            t28 = txtColumn12;
            t29 = txtColumn13;
            t30 = txtColumn14;
            t31 = txtColumn15;
            t32 = txtColumn16;
            t33 = txtColumn17;
            t34 = txtColumn18;
            t35 = txtColumn19;
            t36 = txtColumn20;
            t37 = ID;
            t38 = txtRemark;

            t39 = IDcompany1;
            t40 = IDdepartment1;
            t41 = IDoffice1;
            t42 = ID;

            list = listActivity;                            

            // All displayed data fields are made read-only, so the form opens for viewing. Values
            // in these boxes can only be changed from code or through their bindings.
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



            // year holds the current year as a four-digit string taken from the local clock, in
            // the current culture's calendar.
            year.Text = DateTime.Now.ToString("yyyy");

            // The clear button is shown only when txtPattern has text at this point in loading. An
            // empty string hides it.
            if (txtPattern.Text == "")
            {
                clear.Visible = false;
            }
            else
            {
                clear.Visible = true;
            }



            // Each fixed field and its caption are shown or hidden to match the same-named grid
            // column. Writing "!= false" gives the same result as testing Visible for true. Both
            // branches set the value explicitly, so this check overrides any visibility set in the
            // designer.
            if (Main.dgdata1.Columns["Company"].Visible != false)
            {
                txtCompany.Visible = true;
                label36.Visible = true;
            }

            else
            {
                txtCompany.Visible = false;
                label36.Visible = false;
            }
            if (Main.dgdata1.Columns["Department"].Visible != false)
            {
                txtDepartment.Visible = true;
                label3.Visible = true;
            }

            else
            {
                txtDepartment.Visible = false;
                label3.Visible = false;
            }

            if (Main.dgdata1.Columns["Office"].Visible != false)
            {
                txtOffice.Visible = true;
                label4.Visible = true;
            }

            else
            {
                txtOffice.Visible = false;
                label4.Visible = false;
            }

            if (Main.dgdata1.Columns["Username"].Visible != false)
            {
                txtUsername.Visible = true;
                label6.Visible = true;
            }

            else
            {
                txtUsername.Visible = false;
                label6.Visible = false;
            }

            if (Main.dgdata1.Columns["Password"].Visible != false)
            {
                txtPassword.Visible = true;
                label7.Visible = true;
            }

            else
            {
                txtPassword.Visible = false;
                label7.Visible = false;
            }

            if (Main.dgdata1.Columns["FirstName"].Visible != false)
            {
                txtFirstName.Visible = true;
                label8.Visible = true;
            }

            else
            {
                txtFirstName.Visible = false;
                label8.Visible = false;
            }

            if (Main.dgdata1.Columns["LastName"].Visible != false)
            {
                txtLastName.Visible = true;
                label9.Visible = true;
            }

            else
            {
                txtLastName.Visible = false;
                label9.Visible = false;
            }

            if (Main.dgdata1.Columns["Bussines"].Visible != false)
            {
                txtBussines.Visible = true;
                label11.Visible = true;
            }

            else
            {
                txtBussines.Visible = false;
                label11.Visible = false;
            }

            if (Main.dgdata1.Columns["HomePhone"].Visible != false)
            {
                txtHomePhone.Visible = true;
                label14.Visible = true;
            }

            else
            {
                txtHomePhone.Visible = false;
                label14.Visible = false;
            }

            if (Main.dgdata1.Columns["CellPhone"].Visible != false)
            {
                txtCellPhone.Visible = true;
                label17.Visible = true;
            }

            else
            {
                txtCellPhone.Visible = false;
                label17.Visible = false;
            }

            if (Main.dgdata1.Columns["OtherPhone"].Visible != false)
            {
                txtOtherPhone.Visible = true;
                label19.Visible = true;
            }

            else
            {
                txtOtherPhone.Visible = false;
                label19.Visible = false;
            }

            if (Main.dgdata1.Columns["Email"].Visible != false)
            {
                txtEmail.Visible = true;
                label21.Visible = true;
            }

            else
            {
                txtEmail.Visible = false;
                label21.Visible = false;
            }

            if (Main.dgdata1.Columns["Birthday"].Visible != false)
            {
                txtBirthday.Visible = true;
                label23.Visible = true;
            }

            else
            {
                txtBirthday.Visible = false;
                label23.Visible = false;
            }

            if (Main.dgdata1.Columns["HomeAddress"].Visible != false)
            {
                txtHomeAddress.Visible = true;
                label24.Visible = true;
            }

            else
            {
                txtHomeAddress.Visible = false;
                label24.Visible = false;
            }

            // txtDataBaseUser follows the DataBaseUser grid column like the other fields. It is
            // not in the read-only list above, and it gets no member or memberfilter entry.
            if (Main.dgdata1.Columns["DataBaseUser"].Visible != false)
            {
                txtDataBaseUser.Visible = true;
                label32.Visible = true;
            }

            else
            {
                txtDataBaseUser.Visible = false;
                label32.Visible = false;
            }
            

            // Remark is the last fixed field checked. Its label, label13, got its caption from the
            // grid's Remark header at the start of this handler.
            if (Main.dgdata1.Columns["Remark"].Visible != false)
            {


                txtRemark.Visible = true;
                label13.Visible = true;
            }

            else
            {
                txtRemark.Visible = false;
                label13.Visible = false;
            }
            
        }
    }
}
