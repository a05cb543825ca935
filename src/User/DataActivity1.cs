/*
 * Records one activity row for a contact, and can also email that contact over SMTP and log the
 * sent message. On load the form takes its field captions from Main.dghistory1, its activity name
 * from DataActivity.list, and its sender addresses from the shared ApplicationData, and it binds
 * stored text snippets filtered by pattern. Saving inserts a DataActivity row whose contact fields
 * come from DataActivity's static text boxes; sending first mails, then inserts a SentEmail row
 * and the same DataActivity row. The mail checkbox, the hide button and the status combo only show
 * or hide groups of controls, and the recipient string is rebuilt from the checked list whenever
 * the pointer enters or leaves it.
 */
using System;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Net.Mail;
using System.Drawing;
using System.Data;

namespace User
{
    public partial class DataActivity1 : Form
    {
        /// <summary>
        /// Disposed by the designer's Dispose override; InitializeComponent assigns it a Container
        /// that owns the context menu and the tool tip.
        /// </summary>
        System.ComponentModel.IContainer components = null;

        DataSet dsActivity = new DataSet();
        /// <summary>
        /// One connection built from Login.ip.Text serves every query here. Fill opens and closes
        /// it on its own, while each insert opens it just before ExecuteNonQuery and closes it
        /// right after, because Open on a connection that is already open throws.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        /// <summary>
        /// Serves only as the holder for the DataActivity insert command, which is rebuilt each
        /// time it is used.
        /// </summary>
        SqlDataAdapter daActivity = new SqlDataAdapter();
        BindingSource ActivityBS = new BindingSource();

        DataSet dsMail = new DataSet();
        /// <summary>
        /// Carries only the SentEmail insert built in btnSend_Click.
        /// </summary>
        SqlDataAdapter daMail = new SqlDataAdapter();
        BindingSource MailBS = new BindingSource();

        DataSet dsPattern = new DataSet();
        SqlDataAdapter daPattern = new SqlDataAdapter();
        BindingSource PatternBS = new BindingSource();

        /// <summary>
        /// The Text table loaded in DataActivity1_Load lands here. The combo, the hidden ID box and
        /// the hidden rich text all bind to TextBS, so they always show the same row.
        /// </summary>
        DataSet dsText = new DataSet();
        SqlDataAdapter daText = new SqlDataAdapter();
        BindingSource TextBS = new BindingSource();

        /// <summary>
        /// Prompt texts and the hide/show button captions are looked up by key, so btnHide_Click's
        /// caption comparison depends on the same key returning the same string each time.
        /// </summary>
        System.Resources.ResourceManager rm = new System.Resources.ResourceManager("User.Users1", System.Reflection.Assembly.GetExecutingAssembly());
        /// <summary>
        /// Session values used below: sender addresses, SMTP host, port and SSL flag, login date,
        /// time and user name, and the pattern key that filters the text snippets.
        /// </summary>
        ApplicationData maindata = ApplicationData.getInstance();

        /// <summary>
        /// These public statics start as detached, never-shown controls. DataActivity1_Load
        /// repoints them at this form's save button, message box, recipient list and mail checkbox,
        /// so code that reads them before any load gets the detached ones, and after several loads
        /// they refer to the form loaded last.
        /// </summary>
        public static Button bnt = new Button();
        public static RichTextBox msg = new RichTextBox();
        public static ListBox listtoemail = new ListBox();
        public static CheckBox ch = new CheckBox();

        /// <summary>
        /// Only the designer layout is built here; data loading and the static assignments wait for
        /// the Load event.
        /// </summary>
        public DataActivity1()
        {
            InitializeComponent();
        }

        void DataActivity1_Load(object sender, EventArgs e)
        {
            // Captions follow the header texts of Main.dghistory1, so renaming those headers
            // renames the fields here. A column name missing from that grid makes the indexer
            // return null, and the HeaderText access then throws.
            label1.Text = Main.dghistory1.Columns["Description"].HeaderText;
            label2.Text = Main.dghistory1.Columns["Solution"].HeaderText;
            label6.Text = Main.dghistory1.Columns["Activity"].HeaderText;
            label3.Text = Main.dghistory1.Columns["OtherActivity"].HeaderText;
            label4.Text = Main.dghistory1.Columns["Status"].HeaderText;
      
            // The activity chosen on DataActivity becomes this form's mail subject and stored
            // activity; only the exact text "Other activity" reveals the free-text field for it.
            activity.Text = DataActivity.list.Text;
            if (activity.Text == "Other activity")
            {
                label3.Show();
                txtOtherActivity.Show();
            }
            else
            {
                label3.Hide();
                txtOtherActivity.Hide();
            }

            // These controls start hidden and are revealed only by later handlers: the info-date
            // group by the status combo, and the mail panel with its send and hide buttons by the
            // mail checkbox. datainputID, to, richtext, IDtextname and to1 are never shown and act
            // as hidden value holders.
            datainputID.Hide();
            txtinfodate.Hide();
            infodate.Hide();
            clear.Hide();
            label5.Hide();
            btnHide.Hide();
            to.Hide();
            btnSend.Hide();
            richtext.Hide();
            IDtextname.Hide();
            to1.Hide();

            panel3.Hide();

            // From
            textfrom.Text = maindata.Ml;
            // The comma-separated sender text from ApplicationData is parked in this hidden box
            // and then split into the visible listfrom choices.
            textfrom.Hide();

            // Each piece is trimmed and blanks are skipped: "A, B," splits into "A", " B" and "",
            // which gives the two items "A" and "B".
            string src = textfrom.Text;
            string[] strEmail = src.Split(',');

            foreach (string s in strEmail)
            {

                if (s.Trim() != "")
                    listfrom.Items.Add(s.Trim());
            } // end foreach


            // From here on the public statics reach this form's live controls.
            bnt = btnSave;
            msg = message;
            listtoemail = listto;
            ch = checkmail;

            // Loads every row of the Text table; the filter set at the end of this method then
            // narrows the rows the combo offers.
            daText.SelectCommand = new SqlCommand("SELECT * from Text", cs);
            dsText.Clear();
            daText.Fill(dsText);
            TextBS.DataSource = dsText.Tables[0];
            // With TextBS as the combo's data source, picking a name moves TextBS's current row,
            // and the bindings below then put that row's ID and Text into IDtextname and richtext.
            textname.DataSource = TextBS;
            textname.DisplayMember = "TextName";
            IDtextname.DataBindings.Clear();
            IDtextname.DataBindings.Add(new Binding("Text", TextBS, "ID"));
            richtext.DataBindings.Clear();
            richtext.DataBindings.Add(new Binding("Text", TextBS, "Text"));

            // Only rows whose PatternID equals maindata.Pattern3 stay visible, and the combo and
            // both bound boxes switch to those rows.
            TextBS.Filter = "PatternID = '" + maindata.Pattern3 + "'";
        }

        /// <summary>
        /// Saves without mailing. A blank status stops with a warning; otherwise, after a Yes
        /// confirmation, one DataActivity row is inserted and the form closes, which runs
        /// DataActivity1_FormClosed.
        /// </summary>
        void btnSave_Click(object sender, EventArgs e)
        {
            string check1 = rm.GetString("statusactivity");
            string warning = rm.GetString("warning");
            string confirm = rm.GetString("confirm");
            string save = rm.GetString("saving");


            // Status is the only field checked here. Its DropDownList style means the text is
            // either blank or one of the three resource items.
            if (cmbStatus.Text == "")
            {
                MessageBox.Show(check1, warning);
                }
            else
            {
                DialogResult result1 = MessageBox.Show(confirm, save, MessageBoxButtons.YesNo);
                if (result1 == DialogResult.Yes)
                {
                    // The VALUES list names no columns, so its order must match the DataActivity
                    // table's column order exactly. Parameters bind by name, so the order of the
                    // Add calls below does not matter, but every name in the list needs exactly
                    // one Add.
                    daActivity.InsertCommand = new SqlCommand("INSERT INTO DataActivity VALUES (@Company, @Department, @Office, @Username, @Password, @FirstName, @LastName, @Description, @Solution, @Activity, @OtherActivity, @Status, @Bussines, @HomePhone, @CellPhone, @OtherPhone, @Email, @Birthday, @HomeAddress, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @Remark, @CompanyID, @DepartmentID, @OfficeID, @InfoDate, @DataDetailsID)", cs);
                    // Most values come from DataActivity's static text boxes. Description,
                    // solution, activity, other activity, status, data input ID and info date come
                    // from this form's controls, and date, time, user and year come from the
                    // session and the clock.
                    daActivity.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = DataActivity.t1.Text;
                    daActivity.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = DataActivity.t2.Text;
                    daActivity.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = DataActivity.t3.Text;
                    daActivity.InsertCommand.Parameters.Add("@Username", SqlDbType.NVarChar).Value = DataActivity.t4.Text;
                    daActivity.InsertCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DataActivity.t5.Text;
                    daActivity.InsertCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = DataActivity.t6.Text;
                    daActivity.InsertCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = DataActivity.t7.Text;
                    daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                    daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = txtSolution.Text;
                    daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = activity.Text;
                    daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtherActivity.Text;
                    daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                    daActivity.InsertCommand.Parameters.Add("@Bussines", SqlDbType.NVarChar).Value = DataActivity.t8.Text;
                    daActivity.InsertCommand.Parameters.Add("@HomePhone", SqlDbType.NVarChar).Value = DataActivity.t9.Text;
                    daActivity.InsertCommand.Parameters.Add("@CellPhone", SqlDbType.NVarChar).Value = DataActivity.t10.Text;
                    daActivity.InsertCommand.Parameters.Add("@OtherPhone", SqlDbType.NVarChar).Value = DataActivity.t11.Text;
                    daActivity.InsertCommand.Parameters.Add("@Email", SqlDbType.NVarChar).Value = DataActivity.t12.Text;

                    // An empty birthday becomes DBNull so the column gets NULL. Any other text is
                    // handed to the Date parameter as a string and converted when the command
                    // runs, so text that does not parse as a date makes ExecuteNonQuery throw.
                    if (DataActivity.t13.Text != "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@Birthday", SqlDbType.Date).Value = DataActivity.t13.Text;
                    }
                    else
                    {
                        daActivity.InsertCommand.Parameters.Add("@Birthday", SqlDbType.Date).Value = DBNull.Value;
                    }

                    daActivity.InsertCommand.Parameters.Add("@HomeAddress", SqlDbType.NVarChar).Value = DataActivity.t14.Text;
                    // Date, time and database user come from the login session rather than the
                    // current clock; only Year reads DateTime.Now, as four digits.
                    daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                    daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                    daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                    daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = DataActivity.t15.Text;
                    daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = DataActivity.t16.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = DataActivity.t17.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = DataActivity.t18.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = DataActivity.t19.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = DataActivity.t20.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = DataActivity.t21.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = DataActivity.t22.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = DataActivity.t23.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = DataActivity.t24.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = DataActivity.t25.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = DataActivity.t26.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = DataActivity.t27.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = DataActivity.t28.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = DataActivity.t29.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = DataActivity.t30.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = DataActivity.t31.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = DataActivity.t32.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = DataActivity.t33.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = DataActivity.t34.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = DataActivity.t35.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = DataActivity.t36.Text;
                    daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
                    daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = DataActivity.t37.Text;
                    daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                    daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = DataActivity.t38.Text;
                    daActivity.InsertCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = DataActivity.t39.Text;
                    daActivity.InsertCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = DataActivity.t40.Text;
                    daActivity.InsertCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = DataActivity.t41.Text;

                    // txtinfodate is filled only through the picker and is cleared by the clear
                    // button or by any status other than INFO. In those cases the InfoDate column
                    // gets NULL.
                    if (txtinfodate.Text != "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = txtinfodate.Text;
                    }
                    else
                    {
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                    }

                    daActivity.InsertCommand.Parameters.Add("@DataDetailsID", SqlDbType.NVarChar).Value = DataActivity.t42.Text;
                    cs.Open();
                    daActivity.InsertCommand.ExecuteNonQuery();
                    cs.Close();

                    // Closing fires FormClosed, which sends DataActivity.panel to the back.
                    Close();

                }
            }


        } // end btnSave_Click


        /// <summary>
        /// Runs after every close, including the automatic ones after save and send.
        /// </summary>
        void DataActivity1_FormClosed(object sender, FormClosedEventArgs e)
        {
            DataActivity.panel.SendToBack();
        }

        /// <summary>
        /// The picker's short-date text, formatted in the current culture, becomes the InfoDate
        /// text that is stored; the picker's own value is never read at save time.
        /// </summary>
        void infodate_ValueChanged(object sender, EventArgs e)
        {
            txtinfodate.Text = infodate.Value.ToShortDateString();
        }

        /// <summary>
        /// DropDownList blocks typing, so this fires on selection. Only the exact status "INFO"
        /// shows the info-date controls; any other value clears the date, so InfoDate is saved as
        /// NULL.
        /// </summary>
        void cmbStatus_TextChanged(object sender, EventArgs e)
        {
            if (cmbStatus.Text == "INFO")
            {
                txtinfodate.Show();
                infodate.Show();
                clear.Show();
                label5.Show();
            }
            else
            {
                txtinfodate.Clear();
                txtinfodate.Hide();
                infodate.Hide();
                clear.Hide();
                label5.Hide();
            }
        }


        /// <summary>
        /// Resetting the picker first and clearing the text second leaves the text empty, even if
        /// the reset raises ValueChanged and writes a date back.
        /// </summary>
        void clear_Click(object sender, EventArgs e)
        {
            infodate.ResetText();
            txtinfodate.Clear();
        }

        /// <summary>
        /// Checking the box swaps the description and solution fields for the mail panel. A Yes
        /// answer opens ContactChoice, and a No answer fills the recipient list from
        /// DataActivity.t12; unchecking restores the plain save layout.
        /// </summary>
        void checkmail_CheckedChanged(object sender, EventArgs e)
        {
            string confirm = rm.GetString("confirm");
            string save = rm.GetString("saving");
            string warning = rm.GetString("warning");
            string hide = rm.GetString("hideemail");
            string show = rm.GetString("showemail");

            string choose1 = rm.GetString("choosecontactsyes");
            string choose2 = rm.GetString("choosecontactsno");

            if (checkmail.Checked == true)
            {
                DialogResult result1 = MessageBox.Show(choose1 + "\n" + choose2, "Email", MessageBoxButtons.YesNo);
                if (result1 == DialogResult.Yes)
                {
                    // ContactChoice is shown modelessly, and this branch does not fill listto
                    // itself; the handler returns at once with the panel visible.
                    ContactChoice f = new ContactChoice();
                    f.Show();

                    btnHide.Show();
                    btnHide.Text = hide;
                    panel3.Show();
                    btnSend.Show();
                    // Puts btnSend in front of btnSave wherever the two overlap; BringToFront in
                    // the unchecked branch reverses this.
                    btnSave.SendToBack();

                    label1.Hide();
                    label2.Hide();
                    txtDescription.Hide();
                    txtSolution.Hide();

                }
                else
                {
                    btnHide.Show();
                    btnHide.Text = hide;
                    panel3.Show();
                    btnSend.Show();
                    btnSave.SendToBack();

                    label1.Hide();
                    label2.Hide();
                    txtDescription.Hide();
                    txtSolution.Hide();

                    // To (non-checkBox)
                    listto.Items.Clear();

                    // Addresses are split on ';', trimmed, and blanks are dropped. "A; B;" gives
                    // the items "A" and "B", both unchecked until the user checks them.
                    string src1 = DataActivity.t12.Text;
                    string[] strEmail = src1.Split(';');

                    foreach (string s in strEmail)
                    {

                        if (s.Trim() != "")
                            listto.Items.Add(s.Trim());
                    } // end foreach

                }
            }
            else
            {
                // Only visibility and z-order are restored. listto, to1 and message keep their
                // contents, so checking the box again shows the earlier entries unless the No
                // branch refills listto.
                btnHide.Hide();
                panel3.Hide();
                btnSend.Hide();
                btnSave.BringToFront();

                label1.Show();
                label2.Show();
                txtDescription.Show();
                txtSolution.Show();

            }
        } // end checkmail_CheckedChanged

        /// <summary>
        /// The button's own caption holds the toggle state. If it equals the hideemail text, the
        /// panel is hidden and the description fields are shown; otherwise the reverse happens, and
        /// the caption flips each time.
        /// </summary>
        void btnHide_Click(object sender, EventArgs e)
        {
            string hide = rm.GetString("hideemail");
            string show = rm.GetString("showemail");

            if (btnHide.Text == hide)
            {
                btnHide.Text = show;
                panel3.Hide();
                label1.Show();
                label2.Show();
                txtDescription.Show();
                txtSolution.Show();
            }
            else
            {
                btnHide.Text = hide;
                panel3.Show();
                label1.Hide();
                label2.Hide();
                txtDescription.Hide();
                txtSolution.Hide();
            }
        }

        /// <summary>
        /// Mails the message and then stores two rows. Sender, recipients, SMTP user name, password
        /// and status must all be non-empty before the confirmation appears.
        /// </summary>
        void btnSend_Click(object sender, EventArgs e)
        {
            string check = rm.GetString("contactcheck");
            string show = rm.GetString("showemail");
            string confirm = rm.GetString("confirm");
            string save = rm.GetString("saving");
            string warning = rm.GetString("warning");
            string success = rm.GetString("successful");

            // to1 is filled only by button1_Click, which runs when the pointer enters or leaves
            // listto, so recipients checked in the list count only after such a move.
            if (listfrom.Text == "" || to1.Text == ""
               || emailusername.Text == ""
               || emailpassword.Text == ""
               || cmbStatus.Text == "")
            {
                MessageBox.Show(check, warning);
            }
            else
            {
                DialogResult result1 = MessageBox.Show(confirm, save, MessageBoxButtons.YesNo);
                if (result1 == DialogResult.Yes)
                {

                    // The port is converted to int on each send; a value that is not a number
                    // throws here, before any mail is built.
                    int port = Convert.ToInt32(maindata.Port);

                    // This local msg hides the static field of the same name for the rest of the
                    // method.
                    MailMessage msg = new MailMessage();
                    msg.From = new MailAddress(listfrom.Text);
                    msg.Subject = activity.Text;
                    msg.Body = message.Text;

                    // to1 holds addresses joined by ';', as built in button1_Click. "A;B" adds two
                    // recipients, and each one is parsed by MailAddress rules as it is added.
                    string toEmails = to1.Text;
                    string[] to_Emails = toEmails.Split(';');

                    foreach (string to_Email in to_Emails)
                    {
                        msg.To.Add(to_Email);
                    }

                    // The read-receipt header carries maindata.Ml unchanged, which is the whole
                    // text that listfrom was split from. OnSuccess then asks the server for a
                    // delivery notice.
                    msg.Headers.Add("Disposition-Notification-To", maindata.Ml);

                    msg.DeliveryNotificationOptions = DeliveryNotificationOptions.OnSuccess;

                    // The host given to the constructor is set again on the next line. Port, the
                    // credentials typed into the two boxes and the SSL flag then configure the
                    // client before Send.
                    SmtpClient smtp = new SmtpClient(maindata.Smtp);

                    smtp.Host = maindata.Smtp;
                    smtp.Port = port;
                    smtp.Credentials = new System.Net.NetworkCredential(emailusername.Text, emailpassword.Text);
                    // SSL is turned on only when the setting equals the lowercase text "true"; any
                    // other value leaves it off.
                    if (maindata.Ssl == "true")
                    {
                        smtp.EnableSsl = true;
                    }
                    else
                    {
                        smtp.EnableSsl = false;
                    }

                    // Send runs before either insert, so an SMTP failure throws here and neither
                    // the SentEmail row nor the DataActivity row is written.
                    smtp.Send(msg);

                    // One SentEmail row logs the mail. Its VALUES list also names no columns, so
                    // its order must match that table's columns, and EmailTo stores
                    // DataActivity.t12.Text.
                    daMail.InsertCommand = new SqlCommand("INSERT INTO SentEmail VALUES (@Date, @Time, @DataBaseUsername, @EmailFrom, @EmailTo, @Username, @FirstName, @LastName, @Subject, @Message, @Company, @Department, @Office, @Pattern, @PatternID)", cs);
                    daMail.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                    daMail.InsertCommand.Parameters.Add("@Time", SqlDbType.Time).Value = maindata.Logintime;
                    daMail.InsertCommand.Parameters.Add("@DataBaseUsername", SqlDbType.NVarChar).Value = maindata.Username;
                    daMail.InsertCommand.Parameters.Add("@EmailFrom", SqlDbType.NVarChar).Value = listfrom.Text;
                    daMail.InsertCommand.Parameters.Add("@EmailTo", SqlDbType.NVarChar).Value = DataActivity.t12.Text;
                    daMail.InsertCommand.Parameters.Add("@Username", SqlDbType.NVarChar).Value = DataActivity.t4.Text;
                    daMail.InsertCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = DataActivity.t6.Text;
                    daMail.InsertCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = DataActivity.t7.Text;
                    daMail.InsertCommand.Parameters.Add("@Subject", SqlDbType.NVarChar).Value = activity.Text;
                    daMail.InsertCommand.Parameters.Add("@Message", SqlDbType.NVarChar).Value = message.Text;
                    daMail.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = DataActivity.t1.Text;
                    daMail.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = DataActivity.t2.Text;
                    daMail.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = DataActivity.t3.Text;
                    daMail.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = DataActivity.t15.Text;
                    daMail.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = DataActivity.t16.Text;
                    cs.Open();
                    daMail.InsertCommand.ExecuteNonQuery();
                    cs.Close();

                    // This activity row uses the same statement and values as in btnSave_Click, so
                    // a change to either insert has to be repeated in the other.
                    daActivity.InsertCommand = new SqlCommand("INSERT INTO DataActivity VALUES (@Company, @Department, @Office, @Username, @Password, @FirstName, @LastName, @Description, @Solution, @Activity, @OtherActivity, @Status, @Bussines, @HomePhone, @CellPhone, @OtherPhone, @Email, @Birthday, @HomeAddress, @Date, @Time, @DataBaseUser, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @Remark, @CompanyID, @DepartmentID, @OfficeID, @InfoDate, @DataDetailsID)", cs);
                    daActivity.InsertCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = DataActivity.t1.Text;
                    daActivity.InsertCommand.Parameters.Add("@Department", SqlDbType.NVarChar).Value = DataActivity.t2.Text;
                    daActivity.InsertCommand.Parameters.Add("@Office", SqlDbType.NVarChar).Value = DataActivity.t3.Text;
                    daActivity.InsertCommand.Parameters.Add("@Username", SqlDbType.NVarChar).Value = DataActivity.t4.Text;
                    daActivity.InsertCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DataActivity.t5.Text;
                    daActivity.InsertCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = DataActivity.t6.Text;
                    daActivity.InsertCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = DataActivity.t7.Text;
                    daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                    daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = txtSolution.Text;
                    daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = activity.Text;
                    daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtherActivity.Text;
                    daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                    daActivity.InsertCommand.Parameters.Add("@Bussines", SqlDbType.NVarChar).Value = DataActivity.t8.Text;
                    daActivity.InsertCommand.Parameters.Add("@HomePhone", SqlDbType.NVarChar).Value = DataActivity.t9.Text;
                    daActivity.InsertCommand.Parameters.Add("@CellPhone", SqlDbType.NVarChar).Value = DataActivity.t10.Text;
                    daActivity.InsertCommand.Parameters.Add("@OtherPhone", SqlDbType.NVarChar).Value = DataActivity.t11.Text;
                    daActivity.InsertCommand.Parameters.Add("@Email", SqlDbType.NVarChar).Value = DataActivity.t12.Text;
                    if (DataActivity.t13.Text != "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@Birthday", SqlDbType.Date).Value = DataActivity.t13.Text;
                    }
                    else
                    {
                        daActivity.InsertCommand.Parameters.Add("@Birthday", SqlDbType.Date).Value = DBNull.Value;
                    }

                    daActivity.InsertCommand.Parameters.Add("@HomeAddress", SqlDbType.NVarChar).Value = DataActivity.t14.Text;
                    daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                    daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                    daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                    daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = DataActivity.t15.Text;
                    daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = DataActivity.t16.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = DataActivity.t17.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = DataActivity.t18.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = DataActivity.t19.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = DataActivity.t20.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = DataActivity.t21.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = DataActivity.t22.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = DataActivity.t23.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = DataActivity.t24.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = DataActivity.t25.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = DataActivity.t26.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = DataActivity.t27.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = DataActivity.t28.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = DataActivity.t29.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = DataActivity.t30.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = DataActivity.t31.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = DataActivity.t32.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = DataActivity.t33.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = DataActivity.t34.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = DataActivity.t35.Text;
                    daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = DataActivity.t36.Text;
                    daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = datainputID.Text;
                    daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = DataActivity.t37.Text;
                    daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                    daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = DataActivity.t38.Text;
                    daActivity.InsertCommand.Parameters.Add("@CompanyID", SqlDbType.NVarChar).Value = DataActivity.t39.Text;
                    daActivity.InsertCommand.Parameters.Add("@DepartmentID", SqlDbType.NVarChar).Value = DataActivity.t40.Text;
                    daActivity.InsertCommand.Parameters.Add("@OfficeID", SqlDbType.NVarChar).Value = DataActivity.t41.Text;
                    if (txtinfodate.Text != "")
                    {
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = txtinfodate.Text;
                    }
                    else
                    {
                        daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                    }

                    daActivity.InsertCommand.Parameters.Add("@DataDetailsID", SqlDbType.NVarChar).Value = DataActivity.t42.Text;
                    cs.Open();
                    daActivity.InsertCommand.ExecuteNonQuery();
                    cs.Close();

                    // The form closes before the success box appears, so FormClosed has already
                    // run when the message is shown.
                    Close();
                    MessageBox.Show(success, "INFO", MessageBoxButtons.OK);

                }
            }
        }



        /// <summary>
        /// Rebuilds both recipient holders from the checked items of listto: the hidden list gets
        /// one item per check, and to1 gets them joined by ';', so checked A and C give "A;C".
        /// </summary>
        void button1_Click(object sender, EventArgs e)
        {
            to.Items.Clear();

            foreach (String cboxItem in listto.CheckedItems)
                to.Items.Add(cboxItem);

            // To (non-checkBox)
            to1.Clear();

            foreach (String cboxItem in listto.CheckedItems)
            {
                if (to1.Text == "")
                {
                    to1.Text = cboxItem.ToString();
                }
                else
                {
                    to1.Text = to1.Text + ";" + cboxItem.ToString();
                }
            }
        } // end  button1_Click



        /// <summary>
        /// Appends the current snippet to the message. That snippet is the Text of the row picked
        /// in textname, as bound into richtext, and one space separates the old text from the new.
        /// </summary>
        void button2_Click(object sender, EventArgs e)
        {
            if (message.Text == "")
            {
                message.Text = richtext.Text;
            }
            else
            {
                message.Text = message.Text + " " + richtext.Text;
            }
        }

        /// <summary>
        /// Entering or leaving the list re-runs button1, so to1 follows the checks without a
        /// separate click.
        /// </summary>
        void listto_MouseEnter(object sender, EventArgs e)
        {
            button1.PerformClick();
        }

        void listto_MouseLeave(object sender, EventArgs e)
        {
            button1.PerformClick();
        }

        /// <summary>
        /// A right click opens the select/deselect menu at the pointer, in coordinates relative to
        /// listto.
        /// </summary>
        void listto_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                contextMenuStrip1.Show(listto, new Point(e.X, e.Y));
            }
        }

        /// <summary>
        /// Checks every item. The pointer is still over listto at this point, so to1 picks up the
        /// change when it leaves.
        /// </summary>
        void selectall_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < listto.Items.Count; i++)
                listto.SetItemChecked(i, true);
        }

        /// <summary>
        /// Unchecks every item, and to1 updates the same way on leave.
        /// </summary>
        void diselectall_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < listto.Items.Count; i++)
                listto.SetItemChecked(i, false);
        }

        /// <summary>
        /// Each time the pointer enters the combo, the tool tip is reset to the text of the
        /// currently selected snippet.
        /// </summary>
        void textname_MouseEnter(object sender, EventArgs e)
        {
            toolTip1.SetToolTip(textname, richtext.Text);
        }

    }
} // end namespace
