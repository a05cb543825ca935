namespace User
{
    partial class TimeFrame
    {
        private System.ComponentModel.IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TimeFrame));
            this.dg = new System.Windows.Forms.DataGridView();
            this.ch1 = new System.Windows.Forms.CheckBox();
            this.ch2 = new System.Windows.Forms.CheckBox();
            this.ch3 = new System.Windows.Forms.CheckBox();
            this.ch5 = new System.Windows.Forms.CheckBox();
            this.ch7 = new System.Windows.Forms.CheckBox();
            this.ch9 = new System.Windows.Forms.CheckBox();
            this.ch11 = new System.Windows.Forms.CheckBox();
            this.logindate = new System.Windows.Forms.DateTimePicker();
            this.logoutdate = new System.Windows.Forms.DateTimePicker();
            this.firstname = new System.Windows.Forms.TextBox();
            this.lastname = new System.Windows.Forms.TextBox();
            this.ip = new System.Windows.Forms.TextBox();
            this.logintime = new System.Windows.Forms.TextBox();
            this.logouttime = new System.Windows.Forms.TextBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.first = new System.Windows.Forms.Button();
            this.previous = new System.Windows.Forms.Button();
            this.last = new System.Windows.Forms.Button();
            this.next = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.page = new System.Windows.Forms.TextBox();
            this.size = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.nfirst = new System.Windows.Forms.TextBox();
            this.nlast = new System.Windows.Forms.TextBox();
            this.logintime1 = new System.Windows.Forms.TextBox();
            this.logindate1 = new System.Windows.Forms.DateTimePicker();
            this.ch6 = new System.Windows.Forms.CheckBox();
            this.ch4 = new System.Windows.Forms.CheckBox();
            this.logouttime1 = new System.Windows.Forms.TextBox();
            this.logoutdate1 = new System.Windows.Forms.DateTimePicker();
            this.ch10 = new System.Windows.Forms.CheckBox();
            this.ch8 = new System.Windows.Forms.CheckBox();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.gb = new System.Windows.Forms.GroupBox();
            this.ch12 = new System.Windows.Forms.CheckBox();
            this.username = new System.Windows.Forms.TextBox();
            this.listBox1 = new System.Windows.Forms.ListBox();
            this.txtexport = new System.Windows.Forms.TextBox();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.btnGo = new System.Windows.Forms.Button();
            this.refresh = new System.Windows.Forms.ToolStripMenuItem();
            this.print = new System.Windows.Forms.ToolStripMenuItem();
            this.export = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.dg)).BeginInit();
            this.panel2.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.gb.SuspendLayout();
            this.SuspendLayout();
            // 
            // dg
            // 
            resources.ApplyResources(this.dg, "dg");
            this.dg.AllowUserToAddRows = false;
            this.dg.AllowUserToDeleteRows = false;
            this.dg.AllowUserToOrderColumns = true;
            this.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dg.Name = "dg";
            this.dg.ReadOnly = true;
            this.dg.RowHeadersVisible = false;
            this.toolTip1.SetToolTip(this.dg, resources.GetString("dg.ToolTip"));
            this.dg.MouseClick += new System.Windows.Forms.MouseEventHandler(this.dg_MouseClick);
            // 
            // ch1
            // 
            resources.ApplyResources(this.ch1, "ch1");
            this.ch1.Name = "ch1";
            this.toolTip1.SetToolTip(this.ch1, resources.GetString("ch1.ToolTip"));
            this.ch1.UseVisualStyleBackColor = true;
            // 
            // ch2
            // 
            resources.ApplyResources(this.ch2, "ch2");
            this.ch2.Name = "ch2";
            this.toolTip1.SetToolTip(this.ch2, resources.GetString("ch2.ToolTip"));
            this.ch2.UseVisualStyleBackColor = true;
            // 
            // ch3
            // 
            resources.ApplyResources(this.ch3, "ch3");
            this.ch3.Name = "ch3";
            this.toolTip1.SetToolTip(this.ch3, resources.GetString("ch3.ToolTip"));
            this.ch3.UseVisualStyleBackColor = true;
            // 
            // ch5
            // 
            resources.ApplyResources(this.ch5, "ch5");
            this.ch5.Name = "ch5";
            this.toolTip1.SetToolTip(this.ch5, resources.GetString("ch5.ToolTip"));
            this.ch5.UseVisualStyleBackColor = true;
            // 
            // ch7
            // 
            resources.ApplyResources(this.ch7, "ch7");
            this.ch7.Name = "ch7";
            this.toolTip1.SetToolTip(this.ch7, resources.GetString("ch7.ToolTip"));
            this.ch7.UseVisualStyleBackColor = true;
            // 
            // ch9
            // 
            resources.ApplyResources(this.ch9, "ch9");
            this.ch9.Name = "ch9";
            this.toolTip1.SetToolTip(this.ch9, resources.GetString("ch9.ToolTip"));
            this.ch9.UseVisualStyleBackColor = true;
            // 
            // ch11
            // 
            resources.ApplyResources(this.ch11, "ch11");
            this.ch11.Name = "ch11";
            this.toolTip1.SetToolTip(this.ch11, resources.GetString("ch11.ToolTip"));
            this.ch11.UseVisualStyleBackColor = true;
            // 
            // logindate
            // 
            resources.ApplyResources(this.logindate, "logindate");
            this.logindate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.logindate.Name = "logindate";
            this.toolTip1.SetToolTip(this.logindate, resources.GetString("logindate.ToolTip"));
            // 
            // logoutdate
            // 
            resources.ApplyResources(this.logoutdate, "logoutdate");
            this.logoutdate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.logoutdate.Name = "logoutdate";
            this.toolTip1.SetToolTip(this.logoutdate, resources.GetString("logoutdate.ToolTip"));
            // 
            // firstname
            // 
            resources.ApplyResources(this.firstname, "firstname");
            this.firstname.Name = "firstname";
            this.toolTip1.SetToolTip(this.firstname, resources.GetString("firstname.ToolTip"));
            // 
            // lastname
            // 
            resources.ApplyResources(this.lastname, "lastname");
            this.lastname.Name = "lastname";
            this.toolTip1.SetToolTip(this.lastname, resources.GetString("lastname.ToolTip"));
            // 
            // ip
            // 
            resources.ApplyResources(this.ip, "ip");
            this.ip.Name = "ip";
            this.toolTip1.SetToolTip(this.ip, resources.GetString("ip.ToolTip"));
            // 
            // logintime
            // 
            resources.ApplyResources(this.logintime, "logintime");
            this.logintime.Name = "logintime";
            this.toolTip1.SetToolTip(this.logintime, resources.GetString("logintime.ToolTip"));
            this.logintime.TabIndexChanged += new System.EventHandler(this.logintime_Enter);
            this.logintime.TextChanged += new System.EventHandler(this.logintime_TextChanged);
            this.logintime.Enter += new System.EventHandler(this.logintime_Enter);
            this.logintime.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.logintime_KeyPress);
            this.logintime.MouseDown += new System.Windows.Forms.MouseEventHandler(this.logintime_MouseDown);
            // 
            // logouttime
            // 
            resources.ApplyResources(this.logouttime, "logouttime");
            this.logouttime.Name = "logouttime";
            this.toolTip1.SetToolTip(this.logouttime, resources.GetString("logouttime.ToolTip"));
            this.logouttime.TabIndexChanged += new System.EventHandler(this.logouttime_Enter);
            this.logouttime.TextChanged += new System.EventHandler(this.logouttime_TextChanged);
            this.logouttime.Enter += new System.EventHandler(this.logouttime_Enter);
            this.logouttime.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.logouttime_KeyPress);
            this.logouttime.MouseDown += new System.Windows.Forms.MouseEventHandler(this.logouttime_MouseDown);
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.first);
            this.panel2.Controls.Add(this.previous);
            this.panel2.Controls.Add(this.last);
            this.panel2.Controls.Add(this.next);
            this.panel2.Controls.Add(this.label3);
            this.panel2.Controls.Add(this.page);
            this.panel2.Controls.Add(this.size);
            this.panel2.Controls.Add(this.btnGo);
            this.panel2.Controls.Add(this.label2);
            this.panel2.Name = "panel2";
            this.toolTip1.SetToolTip(this.panel2, resources.GetString("panel2.ToolTip"));
            // 
            // first
            // 
            resources.ApplyResources(this.first, "first");
            this.first.FlatAppearance.BorderSize = 0;
            this.first.Name = "first";
            this.toolTip1.SetToolTip(this.first, resources.GetString("first.ToolTip"));
            this.first.UseVisualStyleBackColor = true;
            this.first.Click += new System.EventHandler(this.first_Click);
            // 
            // previous
            // 
            resources.ApplyResources(this.previous, "previous");
            this.previous.FlatAppearance.BorderSize = 0;
            this.previous.Name = "previous";
            this.toolTip1.SetToolTip(this.previous, resources.GetString("previous.ToolTip"));
            this.previous.UseVisualStyleBackColor = true;
            this.previous.Click += new System.EventHandler(this.previous_Click);
            // 
            // last
            // 
            resources.ApplyResources(this.last, "last");
            this.last.FlatAppearance.BorderSize = 0;
            this.last.Name = "last";
            this.toolTip1.SetToolTip(this.last, resources.GetString("last.ToolTip"));
            this.last.UseVisualStyleBackColor = true;
            this.last.Click += new System.EventHandler(this.last_Click);
            // 
            // next
            // 
            resources.ApplyResources(this.next, "next");
            this.next.FlatAppearance.BorderSize = 0;
            this.next.Name = "next";
            this.toolTip1.SetToolTip(this.next, resources.GetString("next.ToolTip"));
            this.next.UseVisualStyleBackColor = true;
            this.next.Click += new System.EventHandler(this.next_Click);
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            this.toolTip1.SetToolTip(this.label3, resources.GetString("label3.ToolTip"));
            // 
            // page
            // 
            resources.ApplyResources(this.page, "page");
            this.page.BackColor = System.Drawing.Color.White;
            this.page.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.page.Name = "page";
            this.toolTip1.SetToolTip(this.page, resources.GetString("page.ToolTip"));
            this.page.Click += new System.EventHandler(this.page_Click);
            this.page.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.page_KeyPress);
            this.page.MouseEnter += new System.EventHandler(this.page_MouseEnter);
            this.page.MouseLeave += new System.EventHandler(this.page_MouseLeave);
            // 
            // size
            // 
            resources.ApplyResources(this.size, "size");
            this.size.BackColor = System.Drawing.Color.Gainsboro;
            this.size.FormattingEnabled = true;
            this.size.Items.AddRange(new object[] {
            resources.GetString("size.Items"),
            resources.GetString("size.Items1"),
            resources.GetString("size.Items2"),
            resources.GetString("size.Items3"),
            resources.GetString("size.Items4"),
            resources.GetString("size.Items5"),
            resources.GetString("size.Items6")});
            this.size.Name = "size";
            this.toolTip1.SetToolTip(this.size, resources.GetString("size.ToolTip"));
            this.size.SelectedIndexChanged += new System.EventHandler(this.size_SelectedIndexChanged);
            this.size.TextChanged += new System.EventHandler(this.size_TextChanged);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Name = "label2";
            this.toolTip1.SetToolTip(this.label2, resources.GetString("label2.ToolTip"));
            // 
            // nfirst
            // 
            resources.ApplyResources(this.nfirst, "nfirst");
            this.nfirst.Name = "nfirst";
            this.toolTip1.SetToolTip(this.nfirst, resources.GetString("nfirst.ToolTip"));
            // 
            // nlast
            // 
            resources.ApplyResources(this.nlast, "nlast");
            this.nlast.Name = "nlast";
            this.toolTip1.SetToolTip(this.nlast, resources.GetString("nlast.ToolTip"));
            // 
            // logintime1
            // 
            resources.ApplyResources(this.logintime1, "logintime1");
            this.logintime1.Name = "logintime1";
            this.toolTip1.SetToolTip(this.logintime1, resources.GetString("logintime1.ToolTip"));
            this.logintime1.TabIndexChanged += new System.EventHandler(this.logintime1_Enter);
            this.logintime1.TextChanged += new System.EventHandler(this.logintime1_TextChanged);
            this.logintime1.Enter += new System.EventHandler(this.logintime1_Enter);
            this.logintime1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.logintime1_KeyPress);
            this.logintime1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.logintime1_MouseDown);
            // 
            // logindate1
            // 
            resources.ApplyResources(this.logindate1, "logindate1");
            this.logindate1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.logindate1.Name = "logindate1";
            this.toolTip1.SetToolTip(this.logindate1, resources.GetString("logindate1.ToolTip"));
            // 
            // ch6
            // 
            resources.ApplyResources(this.ch6, "ch6");
            this.ch6.Name = "ch6";
            this.toolTip1.SetToolTip(this.ch6, resources.GetString("ch6.ToolTip"));
            this.ch6.UseVisualStyleBackColor = true;
            // 
            // ch4
            // 
            resources.ApplyResources(this.ch4, "ch4");
            this.ch4.Name = "ch4";
            this.toolTip1.SetToolTip(this.ch4, resources.GetString("ch4.ToolTip"));
            this.ch4.UseVisualStyleBackColor = true;
            // 
            // logouttime1
            // 
            resources.ApplyResources(this.logouttime1, "logouttime1");
            this.logouttime1.Name = "logouttime1";
            this.toolTip1.SetToolTip(this.logouttime1, resources.GetString("logouttime1.ToolTip"));
            this.logouttime1.TabIndexChanged += new System.EventHandler(this.logouttime1_Enter);
            this.logouttime1.TextChanged += new System.EventHandler(this.logouttime1_TextChanged);
            this.logouttime1.Enter += new System.EventHandler(this.logouttime1_Enter);
            this.logouttime1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.logouttime1_KeyPress);
            this.logouttime1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.logouttime1_MouseDown);
            // 
            // logoutdate1
            // 
            resources.ApplyResources(this.logoutdate1, "logoutdate1");
            this.logoutdate1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.logoutdate1.Name = "logoutdate1";
            this.toolTip1.SetToolTip(this.logoutdate1, resources.GetString("logoutdate1.ToolTip"));
            // 
            // ch10
            // 
            resources.ApplyResources(this.ch10, "ch10");
            this.ch10.Name = "ch10";
            this.toolTip1.SetToolTip(this.ch10, resources.GetString("ch10.ToolTip"));
            this.ch10.UseVisualStyleBackColor = true;
            // 
            // ch8
            // 
            resources.ApplyResources(this.ch8, "ch8");
            this.ch8.Name = "ch8";
            this.toolTip1.SetToolTip(this.ch8, resources.GetString("ch8.ToolTip"));
            this.ch8.UseVisualStyleBackColor = true;
            // 
            // contextMenuStrip1
            // 
            resources.ApplyResources(this.contextMenuStrip1, "contextMenuStrip1");
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.refresh,
            this.print,
            this.export});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.toolTip1.SetToolTip(this.contextMenuStrip1, resources.GetString("contextMenuStrip1.ToolTip"));
            // 
            // gb
            // 
            resources.ApplyResources(this.gb, "gb");
            this.gb.Controls.Add(this.ch12);
            this.gb.Controls.Add(this.username);
            this.gb.Controls.Add(this.ch1);
            this.gb.Controls.Add(this.logouttime1);
            this.gb.Controls.Add(this.ch2);
            this.gb.Controls.Add(this.ch3);
            this.gb.Controls.Add(this.logoutdate1);
            this.gb.Controls.Add(this.ch5);
            this.gb.Controls.Add(this.ch10);
            this.gb.Controls.Add(this.ch7);
            this.gb.Controls.Add(this.ch8);
            this.gb.Controls.Add(this.ch9);
            this.gb.Controls.Add(this.logintime1);
            this.gb.Controls.Add(this.ch11);
            this.gb.Controls.Add(this.logindate1);
            this.gb.Controls.Add(this.logindate);
            this.gb.Controls.Add(this.ch6);
            this.gb.Controls.Add(this.logoutdate);
            this.gb.Controls.Add(this.ch4);
            this.gb.Controls.Add(this.firstname);
            this.gb.Controls.Add(this.lastname);
            this.gb.Controls.Add(this.ip);
            this.gb.Controls.Add(this.logintime);
            this.gb.Controls.Add(this.logouttime);
            this.gb.Name = "gb";
            this.gb.TabStop = false;
            this.toolTip1.SetToolTip(this.gb, resources.GetString("gb.ToolTip"));
            // 
            // ch12
            // 
            resources.ApplyResources(this.ch12, "ch12");
            this.ch12.Name = "ch12";
            this.toolTip1.SetToolTip(this.ch12, resources.GetString("ch12.ToolTip"));
            this.ch12.UseVisualStyleBackColor = true;
            // 
            // username
            // 
            resources.ApplyResources(this.username, "username");
            this.username.Name = "username";
            this.toolTip1.SetToolTip(this.username, resources.GetString("username.ToolTip"));
            // 
            // listBox1
            // 
            resources.ApplyResources(this.listBox1, "listBox1");
            this.listBox1.FormattingEnabled = true;
            this.listBox1.Name = "listBox1";
            this.toolTip1.SetToolTip(this.listBox1, resources.GetString("listBox1.ToolTip"));
            // 
            // txtexport
            // 
            resources.ApplyResources(this.txtexport, "txtexport");
            this.txtexport.Name = "txtexport";
            this.toolTip1.SetToolTip(this.txtexport, resources.GetString("txtexport.ToolTip"));
            // 
            // saveFileDialog1
            // 
            resources.ApplyResources(this.saveFileDialog1, "saveFileDialog1");
            // 
            // btnGo
            // 
            resources.ApplyResources(this.btnGo, "btnGo");
            this.btnGo.BackgroundImage = global::User.Properties.Resources.go;
            this.btnGo.Name = "btnGo";
            this.toolTip1.SetToolTip(this.btnGo, resources.GetString("btnGo.ToolTip"));
            this.btnGo.UseVisualStyleBackColor = true;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // refresh
            // 
            resources.ApplyResources(this.refresh, "refresh");
            this.refresh.Image = global::User.Properties.Resources.refresh;
            this.refresh.Name = "refresh";
            this.refresh.Click += new System.EventHandler(this.refresh_Click);
            // 
            // print
            // 
            resources.ApplyResources(this.print, "print");
            this.print.Image = global::User.Properties.Resources.print;
            this.print.Name = "print";
            this.print.Click += new System.EventHandler(this.print_Click);
            // 
            // export
            // 
            resources.ApplyResources(this.export, "export");
            this.export.Image = global::User.Properties.Resources.xml;
            this.export.Name = "export";
            this.export.Click += new System.EventHandler(this.export_Click);
            // 
            // TimeFrame
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.txtexport);
            this.Controls.Add(this.nlast);
            this.Controls.Add(this.gb);
            this.Controls.Add(this.listBox1);
            this.Controls.Add(this.nfirst);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.dg);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.Name = "TimeFrame";
            this.ShowIcon = false;
            this.toolTip1.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Load += new System.EventHandler(this.TimeFrame_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dg)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.contextMenuStrip1.ResumeLayout(false);
            this.gb.ResumeLayout(false);
            this.gb.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.DataGridView dg;
        private System.Windows.Forms.CheckBox ch1;
        private System.Windows.Forms.CheckBox ch2;
        private System.Windows.Forms.CheckBox ch3;
        private System.Windows.Forms.CheckBox ch5;
        private System.Windows.Forms.CheckBox ch7;
        private System.Windows.Forms.CheckBox ch9;
        private System.Windows.Forms.CheckBox ch11;
        private System.Windows.Forms.DateTimePicker logindate;
        private System.Windows.Forms.DateTimePicker logoutdate;
        private System.Windows.Forms.TextBox firstname;
        private System.Windows.Forms.TextBox lastname;
        private System.Windows.Forms.TextBox ip;
        private System.Windows.Forms.TextBox logintime;
        private System.Windows.Forms.TextBox logouttime;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Button first;
        private System.Windows.Forms.Button previous;
        private System.Windows.Forms.Button last;
        private System.Windows.Forms.Button next;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox page;
        private System.Windows.Forms.ComboBox size;
        private System.Windows.Forms.Button btnGo;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox nfirst;
        private System.Windows.Forms.TextBox nlast;
        private System.Windows.Forms.TextBox logintime1;
        private System.Windows.Forms.DateTimePicker logindate1;
        private System.Windows.Forms.CheckBox ch6;
        private System.Windows.Forms.CheckBox ch4;
        private System.Windows.Forms.TextBox logouttime1;
        private System.Windows.Forms.DateTimePicker logoutdate1;
        private System.Windows.Forms.CheckBox ch10;
        private System.Windows.Forms.CheckBox ch8;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem refresh;
        private System.Windows.Forms.GroupBox gb;
        private System.Windows.Forms.ListBox listBox1;
        private System.Windows.Forms.ToolStripMenuItem print;
        private System.Windows.Forms.TextBox txtexport;
        private System.Windows.Forms.ToolStripMenuItem export;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private System.Windows.Forms.CheckBox ch12;
        private System.Windows.Forms.TextBox username;
        private System.Windows.Forms.ToolTip toolTip1;
    }
}
