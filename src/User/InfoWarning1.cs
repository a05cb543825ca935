/*
 * Records a follow-up entry for one StorageActivity row picked on the StorageHistory screen. On
 * load the form fills three data sets over the shared connection cs: all StorageActivity rows, all
 * StorageDetails rows, and the rows returned by a stored procedure. It filters the first two down
 * to the chosen activity and its item code, and hidden text boxes bound to them carry the row's
 * values into Save. txtSolution2 is rebuilt by TextChanged handlers from the solution text,
 * resource strings and the info date, and btnSave_Click writes new StorageActivity rows from it.
 * The form reads and restores static controls on StorageHistory and Main, so those forms must
 * already exist.
 */
using System;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Resources;


namespace User
{

    public partial class InfoWarning1 : Form
    {
        /// <summary>
        /// Only builds the controls; all data loading waits for the Load event, because it reads
        /// StorageHistory controls that must be filled before the form is shown.
        /// </summary>
        public InfoWarning1()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The order of steps matters: the data sets are filled first, bindings are attached and
        /// ActivityBS is filtered so the bound controls show the chosen row, and only then are
        /// datainputID, activity and code read to drive the procedure call, the status list and the
        /// details filter.
        /// </summary>
        private void InfoWarning1_Load(object sender, EventArgs e)
        {
            // Clearing each DataSet before Fill empties any rows from an earlier fill, so Fill
            // does not append duplicates; the adapter opens and closes cs itself because the
            // connection is closed here.
            this.daActivity.SelectCommand = new SqlCommand("SELECT * from StorageActivity", cs);
            this.dsActivity.Clear();
            this.daActivity.Fill(dsActivity);
            ActivityBS.DataSource = dsActivity.Tables[0];
            // StorageDetails is loaded in full and narrowed later by DataBS.Filter on the
            // activity's Code.
            this.daData.SelectCommand = new SqlCommand("SELECT * from StorageDetails", cs);
            this.dsData.Clear();
            this.daData.Fill(dsData);
            DataBS.DataSource = dsData.Tables[0];
            // amount4 is read-only and only shows the value taken from StorageHistory.w10.
            amount4.Text = StorageHistory.w10.Text;

            
            
            // These controls only carry bound values or the info-date editor;
            // cmbStatus_TextChanged shows the info-date group again when the status becomes INFO.
            ID.Hide();
            year.Hide();
            datainputID.Hide();
            txtinfodate.Hide();
            infodate.Hide();
            clear.Hide();
            txtSolution2.Hide();
            code.Hide();            
            amount1.Hide();
            sum.Hide();
            label10.Hide();

            // Item detail fields bound to DataBS stay hidden; Save copies their text into the
            // first insert of the ORDER/OPEN branch.
            sn.Hide();
            supplier.Hide();
            manufacturer.Hide();
            type.Hide();
            tax.Hide();
            purchase.Hide();
            selling.Hide();
            vat.Hide();
            discount.Hide();
            remark.Hide();
            txtColumn1.Hide();
            txtColumn2.Hide();
            txtColumn3.Hide();
            txtColumn4.Hide();
            txtColumn5.Hide();
            txtColumn6.Hide();
            txtColumn7.Hide();
            txtColumn8.Hide();
            txtColumn9.Hide();
            txtColumn10.Hide();
            txtColumn11.Hide();
            txtColumn12.Hide();
            txtColumn13.Hide();
            txtColumn14.Hide();
            txtColumn15.Hide();
            txtColumn16.Hide();
            txtColumn17.Hide();
            txtColumn18.Hide();
            txtColumn19.Hide();
            txtColumn20.Hide();
            code1.Hide();
            code2.Hide();
            code3.Hide();
            patternID.Hide();
            txtDataBaseUser.Hide();
            txtTime.Hide();
            txtDate.Hide();


            // Sets the initial solution suffix, as txtinfodate_TextChanged does for an empty info
            // date, in case neither TextChanged handler runs before Save.
            string value = rm.GetString("infoended");
            
            // For a solution "Checked" this gives "Checked (" + resource text + today's short date
            // + ")"; the date format follows the current culture.
            txtSolution2.Text = txtSolution.Text + " " + "(" + value + DateTime.Now.ToShortDateString() + ")";
            
            // StorageHistory.w13 holds the ID of the selected activity row; it also picks the row
            // that Save updates later.
            String v = StorageHistory.w13.Text;
            ID.Text = v;

            // Each Clear before Add keeps a control from getting a second binding on Text, which
            // would throw if Load ran again on the same instance.
            ID.DataBindings.Clear();
            ID.DataBindings.Add(new System.Windows.Forms.Binding("Text", ActivityBS, "ID"));
            activity.DataBindings.Clear();
            activity.DataBindings.Add(new System.Windows.Forms.Binding("Text", ActivityBS, "Activity"));
            txtOtherActivity.DataBindings.Clear();
            txtOtherActivity.DataBindings.Add(new System.Windows.Forms.Binding("Text", ActivityBS, "OtherActivity"));
            cmbStatus.DataBindings.Clear();
            cmbStatus.DataBindings.Add(new System.Windows.Forms.Binding("Text", ActivityBS, "Status"));
            datainputID.DataBindings.Clear();
            datainputID.DataBindings.Add(new System.Windows.Forms.Binding("Text", ActivityBS, "DataInputID"));
            code.DataBindings.Clear();
            code.DataBindings.Add(new System.Windows.Forms.Binding("Text", ActivityBS, "Code"));
            // Apostrophes are doubled so the ID stays one literal in the filter expression: ID O'1
            // becomes "ID = 'O''1'". After filtering, the current row is the matching one, so the
            // bound controls above show its values; with no match they keep no row values.
            ActivityBS.Filter = "ID = '" + v.Replace("'", "''") + "'";

            // Reads rows for the grid through a stored procedure; both parameters are
            // NVARCHAR(MAX), since size -1 means MAX.
            SqlCommand command = new SqlCommand("storagehistoryinfodate1_proc", cs);
            command.CommandType = System.Data.CommandType.StoredProcedure;
            // The parameters are InputOutput, so the procedure may write values back into them
            // after Fill; nothing here reads them afterwards.
            SqlParameter param = new SqlParameter("@patternid", System.Data.SqlDbType.NVarChar, -1);
            SqlParameter param1 = new SqlParameter("@activityID", System.Data.SqlDbType.NVarChar, -1);
            param.Direction = System.Data.ParameterDirection.InputOutput;
            param1.Direction = System.Data.ParameterDirection.InputOutput;
            // datainputID.Text is only valid here because the binding and the ActivityBS filter
            // above have already set it from the selected row.
            param.Value = maindata.Pattern3;
            param1.Value = datainputID.Text;
            command.Parameters.Add(param);
            command.Parameters.Add(param1);
            // Fill names the result table DataActivity so the BindingSource can find it by name;
            // the grid is read-only and selects whole rows.
            daActivity1.SelectCommand = command;
            this.dsActivity1.Clear();
            daActivity1.Fill(dsActivity1, "DataActivity");
            Activity1BS.DataSource = dsActivity1.Tables["DataActivity"];
            dg.DataSource = Activity1BS;    
          
           
            
           

            // The status choices depend on the bound Activity value: ORDER offers OPEN and INFO,
            // "Other activity" offers only INFO and shows the extra activity field, and any other
            // value offers OPEN, CLOSED and INFO. Items are added, not replaced, so the list
            // assumes Load runs once per form.
            if (activity.Text == "ORDER")
            {
                cmbStatus.Items.Add("OPEN");
                cmbStatus.Items.Add("INFO");
                label3.Hide();
                txtOtherActivity.Hide();
            }
            else if (activity.Text == "Other activity")
            {
                // Only this branch shows the other-activity label and box; the other two branches
                // hide them.
                label3.Show();
                txtOtherActivity.Show();
                cmbStatus.Items.Add("INFO");
            }
            else
            {
                // Any activity text that is not ORDER or "Other activity" ends here, including an
                // empty one when no row matched the filter.
                cmbStatus.Items.Add("OPEN");
                cmbStatus.Items.Add("CLOSED");
                cmbStatus.Items.Add("INFO");
                label3.Hide();
                txtOtherActivity.Hide();
            }

            // The amount passed in from StorageHistory.w12 lands in the hidden amount1 box.
            amount1.Text = StorageHistory.w12.Text;

            // An empty amount becomes "0", so amount1 never holds an empty string after Load.
            if (amount1.Text == "")
            {
                amount1.Text = "0";
            }


            // The detail bindings use DataBS, which is not filtered until the last step of Load,
            // so these boxes show the first StorageDetails row until then.
            sn.DataBindings.Clear();
            sn.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "SN"));
            supplier.DataBindings.Clear();
            supplier.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Supplier"));
            manufacturer.DataBindings.Clear();
            manufacturer.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Manufacturer"));
            type.DataBindings.Clear();
            type.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Type"));
            tax.DataBindings.Clear();
            tax.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Tax"));
            purchase.DataBindings.Clear();
            purchase.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Purchase"));
            selling.DataBindings.Clear();
            selling.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Selling"));
            vat.DataBindings.Clear();
            vat.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "VAT"));
            discount.DataBindings.Clear();
            discount.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Discount"));
            remark.DataBindings.Clear();
            remark.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Remark"));
            txtDate.DataBindings.Clear();
            txtDate.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Date"));
            txtTime.DataBindings.Clear();
            txtTime.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "Time"));
            txtDataBaseUser.DataBindings.Clear();
            txtDataBaseUser.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "DataBaseUser"));
            patternID.DataBindings.Clear();
            patternID.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "PatternID"));
            // The data columns are spelled Collumn1 to Collumn20, and the Binding names must match
            // them exactly or binding throws.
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
            // code1 to code3 carry the supplier, manufacturer and type IDs into the first
            // ORDER/OPEN insert.
            code1.DataBindings.Clear();
            code1.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "supplierID"));
            code2.DataBindings.Clear();
            code2.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "manufacturerID"));
            code3.DataBindings.Clear();
            code3.DataBindings.Add(new System.Windows.Forms.Binding("Text", DataBS, "typeID"));



            // Must come after the activity filter so code.Text holds the chosen activity's Code;
            // it narrows DataBS to the details row with that Code, with quotes doubled as in the
            // ID filter.
            DataBS.Filter = "Code = '" + code.Text.Replace("'", "''") + "'";
        }

        /// <summary>
        /// Undoes the StorageHistory layout change made while this form was open: the panel goes to
        /// the back and the buttons, labels and w14/w15 are shown again.
        /// </summary>
        private void InfoWarning1_FormClosed(object sender, FormClosedEventArgs e)
        {
            // These are static members of StorageHistory, so this only works while that form's
            // controls still exist.
            StorageHistory.pan1.SendToBack();
            StorageHistory.bat2.Show();
            StorageHistory.bat1.Show();
            StorageHistory.bat3.Show();
            StorageHistory.bat4.Show();
            StorageHistory.bat5.Show();
            StorageHistory.l2.Show();
            StorageHistory.l3.Show();
            StorageHistory.w14.Show();
            StorageHistory.w15.Show();
        }

        /// <summary>
        /// Writes only when the activity is ORDER and the status is OPEN or INFO, each behind a
        /// Yes/No confirmation; for any other combination, or a No answer, nothing is written and
        /// the form stays open.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {

            // Message texts come from the User.Users1 resources so they follow the UI language.
            string value = rm.GetString("warning");
            string value2 = rm.GetString("amountblank");
            string value3 = rm.GetString("order");
            string value67 = rm.GetString("confirm");
            string value11 = rm.GetString("warningdateblank");



            // ORDER with OPEN: after confirmation and a non-empty amount, three commands run in
            // order: a copy of the order with the entered amount and item details, an INFO history
            // row, and an InfoDate update on the original row.
            if (activity.Text == "ORDER" && cmbStatus.Text == "OPEN")
            {
                // The dialog title is the "order" resource string and its text the "confirm"
                // string.
                DialogResult result1 = MessageBox.Show(value67, value3, MessageBoxButtons.YesNo);

                if (result1 == DialogResult.Yes)
                {
                    // Only blank is rejected; amount_KeyPress already limits typed input to
                    // digits.
                    if (amount.Text == "")
                    {
                        MessageBox.Show(value2, value);
                    }
                    else
                    {
                
                    // The VALUES list has no column names, so the 49 parameters must stay in the
                    // table's column order; the order of the Parameters.Add calls below does not
                    // matter because SqlClient matches by name.
                    daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);

                    // Item details come from the hidden boxes bound to the StorageDetails row with
                    // this Code, so their values depend on DataBS's current row.
                    daActivity.InsertCommand.Parameters.Add("@Code", System.Data.SqlDbType.NVarChar).Value = code.Text;
                    daActivity.InsertCommand.Parameters.Add("@Amount", System.Data.SqlDbType.NVarChar).Value = amount.Text;
                    daActivity.InsertCommand.Parameters.Add("@SN", System.Data.SqlDbType.NVarChar).Value = sn.Text;
                    daActivity.InsertCommand.Parameters.Add("@Supplier", System.Data.SqlDbType.NVarChar).Value = supplier.Text;
                    daActivity.InsertCommand.Parameters.Add("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = manufacturer.Text;
                    daActivity.InsertCommand.Parameters.Add("@Type", System.Data.SqlDbType.NVarChar).Value = type.Text;
                    daActivity.InsertCommand.Parameters.Add("@Tax", System.Data.SqlDbType.NVarChar).Value = tax.Text;
                    daActivity.InsertCommand.Parameters.Add("@Purchase", System.Data.SqlDbType.NVarChar).Value = purchase.Text;
                    daActivity.InsertCommand.Parameters.Add("@Selling", System.Data.SqlDbType.NVarChar).Value = selling.Text;
                    daActivity.InsertCommand.Parameters.Add("@VAT", System.Data.SqlDbType.NVarChar).Value = vat.Text;
                    daActivity.InsertCommand.Parameters.Add("@Discount", System.Data.SqlDbType.NVarChar).Value = discount.Text;
                    daActivity.InsertCommand.Parameters.Add("@Remark", System.Data.SqlDbType.NVarChar).Value = remark.Text;
                    // Date, time and user come from the ApplicationData singleton, not from the
                    // bound txtDate, txtTime and txtDataBaseUser boxes.
                    daActivity.InsertCommand.Parameters.Add("@Date", System.Data.SqlDbType.Date).Value = maindata.Logindate;
                    daActivity.InsertCommand.Parameters.Add("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
                    daActivity.InsertCommand.Parameters.Add("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
                    daActivity.InsertCommand.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
                    daActivity.InsertCommand.Parameters.Add("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution.Text;
                    daActivity.InsertCommand.Parameters.Add("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
                    daActivity.InsertCommand.Parameters.Add("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = txtOtherActivity.Text;
                    daActivity.InsertCommand.Parameters.Add("@Status", System.Data.SqlDbType.NVarChar).Value = cmbStatus.Text;
                    // This row gets an empty Pattern, empty DataInputID and DataID, and the
                    // current four-digit year, unlike the INFO row that follows.
                    daActivity.InsertCommand.Parameters.Add("@Pattern", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@PatternID", System.Data.SqlDbType.NVarChar).Value = patternID.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn1", System.Data.SqlDbType.NVarChar).Value = txtColumn1.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn2", System.Data.SqlDbType.NVarChar).Value = txtColumn2.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn3", System.Data.SqlDbType.NVarChar).Value = txtColumn3.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn4", System.Data.SqlDbType.NVarChar).Value = txtColumn4.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn5", System.Data.SqlDbType.NVarChar).Value = txtColumn5.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn6", System.Data.SqlDbType.NVarChar).Value = txtColumn6.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn7", System.Data.SqlDbType.NVarChar).Value = txtColumn7.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn8", System.Data.SqlDbType.NVarChar).Value = txtColumn8.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn9", System.Data.SqlDbType.NVarChar).Value = txtColumn9.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn10", System.Data.SqlDbType.NVarChar).Value = txtColumn10.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn11", System.Data.SqlDbType.NVarChar).Value = txtColumn11.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn12", System.Data.SqlDbType.NVarChar).Value = txtColumn12.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn13", System.Data.SqlDbType.NVarChar).Value = txtColumn13.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn14", System.Data.SqlDbType.NVarChar).Value = txtColumn14.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn15", System.Data.SqlDbType.NVarChar).Value = txtColumn15.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn16", System.Data.SqlDbType.NVarChar).Value = txtColumn16.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn17", System.Data.SqlDbType.NVarChar).Value = txtColumn17.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn18", System.Data.SqlDbType.NVarChar).Value = txtColumn18.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn19", System.Data.SqlDbType.NVarChar).Value = txtColumn19.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn20", System.Data.SqlDbType.NVarChar).Value = txtColumn20.Text;
                    daActivity.InsertCommand.Parameters.Add("@DataInputID", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@DataID", System.Data.SqlDbType.NVarChar).Value = "";
                    // "yyyy" gives the four-digit year, e.g. 2024.
                    daActivity.InsertCommand.Parameters.Add("@Year", System.Data.SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                    // The three IDs come from code1, code2 and code3, which are bound to
                    // StorageDetails' supplierID, manufacturerID and typeID.
                    daActivity.InsertCommand.Parameters.Add("@supplierID", System.Data.SqlDbType.NVarChar).Value = code1.Text;
                    daActivity.InsertCommand.Parameters.Add("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = code2.Text;
                    daActivity.InsertCommand.Parameters.Add("@typeID", System.Data.SqlDbType.NVarChar).Value = code3.Text;
                    
                    // cmbStatus_TextChanged clears txtinfodate whenever the status changes to
                    // anything but INFO, so in this OPEN branch it is normally empty and InfoDate
                    // is stored as NULL.
                    if (txtinfodate.Text != "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
                    }
                    else
                    { 
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = DBNull.Value; 
                    }
                    // Each command opens cs, runs, and closes it, so the connection is closed
                    // between the three statements.
                    cs.Open();
                    daActivity.InsertCommand.ExecuteNonQuery();
                    cs.Close();



                    

                    // Second row: an INFO history entry for the same Code, with item fields blank
                    // and links back to the source data.
                    daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);

                    daActivity.InsertCommand.Parameters.Add("@Code", System.Data.SqlDbType.NVarChar).Value = code.Text;
                    // Amount and all item detail fields are deliberately empty in the INFO row;
                    // only code, user stamp, texts and links are kept.
                    daActivity.InsertCommand.Parameters.Add("@Amount", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@SN", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Supplier", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Type", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Tax", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Purchase", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Selling", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@VAT", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Discount", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Remark", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Date", System.Data.SqlDbType.DateTime).Value = maindata.Logindate;
                    daActivity.InsertCommand.Parameters.Add("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
                    daActivity.InsertCommand.Parameters.Add("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
                    daActivity.InsertCommand.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
                    // Uses txtSolution2, the solution text with the resource suffix added, rather
                    // than the raw txtSolution.
                    daActivity.InsertCommand.Parameters.Add("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution2.Text;
                    daActivity.InsertCommand.Parameters.Add("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
                    daActivity.InsertCommand.Parameters.Add("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = "";
                    // Status is fixed to INFO whatever was chosen in cmbStatus.
                    daActivity.InsertCommand.Parameters.Add("@Status", System.Data.SqlDbType.NVarChar).Value = "INFO";
                    // Pattern and PatternID here come from StorageHistory.w6 and w7, not from the
                    // bound patternID box used in the first insert.
                    daActivity.InsertCommand.Parameters.Add("@Pattern", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w6.Text; 
                    daActivity.InsertCommand.Parameters.Add("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w7.Text; 
                    daActivity.InsertCommand.Parameters.Add("@Collumn1", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn2", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn3", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn4", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn5", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn6", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn7", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn8", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn9", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn10", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn11", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn12", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn13", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn14", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn15", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn16", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn17", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn18", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn19", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@Collumn20", System.Data.SqlDbType.NVarChar).Value = "";
                    // DataInputID is the bound value of the selected activity row and DataID comes
                    // from StorageHistory.w4.
                    daActivity.InsertCommand.Parameters.Add("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
                    daActivity.InsertCommand.Parameters.Add("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w4.Text;
                    daActivity.InsertCommand.Parameters.Add("@Year", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@supplierID", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = "";
                    daActivity.InsertCommand.Parameters.Add("@typeID", System.Data.SqlDbType.NVarChar).Value = "";

                    // Same rule as in the first insert: a typed info date is stored, an empty one
                    // becomes NULL.
                    if (txtinfodate.Text != "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
                    }
                    else
                    {
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = DBNull.Value; 
                    }
                    cs.Open();
                    daActivity.InsertCommand.ExecuteNonQuery();
                    cs.Close();
                    // Third step: change InfoDate on the original row whose ID came from
                    // StorageHistory.w13.
                    daActivity.UpdateCommand = new SqlCommand("UPDATE StorageActivity SET InfoDate = @InfoDate WHERE ID = @ID", cs);
                    // With a non-empty info date the row gets today's date, not the typed one;
                    // otherwise InfoDate is set to NULL.
                    if (txtinfodate.Text != "")
                    {
                        daActivity.UpdateCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = DateTime.Now.ToShortDateString();
                    }
                    else
                    {
                        daActivity.UpdateCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = DBNull.Value; 
                    }
                    // The ID is passed as NVARCHAR, so SQL Server converts it as needed when
                    // comparing with the ID column.
                    daActivity.UpdateCommand.Parameters.Add("@ID", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w13.Text;
                    cs.Open();
                    daActivity.UpdateCommand.ExecuteNonQuery();
                    cs.Close();



                    // Closing raises FormClosed, which restores the StorageHistory controls.
                    this.Close();
                   
                    }
                }



                else
                {
                }
            }

            // ORDER with INFO: an info date is required; then only the INFO history row is
            // inserted and the original row's InfoDate is cleared.
            if (activity.Text == "ORDER" && cmbStatus.Text == "INFO")
            {
                DialogResult result1 = MessageBox.Show(value67, "INFO", MessageBoxButtons.YesNo);

                if (result1 == DialogResult.Yes)
                {
                    // Blocks Save when no info date was picked, showing the "warningdateblank"
                    // message titled with "warning".
                    if (txtinfodate.Text == "")
                    {
                        MessageBox.Show(value11, value);
                    }
                    else
                    {

                        // Same 49-parameter INSERT as the INFO row of the OPEN branch, with the
                        // same column-order rule.
                        daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);

                        daActivity.InsertCommand.Parameters.Add("@Code", System.Data.SqlDbType.NVarChar).Value = code.Text;
                        daActivity.InsertCommand.Parameters.Add("@Amount", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@SN", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Supplier", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Type", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Tax", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Purchase", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Selling", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@VAT", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Discount", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Remark", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Date", System.Data.SqlDbType.DateTime).Value = maindata.Logindate;
                        daActivity.InsertCommand.Parameters.Add("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
                        daActivity.InsertCommand.Parameters.Add("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
                        daActivity.InsertCommand.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
                        // txtSolution2 has been rebuilt by txtinfodate_TextChanged, so here it
                        // carries the "should end" and "postponed" resource texts together with
                        // the chosen date.
                        daActivity.InsertCommand.Parameters.Add("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution2.Text;
                        daActivity.InsertCommand.Parameters.Add("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
                        daActivity.InsertCommand.Parameters.Add("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Status", System.Data.SqlDbType.NVarChar).Value = "INFO";
                        daActivity.InsertCommand.Parameters.Add("@Pattern", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w6.Text; 
                        daActivity.InsertCommand.Parameters.Add("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w7.Text; 
                        daActivity.InsertCommand.Parameters.Add("@Collumn1", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn2", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn3", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn4", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn5", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn6", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn7", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn8", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn9", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn10", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn11", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn12", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn13", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn14", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn15", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn16", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn17", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn18", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn19", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@Collumn20", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
                        daActivity.InsertCommand.Parameters.Add("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w4.Text;
                        daActivity.InsertCommand.Parameters.Add("@Year", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@supplierID", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = "";
                        daActivity.InsertCommand.Parameters.Add("@typeID", System.Data.SqlDbType.NVarChar).Value = "";

                        // The check at the top of this branch already required txtinfodate, so the
                        // non-empty branch is the one taken here.
                        if (txtinfodate.Text != "")
                        {
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
                        }
                        else
                        {
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = DBNull.Value; 
                        }
                        cs.Open();
                        daActivity.InsertCommand.ExecuteNonQuery();
                        cs.Close();
                        // Clears InfoDate on the source row; the new INFO row keeps the chosen
                        // date.
                        daActivity.UpdateCommand = new SqlCommand("UPDATE StorageActivity SET InfoDate = @InfoDate WHERE ID = @ID", cs);

                        // Always NULL in this branch, unlike the OPEN branch, which may write
                        // today's date.
                        daActivity.UpdateCommand.Parameters.Add("@InfoDate", System.Data.SqlDbType.Date).Value = DBNull.Value; 

                        daActivity.UpdateCommand.Parameters.Add("@ID", System.Data.SqlDbType.NVarChar).Value = StorageHistory.w13.Text;
                        cs.Open();
                        daActivity.UpdateCommand.ExecuteNonQuery();
                        cs.Close();
                        
                        // Simulates a click on the static Main.btn1 before closing; only the INFO
                        // branch does this.
                        Main.btn1.PerformClick();
                        this.Close();

                      
                                    }
                }

                else
                {
                }
            }

          
        }

        /// <summary>
        /// Copies the picker's date into txtinfodate as a culture-dependent short date string; that
        /// raises txtinfodate_TextChanged, which rebuilds txtSolution2.
        /// </summary>
        private void infodate_ValueChanged(object sender, EventArgs e)
        {
            txtinfodate.Text = infodate.Value.ToShortDateString();
        }

        /// <summary>
        /// Shows or hides the info-date controls as the status changes, including when the status
        /// is set through its binding.
        /// </summary>
        private void cmbStatus_TextChanged(object sender, EventArgs e)
        {
            // Only exact "INFO" shows the group; the comparison is case-sensitive.
            if (cmbStatus.Text == "INFO")
            {
                txtinfodate.Show();
                infodate.Show();
                clear.Show();
                label10.Show();
            }
            else
            {
                // Clearing before hiding keeps a stale date from being saved under a non-INFO
                // status, and it also rebuilds txtSolution2 with the "info ended" suffix.
                txtinfodate.Clear();
                txtinfodate.Hide();
                infodate.Hide();
                clear.Hide();
                label10.Hide();
            }
        }

        /// <summary>
        /// Clears the chosen info date; ResetText returns the picker to its default and Clear
        /// empties the text box, which sends txtSolution2 back to the "info ended" form.
        /// </summary>
        private void clear_Click(object sender, EventArgs e)
        {
            infodate.ResetText();
            txtinfodate.Clear();
        }

        /// <summary>
        /// Rebuilds txtSolution2 whenever the info date changes; txtSolution_TextChanged uses the
        /// same rule so both stay in sync.
        /// </summary>
        private void txtinfodate_TextChanged(object sender, EventArgs e)
        {
            string value = rm.GetString("infoended");
            string value1 = rm.GetString("infoshouldend");
            string value2 = rm.GetString("postponed");
            // No info date: append "(" + "infoended" text + today's short date + ")" to the
            // solution.
            if (txtinfodate.Text == "")
            {
                txtSolution2.Text = txtSolution.Text + " " + "(" + value + DateTime.Now.ToShortDateString() + ")";
            }
            else
            {
                // With a date, append the "infoshouldend" text, the date in StorageHistory.infod,
                // the "postponed" text, then the new date, e.g. "(" + text1 + old date + text2 +
                // new date + ")".
                txtSolution2.Text = txtSolution.Text + " " + "(" + value1 + StorageHistory.infod.Text + value2 + txtinfodate.Text + ")";
            }
        }

        /// <summary>
        /// Filters typed characters for the amount box so Save's blank check is the only other
        /// validation it needs.
        /// </summary>
        private void amount_KeyPress(object sender, KeyPressEventArgs e)
        {
            char ch = e.KeyChar;
            // Digits pass, as do code 8 (Backspace) and 13 (Enter); everything else, including
            // '-', '.' and ',', is swallowed, so only whole non-negative amounts can be typed.
            if (!char.IsDigit(ch) && ch != 8 && ch != 13)
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Same rebuild as txtinfodate_TextChanged, triggered when the base solution text changes,
        /// so txtSolution2 always reflects both inputs.
        /// </summary>
        private void txtSolution_TextChanged(object sender, EventArgs e)
        {
            string value = rm.GetString("infoended");
            string value1 = rm.GetString("infoshouldend");
            string value2 = rm.GetString("postponed");
            if (txtinfodate.Text == "")
            {
                txtSolution2.Text = txtSolution.Text + " " + "(" + value + DateTime.Now.ToShortDateString() + ")";
            }
            else
            {
                txtSolution2.Text = txtSolution.Text + " " + "(" + value1 + StorageHistory.infod.Text + value2 + txtinfodate.Text + ")";
            }
        }

      

    }
}
