/*
 * Shows a form that records one "IN" activity for each row selected in StorageHistory.adg, and
 * lists earlier activity for the same data-input key in a grid. On load it reads values from
 * static controls on StorageHistory and Main. It fills StorageActivity and StorageDetails through
 * adapters that share the single connection cs, writes a DataInputID onto the StorageActivity row
 * with the current ID, and loads the history through a stored procedure. Typing an amount
 * recomputes a hidden running total and proposes CLOSED or OPEN. Saving updates StorageDetails,
 * inserts the activity rows and resets Status for the whole DataInputID group in one transaction;
 * closing restores StorageHistory's controls.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Data.SqlClient;
using System.Resources;
using System.Reflection;

namespace User
{
	/// <summary>
	/// Load reads StorageHistory's and Main's static controls directly, so those controls must
	/// exist and hold the current selection before this form is shown.
	/// </summary>
	public class StorageActivity2 : System.Windows.Forms.Form
	{
		/// <summary>
		/// Supplies Pattern3 for the history stored procedure, and the login date, time and user
		/// stamped on every inserted row.
		/// </summary>
		ApplicationData maindata = ApplicationData.getInstance();
		private System.Windows.Forms.TextBox datainputID;
		private System.Windows.Forms.TextBox ID;
		private System.Windows.Forms.TextBox year;
		private System.Windows.Forms.TextBox code;
		private System.Windows.Forms.TextBox txtAmount;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.DateTimePicker infodate;
		private System.Windows.Forms.TextBox txtinfodate;
		private System.Windows.Forms.TextBox amount;
		private System.Windows.Forms.TextBox sum;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.TextBox amount1;
		private System.Windows.Forms.TextBox codeID;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Button btnSave;
		private System.Windows.Forms.ComboBox cmbStatus;
		private System.Windows.Forms.RichTextBox txtSolution;
		private System.Windows.Forms.RichTextBox txtDescription;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.TextBox activity;
		/// <summary>
		/// Holds every StorageActivity row; ActivityBS is filtered to one ID in Load so that
		/// cmbStatus binds to that row's Status.
		/// </summary>
		DataSet dsActivity = new DataSet();
		/// <summary>
		/// One connection shared by every adapter and command, built from Login.ip.Text when the
		/// form is constructed. Calling Open on an already open SqlConnection throws, so the
		/// explicit Open and Close calls in Load and btnSave_Click must stay paired.
		/// </summary>
		SqlConnection cs = new SqlConnection(Login.ip.Text);
		SqlDataAdapter daActivity = new SqlDataAdapter();
		BindingSource ActivityBS = new BindingSource();
		/// <summary>
		/// Holds StorageDetails; DetailsBS is filtered by Code so that codeID shows the ID that
		/// btnSave_Click uses as the key for its update.
		/// </summary>
		DataSet dsDetails = new DataSet();
		SqlDataAdapter daDetails = new SqlDataAdapter();
		BindingSource DetailsBS = new BindingSource();
		
		private System.Windows.Forms.DataGridView dg;
		
		/// <summary>
		/// Receives the stored-procedure result that the grid dg displays.
		/// </summary>
		DataSet dsActivity1 = new DataSet();
		SqlDataAdapter daActivity1 = new SqlDataAdapter();
		BindingSource Activity1BS = new BindingSource();
		private System.Windows.Forms.Button clear;
		/// <summary>
		/// Looks up localized message and label text in the "User.Users1" resources; GetString
		/// returns null for a missing key.
		/// </summary>
		ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
		private System.ComponentModel.IContainer components = null;
		
		public StorageActivity2()
		{
			InitializeComponent();
		}

		/// <summary>
		/// The order matters: tables are filled and bindings added before the filters are set, and
		/// the DataInputID is written before the history query uses it.
		/// </summary>
		void StorageActivity2_Load(object sender, System.EventArgs e)
		{
			label1.Text = Main.storagehistory1.Columns["Description"].HeaderText;
			label2.Text = Main.storagehistory1.Columns["Solution"].HeaderText;

			label5.Text = Main.storagehistory1.Columns["Activity"].HeaderText;
			label3.Text = Main.storagehistory1.Columns["OtherActivity"].HeaderText;
			label4.Text = Main.storagehistory1.Columns["Status"].HeaderText;
			
			label6.Text = Main.storagehistory1.Columns["Amount"].HeaderText;
			string amounttofullfillorder = rm.GetString("amounttofullfillorder");
			string orderamount = rm.GetString("orderamount");
			
			// Fill opens and closes cs itself when the connection is closed. It loads whole
			// tables, and all narrowing happens client-side in the binding sources.
			daActivity.SelectCommand = new SqlCommand("SELECT * from StorageActivity", cs);
			dsActivity.Clear();
			daActivity.Fill(dsActivity);
			ActivityBS.DataSource = dsActivity.Tables[0];

			daDetails.SelectCommand = new SqlCommand("SELECT * from StorageDetails", cs);
			dsDetails.Clear();
			daDetails.Fill(dsDetails);
			DetailsBS.DataSource = dsDetails.Tables[0];
			
			code.Text = StorageHistory.w8.Text;
			// Picks the target amount that btnSave_Click and txtAmount_TextChanged compare the
			// entered amount with. The target is w11 when that box is non-empty, and w10
			// otherwise.
			if(StorageHistory.w11.Text == "")
			{
				label7.Text = amounttofullfillorder;
				amount1.Text = StorageHistory.w10.Text;//available code amount
			}
			else
			{
				label7.Text = orderamount;
				amount1.Text = StorageHistory.w11.Text;//available order amount
			}
			codeID.DataBindings.Clear();
			codeID.DataBindings.Add(new Binding("Text", DetailsBS, "ID"));
			// Single quotes are doubled as the DataView filter syntax requires; a code A'1 becomes
			// Code = 'A''1'.
			DetailsBS.Filter = "Code = '" + code.Text.Replace("'", "''") + "'";
			
			amount.Text = StorageHistory.w12.Text;//total amount added so far
			
			if(amount.Text == "")
			{
				amount.Text = "0";
			}
			
			// The hidden boxes still hold values that later steps read (ID, datainputID, code,
			// codeID, sum). The fixed "IN" in activity goes into every inserted row.
			ID.Hide();
			year.Hide();
			datainputID.Hide();
			activity.Text = "IN";
			code.Hide();
			codeID.Hide();
			sum.Hide();
			txtinfodate.Hide();
			infodate.Hide();
			clear.Hide();
			amount.Hide();
			label10.Hide();
			
			// With no existing key in w3, a new key is built from year and ID, so year 2020 and ID
			// 57 give "2020_57". Otherwise w3 is reused as the key.
			if(StorageHistory.w3.Text == "")
			{
				ID.Text = StorageHistory.w1.Text;
				year.Text = StorageHistory.w2.Text;
				cmbStatus.DataBindings.Clear();
				cmbStatus.DataBindings.Add(new Binding("Text", ActivityBS, "Status"));

				datainputID.Text = year.Text + "_" + ID.Text;

				// Runs directly on cs rather than through the adapter's Update. dsActivity was
				// filled before this statement, so the in-memory rows do not show the new
				// DataInputID.
				daActivity.UpdateCommand = new SqlCommand("UPDATE StorageActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
				daActivity.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID.Text;
				daActivity.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
				cs.Open();
				daActivity.UpdateCommand.ExecuteNonQuery();
				cs.Close();
				
				// Applied after cmbStatus is bound, so the combo shows the Status of the first
				// StorageActivity row with this ID.
				ActivityBS.Filter = "ID = '" + ID.Text.Replace("'", "''") + "'";
			}
			else
			{
				if(StorageHistory.w3.Text != "")
				{
					ID.Text = StorageHistory.w1.Text;
					datainputID.Text = StorageHistory.w3.Text;
					cmbStatus.DataBindings.Clear();
					cmbStatus.DataBindings.Add(new Binding("Text", ActivityBS, "Status"));

					daActivity.UpdateCommand = new SqlCommand("UPDATE StorageActivity SET DataInputID = @DataInputID WHERE ID = @ID", cs);
					daActivity.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = ID.Text;
					daActivity.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = StorageHistory.w3.Text;
					cs.Open();
					daActivity.UpdateCommand.ExecuteNonQuery();
					cs.Close();
					
					ActivityBS.Filter = "ID = '" + ID.Text.Replace("'", "''") + "'";
				}
			}
			
			// Both parameters are NVARCHAR(MAX) (size -1) and InputOutput, but only their input
			// values are used here. Fill opens and closes the connection for the call.
			SqlCommand cmd = new SqlCommand("storagehistoryinfodate1_proc", cs);
			cmd.CommandType = CommandType.StoredProcedure;
			SqlParameter param1 = new SqlParameter("@patternid", SqlDbType.NVarChar,-1);
			SqlParameter param2 = new SqlParameter("@activityID", SqlDbType.NVarChar,-1);
			param1.Direction = ParameterDirection.InputOutput;
			param2.Direction = ParameterDirection.InputOutput;
			param1.Value = maindata.Pattern3;
			param2.Value = datainputID.Text;
			cmd.Parameters.Add(param1);
			cmd.Parameters.Add(param2);
			daActivity1.SelectCommand = cmd;
			dsActivity1.Clear();
			daActivity1.Fill(dsActivity1,"DataActivity");
			Activity1BS.DataSource = dsActivity1.Tables["DataActivity"];
			dg.DataSource = Activity1BS;
		}

		/// <summary>
		/// Runs on every close, whether after a save or not. It brings StorageHistory's buttons and
		/// labels back and raises bat2's Click through PerformClick.
		/// </summary>
		void StorageActivity2_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
			StorageHistory.pan1.SendToBack();
			StorageHistory.bat2.Show();
			StorageHistory.bat2.PerformClick();
			StorageHistory.bat1.Show();
			StorageHistory.bat3.Show();
			StorageHistory.bat5.Show();
			StorageHistory.l2.Show();
			StorageHistory.l3.Show();
			StorageHistory.w14.Show();
			StorageHistory.w15.Show();
		}

		/// <summary>
		/// Setting the empty txtAmount to "0" fires txtAmount_TextChanged, which recomputes sum and
		/// the status. After that, only an empty cmbStatus shows the checkamount warning.
		/// </summary>
		void btnSave_Click(object sender, System.EventArgs e)
		{
			string checkamount = rm.GetString("checkamount");
			string orderamount = rm.GetString("orderamount");
			string warning = rm.GetString("warning");
			string saving = rm.GetString("saving");
			string confirm = rm.GetString("confirm");
			if (txtAmount.Text == ""){txtAmount.Text = "0";}
			if(amount1.Text == ""){amount1.Text = "0";}
			if(cmbStatus.Text == "" || txtAmount.Text == "")
			{
				MessageBox.Show(checkamount,warning);
			}
			else
			{
				DialogResult dr = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
				
				if(dr == DialogResult.Yes)
				{
					// Stores the running total from sum, not the typed amount: a previous total of
					// 5 plus an entry of 3 writes "8" to the StorageDetails row whose ID is in
					// codeID.
					daDetails.UpdateCommand = new SqlCommand("UPDATE StorageDetails SET Code = @Code, Amount = @Amount WHERE ID = @ID", cs);
					daDetails.UpdateCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = code.Text;
					daDetails.UpdateCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = sum.Text;
					daDetails.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = codeID.Text;
					// All three statements share tr, and each command's Transaction must be set
					// because SqlClient rejects commands on a connection with a pending local
					// transaction. If anything throws before Commit, the finally block closes cs,
					// which rolls back the uncommitted work; the exception propagates and the form
					// stays open.
					SqlTransaction tr = null;
					try
					{
					cs.Open();
					tr = cs.BeginTransaction();
					daDetails.UpdateCommand.Transaction = tr;
					daDetails.UpdateCommand.ExecuteNonQuery();
					
					// The VALUES list has no column list, so its order must match the table's
					// column order. One command is reused, and its parameters are cleared for each
					// row.
					daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);

					// With no selected rows, nothing is inserted, but the details update and the
					// group status update still run.
					foreach(DataGridViewRow row in StorageHistory.adg.SelectedRows)
					{
						daActivity.InsertCommand.Parameters.Clear();
						daActivity.InsertCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = row.Cells["Code"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = txtAmount.Text;
						daActivity.InsertCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = row.Cells["SN"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Supplier", SqlDbType.NVarChar).Value = row.Cells["Supplier"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Manufacturer", SqlDbType.NVarChar).Value = row.Cells["Manufacturer"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Type", SqlDbType.NVarChar).Value = row.Cells["Type"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Tax", SqlDbType.NVarChar).Value = row.Cells["Tax"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Purchase", SqlDbType.NVarChar).Value = row.Cells["Purchase"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Selling", SqlDbType.NVarChar).Value = row.Cells["Selling"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@VAT", SqlDbType.NVarChar).Value = row.Cells["VAT"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Discount", SqlDbType.NVarChar).Value = row.Cells["Discount"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = row.Cells["Remark"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = maindata.Logindate;
						daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value =  maindata.Logintime;
						daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
						daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
						daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = txtSolution.Text;
						daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = activity.Text;
						daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = row.Cells["OtherActivity"].Value.ToString();
						// Compares strings, not numbers: a target of "10" with an entry of "10"
						// gives CLOSED, while "4" gives OPEN. The saved status comes from this
						// comparison, not from the cmbStatus selection.
						if(txtAmount.Text == amount1.Text)
						{
							daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
						}
						else
						{
							daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "OPEN";
						}

						daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = StorageHistory.w6.Text;
						daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = StorageHistory.w7.Text;
						daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = row.Cells["Collumn1"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = row.Cells["Collumn2"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = row.Cells["Collumn3"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = row.Cells["Collumn4"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = row.Cells["Collumn5"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = row.Cells["Collumn6"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = row.Cells["Collumn7"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = row.Cells["Collumn8"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = row.Cells["Collumn9"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = row.Cells["Collumn10"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = row.Cells["Collumn11"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = row.Cells["Collumn12"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = row.Cells["Collumn13"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = row.Cells["Collumn14"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = row.Cells["Collumn15"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = row.Cells["Collumn16"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = row.Cells["Collumn17"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = row.Cells["Collumn18"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = row.Cells["Collumn19"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = row.Cells["Collumn20"].Value.ToString();
						daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
						daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = StorageHistory.w4.Text;
						// Year and the three ID columns are always written as empty strings.
						daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = "";
						daActivity.InsertCommand.Parameters.Add("@supplierID", SqlDbType.NVarChar).Value = "";
						daActivity.InsertCommand.Parameters.Add("@manufacturerID", SqlDbType.NVarChar).Value = "";
						daActivity.InsertCommand.Parameters.Add("@typeID", SqlDbType.NVarChar).Value = "";
						// txtinfodate holds a date only while cmbStatus shows INFO, because
						// cmbStatus_TextChanged clears it otherwise. Any other status therefore
						// saves NULL.
						if(txtinfodate.Text != "")
						{
							daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = txtinfodate.Text;
						}
						else
						{
							daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
						}
						daActivity.InsertCommand.Transaction = tr;
						daActivity.InsertCommand.ExecuteNonQuery();
					}

					// Gives every row with this DataInputID, including the rows just inserted, the
					// same CLOSED or OPEN status.
					daActivity.UpdateCommand = new SqlCommand("UPDATE StorageActivity SET Status = @Status WHERE DataInputID = @DataInputID", cs);
					if(txtAmount.Text == amount1.Text)
					{
						daActivity.UpdateCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
					}
					else
					{
						daActivity.UpdateCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "OPEN";
					}
					daActivity.UpdateCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
					daActivity.UpdateCommand.Transaction = tr;
					daActivity.UpdateCommand.ExecuteNonQuery();
					tr.Commit();
					}
					finally
					{
					cs.Close();
					}
					// Reached only after a successful commit, and it raises FormClosed.
					this.Close();
				}
			}
		}
		
		/// <summary>
		/// Assigning cmbStatus.Text raises cmbStatus_TextChanged, so moving away from INFO also
		/// clears the date. The total is the previous total plus the entry: amount "5" and entry
		/// "3" give sum "8"; an empty entry leaves the sum at 5.
		/// </summary>
		void txtAmount_TextChanged(object sender, System.EventArgs e)
		{
			if(txtAmount.Text == amount1.Text)
			{
				cmbStatus.Text = "CLOSED";
			}
			else
			{
				cmbStatus.Text = "OPEN";
			}
			double summation = Convert.ToDouble(amount.Text);
			if(txtAmount.Text != "")
			{
				summation = summation + Convert.ToDouble(txtAmount.Text);
			}
			sum.Text = summation.ToString();
		}

		/// <summary>
		/// Lets through only digits, backspace (8) and Enter (13); setting Handled drops every
		/// other key, so decimal points and minus signs cannot be typed.
		/// </summary>
		void txtAmount_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			char ch = e.KeyChar;
			if(!(Char.IsDigit(ch) || ch == 8 || ch == 13))
			{
				e.Handled = true;
			}
		}

		/// <summary>
		/// Copies the picked date as a short date string in the current culture; btnSave_Click
		/// sends that text as a SQL Date.
		/// </summary>
		void infodate_ValueChanged(object sender, System.EventArgs e)
		{
			txtinfodate.Text = infodate.Value.ToShortDateString();
		}

		/// <summary>
		/// Shows the date controls only for INFO. Any other status clears the date so that it is
		/// not saved.
		/// </summary>
		void cmbStatus_TextChanged(object sender, System.EventArgs e)
		{
			if(cmbStatus.Text == "INFO")
			{
				txtinfodate.Show();
				infodate.Show();
				clear.Show();
				label10.Show();
			}
			else
			{
				txtinfodate.Clear();
				txtinfodate.Hide();
				infodate.Hide();
				clear.Hide();
				label10.Hide();
			}
		}

		/// <summary>
		/// The text box is cleared after ResetText, so it ends up empty even if the reset raises
		/// ValueChanged and writes a date into it.
		/// </summary>
		void clear_Click(object sender, System.EventArgs e)
		{
			infodate.ResetText();
			txtinfodate.Clear();
		}

		/// <summary>
		/// components is disposed only when the designer created it; base.Dispose disposes the
		/// child controls.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Creates the controls, applies the localized layout and text from the form's resources,
		/// and wires every event handler, including Load and FormClosed. Removing a handler line
		/// here stops that method from running.
		/// </summary>
		void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StorageActivity2));
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			this.label7 = new System.Windows.Forms.Label();
			this.txtAmount = new System.Windows.Forms.TextBox();
			this.amount1 = new System.Windows.Forms.TextBox();
			this.codeID = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.code = new System.Windows.Forms.TextBox();
			this.year = new System.Windows.Forms.TextBox();
			this.ID = new System.Windows.Forms.TextBox();
			this.datainputID = new System.Windows.Forms.TextBox();
			this.txtSolution = new System.Windows.Forms.RichTextBox();
			this.txtDescription = new System.Windows.Forms.RichTextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.cmbStatus = new System.Windows.Forms.ComboBox();
			this.label5 = new System.Windows.Forms.Label();
			this.activity = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.txtinfodate = new System.Windows.Forms.TextBox();
			this.infodate = new System.Windows.Forms.DateTimePicker();
			this.sum = new System.Windows.Forms.TextBox();
			this.amount = new System.Windows.Forms.TextBox();
			this.label10 = new System.Windows.Forms.Label();
			this.clear = new System.Windows.Forms.Button();
			this.btnSave = new System.Windows.Forms.Button();
			this.label3 = new System.Windows.Forms.Label();
			this.dg = new System.Windows.Forms.DataGridView();
			((System.ComponentModel.ISupportInitialize)(this.dg)).BeginInit();
			this.SuspendLayout();
			// 
			// label7
			// 
			resources.ApplyResources(this.label7, "label7");
			this.label7.Name = "label7";
			// 
			// txtAmount
			// 
			resources.ApplyResources(this.txtAmount, "txtAmount");
			this.txtAmount.BackColor = System.Drawing.Color.WhiteSmoke;
			this.txtAmount.ForeColor = System.Drawing.Color.RoyalBlue;
			this.txtAmount.Name = "txtAmount";
			this.txtAmount.TextChanged += new System.EventHandler(this.txtAmount_TextChanged);
			this.txtAmount.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtAmount_KeyPress);
			// 
			// amount1
			// 
			resources.ApplyResources(this.amount1, "amount1");
			this.amount1.BackColor = System.Drawing.Color.WhiteSmoke;
			this.amount1.ForeColor = System.Drawing.Color.RoyalBlue;
			this.amount1.Name = "amount1";
			this.amount1.ReadOnly = true;
			// 
			// codeID
			// 
			resources.ApplyResources(this.codeID, "codeID");
			this.codeID.Name = "codeID";
			// 
			// label6
			// 
			resources.ApplyResources(this.label6, "label6");
			this.label6.Name = "label6";
			// 
			// code
			// 
			resources.ApplyResources(this.code, "code");
			this.code.Name = "code";
			// 
			// year
			// 
			resources.ApplyResources(this.year, "year");
			this.year.Name = "year";
			// 
			// ID
			// 
			resources.ApplyResources(this.ID, "ID");
			this.ID.Name = "ID";
			// 
			// datainputID
			// 
			resources.ApplyResources(this.datainputID, "datainputID");
			this.datainputID.Name = "datainputID";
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
			// label4
			// 
			resources.ApplyResources(this.label4, "label4");
			this.label4.Name = "label4";
			// 
			// cmbStatus
			// 
			resources.ApplyResources(this.cmbStatus, "cmbStatus");
			this.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbStatus.FormattingEnabled = true;
			this.cmbStatus.Items.AddRange(new object[] {
									resources.GetString("cmbStatus.Items"),
									resources.GetString("cmbStatus.Items1")});
			this.cmbStatus.Name = "cmbStatus";
			this.cmbStatus.TextChanged += new System.EventHandler(this.cmbStatus_TextChanged);
			// 
			// label5
			// 
			resources.ApplyResources(this.label5, "label5");
			this.label5.Name = "label5";
			// 
			// activity
			// 
			resources.ApplyResources(this.activity, "activity");
			this.activity.BackColor = System.Drawing.Color.DarkSeaGreen;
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
			resources.ApplyResources(this.txtinfodate, "txtinfodate");
			this.txtinfodate.BackColor = System.Drawing.Color.WhiteSmoke;
			this.txtinfodate.Name = "txtinfodate";
			// 
			// infodate
			// 
			resources.ApplyResources(this.infodate, "infodate");
			this.infodate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.infodate.Name = "infodate";
			this.infodate.ValueChanged += new System.EventHandler(this.infodate_ValueChanged);
			// 
			// sum
			// 
			resources.ApplyResources(this.sum, "sum");
			this.sum.Name = "sum";
			// 
			// amount
			// 
			resources.ApplyResources(this.amount, "amount");
			this.amount.Name = "amount";
			// 
			// label10
			// 
			resources.ApplyResources(this.label10, "label10");
			this.label10.Name = "label10";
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
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			// 
			// dg
			// 
			resources.ApplyResources(this.dg, "dg");
			this.dg.AllowUserToAddRows = false;
			this.dg.AllowUserToDeleteRows = false;
			this.dg.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
			this.dg.BackgroundColor = System.Drawing.Color.White;
			this.dg.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken;
			this.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle1.BackColor = System.Drawing.Color.White;
			dataGridViewCellStyle1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
			dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightGreen;
			dataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black;
			dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.dg.DefaultCellStyle = dataGridViewCellStyle1;
			this.dg.MultiSelect = false;
			this.dg.Name = "dg";
			this.dg.ReadOnly = true;
			this.dg.RowHeadersVisible = false;
			this.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			// 
			// StorageActivity2
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.Gainsboro;
			this.Controls.Add(this.label3);
			this.Controls.Add(this.dg);
			this.Controls.Add(this.label10);
			this.Controls.Add(this.amount);
			this.Controls.Add(this.sum);
			this.Controls.Add(this.clear);
			this.Controls.Add(this.txtinfodate);
			this.Controls.Add(this.infodate);
			this.Controls.Add(this.btnSave);
			this.Controls.Add(this.label7);
			this.Controls.Add(this.txtAmount);
			this.Controls.Add(this.amount1);
			this.Controls.Add(this.codeID);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.code);
			this.Controls.Add(this.year);
			this.Controls.Add(this.ID);
			this.Controls.Add(this.datainputID);
			this.Controls.Add(this.txtSolution);
			this.Controls.Add(this.txtDescription);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.cmbStatus);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.activity);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "StorageActivity2";
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.StorageActivity2_FormClosed);
			this.Load += new System.EventHandler(this.StorageActivity2_Load);
			((System.ComponentModel.ISupportInitialize)(this.dg)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
