/*
 * Records one stock activity for the item selected on the StorageActivity form. It reads that
 * item's fields from StorageActivity's static text boxes and the chosen activity from
 * StorageActivity.list. On load it captions the inputs from the Main.storagehistory1 grid headers,
 * offers the status choices that fit the activity, and copies the item's current stock into a
 * hidden box. btnSave_Click asks for confirmation and then works by activity. IN and OUT rewrite
 * the StorageDetails amount and insert a StorageActivity row in one transaction. ORDER and the
 * other activities insert the row alone. The info-date controls appear only while the status is
 * INFO, and closing the form sends StorageActivity.panel to the back.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;


namespace User {
	/// <summary>
	/// Dialog form for one activity entry. Login, Main, StorageActivity and Pattern must already
	/// hold values in their static controls, because this form reads them at construction, on load
	/// and on save. daActivity and daDetails serve only as holders for the SQL commands that
	/// btnSave_Click builds by hand.
	/// </summary>
	public class StorageActivity1 : System.Windows.Forms.Form
	{
		private System.Data.DataSet dsActivity = new System.Data.DataSet();
		/// <summary>
		/// Built from the text of Login.ip when the form is constructed, so that box must already
		/// hold a usable connection string by then. Every save opens and closes this same
		/// connection.
		/// </summary>
		private System.Data.SqlClient.SqlConnection cs = new System.Data.SqlClient.SqlConnection(Login.ip.Text);
		/// <summary>
		/// Holds the InsertCommand for the StorageActivity table. Each branch of btnSave_Click
		/// replaces it with a fresh command, so no parameters carry over from an earlier attempt.
		/// </summary>
		private System.Data.SqlClient.SqlDataAdapter daActivity = new System.Data.SqlClient.SqlDataAdapter();
		private System.Windows.Forms.BindingSource ActivityBS = new System.Windows.Forms.BindingSource();
		private System.Data.DataSet dsDetails = new System.Data.DataSet();
		/// <summary>
		/// Holds the UpdateCommand that rewrites the StorageDetails row's amount; only the IN and
		/// OUT paths set and run it.
		/// </summary>
		private System.Data.SqlClient.SqlDataAdapter daDetails = new System.Data.SqlClient.SqlDataAdapter();
		private System.Windows.Forms.BindingSource DetailsBS = new System.Windows.Forms.BindingSource();
		
		/// <summary>
		/// Looks up localized texts such as confirm, saving, warning and activityother in the
		/// User.Users1 resources of the running assembly. GetString returns null for a key it
		/// cannot find.
		/// </summary>
		private System.Resources.ResourceManager rm = new System.Resources.ResourceManager("User.Users1",System.Reflection.Assembly.GetExecutingAssembly());
		
		/// <summary>
		/// Shared application state; every inserted row takes its login date, login time and user
		/// name from here.
		/// </summary>
		ApplicationData maindata = ApplicationData.getInstance();
		
		/// <summary>
		/// Designer container released in Dispose; InitializeComponent never assigns it, so it
		/// stays null.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		
		/// <summary>
		/// Hidden. Receives the new stock total, current stock plus or minus the quantity, which is
		/// written to StorageDetails.Amount.
		/// </summary>
		private System.Windows.Forms.TextBox amount2;
		/// <summary>
		/// Hidden. Holds the item's current stock, copied from StorageActivity.t2 in Load, with
		/// empty text replaced by 0.
		/// </summary>
		private System.Windows.Forms.TextBox amount1;
		
		/// <summary>
		/// The quantity the user types. amount_KeyPress limits keystrokes and amount_TextChanged
		/// previews the total from it.
		/// </summary>
		private System.Windows.Forms.TextBox amount;
		private System.Windows.Forms.Label label6;
		
		
		private System.Windows.Forms.RichTextBox txtSolution;
		private System.Windows.Forms.RichTextBox txtDescription;
		private System.Windows.Forms.TextBox datainputID;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox txtOtherActivity;
		private System.Windows.Forms.Label label5;
		
		/// <summary>
		/// Shows the activity name. Load picks the status choices from this exact text, and
		/// btnSave_Click picks its branch from it.
		/// </summary>
		private System.Windows.Forms.TextBox activity;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button clear;
		/// <summary>
		/// Hidden unless the status is INFO. Holds the chosen info date as short date text; empty
		/// text makes the row's InfoDate NULL.
		/// </summary>
		private System.Windows.Forms.TextBox txtinfodate;
		private System.Windows.Forms.DateTimePicker infodate;
		private System.Windows.Forms.Button btnSave;
		private System.Windows.Forms.Label label10;
		/// <summary>
		/// DropDownList style, so its text is one of the items Load added, or empty while nothing
		/// is selected.
		/// </summary>
		private System.Windows.Forms.ComboBox cmbStatus;

		
		/// <summary>
		/// Only builds the controls. All setup that depends on the chosen activity waits for Load,
		/// when StorageActivity's controls are read.
		/// </summary>
		public StorageActivity1()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}


		/// <summary>
		/// Runs when the form is first shown. Prepares it for the activity chosen on
		/// StorageActivity: captions, status choices, visibility of the other-activity input, and
		/// the hidden stock value.
		/// </summary>
		private void StorageActivity1_Load(object sender, System.EventArgs e)
		{
		
			// Headers text

			label1.Text = Main.storagehistory1.Columns["Description"].HeaderText;
			// Captions reuse the HeaderText of the named Main.storagehistory1 columns. A column
			// name missing there gives a null column, and reading HeaderText then throws
			// NullReferenceException.
			label2.Text = Main.storagehistory1.Columns["Solution"].HeaderText;
			label5.Text = Main.storagehistory1.Columns["Activity"].HeaderText;
			label3.Text = Main.storagehistory1.Columns["OtherActivity"].HeaderText;
			label4.Text = Main.storagehistory1.Columns["Status"].HeaderText;
			label6.Text = Main.storagehistory1.Columns["Amount"].HeaderText;
			
			// Activity display
			
			string activityother = rm.GetString("activityother");
			
			// The list entry equal to the localized activityother text is shown as the fixed
			// English text Other activity. btnSave_Click tests for that text and stores it as
			// @Activity.
			if(StorageActivity.list.Text == activityother)
			{
				activity.Text = "Other activity";
			}
			else
			{
				// Any other entry, including IN, OUT and ORDER, is copied through unchanged, so
				// the later text comparisons depend on the list's exact wording.
				activity.Text = StorageActivity.list.Text;
			}
			
			// Activity status menu
			
			if(activity.Text == "IN" || activity.Text == "OUT")
			{
				// IN and OUT offer CLOSED only, and btnSave_Click forces CLOSED for them in any
				// case.
				cmbStatus.Items.Add("CLOSED");
				cmbStatus.SelectedIndex.Equals(1);
				// The other-activity caption and box are visible only for Other activity; every
				// other branch hides them so nothing can be typed there.
				label3.Hide();
				txtOtherActivity.Hide();
			}
			else if(activity.Text == "ORDER")
			{
				// ORDER offers OPEN and INFO. btnSave_Click has one block for each, so an ORDER
				// saved with no status selected matches neither and writes nothing.
				cmbStatus.Items.Add("OPEN");
				cmbStatus.Items.Add("INFO");
				label3.Hide();
				txtOtherActivity.Hide();
			}
			else if(activity.Text == "Other activity")
			{
				// Other activity is the only case that shows the free-text box for describing the
				// activity.
				label3.Show();
				txtOtherActivity.Show();
				
				// INFO is the only status offered, and btnSave_Click refuses to save this activity
				// while the status is still empty.
				cmbStatus.Items.Add("INFO");
			}
			else
			{
				// Every remaining activity gets all three statuses and no other-activity box.
				cmbStatus.Items.Add("OPEN");
				cmbStatus.Items.Add("CLOSED");
				cmbStatus.Items.Add("INFO");
				label3.Hide();
				txtOtherActivity.Hide();
			}
			
            // The item's current stock, taken from StorageActivity.t2. IN adds the quantity to it
            // and OUT subtracts the quantity from it.
            amount1.Text = StorageActivity.t2.Text;
			
			if(amount1.Text == "")
			{
				amount1.Text = "0";
			}
				
			// These helper boxes stay hidden throughout; they only carry values between the
			// handlers.
			amount1.Hide();
			amount2.Hide();
			datainputID.Hide();
			// The info-date controls start hidden. cmbStatus_TextChanged shows them only when INFO
			// is chosen.
			txtinfodate.Hide();
			infodate.Hide();
			clear.Hide();
			label10.Hide();
		
		}
		
		/// <summary>
		/// Saves the activity. The blocks below are separate if statements, each testing its own
		/// condition in turn. A matching block asks for confirmation, checks its inputs, writes to
		/// the database and closes the form. Answering No, or failing an input check, leaves the
		/// form open with nothing written.
		/// </summary>
		private void btnSave_Click(object sender, System.EventArgs e)
		{
		  // Confirmation message
			
		  string confirm = rm.GetString("confirm");
		  string saving = rm.GetString("saving");
		  string warning = rm.GetString("warning");
		  // notify1 is shown for an empty quantity, notify2 when OUT asks for more than the stock,
		  // and notify4 when no status is chosen.
		  string notify1 = rm.GetString("checkamount");
		  string notify2 = rm.GetString("operationincomplete");
		  string notify3 = rm.GetString("activityother");
		  string notify4 = rm.GetString("activitystatus");
		
		  // Store activity
		  
		  if(activity.Text == "IN")
		  {
		  
		      // Forces the status to CLOSED. Load added CLOSED as the only item, so this selects
		      // it, and cmbStatus_TextChanged clears and hides the info date; @InfoDate is
		      // therefore sent as NULL.
		      cmbStatus.Text = "CLOSED";
		  
		      DialogResult result;
		      // Confirmation comes before the amount check, so an empty quantity is reported only
		      // after the user answers Yes.
		      result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
					
         if (result == DialogResult.Yes)
         {
			    // Empty quantity: warn and keep the form open without touching the database.
			    if(amount.Text == "")
				{
				  MessageBox.Show(notify1, warning);
				}
				else
				{
				  
				  double value = System.Convert.ToDouble(amount1.Text);
				  value = value + System.Convert.ToDouble(amount.Text);
				  amount2.Text = value.ToString();
				  
				  // Rewrites Code, Amount and SN of the StorageDetails row whose ID is
				  // StorageActivity.t37. Amount receives the new total, not the typed quantity.
				  daDetails.UpdateCommand = new System.Data.SqlClient.SqlCommand("UPDATE StorageDetails SET Code = @Code, Amount = @Amount, SN = @SN WHERE ID = @ID", cs);
            daDetails.UpdateCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				daDetails.UpdateCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount2.Text;
				daDetails.UpdateCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				// The same t37 value is stored as @DataID in the new activity row, which ties the
				// history row to this StorageDetails row.
				daDetails.UpdateCommand.Parameters.Add ("@ID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;

            // Declared before try so the update and the insert can share the same transaction
            // object.
            System.Data.SqlClient.SqlTransaction tr = null;
            try
            {
            cs.Open();
            // Update and insert run in one local transaction, so stock and history change together
            // or not at all.
            tr = cs.BeginTransaction();
            daDetails.UpdateCommand.Transaction = tr;
            // The update runs first. If it throws, control jumps to finally and the insert is
            // never built.
            daDetails.UpdateCommand.ExecuteNonQuery();
				  
				  // VALUES without a column list: the 49 values must match the StorageActivity
				  // table's columns in count and order. SqlClient binds parameters by name, so the
				  // order of the Add calls below does not matter, but each name here needs a
				  // matching Add.
				  daActivity.InsertCommand = new System.Data.SqlClient.SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
            daActivity.InsertCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				// The history row stores the typed quantity itself, as text, while StorageDetails
				// received the computed total.
				daActivity.InsertCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount.Text;
				daActivity.InsertCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				daActivity.InsertCommand.Parameters.Add ("@Supplier", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t4.Text;
				daActivity.InsertCommand.Parameters.Add ("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t5.Text;
				daActivity.InsertCommand.Parameters.Add ("@Type", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t6.Text;
				daActivity.InsertCommand.Parameters.Add ("@Tax", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t7.Text;
				daActivity.InsertCommand.Parameters.Add ("@Purchase", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t8.Text;
				daActivity.InsertCommand.Parameters.Add ("@Selling", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t9.Text;
				daActivity.InsertCommand.Parameters.Add ("@VAT", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t10.Text;
				// @Discount comes from t42, outside the t7 to t11 sequence that the neighbouring
				// price fields use.
				daActivity.InsertCommand.Parameters.Add ("@Discount", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t42.Text;
				daActivity.InsertCommand.Parameters.Add ("@Remark", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t11.Text;
				// Date and time come from the login session held in maindata, not from the clock
				// at save time.
				daActivity.InsertCommand.Parameters.Add ("@Date", System.Data.SqlDbType.Date).Value = maindata.Logindate;
			       daActivity.InsertCommand.Parameters.Add ("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
			       // The saving user is the login name from maindata, not anything typed on this
			       // form.
			       daActivity.InsertCommand.Parameters.Add ("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
				daActivity.InsertCommand.Parameters.Add ("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
				daActivity.InsertCommand.Parameters.Add ("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution.Text;
				daActivity.InsertCommand.Parameters.Add ("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
				daActivity.InsertCommand.Parameters.Add ("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = txtOtherActivity.Text;
				daActivity.InsertCommand.Parameters.Add ("@Status", System.Data.SqlDbType.NVarChar).Value = cmbStatus.Text;
				// @Pattern is read from the Pattern form's static lt1 control; @PatternID comes
				// from StorageActivity.t16.
				daActivity.InsertCommand.Parameters.Add ("@Pattern", System.Data.SqlDbType.NVarChar).Value = Pattern.lt1.Text;
			       daActivity.InsertCommand.Parameters.Add ("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t16.Text;
			       // Collumn1 to Collumn20 map one to one onto StorageActivity.t17 to t36.
			       daActivity.InsertCommand.Parameters.Add ("@Collumn1", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t17.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn2", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t18.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn3", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t19.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn4", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t20.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn5", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t21.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn6", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t22.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn7", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t23.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn8", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t24.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn9", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t25.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn10", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t26.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn11", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t27.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn12", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t28.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn13", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t29.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn14", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t30.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn15", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t31.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn16", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t32.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn17", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t33.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn18", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t34.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn19", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t35.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn20", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t36.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;
				// @Year is the four-digit year from DateTime.Now at save time, unlike @Date, which
				// is the login date.
				daActivity.InsertCommand.Parameters.Add ("@Year", System.Data.SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
				daActivity.InsertCommand.Parameters.Add ("@supplierID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t39.Text;
				daActivity.InsertCommand.Parameters.Add ("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t40.Text;
				daActivity.InsertCommand.Parameters.Add ("@typeID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t41.Text;
				
				// Only an INFO status leaves text in txtinfodate; any other chosen status has
				// cleared it, so the row gets DBNull.
				if(txtinfodate.Text != "")
				{
				    // The short date text written by infodate_ValueChanged is passed as the value
				    // of a Date-typed parameter.
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
				}
				else
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = System.DBNull.Value;
				}
				
            // The insert must join the same transaction. SqlClient makes a command throw when its
            // connection has a pending local transaction that the command does not carry.
            daActivity.InsertCommand.Transaction = tr;
            daActivity.InsertCommand.ExecuteNonQuery();
            // Reached only when both statements succeeded; Commit makes the update and the insert
            // permanent together.
            tr.Commit();
            }
            finally
            {
            // Runs on success and on failure. Closing a connection with an uncommitted transaction
            // rolls it back, so a failed insert also undoes the update.
            cs.Close();
            }
				  
				  // Reached only after a successful commit. An exception skips it and propagates
				  // out of the handler.
				  Close();
				}
			}
			else
			{
				
			}
		  
		  }
		  
		  // OUT checks the quantity against the stock before asking for confirmation.
		  if(activity.Text == "OUT")
		  {
		  
		      // Same forced CLOSED status as for IN, with the same effect of clearing the info
		      // date.
		      cmbStatus.Text = "CLOSED";
		      
		      // Compares whole numbers. Int32.Parse throws FormatException if the stock text is
		      // not an integer, and an empty quantity counts as 0 here.
		      int integer1 = Int32.Parse(amount1.Text);
            int integer2 = amount.Text == "" ? 0 : Int32.Parse(amount.Text);
            
            // Withdrawing more than the stock is refused, and the warning appends the shortfall.
            // For example, stock 5 and quantity 8 give 8 − 5 = 3, and nothing is written.
            if(integer1 < integer2)
            {
               double value = System.Convert.ToDouble(amount.Text);
				  value = value - System.Convert.ToDouble(amount1.Text);
                MessageBox.Show(notify2 + value.ToString(), warning);
            }
            else
            {
            
		      // Reached only when the quantity fits the stock. An empty quantity passes as 0 and
		      // is rejected after confirmation.
		      DialogResult result;
		      result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
					
               if (result == DialogResult.Yes)
               {
			    if(amount.Text == "")
				{
				  MessageBox.Show(notify1, warning);
				}
				else
				{
				  
				  // New total = stock − quantity. For example, 10 − 4 = 6, and withdrawing the
				  // whole stock leaves 0.
				  double value = System.Convert.ToDouble(amount1.Text);
				  value = value - System.Convert.ToDouble(amount.Text);
				  amount2.Text = value.ToString();

				  // Same StorageDetails update as for IN, carrying the reduced total.
				  daDetails.UpdateCommand = new System.Data.SqlClient.SqlCommand("UPDATE StorageDetails SET Code = @Code, Amount = @Amount, SN = @SN WHERE ID = @ID", cs);
                  daDetails.UpdateCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				 daDetails.UpdateCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount2.Text;
				 daDetails.UpdateCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				daDetails.UpdateCommand.Parameters.Add ("@ID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;

                // Same pattern as IN: update, insert and commit in one transaction, with the
                // connection closed in finally.
                System.Data.SqlClient.SqlTransaction tr = null;
                try
                {
                cs.Open();
                tr = cs.BeginTransaction();
                daDetails.UpdateCommand.Transaction = tr;
                daDetails.UpdateCommand.ExecuteNonQuery();
				  
				  // Same 49-value row as the IN insert. Here @Activity records OUT and @Amount the
				  // withdrawn quantity.
				  daActivity.InsertCommand = new System.Data.SqlClient.SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
                daActivity.InsertCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				daActivity.InsertCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount.Text;
				daActivity.InsertCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				daActivity.InsertCommand.Parameters.Add ("@Supplier", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t4.Text;
				daActivity.InsertCommand.Parameters.Add ("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t5.Text;
				daActivity.InsertCommand.Parameters.Add ("@Type", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t6.Text;
				daActivity.InsertCommand.Parameters.Add ("@Tax", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t7.Text;
				daActivity.InsertCommand.Parameters.Add ("@Purchase", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t8.Text;
				daActivity.InsertCommand.Parameters.Add ("@Selling", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t9.Text;
				daActivity.InsertCommand.Parameters.Add ("@VAT", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t10.Text;
				daActivity.InsertCommand.Parameters.Add ("@Discount", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t42.Text;
				daActivity.InsertCommand.Parameters.Add ("@Remark", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t11.Text;
				// @Date is typed Date here, as in the IN branch.
				daActivity.InsertCommand.Parameters.Add ("@Date", System.Data.SqlDbType.Date).Value = maindata.Logindate;
			       daActivity.InsertCommand.Parameters.Add ("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
			       daActivity.InsertCommand.Parameters.Add ("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
				daActivity.InsertCommand.Parameters.Add ("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
				daActivity.InsertCommand.Parameters.Add ("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution.Text;
				daActivity.InsertCommand.Parameters.Add ("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
				daActivity.InsertCommand.Parameters.Add ("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = txtOtherActivity.Text;
				daActivity.InsertCommand.Parameters.Add ("@Status", System.Data.SqlDbType.NVarChar).Value = cmbStatus.Text;
				daActivity.InsertCommand.Parameters.Add ("@Pattern", System.Data.SqlDbType.NVarChar).Value = Pattern.lt1.Text;
			       daActivity.InsertCommand.Parameters.Add ("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t16.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn1", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t17.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn2", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t18.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn3", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t19.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn4", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t20.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn5", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t21.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn6", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t22.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn7", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t23.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn8", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t24.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn9", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t25.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn10", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t26.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn11", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t27.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn12", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t28.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn13", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t29.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn14", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t30.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn15", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t31.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn16", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t32.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn17", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t33.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn18", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t34.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn19", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t35.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn20", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t36.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;
				daActivity.InsertCommand.Parameters.Add ("@Year", System.Data.SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
				daActivity.InsertCommand.Parameters.Add ("@supplierID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t39.Text;
				daActivity.InsertCommand.Parameters.Add ("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t40.Text;
				daActivity.InsertCommand.Parameters.Add ("@typeID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t41.Text;
				
				  // As with IN, the forced CLOSED status leaves txtinfodate empty, so this takes
				  // the NULL path.
				  if(txtinfodate.Text != "")
				  {
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
				  }
				  else
				  {
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = System.DBNull.Value;
				  }
				  
                daActivity.InsertCommand.Transaction = tr;
                daActivity.InsertCommand.ExecuteNonQuery();
                // Commit only after both statements; a failure before this point leaves stock and
                // history unchanged.
                tr.Commit();
                }
                finally
                {
                // Closing here also rolls back the transaction if the commit was never reached.
                cs.Close();
                }

				  // The form closes only after a committed OUT.
				  Close();
				}
			   }
			   else
			   {
				
			   }
			
			}
		  
		  }

		  
		  // An OPEN order records the history row only. StorageDetails and the stock are left as
		  // they are, so this single statement runs without a transaction.
		  if(activity.Text == "ORDER" && cmbStatus.Text == "OPEN")
		  {
		  
		      DialogResult result;
		      result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
					
         if (result == DialogResult.Yes)
         {
			    // An OPEN order still requires a quantity.
			    if(amount.Text == "")
				{
				  MessageBox.Show(notify1, warning);
				}
				else
				{
				  // Same 49-value insert layout as the IN and OUT paths.
				  daActivity.InsertCommand = new System.Data.SqlClient.SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
            daActivity.InsertCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				daActivity.InsertCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount.Text;
				daActivity.InsertCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				daActivity.InsertCommand.Parameters.Add ("@Supplier", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t4.Text;
				daActivity.InsertCommand.Parameters.Add ("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t5.Text;
				daActivity.InsertCommand.Parameters.Add ("@Type", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t6.Text;
				daActivity.InsertCommand.Parameters.Add ("@Tax", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t7.Text;
				daActivity.InsertCommand.Parameters.Add ("@Purchase", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t8.Text;
				daActivity.InsertCommand.Parameters.Add ("@Selling", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t9.Text;
				daActivity.InsertCommand.Parameters.Add ("@VAT", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t10.Text;
				daActivity.InsertCommand.Parameters.Add ("@Discount", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t42.Text;
				daActivity.InsertCommand.Parameters.Add ("@Remark", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t11.Text;
				// @Date is typed DateTime in this and the later branches, and Date in IN and OUT;
				// the value sent is the same login date.
				daActivity.InsertCommand.Parameters.Add ("@Date", System.Data.SqlDbType.DateTime).Value = maindata.Logindate;
			       daActivity.InsertCommand.Parameters.Add ("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
			       daActivity.InsertCommand.Parameters.Add ("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
				daActivity.InsertCommand.Parameters.Add ("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
				daActivity.InsertCommand.Parameters.Add ("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution.Text;
				daActivity.InsertCommand.Parameters.Add ("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
				daActivity.InsertCommand.Parameters.Add ("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = txtOtherActivity.Text;
				daActivity.InsertCommand.Parameters.Add ("@Status", System.Data.SqlDbType.NVarChar).Value = cmbStatus.Text;
				daActivity.InsertCommand.Parameters.Add ("@Pattern", System.Data.SqlDbType.NVarChar).Value = Pattern.lt1.Text;
			       daActivity.InsertCommand.Parameters.Add ("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t16.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn1", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t17.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn2", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t18.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn3", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t19.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn4", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t20.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn5", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t21.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn6", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t22.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn7", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t23.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn8", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t24.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn9", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t25.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn10", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t26.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn11", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t27.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn12", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t28.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn13", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t29.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn14", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t30.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn15", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t31.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn16", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t32.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn17", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t33.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn18", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t34.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn19", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t35.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn20", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t36.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;
				daActivity.InsertCommand.Parameters.Add ("@Year", System.Data.SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
				daActivity.InsertCommand.Parameters.Add ("@supplierID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t39.Text;
				daActivity.InsertCommand.Parameters.Add ("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t40.Text;
				daActivity.InsertCommand.Parameters.Add ("@typeID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t41.Text;
				
				// Choosing OPEN has hidden and cleared the info date, so this takes the NULL path.
				if(txtinfodate.Text != "")
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
				}
				else
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = System.DBNull.Value;
				}
				  
                // The connection is opened only for this one insert and closed right after it.
                cs.Open();
                daActivity.InsertCommand.ExecuteNonQuery();
                cs.Close();
				  
				  // Closes the form after the insert returns.
				  Close();
				}
			}
			else
			{
				
			}
		  
		  }
		  
		  // An INFO order needs no quantity check, so an empty quantity is stored as empty text.
		  // This is the ORDER case in which a date picked on the form can be present.
		  if(activity.Text == "ORDER" && cmbStatus.Text == "INFO")
		  {
		  
		      DialogResult result;
		      result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
					
         if (result == DialogResult.Yes)
         {
				// Same row layout as the other inserts, with @Status INFO.
				daActivity.InsertCommand = new System.Data.SqlClient.SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
            daActivity.InsertCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				daActivity.InsertCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount.Text;
				daActivity.InsertCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				daActivity.InsertCommand.Parameters.Add ("@Supplier", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t4.Text;
				daActivity.InsertCommand.Parameters.Add ("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t5.Text;
				daActivity.InsertCommand.Parameters.Add ("@Type", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t6.Text;
				daActivity.InsertCommand.Parameters.Add ("@Tax", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t7.Text;
				daActivity.InsertCommand.Parameters.Add ("@Purchase", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t8.Text;
				daActivity.InsertCommand.Parameters.Add ("@Selling", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t9.Text;
				daActivity.InsertCommand.Parameters.Add ("@VAT", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t10.Text;
				daActivity.InsertCommand.Parameters.Add ("@Discount", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t42.Text;
				daActivity.InsertCommand.Parameters.Add ("@Remark", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t11.Text;
				daActivity.InsertCommand.Parameters.Add ("@Date", System.Data.SqlDbType.DateTime).Value = maindata.Logindate;
			       daActivity.InsertCommand.Parameters.Add ("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
			       daActivity.InsertCommand.Parameters.Add ("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
				daActivity.InsertCommand.Parameters.Add ("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
				daActivity.InsertCommand.Parameters.Add ("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution.Text;
				daActivity.InsertCommand.Parameters.Add ("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
				daActivity.InsertCommand.Parameters.Add ("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = txtOtherActivity.Text;
				daActivity.InsertCommand.Parameters.Add ("@Status", System.Data.SqlDbType.NVarChar).Value = cmbStatus.Text;
				daActivity.InsertCommand.Parameters.Add ("@Pattern", System.Data.SqlDbType.NVarChar).Value = Pattern.lt1.Text;
			       daActivity.InsertCommand.Parameters.Add ("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t16.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn1", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t17.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn2", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t18.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn3", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t19.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn4", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t20.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn5", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t21.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn6", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t22.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn7", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t23.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn8", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t24.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn9", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t25.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn10", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t26.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn11", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t27.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn12", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t28.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn13", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t29.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn14", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t30.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn15", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t31.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn16", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t32.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn17", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t33.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn18", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t34.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn19", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t35.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn20", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t36.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;
				daActivity.InsertCommand.Parameters.Add ("@Year", System.Data.SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
				daActivity.InsertCommand.Parameters.Add ("@supplierID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t39.Text;
				daActivity.InsertCommand.Parameters.Add ("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t40.Text;
				daActivity.InsertCommand.Parameters.Add ("@typeID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t41.Text;
				
				// With INFO selected the date controls are visible. A picked date is sent; an
				// untouched or cleared box sends NULL.
				if(txtinfodate.Text != "")
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
				}
				else
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = System.DBNull.Value;
				}
				
            // Single insert, no transaction; the connection is open only around this statement.
            cs.Open();
            daActivity.InsertCommand.ExecuteNonQuery();
            cs.Close();
				  
				  // Closes the form after the insert.
				  Close();
				
			}
			else
			{
				
			}
		  
		  }
		  
		  // Matches the Other activity text set in Load from the activityother entry. The amount
		  // is not checked, only that a status is chosen.
		  if(activity.Text == "Other activity")
		  {
		      DialogResult result;
		      result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
					
         if (result == DialogResult.Yes)
         {
			   // No status selected: show notify4 and keep the form open.
			   if(cmbStatus.Text == "")
				{
				  MessageBox.Show(notify4, warning);
				}
				else
				{
				  daActivity.InsertCommand = new System.Data.SqlClient.SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
            daActivity.InsertCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				daActivity.InsertCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount.Text;
				daActivity.InsertCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				daActivity.InsertCommand.Parameters.Add ("@Supplier", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t4.Text;
				daActivity.InsertCommand.Parameters.Add ("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t5.Text;
				daActivity.InsertCommand.Parameters.Add ("@Type", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t6.Text;
				daActivity.InsertCommand.Parameters.Add ("@Tax", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t7.Text;
				daActivity.InsertCommand.Parameters.Add ("@Purchase", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t8.Text;
				daActivity.InsertCommand.Parameters.Add ("@Selling", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t9.Text;
				daActivity.InsertCommand.Parameters.Add ("@VAT", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t10.Text;
				daActivity.InsertCommand.Parameters.Add ("@Discount", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t42.Text;
				daActivity.InsertCommand.Parameters.Add ("@Remark", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t11.Text;
				daActivity.InsertCommand.Parameters.Add ("@Date", System.Data.SqlDbType.DateTime).Value = maindata.Logindate;
			       daActivity.InsertCommand.Parameters.Add ("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
			       daActivity.InsertCommand.Parameters.Add ("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
				daActivity.InsertCommand.Parameters.Add ("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
				daActivity.InsertCommand.Parameters.Add ("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution.Text;
				daActivity.InsertCommand.Parameters.Add ("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
				// @OtherActivity carries the free text from txtOtherActivity, which Load shows
				// only for this activity.
				daActivity.InsertCommand.Parameters.Add ("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = txtOtherActivity.Text;
				daActivity.InsertCommand.Parameters.Add ("@Status", System.Data.SqlDbType.NVarChar).Value = cmbStatus.Text;
				daActivity.InsertCommand.Parameters.Add ("@Pattern", System.Data.SqlDbType.NVarChar).Value = Pattern.lt1.Text;
			       daActivity.InsertCommand.Parameters.Add ("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t16.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn1", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t17.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn2", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t18.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn3", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t19.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn4", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t20.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn5", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t21.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn6", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t22.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn7", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t23.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn8", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t24.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn9", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t25.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn10", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t26.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn11", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t27.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn12", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t28.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn13", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t29.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn14", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t30.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn15", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t31.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn16", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t32.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn17", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t33.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn18", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t34.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn19", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t35.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn20", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t36.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;
				daActivity.InsertCommand.Parameters.Add ("@Year", System.Data.SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
				daActivity.InsertCommand.Parameters.Add ("@supplierID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t39.Text;
				daActivity.InsertCommand.Parameters.Add ("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t40.Text;
				daActivity.InsertCommand.Parameters.Add ("@typeID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t41.Text;
				
				// INFO is the only status for this activity, so a picked info date can be present
				// here.
				if(txtinfodate.Text != "")
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
				}
				else
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = System.DBNull.Value;
				}
				
                // Single insert with the connection opened and closed around it.
                cs.Open();
                daActivity.InsertCommand.ExecuteNonQuery();
                cs.Close();
				  
				  Close();
				}
			}
			else
			{
				
			}
		  
		  }
		  // Matches positions 4 to 20 of StorageActivity.list, inclusive; -1 (nothing selected)
		  // and 0 to 3 are excluded. The test goes by position, not text, so it depends on the
		  // list's item order, and it runs independently of the text tests above.
		  if(StorageActivity.list.SelectedIndex == 4 || StorageActivity.list.SelectedIndex == 5 || StorageActivity.list.SelectedIndex == 6 || StorageActivity.list.SelectedIndex == 7 || StorageActivity.list.SelectedIndex == 8 || StorageActivity.list.SelectedIndex == 9 || StorageActivity.list.SelectedIndex == 10 || StorageActivity.list.SelectedIndex == 11 || StorageActivity.list.SelectedIndex == 12 || StorageActivity.list.SelectedIndex == 13 || StorageActivity.list.SelectedIndex == 14 || StorageActivity.list.SelectedIndex == 15 || StorageActivity.list.SelectedIndex == 16 || StorageActivity.list.SelectedIndex == 17 || StorageActivity.list.SelectedIndex == 18 || StorageActivity.list.SelectedIndex == 19 || StorageActivity.list.SelectedIndex == 20)
		  {
		      DialogResult result;
		      result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
					
         if (result == DialogResult.Yes)
         {
			   // A status is required; without one, notify4 is shown and nothing is saved.
			   if(cmbStatus.Text == "")
				{
				  MessageBox.Show(notify4, warning);
				}
				else
				{
				  daActivity.InsertCommand = new System.Data.SqlClient.SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
            daActivity.InsertCommand.Parameters.Add ("@Code", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t1.Text;
				daActivity.InsertCommand.Parameters.Add ("@Amount", System.Data.SqlDbType.NVarChar).Value = amount.Text;
				daActivity.InsertCommand.Parameters.Add ("@SN", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t3.Text;
				daActivity.InsertCommand.Parameters.Add ("@Supplier", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t4.Text;
				daActivity.InsertCommand.Parameters.Add ("@Manufacturer", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t5.Text;
				daActivity.InsertCommand.Parameters.Add ("@Type", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t6.Text;
				daActivity.InsertCommand.Parameters.Add ("@Tax", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t7.Text;
				daActivity.InsertCommand.Parameters.Add ("@Purchase", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t8.Text;
				daActivity.InsertCommand.Parameters.Add ("@Selling", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t9.Text;
				daActivity.InsertCommand.Parameters.Add ("@VAT", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t10.Text;
				daActivity.InsertCommand.Parameters.Add ("@Discount", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t42.Text;
				daActivity.InsertCommand.Parameters.Add ("@Remark", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t11.Text;
				daActivity.InsertCommand.Parameters.Add ("@Date", System.Data.SqlDbType.DateTime).Value = maindata.Logindate;
			       daActivity.InsertCommand.Parameters.Add ("@Time", System.Data.SqlDbType.NVarChar).Value = maindata.Logintime;
			       daActivity.InsertCommand.Parameters.Add ("@DataBaseUser", System.Data.SqlDbType.NVarChar).Value = maindata.Username;
				daActivity.InsertCommand.Parameters.Add ("@Description", System.Data.SqlDbType.NVarChar).Value = txtDescription.Text;
				daActivity.InsertCommand.Parameters.Add ("@Solution", System.Data.SqlDbType.NVarChar).Value = txtSolution.Text;
				// @Activity stores the list entry's text as Load copied it.
				daActivity.InsertCommand.Parameters.Add ("@Activity", System.Data.SqlDbType.NVarChar).Value = activity.Text;
				daActivity.InsertCommand.Parameters.Add ("@OtherActivity", System.Data.SqlDbType.NVarChar).Value = txtOtherActivity.Text;
				daActivity.InsertCommand.Parameters.Add ("@Status", System.Data.SqlDbType.NVarChar).Value = cmbStatus.Text;
				daActivity.InsertCommand.Parameters.Add ("@Pattern", System.Data.SqlDbType.NVarChar).Value = Pattern.lt1.Text;
			       daActivity.InsertCommand.Parameters.Add ("@PatternID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t16.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn1", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t17.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn2", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t18.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn3", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t19.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn4", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t20.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn5", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t21.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn6", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t22.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn7", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t23.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn8", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t24.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn9", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t25.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn10", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t26.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn11", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t27.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn12", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t28.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn13", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t29.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn14", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t30.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn15", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t31.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn16", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t32.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn17", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t33.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn18", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t34.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn19", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t35.Text;
			       daActivity.InsertCommand.Parameters.Add ("@Collumn20", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t36.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataInputID", System.Data.SqlDbType.NVarChar).Value = datainputID.Text;
				daActivity.InsertCommand.Parameters.Add ("@DataID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t37.Text;
				daActivity.InsertCommand.Parameters.Add ("@Year", System.Data.SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
				daActivity.InsertCommand.Parameters.Add ("@supplierID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t39.Text;
				daActivity.InsertCommand.Parameters.Add ("@manufacturerID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t40.Text;
				daActivity.InsertCommand.Parameters.Add ("@typeID", System.Data.SqlDbType.NVarChar).Value = StorageActivity.t41.Text;
				
				// Only an INFO status keeps a date here; any other status has cleared the box.
				if(txtinfodate.Text != "")
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = txtinfodate.Text;
				}
				else
				{
				    daActivity.InsertCommand.Parameters.Add ("@InfoDate", System.Data.SqlDbType.Date).Value = System.DBNull.Value;
				}
					  
                // Opens the connection only for this insert and closes it straight after.
                cs.Open();
                daActivity.InsertCommand.ExecuteNonQuery();
                cs.Close();
				
                // Closes the form after the insert; FormClosed then sends StorageActivity.panel to
                // the back.
                Close();
                
				}
			}
			else
			{
				
			}
		  
		  }
		  
		}
		
		
		/// <summary>
		/// Runs however the form closes, saved or not, and moves StorageActivity's static panel to
		/// the back of the z-order among its siblings.
		/// </summary>
		private void StorageActivity1_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
		   StorageActivity.panel.SendToBack();
		}
		
		/// <summary>
		/// Keeps amount2 in step with the typed quantity as a preview. btnSave_Click recomputes
		/// amount2 before writing it, so the saved total never depends on this handler.
		/// </summary>
		private void amount_TextChanged(object sender, System.EventArgs e)
		{
              
              // Nothing happens for empty text, so deleting the quantity leaves the last computed
              // value in amount2.
              if(amount.Text != "")
              {
              
              // Inside this block amount is never empty, so this test is false and the addition
              // always runs.
              if(activity.Text == "IN" && amount.Text == "")
              {
                 
              }
              else
              {
              // amount2 = amount1 + amount, for example 10 + 4 = 14.
              double value = System.Convert.ToDouble(amount1.Text);
              value = value + System.Convert.ToDouble(amount.Text);
              amount2.Text = value.ToString();
              }

              // Likewise false here, so the subtraction also runs and overwrites the sum.
              // Afterwards amount2 holds amount1 − amount, for example 10 − 4 = 6, whatever the
              // activity.
              if(activity.Text == "OUT" && amount.Text == "")
              {
                 
              }
              else
              {
              double value = System.Convert.ToDouble(amount1.Text);
              value = value - System.Convert.ToDouble(amount.Text);
              amount2.Text = value.ToString();
              }
              
              }
              else
              {
                 
              }
              
		}
		
		/// <summary>
		/// Filters keystrokes in the quantity box. Digits pass, as do backspace (8) and Enter (13).
		/// Any other character, including a decimal separator or a minus sign, is swallowed.
		/// </summary>
		private void amount_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			char ch = e.KeyChar;
			
			// Char.IsDigit accepts any Unicode decimal digit, not only ASCII 0 to 9.
			if (!Char.IsDigit(ch) && ch != 8 && ch != 13)
			{
				// Setting Handled stops the character from reaching the box.
				e.Handled = true;
			}
			else
			{
				e.Handled = false;
			}
		}
		
		private void infodate_ValueChanged(object sender, System.EventArgs e)
		{
		     txtinfodate.Text = infodate.Value.ToShortDateString();
		}
		
		private void cmbStatus_TextChanged(object sender, System.EventArgs e)
		{
		   if(cmbStatus.Text == "INFO")
		   {
             // The caption, clear button, picker and its text box appear together, so a date can
             // be picked and removed again.
             txtinfodate.Show();
             infodate.Show();
             clear.Show();
             label10.Show();
             
		   }
		   else
		   {
		     // Clearing matters as much as hiding: a hidden box that still held a date would still
		     // be sent.
		     txtinfodate.Clear();
             txtinfodate.Hide();
             infodate.Hide();
             clear.Hide();
             label10.Hide();
		   }
		}
		
		/// <summary>
		/// Removes the chosen info date. ResetText returns the picker to its default value, which
		/// can raise ValueChanged and refill txtinfodate. Clearing the box afterwards leaves it
		/// empty, so the save sends NULL.
		/// </summary>
		private void clear_Click(object sender, System.EventArgs e)
		{
		    infodate.ResetText();
          txtinfodate.Clear();
		}
		
		
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// disposing is true for an explicit Dispose call. Only then are the designer
			// components released, while base.Dispose runs in both cases.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(User.StorageActivity1));
			this.amount2 = new System.Windows.Forms.TextBox();
			this.amount1 = new System.Windows.Forms.TextBox();
			this.amount = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.txtSolution = new System.Windows.Forms.RichTextBox();
			this.txtDescription = new System.Windows.Forms.RichTextBox();
			this.datainputID = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.txtOtherActivity = new System.Windows.Forms.TextBox();
			this.label5 = new System.Windows.Forms.Label();
			this.activity = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.txtinfodate = new System.Windows.Forms.TextBox();
			this.infodate = new System.Windows.Forms.DateTimePicker();
			this.label10 = new System.Windows.Forms.Label();
			this.cmbStatus = new System.Windows.Forms.ComboBox();
			this.clear = new System.Windows.Forms.Button();
			this.btnSave = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// amount2
			// 
			resources.ApplyResources(this.amount2, "amount2");
			this.amount2.Name = "amount2";
			// 
			// amount1
			// 
			resources.ApplyResources(this.amount1, "amount1");
			this.amount1.Name = "amount1";
			// 
			// amount
			// 
			this.amount.BackColor = System.Drawing.Color.WhiteSmoke;
			resources.ApplyResources(this.amount, "amount");
			this.amount.ForeColor = System.Drawing.Color.RoyalBlue;
			this.amount.Name = "amount";
			this.amount.TextChanged += new System.EventHandler(this.amount_TextChanged);
			this.amount.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.amount_KeyPress);
			// 
			// label6
			// 
			resources.ApplyResources(this.label6, "label6");
			this.label6.Name = "label6";
			// 
			// txtSolution
			// 
			resources.ApplyResources(this.txtSolution, "txtSolution");
			this.txtSolution.Name = "txtSolution";
			// 
			// txtDescription
			// 
			resources.ApplyResources(this.txtDescription, "txtDescription");
			this.txtDescription.Name = "txtDescription";
			// 
			// datainputID
			// 
			resources.ApplyResources(this.datainputID, "datainputID");
			this.datainputID.Name = "datainputID";
			// 
			// label4
			// 
			resources.ApplyResources(this.label4, "label4");
			this.label4.Name = "label4";
			// 
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			// 
			// txtOtherActivity
			// 
			this.txtOtherActivity.BackColor = System.Drawing.SystemColors.Window;
			resources.ApplyResources(this.txtOtherActivity, "txtOtherActivity");
			this.txtOtherActivity.Name = "txtOtherActivity";
			// 
			// label5
			// 
			resources.ApplyResources(this.label5, "label5");
			this.label5.Name = "label5";
			// 
			// activity
			// 
			this.activity.BackColor = System.Drawing.Color.DarkSeaGreen;
			resources.ApplyResources(this.activity, "activity");
			this.activity.Name = "activity";
			// 
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.Name = "label2";
			// 
			// label1
			// 
			resources.ApplyResources(this.label1, "label1");
			this.label1.Name = "label1";
			// 
			// txtinfodate
			// 
			this.txtinfodate.BackColor = System.Drawing.Color.WhiteSmoke;
			resources.ApplyResources(this.txtinfodate, "txtinfodate");
			this.txtinfodate.Name = "txtinfodate";
			// 
			// infodate
			// 
			resources.ApplyResources(this.infodate, "infodate");
			this.infodate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.infodate.Name = "infodate";
			this.infodate.ValueChanged += new System.EventHandler(this.infodate_ValueChanged);
			// 
			// label10
			// 
			resources.ApplyResources(this.label10, "label10");
			this.label10.Name = "label10";
			// 
			// cmbStatus
			// 
			this.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			resources.ApplyResources(this.cmbStatus, "cmbStatus");
			this.cmbStatus.FormattingEnabled = true;
			this.cmbStatus.Name = "cmbStatus";
			this.cmbStatus.TextChanged += new System.EventHandler(this.cmbStatus_TextChanged);
			// 
			// clear
			// 
			resources.ApplyResources(this.clear, "clear");
			this.clear.Image = global::User.Properties.Resources.trash;
			this.clear.Name = "clear";
			this.clear.UseVisualStyleBackColor = true;
			this.clear.Click += new System.EventHandler(this.clear_Click);
			// 
			// btnSave
			// 
			resources.ApplyResources(this.btnSave, "btnSave");
			this.btnSave.Image = global::User.Properties.Resources.save;
			this.btnSave.Name = "btnSave";
			this.btnSave.UseVisualStyleBackColor = true;
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// StorageActivity1
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.Gainsboro;
			this.Controls.Add(this.cmbStatus);
			this.Controls.Add(this.label10);
			this.Controls.Add(this.clear);
			this.Controls.Add(this.txtinfodate);
			this.Controls.Add(this.infodate);
			this.Controls.Add(this.btnSave);
			this.Controls.Add(this.amount2);
			this.Controls.Add(this.amount1);
			this.Controls.Add(this.amount);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.txtSolution);
			this.Controls.Add(this.txtDescription);
			this.Controls.Add(this.datainputID);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.txtOtherActivity);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.activity);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.DoubleBuffered = true;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "StorageActivity1";
			this.ShowIcon = false;
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.StorageActivity1_FormClosed);
			this.Load += new System.EventHandler(this.StorageActivity1_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion

	}
}
