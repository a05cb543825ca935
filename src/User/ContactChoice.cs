/*
 * Dialog that lists the e-mail addresses of the current pattern's contacts as tick boxes. OK
 * copies the ticked addresses into DataActivity1's recipient list and closes the dialog.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace User
{
    //Pick contacts of the pattern as e-mail recipients of DataActivity1
    public partial class ContactChoice : Form
    {
        /// <summary>
        /// The connection string is the text of Login.ip at the moment this form is created.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        ApplicationData maindata = ApplicationData.getInstance();
        CheckedListBox list;
        Button ok, cancel;

        public ContactChoice()
        {
            InitializeComponent();
        }

        void InitializeComponent()
        {
            list = new CheckedListBox();
            ok = new Button();
            cancel = new Button();
            this.SuspendLayout();
            list.Location = new Point(10, 10);
            list.Size = new Size(380, 300);
            list.CheckOnClick = true;
            list.Name = "list";
            ok.Location = new Point(220, 320); ok.Size = new Size(80, 26); ok.Text = "OK"; ok.Name = "ok";
            cancel.Location = new Point(310, 320); cancel.Size = new Size(80, 26); cancel.Text = "Cancel"; cancel.Name = "cancel";
            ok.Click += new EventHandler(ok_Click);
            cancel.Click += new EventHandler(cancel_Click);
            this.ClientSize = new Size(400, 356);
            this.Controls.AddRange(new Control[] { list, ok, cancel });
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Name = "ContactChoice";
            this.Text = "Email";
            this.Load += new EventHandler(ContactChoice_Load);
            this.ResumeLayout(false);
        }

        //E-mail addresses of the contacts of the pattern
        void ContactChoice_Load(object sender, EventArgs e)
        {
            // maindata.Pattern3 selects the pattern. Fill opens and closes cs by itself.
            SqlCommand cmd = new SqlCommand("SELECT Contact, Email FROM Contact WHERE PatternID = @patternid ORDER BY Contact", cs);
            cmd.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = maindata.Pattern3;
            DataTable t = new DataTable();
            new SqlDataAdapter(cmd).Fill(t);
            // An Email cell can hold several addresses separated by ';'. Each trimmed, non-empty
            // part becomes its own entry, so "a@x; b@x;" gives two entries. The same address under
            // two contacts appears twice.
            foreach (DataRow row in t.Rows)
                foreach (string mail in row["Email"].ToString().Split(';'))
                    if (mail.Trim() != "")
                        list.Items.Add(mail.Trim());
        }

        //The checked addresses join DataActivity1's recipient list
        void ok_Click(object sender, EventArgs e)
        {
            // Each ticked address is added to listtoemail unless it is already there. When
            // listtoemail is a CheckedListBox, the address is also ticked there, including
            // addresses it already held.
            foreach (object item in list.CheckedItems)
            {
                if (!DataActivity1.listtoemail.Items.Contains(item))
                    DataActivity1.listtoemail.Items.Add(item);
                CheckedListBox to = DataActivity1.listtoemail as CheckedListBox;
                if (to != null)
                    to.SetItemChecked(to.Items.IndexOf(item), true);
            }
            Close();
        }

        void cancel_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
