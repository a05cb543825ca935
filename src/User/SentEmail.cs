/*
 * Asks SQL Server stored procedures how many sent-email records match the current view, and writes
 * the figure into the nlast label. Each count method picks its procedure from maindata.Userlevel.
 * The values "USER" and "ADMIN" get a procedure tied to the logged-in name, and any other level
 * gets one that is not. The methods differ only in the filter they send: none, a free-text filter,
 * a single date, or a set of checkbox-gated fields. All of them share the one SqlConnection cs,
 * opening it just before ExecuteScalar and closing it right after. Only records reads the mail
 * binding source, turning its row count into label1.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Reflection;
using System.Security.Principal;
using System.Resources;
using System.Management;
using System.Data.SqlClient;

namespace User
{
	public partial class SentEmail : System.Windows.Forms.Form
	{
		DataGridView dg;
		Label label1;
		ComboBox cmbCompany;
		Label label2;
		Label label20;
		ComboBox cmbFilter;
		DateTimePicker datefilter;
		RichTextBox filter;
		ComboBox cmbDepartment;
		Panel panel2;
		Button first;
		Button previous;
		Button last;
		Button next;
		Label label3;
		TextBox page;
		ComboBox size;
		Button btnGo;
		/// <summary>
		/// Every count method overwrites this label's Text with the scalar its procedure returns.
		/// </summary>
		Label nlast;
		Label nfirst;
		TextBox Idcompany1;
		TextBox multiple;
		GroupBox gb;
		RadioButton r13;
		RadioButton r12;
		RadioButton r11;
		RadioButton r10;
		RadioButton r9;
		RadioButton r8;
		RadioButton r7;
		RadioButton r6;
		RadioButton r5;
		RadioButton r4;
		RadioButton r3;
		RadioButton r2;
		RadioButton r1;
		RadioButton r0;
		TextBox arrows;
		Panel panel3;
		CheckBox c16;
		TextBox pattern;
		CheckBox c12;
		TextBox message;
		CheckBox c7;
		TextBox emailto;
		Label label4;
		Label label5;
		CheckBox c5;
		CheckBox c15;
		CheckBox c14;
		CheckBox c13;
		CheckBox c10;
		CheckBox c9;
		CheckBox c11;
		CheckBox c8;
		TextBox databaseusername;
		TextBox office;
		TextBox department;
		TextBox company;
		TextBox lastname;
		TextBox firstname;
		TextBox subject;
		TextBox username;
		CheckBox c6;
		CheckBox c4;
		CheckBox c3;
		CheckBox c2;
		CheckBox c1;
		TextBox emailfrom;
		TextBox timeTo;
		TextBox timeFrom;
		TextBox dateTo;
		TextBox dateFrom;
		DateTimePicker date2;
		DateTimePicker date1;
		Button btnClear;
		Button btnFilter;
		Button btnReload;
		Button multiplefilter;
		ContextMenuStrip contextMenuStrip1;
		ToolStripMenuItem refreshmenu;
		ToolStripMenuItem filtermenu;
		TextBox ID;
		Panel panel1;
		Button btnprevious;
		Button btnnext;
		Label label19;
		TextBox flowsubject;
		Label label18;
		TextBox flowpattern;
		Label label17;
		TextBox flowoffice;
		Label label16;
		TextBox flowdepartment;
		Label label15;
		TextBox flowcompany;
		Label label14;
		TextBox flowlastname;
		Label label13;
		TextBox flowfirstname;
		Label label12;
		TextBox flowusername;
		Label label11;
		TextBox flowemailfrom;
		Label label10;
		TextBox flowemailto;
		Label label9;
		TextBox flowdatabaseuser;
		Label label8;
		TextBox flowtime;
		Label label7;
		TextBox flowdate;
		RichTextBox flowmessage;
		ToolStripMenuItem viewmenu;
		Button btnBack;
		ListBox listBox1;
		ToolStripMenuItem print;
		TextBox txtexport;
		DataSet dsPattern = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip.Text once, when this field is initialised
        /// with the form, so a later edit of that control doesn't reach this form. Because every
        /// count method opens and closes this same object, opening it while it is already open
        /// throws InvalidOperationException.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
		SqlDataAdapter daPattern = new SqlDataAdapter();
		BindingSource PatternBS = new BindingSource();
        DataSet dsMail = new DataSet();
        SqlDataAdapter daMail = new SqlDataAdapter();
        BindingSource MailBS = new BindingSource();
        DataSet dsDepartment1 = new DataSet();
        SqlDataAdapter daDepartment1 = new SqlDataAdapter();
        BindingSource Department1BS = new BindingSource();
        DataSet dsCompany1 = new DataSet();
        SqlDataAdapter daCompany1 = new SqlDataAdapter();
        BindingSource Company1BS = new BindingSource();
		/// <summary>
		/// Userlevel and Username are read from this object each time a count method runs, so the
		/// branch taken follows their values at call time, not at form creation.
		/// </summary>
		ApplicationData maindata = ApplicationData.getInstance();
		
		/// <summary>
		/// Looks up resources named User.Users1 inside the assembly that holds this form.
		/// </summary>
		ResourceManager rm = new ResourceManager("User.Users1", Assembly.GetExecutingAssembly());
		System.ComponentModel.IContainer components = null;
		
		/// <summary>
		/// Field initialisers such as cs and the DataSet, adapter and BindingSource fields run
		/// before this body, so they exist before InitializeComponent builds the controls.
		/// </summary>
		public SentEmail()
		{
			//
			// The InitializeComponent() call is required for Windows Forms designer support.
			//
            InitializeComponent();
		}
		
		/// <summary>
		/// Shows how many items MailBS currently exposes, which is the client-side list, not the
		/// server-side total that the count methods place in nlast.
		/// </summary>
		void records()
        {
			label1.Text = MailBS.Count.ToString();
		}
		
		/// <summary>
		/// Gets the unfiltered count. The result comes from the first column of the first row
		/// through ExecuteScalar, and the parameters' output values are never read back.
		/// </summary>
		void count()
        {
            // The comparison is exact and case-sensitive. For example, "USER" or "ADMIN" take this
            // branch, while "User", "GUEST" or a null Userlevel fall through to the else branch
            // and its procedure without a name parameter.
            if (maindata.Userlevel == "USER" || maindata.Userlevel == "ADMIN")
            {
                SqlCommand countCmd = new SqlCommand("usercountemail_proc", cs);
                countCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter username0 = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
                // InputOutput still sends the values in. Nothing here reads them back after
                // execution.
                size0.Direction = ParameterDirection.InputOutput; 
                username0.Direction = ParameterDirection.InputOutput;
                size0.Value = size.Text;
                // The name sent is the one held in maindata, not any text the user typed on this
                // form.
                username0.Value = maindata.Username;
                countCmd.Parameters.Add(size0);
                countCmd.Parameters.Add(username0);
                cs.Open();
                // If the procedure returns no row, ExecuteScalar yields null and the ToString call
                // throws. A database NULL becomes DBNull, whose ToString gives an empty label.
                nlast.Text = countCmd.ExecuteScalar().ToString();
                cs.Close();
            }
            else
            {
                // This branch sends only the page size, with no @databaseusername.
                SqlCommand countCmd = new SqlCommand("admincountemail_proc", cs);
                countCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
                size0.Direction = ParameterDirection.InputOutput;
                size0.Value = size.Text;
                countCmd.Parameters.Add(size0);
                cs.Open();
                nlast.Text = countCmd.ExecuteScalar().ToString();
                cs.Close();
            }
			
		}
		
		void countfilter()
        {
            if (maindata.Userlevel == "USER" || maindata.Userlevel == "ADMIN")
            {
                SqlCommand countCmd = new SqlCommand("usercountsentemailfilter_proc", cs);
                countCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter username0 = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
                SqlParameter filter0 = new SqlParameter("@filter", SqlDbType.NVarChar, -1);
                size0.Direction = ParameterDirection.InputOutput;
                username0.Direction = ParameterDirection.InputOutput;
                filter0.Direction = ParameterDirection.InputOutput;
                size0.Value = size.Text;
                username0.Value = maindata.Username;
                // An empty box is sent as an empty string, not as DBNull, so the procedure
                // receives a value even when the user typed nothing.
                filter0.Value = filter.Text;
                countCmd.Parameters.Add(size0);
                countCmd.Parameters.Add(username0);
                countCmd.Parameters.Add(filter0);
                cs.Open();
                nlast.Text = countCmd.ExecuteScalar().ToString();
                cs.Close();
            }
            else
            {
                SqlCommand countCmd = new SqlCommand("admincountsentemailfilter_proc", cs);
                countCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter filter0 = new SqlParameter("@filter", SqlDbType.NVarChar, -1);
                size0.Direction = ParameterDirection.InputOutput;
                filter0.Direction = ParameterDirection.InputOutput;
                size0.Value = size.Text;
                filter0.Value = filter.Text;
                countCmd.Parameters.Add(size0);
                countCmd.Parameters.Add(filter0);
                cs.Open();
                nlast.Text = countCmd.ExecuteScalar().ToString();
                cs.Close();
            }
			
		}
		
		/// <summary>
		/// Counts records for one date picked in datefilter. Unlike count and countfilter, both of
		/// its branches then call records, so label1 is refreshed too.
		/// </summary>
		void datefilters()
        {
            if (maindata.Userlevel == "USER" || maindata.Userlevel == "ADMIN")
            {
                SqlCommand countCmd = new SqlCommand("usercountdateemail_proc", cs);
                countCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter username0 = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
                // The Date type makes SqlClient convert the value sent to a date when the command
                // runs.
                SqlParameter filter0 = new SqlParameter("@filter", SqlDbType.Date);
                size0.Direction = ParameterDirection.InputOutput;
                username0.Direction = ParameterDirection.InputOutput;
                filter0.Direction = ParameterDirection.InputOutput;
                size0.Value = size.Text;
                username0.Value = maindata.Username;
                // The picker's Text is its formatted display string, not its DateTime Value.
                // SqlClient has to parse that text into the Date parameter, so the picker's format
                // decides what is sent.
                filter0.Value = datefilter.Text;
                countCmd.Parameters.Add(size0);
                countCmd.Parameters.Add(username0);
                countCmd.Parameters.Add(filter0);
                cs.Open();
                nlast.Text = countCmd.ExecuteScalar().ToString();
                cs.Close();
                // Runs after the connection is closed, so it reflects MailBS as it stands and
                // doesn't touch the database.
                records();
            }
            else
            {
                SqlCommand countCmd = new SqlCommand("admincountdateemail_proc", cs);
                countCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
                SqlParameter filter0 = new SqlParameter("@filter", SqlDbType.Date);
                size0.Direction = ParameterDirection.InputOutput;
                filter0.Direction = ParameterDirection.InputOutput;
                size0.Value = size.Text;
                filter0.Value = datefilter.Text;
                countCmd.Parameters.Add(size0);
                countCmd.Parameters.Add(filter0);
                cs.Open();
                nlast.Text = countCmd.ExecuteScalar().ToString();
                cs.Close();
                records();
            }
		}
		
		/// <summary>
		/// Builds a count from up to sixteen optional criteria. The Checked state of each checkbox
		/// decides whether the matching input's value is sent or DBNull.Value is sent instead,
		/// which leaves that criterion to the procedure's own handling of NULL.
		/// </summary>
		void countmultiplefilter()
        {
			// In this branch @databaseusername is filled from maindata.Username no matter what c5
			// shows, so user-level accounts can't count under another name here.
			if(maindata.Userlevel == "USER" || maindata.Userlevel == "ADMIN")
			{
				SqlCommand countCmd = new SqlCommand("usercountmultiplefilter_proc", cs);
    		            countCmd.CommandType = CommandType.StoredProcedure;
    		            SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
    					SqlParameter pagenum0 = new SqlParameter("@PageNum", SqlDbType.Int);
    		    		SqlParameter datefrom0 = new SqlParameter("@datefrom", SqlDbType.Date);
    					SqlParameter dateto0 = new SqlParameter("@dateto", SqlDbType.Date);
    		    		SqlParameter timefrom0 = new SqlParameter("@timefrom", SqlDbType.Time);
    					SqlParameter timeto0 = new SqlParameter("@timeto", SqlDbType.Time);
    					SqlParameter databaseusername0 = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
    		    		SqlParameter emailfrom0 = new SqlParameter("@emailfrom", SqlDbType.NVarChar, -1);
    					SqlParameter emailto0 = new SqlParameter("@emailto", SqlDbType.NVarChar, -1);
    		    		SqlParameter username0 = new SqlParameter("@username", SqlDbType.NVarChar, -1);
    					SqlParameter firstname0 = new SqlParameter("@firstname", SqlDbType.NVarChar, -1);
    		    		SqlParameter lastname0 = new SqlParameter("@lastname", SqlDbType.NVarChar, -1);
    					SqlParameter subject0 = new SqlParameter("@subject", SqlDbType.NVarChar, -1);
    		    		SqlParameter message0 = new SqlParameter("@message", SqlDbType.NVarChar, -1);
    					SqlParameter company0 = new SqlParameter("@company", SqlDbType.NVarChar, -1);
    		    		SqlParameter department0 = new SqlParameter("@department", SqlDbType.NVarChar, -1);
    					SqlParameter office0 = new SqlParameter("@office", SqlDbType.NVarChar, -1);
    		    		SqlParameter pattern0 = new SqlParameter("@pattern", SqlDbType.NVarChar, -1);
    		            
    		            // Every parameter is marked InputOutput, but only the scalar result is
    		            // used afterwards.
    		            size0.Direction = ParameterDirection.InputOutput; 
    		            pagenum0.Direction = ParameterDirection.InputOutput;
    		            datefrom0.Direction = ParameterDirection.InputOutput; 
    					dateto0.Direction = ParameterDirection.InputOutput;
    		            timefrom0.Direction = ParameterDirection.InputOutput; 
    					timeto0.Direction = ParameterDirection.InputOutput;
    		            databaseusername0.Direction = ParameterDirection.InputOutput; 
    		            emailfrom0.Direction = ParameterDirection.InputOutput; 
    					emailto0.Direction = ParameterDirection.InputOutput;
    		            username0.Direction = ParameterDirection.InputOutput; 
    					firstname0.Direction = ParameterDirection.InputOutput; 
    		            lastname0.Direction = ParameterDirection.InputOutput; 
    		            subject0.Direction = ParameterDirection.InputOutput; 
    		            message0.Direction = ParameterDirection.InputOutput;
    					company0.Direction = ParameterDirection.InputOutput;
    		            department0.Direction = ParameterDirection.InputOutput; 
    					office0.Direction = ParameterDirection.InputOutput;
    		            pattern0.Direction = ParameterDirection.InputOutput; 
    		            
    		            
    		            databaseusername0.Value = maindata.Username;
    		            size0.Value = size.Text;
    		            // @PageNum comes from the page box. It is the only count in this file that
    		            // sends a page number.
    		            pagenum0.Value = page.Text;
    		            // Worked case: with only c1 and c12 checked, @datefrom gets date1.Value
    		            // and @message gets message.Text. @dateto, @timefrom, @timeto, @emailfrom,
    		            // @emailto, @username, @firstname, @lastname, @subject, @company,
    		            // @department, @office and @pattern are all sent as DBNull.Value.
    		            if(c1.Checked == false)
    					{
    						datefrom0.Value = DBNull.Value;
    					}
    					else
    					{
    		            	// Sends the picker's DateTime Value, unlike datefilters, which sends
    		            	// the picker's Text.
    		            	datefrom0.Value = date1.Value;
    					}
    					if(c2.Checked == false)
    					{
    						dateto0.Value = DBNull.Value;
    					}
    					else
    					{
    						dateto0.Value = date2.Value;
    					}
    					if(c3.Checked == false)
    					{
    						timefrom0.Value = DBNull.Value;
    					}
    					else
    					{
    						// The time is sent as the raw box text, so what reaches the Time
    						// parameter depends on what was typed.
    						timefrom0.Value = timeFrom.Text;
    					}
    					if(c4.Checked == false)
    					{
    						timeto0.Value = DBNull.Value;
    					}
    					else
    					{
    						timeto0.Value = timeTo.Text;
    					}
    					if(c6.Checked == false)
    					{
    						emailfrom0.Value = DBNull.Value;
    					}
    					else
    					{
    						emailfrom0.Value = emailfrom.Text;
    					}
    					if(c7.Checked == false)
    					{
    						emailto0.Value = DBNull.Value;
    					}
    					else
    					{
    						emailto0.Value = emailto.Text;
    					}
    					if(c8.Checked == false)
    					{
    						username0.Value = DBNull.Value;
    					}
    					else
    					{
    						username0.Value = username.Text;
    					}
    					if(c9.Checked == false)
    					{
    						firstname0.Value = DBNull.Value;
    					}
    					else
    					{
    						firstname0.Value = firstname.Text;
    					}
    					if(c10.Checked == false)
    					{
    						lastname0.Value = DBNull.Value;
    					}
    					else
    					{
    						lastname0.Value = lastname.Text;
    					}
    					if(c11.Checked == false)
    					{
    						subject0.Value = DBNull.Value;
    					}
    					else
    					{
    						subject0.Value = subject.Text;
    					}
    					if(c12.Checked == false)
    					{
    						message0.Value = DBNull.Value;
    					}
    					else
    					{
    						message0.Value = message.Text;
    					}
    					if(c13.Checked == false)
    					{
    						company0.Value = DBNull.Value;
    					}
    					else
    					{
    						company0.Value = company.Text;
    					}
    					if(c14.Checked == false)
    					{
    						department0.Value = DBNull.Value;
    					}
    					else
    					{
    						department0.Value = department.Text;
    					}
    					if(c15.Checked == false)
    					{
    						office0.Value = DBNull.Value;
    					}
    					else
    					{
    						office0.Value = office.Text;
    					}
    					if(c16.Checked == false)
    					{
    						pattern0.Value = DBNull.Value;
    					}
    					else
    					{
    						pattern0.Value = pattern.Text;
    					}
    		            // For a stored procedure SqlClient matches parameters by name, so this Add
    		            // order has no effect on binding. Each name still has to match one the
    		            // procedure declares.
    		            countCmd.Parameters.Add(size0);
    		            countCmd.Parameters.Add(pagenum0);
    		            countCmd.Parameters.Add(datefrom0);
    					countCmd.Parameters.Add(dateto0);
    		            countCmd.Parameters.Add(timefrom0);
    					countCmd.Parameters.Add(timeto0);
    		            countCmd.Parameters.Add(databaseusername0);
    		            countCmd.Parameters.Add(emailfrom0);
    					countCmd.Parameters.Add(emailto0);
    		            countCmd.Parameters.Add(username0);
    					countCmd.Parameters.Add(firstname0);
    		            countCmd.Parameters.Add(lastname0);
    		            countCmd.Parameters.Add(subject0);
    		            countCmd.Parameters.Add(message0);
    					countCmd.Parameters.Add(company0);
    					countCmd.Parameters.Add(department0);
    					countCmd.Parameters.Add(office0);
    		            countCmd.Parameters.Add(pattern0);
    		            cs.Open();
    		            // nlast shows whatever single value the procedure returns for these
    		            // criteria.
    		            nlast.Text = countCmd.ExecuteScalar().ToString();
    		            cs.Close();
			}
			else
			{
				// Sends the same parameter set as the branch above. Here the @databaseusername
				// value comes from the form's own input instead of maindata.
				SqlCommand countCmd = new SqlCommand("admincountmultiplefilter_proc", cs);
    		            countCmd.CommandType = CommandType.StoredProcedure;
    		            SqlParameter size0 = new SqlParameter("@PageSize", SqlDbType.Int);
    					SqlParameter pagenum0 = new SqlParameter("@PageNum", SqlDbType.Int);
    		    		SqlParameter datefrom0 = new SqlParameter("@datefrom", SqlDbType.Date);
    					SqlParameter dateto0 = new SqlParameter("@dateto", SqlDbType.Date);
    		    		SqlParameter timefrom0 = new SqlParameter("@timefrom", SqlDbType.Time);
    					SqlParameter timeto0 = new SqlParameter("@timeto", SqlDbType.Time);
    					SqlParameter databaseusername0 = new SqlParameter("@databaseusername", SqlDbType.NVarChar, -1);
    		    		SqlParameter emailfrom0 = new SqlParameter("@emailfrom", SqlDbType.NVarChar, -1);
    					SqlParameter emailto0 = new SqlParameter("@emailto", SqlDbType.NVarChar, -1);
    		    		SqlParameter username0 = new SqlParameter("@username", SqlDbType.NVarChar, -1);
    					SqlParameter firstname0 = new SqlParameter("@firstname", SqlDbType.NVarChar, -1);
    		    		SqlParameter lastname0 = new SqlParameter("@lastname", SqlDbType.NVarChar, -1);
    					SqlParameter subject0 = new SqlParameter("@subject", SqlDbType.NVarChar, -1);
    		    		SqlParameter message0 = new SqlParameter("@message", SqlDbType.NVarChar, -1);
    					SqlParameter company0 = new SqlParameter("@company", SqlDbType.NVarChar, -1);
    		    		SqlParameter department0 = new SqlParameter("@department", SqlDbType.NVarChar, -1);
    					SqlParameter office0 = new SqlParameter("@office", SqlDbType.NVarChar, -1);
    		    		SqlParameter pattern0 = new SqlParameter("@pattern", SqlDbType.NVarChar, -1);
    		            
    		            size0.Direction = ParameterDirection.InputOutput; 
    		            pagenum0.Direction = ParameterDirection.InputOutput;
    		            datefrom0.Direction = ParameterDirection.InputOutput; 
    					dateto0.Direction = ParameterDirection.InputOutput;
    		            timefrom0.Direction = ParameterDirection.InputOutput; 
    					timeto0.Direction = ParameterDirection.InputOutput;
    		            databaseusername0.Direction = ParameterDirection.InputOutput; 
    		            emailfrom0.Direction = ParameterDirection.InputOutput; 
    					emailto0.Direction = ParameterDirection.InputOutput;
    		            username0.Direction = ParameterDirection.InputOutput; 
    					firstname0.Direction = ParameterDirection.InputOutput; 
    		            lastname0.Direction = ParameterDirection.InputOutput; 
    		            subject0.Direction = ParameterDirection.InputOutput; 
    		            message0.Direction = ParameterDirection.InputOutput;
    		            // This run of Direction settings covers office and pattern but not company
    		            // or department, so those two keep whatever Direction the SqlParameter
    		            // constructor gives them.
    		            office0.Direction = ParameterDirection.InputOutput;
    		            pattern0.Direction = ParameterDirection.InputOutput; 
    		            
    		            
    					
    					// No value is taken from maindata in this branch, so the count isn't tied
    					// to the logged-in name.
    					size0.Value = size.Text;
    		            pagenum0.Value = page.Text;
    		            if(c1.Checked == false)
    					{
    						datefrom0.Value = DBNull.Value;
    					}
    					else
    					{
    		            	datefrom0.Value = date1.Value;
    					}
    					if(c2.Checked == false)
    					{
    						dateto0.Value = DBNull.Value;
    					}
    					else
    					{
    						dateto0.Value = date2.Value;
    					}
    					if(c3.Checked == false)
    					{
    						timefrom0.Value = DBNull.Value;
    					}
    					else
    					{
    						timefrom0.Value = timeFrom.Text;
    					}
    					if(c4.Checked == false)
    					{
    						timeto0.Value = DBNull.Value;
    					}
    					else
    					{
    						timeto0.Value = timeTo.Text;
    					}
    					// Only this branch reads c5, so @databaseusername is DBNull unless c5 is
    					// checked. When it is checked, the name typed in databaseusername is sent,
    					// which lets this level count for any name or for none.
    					if(c5.Checked == false)
    					{
    						databaseusername0.Value = DBNull.Value;
    					}
    					else
    					{
    						databaseusername0.Value = databaseusername.Text;
    					}
    					if(c6.Checked == false)
    					{
    						emailfrom0.Value = DBNull.Value;
    					}
    					else
    					{
    						emailfrom0.Value = emailfrom.Text;
    					}
    					if(c7.Checked == false)
    					{
    						emailto0.Value = DBNull.Value;
    					}
    					else
    					{
    						emailto0.Value = emailto.Text;
    					}
    					if(c8.Checked == false)
    					{
    						username0.Value = DBNull.Value;
    					}
    					else
    					{
    						username0.Value = username.Text;
    					}
    					if(c9.Checked == false)
    					{
    						firstname0.Value = DBNull.Value;
    					}
    					else
    					{
    						firstname0.Value = firstname.Text;
    					}
    					if(c10.Checked == false)
    					{
    						lastname0.Value = DBNull.Value;
    					}
    					else
    					{
    						lastname0.Value = lastname.Text;
    					}
    					if(c11.Checked == false)
    					{
    						subject0.Value = DBNull.Value;
    					}
    					else
    					{
    						subject0.Value = subject.Text;
    					}
    					if(c12.Checked == false)
    					{
    						message0.Value = DBNull.Value;
    					}
    					else
    					{
    						message0.Value = message.Text;
    					}
    					if(c13.Checked == false)
    					{
    						company0.Value = DBNull.Value;
    					}
    					else
    					{
    						company0.Value = company.Text;
    					}
    					if(c14.Checked == false)
    					{
    						department0.Value = DBNull.Value;
    					}
    					else
    					{
    						department0.Value = department.Text;
    					}
    					if(c15.Checked == false)
    					{
    						office0.Value = DBNull.Value;
    					}
    					else
    					{
    						office0.Value = office.Text;
    					}
    					if(c16.Checked == false)
    					{
    						pattern0.Value = DBNull.Value;
    					}
    					else
    					{
    						pattern0.Value = pattern.Text;
    					}
    		            // The parameters are added in the same order as in the user branch.
    		            // Binding is still by name, so the order carries no meaning.
    		            countCmd.Parameters.Add(size0);
    		            countCmd.Parameters.Add(pagenum0);
    		            countCmd.Parameters.Add(datefrom0);
    					countCmd.Parameters.Add(dateto0);
    		            countCmd.Parameters.Add(timefrom0);
    					countCmd.Parameters.Add(timeto0);
    		            countCmd.Parameters.Add(databaseusername0);
    		            countCmd.Parameters.Add(emailfrom0);
    					countCmd.Parameters.Add(emailto0);
    		            countCmd.Parameters.Add(username0);
    					countCmd.Parameters.Add(firstname0);
    		            countCmd.Parameters.Add(lastname0);
    		            countCmd.Parameters.Add(subject0);
    		            countCmd.Parameters.Add(message0);
    					countCmd.Parameters.Add(company0);
    					countCmd.Parameters.Add(department0);
    					countCmd.Parameters.Add(office0);
    		            countCmd.Parameters.Add(pattern0);
    		            // The open and close pair wraps only the scalar call, so cs is closed
    		            // again once this method returns normally.
    		            cs.Open();
    		            nlast.Text = countCmd.ExecuteScalar().ToString();
    		            cs.Close();
			}
		}
    }
}
