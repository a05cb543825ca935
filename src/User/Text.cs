/*
 * Lets a user browse, add, edit and delete rows of the Text table in SQL Server, filtered to the
 * pattern chosen in a combo box. Text_Load fills one DataSet per table and binds the controls
 * through two BindingSources, so the hidden ID and patternID boxes carry the key of the current
 * text row and of the selected pattern. The three toolbar buttons only switch the form into add,
 * edit or delete mode by showing and hiding controls. The matching add, save and delete buttons
 * run the SQL command, and each successful command, or a click on end, refills the Text table from
 * scratch.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Linq;
using System.Resources;
using System.Text;
using System.Windows.Forms;

namespace User
{
    public partial class Text : Form
    {
        DataSet dsPattern = new DataSet();
        /// <summary>
        /// The connection string is read from Login.ip when this form object is constructed, so it
        /// has to be set before the form is created. Commands open and close this one connection
        /// explicitly, while Fill opens and closes it itself when it is closed.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daPattern = new SqlDataAdapter();
        BindingSource PatternBS = new BindingSource();
        DataSet dsText = new DataSet();
        SqlDataAdapter daText = new SqlDataAdapter();
        BindingSource TextBS = new BindingSource();

        /// <summary>
        /// Looks up localized dialog captions and messages by key, such as confirm and warning,
        /// from the User.Users1 resources of this assembly.
        /// </summary>
        ResourceManager rm = new ResourceManager("User.Users1", System.Reflection.Assembly.GetExecutingAssembly());


        public Text()
        {
            InitializeComponent();
        }

        private void Text_Load(object sender, EventArgs e)
        {
            daPattern.SelectCommand = new SqlCommand("SELECT * from Pattern", cs);
            // Fill appends rows to an existing table, so clearing it first keeps a second load
            // from duplicating rows; Tables[0] is the table Fill creates.
            dsPattern.Clear();
            daPattern.Fill(dsPattern);
            PatternBS.DataSource = dsPattern.Tables[0];

            pattern.DataSource = PatternBS;
            pattern.DisplayMember = "Pattern";

            // Adding a second binding to the same Text property throws, so clearing first lets
            // this setup run more than once.
            patternID.DataBindings.Clear();
            // Binding patternID to the ID column makes its text follow the combo selection, which
            // fires patternID_TextChanged and refilters the texts.
            patternID.DataBindings.Add(new Binding("Text", PatternBS, "ID"));

            daText.SelectCommand = new SqlCommand("SELECT * from Text", cs);
            dsText.Clear();
            daText.Fill(dsText);
            TextBS.DataSource = dsText.Tables[0];

            // The list moves TextBS's current row, and richtext, textname and ID are bound to that
            // same row. Picking a name therefore shows its body and puts its key in ID for save
            // and delete.
            listtextname.DataSource = TextBS;
            listtextname.DisplayMember = "TextName";

            richtext.DataBindings.Clear();
            richtext.DataBindings.Add(new Binding("Text", TextBS, "Text"));

            textname.DataBindings.Clear();
            textname.DataBindings.Add(new Binding("Text", TextBS, "TextName"));

            ID.DataBindings.Clear();
            ID.DataBindings.Add(new Binding("Text", TextBS, "ID"));

            // Applies the filter for the first selected pattern now that TextBS has data, and
            // lists every text when patternID is empty. Example: a pattern ID of 3 gives the
            // filter PatternID = '3'.
            if (patternID.Text == "")
            {
            }
            else
                TextBS.Filter = "PatternID = '" + patternID.Text + "'";

            // Starts in browse mode. ID and patternID are never shown and only carry bound values.
            add.Hide();
            save.Hide();
            delete.Hide();
            end.Hide();
            textname.Hide();
            textname1.Hide();
            ID.Hide();
            patternID.Hide();
            richtext1.Hide();
        }

        private void patternID_TextChanged(object sender, EventArgs e)
        {
            // An empty ID leaves the previous filter in place rather than clearing it.
            if (patternID.Text == "")
            {
            }
            else
                TextBS.Filter = "PatternID = '" + patternID.Text  + "'";
        }

        /// <summary>
        /// Returns to browse mode from any of the three modes and reloads the Text table, so edits
        /// typed into bound controls but not saved are replaced by database values.
        /// </summary>
        private void end_Click(object sender, EventArgs e)
        {
            add.Hide();
            save.Hide();
            delete.Hide();
            textname.Hide();
            textname1.Hide();
            richtext1.Hide();
            end.Hide();
            btnAdd.Show();
            btnSave.Show();
            btnDelete.Show();
            listtextname.Show();
            richtext.Show();

            // The list is detached while the table is cleared and refilled, then rebound with its
            // DisplayMember.
            listtextname.DataSource = null;

            daText.SelectCommand = new SqlCommand("SELECT * from Text", cs);
            dsText.Clear();
            daText.Fill(dsText);
            TextBS.DataSource = dsText.Tables[0];

            listtextname.DataSource = TextBS;
            listtextname.DisplayMember = "TextName";
        }

        /// <summary>
        /// Add mode uses the unbound textname1 and richtext1, cleared here, so typing a new text
        /// never overwrites the current bound row.
        /// </summary>
        private void btnAdd_Click(object sender, EventArgs e)
        {
            btnAdd.Hide();
            btnSave.Hide();
            btnDelete.Hide();
            listtextname.Hide();
            richtext.Hide();
            add.Show();
            end.Show();
            richtext1.Show();
            textname1.Show();
            textname1.Clear();
            richtext1.Clear(); }

        /// <summary>
        /// Edit mode keeps richtext visible and shows textname. Both are bound to the current row,
        /// so the user edits its name and body in place before save writes them.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            btnAdd.Hide();
            btnSave.Hide();
            btnDelete.Hide();
            listtextname.Hide();
            save.Show();
            end.Show();
            textname.Show();

        }

        /// <summary>
        /// Delete mode hides the body but keeps the list, so the user picks the row to delete; its
        /// key reaches delete_Click through the bound ID box.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            btnAdd.Hide();
            btnSave.Hide();
            btnDelete.Hide();
            richtext.Hide();
            delete.Show();
            end.Show();
        }

        private void add_Click(object sender, EventArgs e)
        {
            // adding is the dialog caption and confirm its message. Both warning strings use the
            // same key, so the warning box shows the same text as caption and message.
            string saveButtonConfirmingText = rm.GetString("adding");
            string saveButtonConfirmingText1 = rm.GetString("confirm");
            string warningText = rm.GetString("warning");
            string warningText1 = rm.GetString("warning");
            DialogResult patient;
            // The confirmation is asked before the fields are checked, so with an empty name or
            // body the warning follows whatever answer was given and nothing is inserted.
            patient = MessageBox.Show(saveButtonConfirmingText1, saveButtonConfirmingText, MessageBoxButtons.YesNo);

            if (textname1.Text == "" || richtext1.Text == "" )
            {
                MessageBox.Show(warningText1, warningText);
            }
            else
                if (patient == DialogResult.Yes)
                {
                    // VALUES is positional, so the four values fill the table's insertable columns
                    // in their declared order. The pattern name and ID come from the combo's
                    // current selection.
                    daText.InsertCommand = new SqlCommand(
                     "INSERT INTO Text VALUES (@TextName, @Text, @Pattern, @PatternID)", cs);

                    daText.InsertCommand.Parameters.Add(
                    "@TextName", SqlDbType.NVarChar).Value = textname1.Text;
                    daText.InsertCommand.Parameters.Add(
                        "@Text", SqlDbType.NVarChar).Value = richtext1.Text;
                    daText.InsertCommand.Parameters.Add(
                        "@Pattern", SqlDbType.NVarChar).Value = pattern.Text;
                    daText.InsertCommand.Parameters.Add(
                    "@PatternID", SqlDbType.NVarChar).Value = patternID.Text;

                    cs.Open();
                    daText.InsertCommand.ExecuteNonQuery();
                    cs.Close();

                    // The add-mode controls stay visible after an insert; the user leaves add mode
                    // with end.
                    textname.Clear();
                    textname.Hide();
                    listtextname.Show();
                    richtext.Clear();

                    daText.SelectCommand = new SqlCommand("SELECT * from Text", cs);
                    dsText.Clear();
                    daText.Fill(dsText);
                    TextBS.DataSource = dsText.Tables[0];
                    listtextname.DataSource = TextBS;
                }
                else
                {

                }
        }
       
        private void save_Click(object sender, EventArgs e)
        {

            string saveButtonConfirmingText = rm.GetString("saving");
            string saveButtonConfirmingText1 = rm.GetString("confirm");
            string warningText = rm.GetString("warning");
            string warningText1 = rm.GetString("warning");
            DialogResult patient;
            patient = MessageBox.Show(saveButtonConfirmingText1, saveButtonConfirmingText, MessageBoxButtons.YesNo);

            if (textname.Text == "" || richtext.Text == "")
            {
                MessageBox.Show(warningText1, warningText);
            }
            else
                if (patient == DialogResult.Yes)
                {
                    // The row is chosen by the hidden ID box. Its pattern is overwritten with the
                    // combo's current selection, so a save can move a text to another pattern.
                    daText.UpdateCommand = new SqlCommand(
                    "UPDATE Text SET TextName = @TextName, Text = @Text, Pattern = @Pattern, " +
                    "PatternID = @PatternID WHERE ID = @ID", cs);

                    // Every parameter, the key included, is sent as NVarChar.
                    daText.UpdateCommand.Parameters.Add(
                      "@ID", SqlDbType.NVarChar).Value = ID.Text;
                    daText.UpdateCommand.Parameters.Add(
                        "@TextName", SqlDbType.NVarChar).Value = textname.Text;
                    daText.UpdateCommand.Parameters.Add(
                         "@Text", SqlDbType.NVarChar).Value = richtext.Text;
                    daText.UpdateCommand.Parameters.Add(
                      "@Pattern", SqlDbType.NVarChar).Value = pattern.Text;
                    daText.UpdateCommand.Parameters.Add(
                         "@PatternID", SqlDbType.NVarChar).Value = patternID.Text;

                    cs.Open();
                    daText.UpdateCommand.ExecuteNonQuery();
                    cs.Close();

                    // Unlike add, a successful save returns the form to browse mode itself.
                    textname.Hide();
                    save.Hide();
                    end.Hide();
                    listtextname.Show();
                    btnSave.Show();
                    btnAdd.Show();
                    btnDelete.Show();

                    daText.SelectCommand = new SqlCommand("SELECT * from Text", cs);
                    dsText.Clear();
                    daText.Fill(dsText);
                    TextBS.DataSource = dsText.Tables[0];
                    listtextname.DataSource = TextBS;
                }
                else
                {

                }

        }

        private void delete_Click(object sender, EventArgs e)
        {
            string deleteButtonConfirmingText = rm.GetString("deleting");
            string deleteButtonConfirmingText1 = rm.GetString("confirm");
            string warningText = rm.GetString("warning");
            string succeafulText = rm.GetString("successful");

            DialogResult user;
            user = MessageBox.Show(deleteButtonConfirmingText1, deleteButtonConfirmingText, MessageBoxButtons.YesNo);

            if (user == DialogResult.Yes)
            {
                daText.DeleteCommand = new SqlCommand(
                "DELETE FROM Text WHERE ID = @ID", cs);
                daText.DeleteCommand.Parameters.Add(
                    "@ID", SqlDbType.NVarChar).Value = ID.Text;

                cs.Open();
                // The success message appears only when at least one row was removed; a key that
                // matches nothing gives no message.
                int test = daText.DeleteCommand.ExecuteNonQuery();
                cs.Close();
                if (test >= 1)
                    MessageBox.Show(succeafulText);

                // Back to browse mode, then a reload so the removed row leaves the list.
                delete.Hide();
                end.Hide();
                btnAdd.Show();
                btnSave.Show();
                btnDelete.Show();
                richtext.Show();

                daText.SelectCommand = new SqlCommand("SELECT * from Text", cs);
                dsText.Clear();
                daText.Fill(dsText);
                TextBS.DataSource = dsText.Tables[0];
                listtextname.DataSource = TextBS;

            }
            else
            {

            }

          
        }

        //کی فشاری برای دکمه بازگشت از فرم
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Escape closes the form from any mode; returning true marks the key as handled.
            if (keyData == Keys.Escape)
            {
                this.Close();
                return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        private void richtext_MouseDown(object sender, MouseEventArgs e)
        {
            // A right-click drops a 200 by 25 text box at the click point. e.X and e.Y are
            // relative to richtext, which is why the box is added to richtext's own controls.
            if (e.Button == MouseButtons.Right)
            {
                // i is local and starts at 0 on each call, so every added box is named
                // txtDynamic0.
                Int32 i = 0;
                TextBox txt = new TextBox();
                txt.Name = "txtDynamic" + i++;
                txt.Location = new Point(e.X, e.Y);
                txt.Size = new Size(200, 25);
                richtext.Controls.Add(txt);
            }
        }

    }
}
