namespace User
{
    partial class DataActivity1
    {
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DataActivity1));
            this.datainputID = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.cmbStatus = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.txtOtherActivity = new System.Windows.Forms.TextBox();
            this.activity = new System.Windows.Forms.TextBox();
            this.txtinfodate = new System.Windows.Forms.TextBox();
            this.infodate = new System.Windows.Forms.DateTimePicker();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.checkmail = new System.Windows.Forms.CheckBox();
            this.btnHide = new System.Windows.Forms.Button();
            this.txtSolution = new System.Windows.Forms.RichTextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.txtDescription = new System.Windows.Forms.RichTextBox();
            this.panel3 = new System.Windows.Forms.Panel();
            this.to1 = new System.Windows.Forms.TextBox();
            this.to = new System.Windows.Forms.ListBox();
            this.listfrom = new System.Windows.Forms.ListBox();
            this.button2 = new System.Windows.Forms.Button();
            this.richtext = new System.Windows.Forms.RichTextBox();
            this.IDtextname = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.textname = new System.Windows.Forms.ComboBox();
            this.label11 = new System.Windows.Forms.Label();
            this.message = new System.Windows.Forms.RichTextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.emailpassword = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.emailusername = new System.Windows.Forms.TextBox();
            this.listto = new System.Windows.Forms.CheckedListBox();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.selectall = new System.Windows.Forms.ToolStripMenuItem();
            this.diselectall = new System.Windows.Forms.ToolStripMenuItem();
            this.textfrom = new System.Windows.Forms.TextBox();
            this.button1 = new System.Windows.Forms.Button();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.clear = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnSend = new System.Windows.Forms.Button();
            this.panel3.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // datainputID
            // 
            resources.ApplyResources(this.datainputID, "datainputID");
            this.datainputID.Name = "datainputID";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.ForeColor = System.Drawing.Color.Red;
            this.label4.Name = "label4";
            // 
            // cmbStatus
            // 
            this.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cmbStatus, "cmbStatus");
            this.cmbStatus.FormattingEnabled = true;
            this.cmbStatus.Items.AddRange(new object[] {
            resources.GetString("cmbStatus.Items"),
            resources.GetString("cmbStatus.Items1"),
            resources.GetString("cmbStatus.Items2")});
            this.cmbStatus.Name = "cmbStatus";
            this.cmbStatus.TextChanged += new System.EventHandler(this.cmbStatus_TextChanged);
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.ForeColor = System.Drawing.Color.Black;
            this.label3.Name = "label3";
            // 
            // txtOtherActivity
            // 
            this.txtOtherActivity.BackColor = System.Drawing.SystemColors.Window;
            resources.ApplyResources(this.txtOtherActivity, "txtOtherActivity");
            this.txtOtherActivity.Name = "txtOtherActivity";
            // 
            // activity
            // 
            this.activity.BackColor = System.Drawing.Color.DarkSeaGreen;
            resources.ApplyResources(this.activity, "activity");
            this.activity.Name = "activity";
            // 
            // txtinfodate
            // 
            this.txtinfodate.BackColor = System.Drawing.Color.LightGoldenrodYellow;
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
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.BackColor = System.Drawing.Color.Transparent;
            this.label5.ForeColor = System.Drawing.Color.Black;
            this.label5.Name = "label5";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.BackColor = System.Drawing.Color.Transparent;
            this.label6.ForeColor = System.Drawing.Color.Black;
            this.label6.Name = "label6";
            // 
            // checkmail
            // 
            resources.ApplyResources(this.checkmail, "checkmail");
            this.checkmail.Name = "checkmail";
            this.checkmail.UseVisualStyleBackColor = true;
            this.checkmail.CheckedChanged += new System.EventHandler(this.checkmail_CheckedChanged);
            // 
            // btnHide
            // 
            resources.ApplyResources(this.btnHide, "btnHide");
            this.btnHide.Name = "btnHide";
            this.btnHide.UseVisualStyleBackColor = true;
            this.btnHide.Click += new System.EventHandler(this.btnHide_Click);
            // 
            // txtSolution
            // 
            resources.ApplyResources(this.txtSolution, "txtSolution");
            this.txtSolution.Name = "txtSolution";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.ForeColor = System.Drawing.Color.Black;
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.ForeColor = System.Drawing.Color.Black;
            this.label1.Name = "label1";
            // 
            // txtDescription
            // 
            resources.ApplyResources(this.txtDescription, "txtDescription");
            this.txtDescription.Name = "txtDescription";
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.to1);
            this.panel3.Controls.Add(this.to);
            this.panel3.Controls.Add(this.listfrom);
            this.panel3.Controls.Add(this.button2);
            this.panel3.Controls.Add(this.richtext);
            this.panel3.Controls.Add(this.IDtextname);
            this.panel3.Controls.Add(this.label12);
            this.panel3.Controls.Add(this.textname);
            this.panel3.Controls.Add(this.label11);
            this.panel3.Controls.Add(this.message);
            this.panel3.Controls.Add(this.label7);
            this.panel3.Controls.Add(this.label8);
            this.panel3.Controls.Add(this.label9);
            this.panel3.Controls.Add(this.emailpassword);
            this.panel3.Controls.Add(this.label10);
            this.panel3.Controls.Add(this.emailusername);
            this.panel3.Controls.Add(this.listto);
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.Name = "panel3";
            // 
            // to1
            // 
            resources.ApplyResources(this.to1, "to1");
            this.to1.Name = "to1";
            // 
            // to
            // 
            this.to.FormattingEnabled = true;
            resources.ApplyResources(this.to, "to");
            this.to.Name = "to";
            // 
            // listfrom
            // 
            this.listfrom.BackColor = System.Drawing.Color.WhiteSmoke;
            this.listfrom.FormattingEnabled = true;
            resources.ApplyResources(this.listfrom, "listfrom");
            this.listfrom.Name = "listfrom";
            // 
            // button2
            // 
            this.button2.Image = global::User.Properties.Resources.arrow_up;
            resources.ApplyResources(this.button2, "button2");
            this.button2.Name = "button2";
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // richtext
            // 
            resources.ApplyResources(this.richtext, "richtext");
            this.richtext.Name = "richtext";
            // 
            // IDtextname
            // 
            resources.ApplyResources(this.IDtextname, "IDtextname");
            this.IDtextname.Name = "IDtextname";
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // textname
            // 
            this.textname.FormattingEnabled = true;
            resources.ApplyResources(this.textname, "textname");
            this.textname.Name = "textname";
            this.textname.MouseEnter += new System.EventHandler(this.textname_MouseEnter);
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.Name = "label11";
            // 
            // message
            // 
            resources.ApplyResources(this.message, "message");
            this.message.Name = "message";
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // label8
            // 
            resources.ApplyResources(this.label8, "label8");
            this.label8.Name = "label8";
            // 
            // label9
            // 
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            // 
            // emailpassword
            // 
            resources.ApplyResources(this.emailpassword, "emailpassword");
            this.emailpassword.Name = "emailpassword";
            // 
            // label10
            // 
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            // 
            // emailusername
            // 
            resources.ApplyResources(this.emailusername, "emailusername");
            this.emailusername.Name = "emailusername";
            // 
            // listto
            // 
            this.listto.BackColor = System.Drawing.Color.WhiteSmoke;
            this.listto.ContextMenuStrip = this.contextMenuStrip1;
            this.listto.FormattingEnabled = true;
            resources.ApplyResources(this.listto, "listto");
            this.listto.Name = "listto";
            this.listto.MouseClick += new System.Windows.Forms.MouseEventHandler(this.listto_MouseClick);
            this.listto.MouseEnter += new System.EventHandler(this.listto_MouseEnter);
            this.listto.MouseLeave += new System.EventHandler(this.listto_MouseLeave);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.selectall,
            this.diselectall});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            resources.ApplyResources(this.contextMenuStrip1, "contextMenuStrip1");
            // 
            // selectall
            // 
            this.selectall.Name = "selectall";
            resources.ApplyResources(this.selectall, "selectall");
            this.selectall.Click += new System.EventHandler(this.selectall_Click);
            // 
            // diselectall
            // 
            this.diselectall.Name = "diselectall";
            resources.ApplyResources(this.diselectall, "diselectall");
            this.diselectall.Click += new System.EventHandler(this.diselectall_Click);
            // 
            // textfrom
            // 
            resources.ApplyResources(this.textfrom, "textfrom");
            this.textfrom.Name = "textfrom";
            // 
            // button1
            // 
            resources.ApplyResources(this.button1, "button1");
            this.button1.Name = "button1";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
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
            this.btnSave.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.ForeColor = System.Drawing.Color.Black;
            this.btnSave.Image = global::User.Properties.Resources.save;
            this.btnSave.Name = "btnSave";
            this.btnSave.UseVisualStyleBackColor = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnSend
            // 
            this.btnSend.Image = global::User.Properties.Resources.save;
            resources.ApplyResources(this.btnSend, "btnSend");
            this.btnSend.Name = "btnSend";
            this.btnSend.UseVisualStyleBackColor = true;
            this.btnSend.Click += new System.EventHandler(this.btnSend_Click);
            // 
            // DataActivity1
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Gainsboro;
            this.Controls.Add(this.activity);
            this.Controls.Add(this.textfrom);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtDescription);
            this.Controls.Add(this.txtSolution);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.checkmail);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.btnHide);
            this.Controls.Add(this.clear);
            this.Controls.Add(this.txtinfodate);
            this.Controls.Add(this.infodate);
            this.Controls.Add(this.datainputID);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.cmbStatus);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtOtherActivity);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnSend);
            this.Controls.Add(this.panel3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "DataActivity1";
            this.ShowIcon = false;
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.DataActivity1_FormClosed);
            this.Load += new System.EventHandler(this.DataActivity1_Load);
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.TextBox datainputID;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox cmbStatus;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtOtherActivity;
        private System.Windows.Forms.TextBox activity;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.TextBox txtinfodate;
        private System.Windows.Forms.DateTimePicker infodate;
        private System.Windows.Forms.Button clear;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.CheckBox checkmail;
        private System.Windows.Forms.Button btnHide;
        private System.Windows.Forms.Button btnSend;
        private System.Windows.Forms.RichTextBox txtSolution;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.RichTextBox txtDescription;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.RichTextBox message;
        private System.Windows.Forms.ListBox listfrom;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.TextBox emailpassword;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox emailusername;
        private System.Windows.Forms.TextBox textfrom;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.CheckedListBox listto;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.ListBox to;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.ComboBox textname;
        private System.Windows.Forms.TextBox IDtextname;
        private System.Windows.Forms.RichTextBox richtext;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.TextBox to1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem selectall;
        private System.Windows.Forms.ToolStripMenuItem diselectall;
        private System.Windows.Forms.ToolTip toolTip1;
    }
}
