namespace User
{
    partial class SentEmail
    {
        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SentEmail));
            this.dg = new System.Windows.Forms.DataGridView();
            this.label1 = new System.Windows.Forms.Label();
            this.cmbCompany = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.cmbFilter = new System.Windows.Forms.ComboBox();
            this.datefilter = new System.Windows.Forms.DateTimePicker();
            this.filter = new System.Windows.Forms.RichTextBox();
            this.cmbDepartment = new System.Windows.Forms.ComboBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.first = new System.Windows.Forms.Button();
            this.previous = new System.Windows.Forms.Button();
            this.last = new System.Windows.Forms.Button();
            this.next = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.page = new System.Windows.Forms.TextBox();
            this.size = new System.Windows.Forms.ComboBox();
            this.btnGo = new System.Windows.Forms.Button();
            this.nlast = new System.Windows.Forms.Label();
            this.nfirst = new System.Windows.Forms.Label();
            this.Idcompany1 = new System.Windows.Forms.TextBox();
            this.multiple = new System.Windows.Forms.TextBox();
            this.gb = new System.Windows.Forms.GroupBox();
            this.r13 = new System.Windows.Forms.RadioButton();
            this.r12 = new System.Windows.Forms.RadioButton();
            this.r11 = new System.Windows.Forms.RadioButton();
            this.r10 = new System.Windows.Forms.RadioButton();
            this.r9 = new System.Windows.Forms.RadioButton();
            this.r8 = new System.Windows.Forms.RadioButton();
            this.r7 = new System.Windows.Forms.RadioButton();
            this.r6 = new System.Windows.Forms.RadioButton();
            this.r5 = new System.Windows.Forms.RadioButton();
            this.r4 = new System.Windows.Forms.RadioButton();
            this.r3 = new System.Windows.Forms.RadioButton();
            this.r2 = new System.Windows.Forms.RadioButton();
            this.r1 = new System.Windows.Forms.RadioButton();
            this.r0 = new System.Windows.Forms.RadioButton();
            this.arrows = new System.Windows.Forms.TextBox();
            this.panel3 = new System.Windows.Forms.Panel();
            this.date2 = new System.Windows.Forms.DateTimePicker();
            this.date1 = new System.Windows.Forms.DateTimePicker();
            this.btnClear = new System.Windows.Forms.Button();
            this.btnFilter = new System.Windows.Forms.Button();
            this.c16 = new System.Windows.Forms.CheckBox();
            this.pattern = new System.Windows.Forms.TextBox();
            this.c12 = new System.Windows.Forms.CheckBox();
            this.message = new System.Windows.Forms.TextBox();
            this.c7 = new System.Windows.Forms.CheckBox();
            this.emailto = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.c5 = new System.Windows.Forms.CheckBox();
            this.c15 = new System.Windows.Forms.CheckBox();
            this.c14 = new System.Windows.Forms.CheckBox();
            this.c13 = new System.Windows.Forms.CheckBox();
            this.c10 = new System.Windows.Forms.CheckBox();
            this.c9 = new System.Windows.Forms.CheckBox();
            this.c11 = new System.Windows.Forms.CheckBox();
            this.c8 = new System.Windows.Forms.CheckBox();
            this.databaseusername = new System.Windows.Forms.TextBox();
            this.office = new System.Windows.Forms.TextBox();
            this.department = new System.Windows.Forms.TextBox();
            this.company = new System.Windows.Forms.TextBox();
            this.lastname = new System.Windows.Forms.TextBox();
            this.firstname = new System.Windows.Forms.TextBox();
            this.subject = new System.Windows.Forms.TextBox();
            this.username = new System.Windows.Forms.TextBox();
            this.c6 = new System.Windows.Forms.CheckBox();
            this.c4 = new System.Windows.Forms.CheckBox();
            this.c3 = new System.Windows.Forms.CheckBox();
            this.c2 = new System.Windows.Forms.CheckBox();
            this.c1 = new System.Windows.Forms.CheckBox();
            this.emailfrom = new System.Windows.Forms.TextBox();
            this.timeTo = new System.Windows.Forms.TextBox();
            this.timeFrom = new System.Windows.Forms.TextBox();
            this.dateTo = new System.Windows.Forms.TextBox();
            this.dateFrom = new System.Windows.Forms.TextBox();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.viewmenu = new System.Windows.Forms.ToolStripMenuItem();
            this.refreshmenu = new System.Windows.Forms.ToolStripMenuItem();
            this.filtermenu = new System.Windows.Forms.ToolStripMenuItem();
            this.print = new System.Windows.Forms.ToolStripMenuItem();
            this.ID = new System.Windows.Forms.TextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnBack = new System.Windows.Forms.Button();
            this.btnprevious = new System.Windows.Forms.Button();
            this.btnnext = new System.Windows.Forms.Button();
            this.label19 = new System.Windows.Forms.Label();
            this.flowsubject = new System.Windows.Forms.TextBox();
            this.label18 = new System.Windows.Forms.Label();
            this.flowpattern = new System.Windows.Forms.TextBox();
            this.label17 = new System.Windows.Forms.Label();
            this.flowoffice = new System.Windows.Forms.TextBox();
            this.label16 = new System.Windows.Forms.Label();
            this.flowdepartment = new System.Windows.Forms.TextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.flowcompany = new System.Windows.Forms.TextBox();
            this.label14 = new System.Windows.Forms.Label();
            this.flowlastname = new System.Windows.Forms.TextBox();
            this.label13 = new System.Windows.Forms.Label();
            this.flowfirstname = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.flowusername = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.flowemailfrom = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.flowemailto = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.flowdatabaseuser = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.flowtime = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.flowdate = new System.Windows.Forms.TextBox();
            this.flowmessage = new System.Windows.Forms.RichTextBox();
            this.listBox1 = new System.Windows.Forms.ListBox();
            this.txtexport = new System.Windows.Forms.TextBox();
            this.btnReload = new System.Windows.Forms.Button();
            this.multiplefilter = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dg)).BeginInit();
            this.panel2.SuspendLayout();
            this.gb.SuspendLayout();
            this.panel3.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // dg
            // 
            this.dg.AllowUserToAddRows = false;
            this.dg.AllowUserToDeleteRows = false;
            this.dg.AllowUserToOrderColumns = true;
            this.dg.BackgroundColor = System.Drawing.Color.Gainsboro;
            this.dg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSteelBlue;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dg.DefaultCellStyle = dataGridViewCellStyle1;
            resources.ApplyResources(this.dg, "dg");
            this.dg.Name = "dg";
            this.dg.ReadOnly = true;
            this.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dg.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dg_CellClick);
            this.dg.RowStateChanged += new System.Windows.Forms.DataGridViewRowStateChangedEventHandler(this.dg_RowStateChanged);
            this.dg.MouseClick += new System.Windows.Forms.MouseEventHandler(this.dg_MouseClick);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // cmbCompany
            // 
            resources.ApplyResources(this.cmbCompany, "cmbCompany");
            this.cmbCompany.FormattingEnabled = true;
            this.cmbCompany.Name = "cmbCompany";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Name = "label2";
            // 
            // label20
            // 
            resources.ApplyResources(this.label20, "label20");
            this.label20.BackColor = System.Drawing.Color.Transparent;
            this.label20.Name = "label20";
            // 
            // cmbFilter
            // 
            this.cmbFilter.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.cmbFilter, "cmbFilter");
            this.cmbFilter.FormattingEnabled = true;
            this.cmbFilter.Name = "cmbFilter";
            this.cmbFilter.SelectedIndexChanged += new System.EventHandler(this.cmbFilter_SelectedIndexChanged);
            // 
            // datefilter
            // 
            resources.ApplyResources(this.datefilter, "datefilter");
            this.datefilter.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.datefilter.Name = "datefilter";
            this.datefilter.ValueChanged += new System.EventHandler(this.datefilter_ValueChanged);
            // 
            // filter
            // 
            this.filter.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.filter, "filter");
            this.filter.ForeColor = System.Drawing.Color.Black;
            this.filter.Name = "filter";
            this.filter.Enter += new System.EventHandler(this.filter_Enter);
            this.filter.Leave += new System.EventHandler(this.filter_Leave);
            // 
            // cmbDepartment
            // 
            this.cmbDepartment.BackColor = System.Drawing.Color.LightSteelBlue;
            resources.ApplyResources(this.cmbDepartment, "cmbDepartment");
            this.cmbDepartment.FormattingEnabled = true;
            this.cmbDepartment.Name = "cmbDepartment";
            this.cmbDepartment.Sorted = true;
            this.cmbDepartment.TextChanged += new System.EventHandler(this.cmbDepartment_TextChanged);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.first);
            this.panel2.Controls.Add(this.previous);
            this.panel2.Controls.Add(this.last);
            this.panel2.Controls.Add(this.next);
            this.panel2.Controls.Add(this.label3);
            this.panel2.Controls.Add(this.page);
            this.panel2.Controls.Add(this.size);
            this.panel2.Controls.Add(this.btnGo);
            this.panel2.Controls.Add(this.label1);
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Name = "panel2";
            // 
            // first
            // 
            this.first.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.first, "first");
            this.first.Name = "first";
            this.first.UseVisualStyleBackColor = true;
            this.first.Click += new System.EventHandler(this.first_Click);
            this.first.MouseEnter += new System.EventHandler(this.first_MouseEnter);
            this.first.MouseLeave += new System.EventHandler(this.first_MouseLeave);
            // 
            // previous
            // 
            this.previous.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.previous, "previous");
            this.previous.Name = "previous";
            this.previous.UseVisualStyleBackColor = true;
            this.previous.Click += new System.EventHandler(this.previous_Click);
            this.previous.MouseEnter += new System.EventHandler(this.first_MouseEnter);
            this.previous.MouseLeave += new System.EventHandler(this.first_MouseLeave);
            // 
            // last
            // 
            this.last.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.last, "last");
            this.last.Name = "last";
            this.last.UseVisualStyleBackColor = true;
            this.last.Click += new System.EventHandler(this.last_Click);
            this.last.MouseEnter += new System.EventHandler(this.first_MouseEnter);
            this.last.MouseLeave += new System.EventHandler(this.first_MouseLeave);
            // 
            // next
            // 
            this.next.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.next, "next");
            this.next.Name = "next";
            this.next.UseVisualStyleBackColor = true;
            this.next.Click += new System.EventHandler(this.next_Click);
            this.next.MouseEnter += new System.EventHandler(this.first_MouseEnter);
            this.next.MouseLeave += new System.EventHandler(this.first_MouseLeave);
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // page
            // 
            this.page.BackColor = System.Drawing.Color.White;
            this.page.BorderStyle = System.Windows.Forms.BorderStyle.None;
            resources.ApplyResources(this.page, "page");
            this.page.Name = "page";
            this.page.Click += new System.EventHandler(this.page_Click);
            this.page.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.page_KeyPress);
            // 
            // size
            // 
            this.size.BackColor = System.Drawing.Color.Gainsboro;
            this.size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.size, "size");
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
            this.size.SelectedIndexChanged += new System.EventHandler(this.size_SelectedIndexChanged);
            // 
            // btnGo
            // 
            resources.ApplyResources(this.btnGo, "btnGo");
            this.btnGo.Name = "btnGo";
            this.btnGo.UseVisualStyleBackColor = true;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // nlast
            // 
            resources.ApplyResources(this.nlast, "nlast");
            this.nlast.Name = "nlast";
            // 
            // nfirst
            // 
            resources.ApplyResources(this.nfirst, "nfirst");
            this.nfirst.Name = "nfirst";
            // 
            // Idcompany1
            // 
            resources.ApplyResources(this.Idcompany1, "Idcompany1");
            this.Idcompany1.Name = "Idcompany1";
            this.Idcompany1.TextChanged += new System.EventHandler(this.Idcompany1_TextChanged);
            // 
            // multiple
            // 
            resources.ApplyResources(this.multiple, "multiple");
            this.multiple.Name = "multiple";
            // 
            // gb
            // 
            this.gb.Controls.Add(this.r13);
            this.gb.Controls.Add(this.r12);
            this.gb.Controls.Add(this.r11);
            this.gb.Controls.Add(this.r10);
            this.gb.Controls.Add(this.r9);
            this.gb.Controls.Add(this.r8);
            this.gb.Controls.Add(this.r7);
            this.gb.Controls.Add(this.r6);
            this.gb.Controls.Add(this.r5);
            this.gb.Controls.Add(this.r4);
            this.gb.Controls.Add(this.r3);
            this.gb.Controls.Add(this.r2);
            this.gb.Controls.Add(this.r1);
            this.gb.Controls.Add(this.r0);
            resources.ApplyResources(this.gb, "gb");
            this.gb.Name = "gb";
            this.gb.TabStop = false;
            // 
            // r13
            // 
            resources.ApplyResources(this.r13, "r13");
            this.r13.Name = "r13";
            this.r13.TabStop = true;
            this.r13.UseVisualStyleBackColor = true;
            // 
            // r12
            // 
            resources.ApplyResources(this.r12, "r12");
            this.r12.Name = "r12";
            this.r12.TabStop = true;
            this.r12.UseVisualStyleBackColor = true;
            // 
            // r11
            // 
            resources.ApplyResources(this.r11, "r11");
            this.r11.Name = "r11";
            this.r11.TabStop = true;
            this.r11.UseVisualStyleBackColor = true;
            this.r11.CheckedChanged += new System.EventHandler(this.r11_CheckedChanged);
            // 
            // r10
            // 
            resources.ApplyResources(this.r10, "r10");
            this.r10.Name = "r10";
            this.r10.TabStop = true;
            this.r10.UseVisualStyleBackColor = true;
            // 
            // r9
            // 
            resources.ApplyResources(this.r9, "r9");
            this.r9.Name = "r9";
            this.r9.TabStop = true;
            this.r9.UseVisualStyleBackColor = true;
            // 
            // r8
            // 
            resources.ApplyResources(this.r8, "r8");
            this.r8.Name = "r8";
            this.r8.TabStop = true;
            this.r8.UseVisualStyleBackColor = true;
            // 
            // r7
            // 
            resources.ApplyResources(this.r7, "r7");
            this.r7.Name = "r7";
            this.r7.TabStop = true;
            this.r7.UseVisualStyleBackColor = true;
            // 
            // r6
            // 
            resources.ApplyResources(this.r6, "r6");
            this.r6.Name = "r6";
            this.r6.TabStop = true;
            this.r6.UseVisualStyleBackColor = true;
            // 
            // r5
            // 
            resources.ApplyResources(this.r5, "r5");
            this.r5.Name = "r5";
            this.r5.TabStop = true;
            this.r5.UseVisualStyleBackColor = true;
            // 
            // r4
            // 
            resources.ApplyResources(this.r4, "r4");
            this.r4.Name = "r4";
            this.r4.TabStop = true;
            this.r4.UseVisualStyleBackColor = true;
            // 
            // r3
            // 
            resources.ApplyResources(this.r3, "r3");
            this.r3.Name = "r3";
            this.r3.TabStop = true;
            this.r3.UseVisualStyleBackColor = true;
            // 
            // r2
            // 
            resources.ApplyResources(this.r2, "r2");
            this.r2.Name = "r2";
            this.r2.TabStop = true;
            this.r2.UseVisualStyleBackColor = true;
            // 
            // r1
            // 
            resources.ApplyResources(this.r1, "r1");
            this.r1.Name = "r1";
            this.r1.TabStop = true;
            this.r1.UseVisualStyleBackColor = true;
            // 
            // r0
            // 
            resources.ApplyResources(this.r0, "r0");
            this.r0.Name = "r0";
            this.r0.TabStop = true;
            this.r0.UseVisualStyleBackColor = true;
            this.r0.CheckedChanged += new System.EventHandler(this.r0_CheckedChanged);
            // 
            // arrows
            // 
            resources.ApplyResources(this.arrows, "arrows");
            this.arrows.Name = "arrows";
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.date2);
            this.panel3.Controls.Add(this.date1);
            this.panel3.Controls.Add(this.btnClear);
            this.panel3.Controls.Add(this.btnFilter);
            this.panel3.Controls.Add(this.c16);
            this.panel3.Controls.Add(this.pattern);
            this.panel3.Controls.Add(this.c12);
            this.panel3.Controls.Add(this.message);
            this.panel3.Controls.Add(this.c7);
            this.panel3.Controls.Add(this.emailto);
            this.panel3.Controls.Add(this.label4);
            this.panel3.Controls.Add(this.label5);
            this.panel3.Controls.Add(this.c5);
            this.panel3.Controls.Add(this.c15);
            this.panel3.Controls.Add(this.c14);
            this.panel3.Controls.Add(this.c13);
            this.panel3.Controls.Add(this.c10);
            this.panel3.Controls.Add(this.c9);
            this.panel3.Controls.Add(this.c11);
            this.panel3.Controls.Add(this.c8);
            this.panel3.Controls.Add(this.databaseusername);
            this.panel3.Controls.Add(this.office);
            this.panel3.Controls.Add(this.department);
            this.panel3.Controls.Add(this.company);
            this.panel3.Controls.Add(this.lastname);
            this.panel3.Controls.Add(this.firstname);
            this.panel3.Controls.Add(this.subject);
            this.panel3.Controls.Add(this.username);
            this.panel3.Controls.Add(this.c6);
            this.panel3.Controls.Add(this.c4);
            this.panel3.Controls.Add(this.c3);
            this.panel3.Controls.Add(this.c2);
            this.panel3.Controls.Add(this.c1);
            this.panel3.Controls.Add(this.emailfrom);
            this.panel3.Controls.Add(this.timeTo);
            this.panel3.Controls.Add(this.timeFrom);
            this.panel3.Controls.Add(this.dateTo);
            this.panel3.Controls.Add(this.dateFrom);
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.Name = "panel3";
            // 
            // date2
            // 
            resources.ApplyResources(this.date2, "date2");
            this.date2.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.date2.Name = "date2";
            // 
            // date1
            // 
            resources.ApplyResources(this.date1, "date1");
            this.date1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.date1.Name = "date1";
            // 
            // btnClear
            // 
            this.btnClear.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.btnClear, "btnClear");
            this.btnClear.Image = global::User.Properties.Resources.refresh;
            this.btnClear.Name = "btnClear";
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnFilter
            // 
            this.btnFilter.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.btnFilter, "btnFilter");
            this.btnFilter.Image = global::User.Properties.Resources.filter;
            this.btnFilter.Name = "btnFilter";
            this.btnFilter.UseVisualStyleBackColor = false;
            this.btnFilter.Click += new System.EventHandler(this.btnFilter_Click);
            // 
            // c16
            // 
            resources.ApplyResources(this.c16, "c16");
            this.c16.BackColor = System.Drawing.Color.Transparent;
            this.c16.ForeColor = System.Drawing.Color.Black;
            this.c16.Name = "c16";
            this.c16.UseVisualStyleBackColor = false;
            // 
            // pattern
            // 
            this.pattern.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.pattern, "pattern");
            this.pattern.Name = "pattern";
            // 
            // c12
            // 
            resources.ApplyResources(this.c12, "c12");
            this.c12.BackColor = System.Drawing.Color.Transparent;
            this.c12.ForeColor = System.Drawing.Color.Black;
            this.c12.Name = "c12";
            this.c12.UseVisualStyleBackColor = false;
            // 
            // message
            // 
            this.message.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.message, "message");
            this.message.Name = "message";
            // 
            // c7
            // 
            resources.ApplyResources(this.c7, "c7");
            this.c7.Name = "c7";
            this.c7.UseVisualStyleBackColor = true;
            // 
            // emailto
            // 
            resources.ApplyResources(this.emailto, "emailto");
            this.emailto.Name = "emailto";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // c5
            // 
            resources.ApplyResources(this.c5, "c5");
            this.c5.BackColor = System.Drawing.Color.Transparent;
            this.c5.ForeColor = System.Drawing.Color.Black;
            this.c5.Name = "c5";
            this.c5.UseVisualStyleBackColor = false;
            // 
            // c15
            // 
            resources.ApplyResources(this.c15, "c15");
            this.c15.BackColor = System.Drawing.Color.Transparent;
            this.c15.ForeColor = System.Drawing.Color.Black;
            this.c15.Name = "c15";
            this.c15.UseVisualStyleBackColor = false;
            // 
            // c14
            // 
            resources.ApplyResources(this.c14, "c14");
            this.c14.BackColor = System.Drawing.Color.Transparent;
            this.c14.ForeColor = System.Drawing.Color.Black;
            this.c14.Name = "c14";
            this.c14.UseVisualStyleBackColor = false;
            // 
            // c13
            // 
            resources.ApplyResources(this.c13, "c13");
            this.c13.BackColor = System.Drawing.Color.Transparent;
            this.c13.ForeColor = System.Drawing.Color.Black;
            this.c13.Name = "c13";
            this.c13.UseVisualStyleBackColor = false;
            // 
            // c10
            // 
            resources.ApplyResources(this.c10, "c10");
            this.c10.BackColor = System.Drawing.Color.Transparent;
            this.c10.ForeColor = System.Drawing.Color.Black;
            this.c10.Name = "c10";
            this.c10.UseVisualStyleBackColor = false;
            // 
            // c9
            // 
            resources.ApplyResources(this.c9, "c9");
            this.c9.BackColor = System.Drawing.Color.Transparent;
            this.c9.ForeColor = System.Drawing.Color.Black;
            this.c9.Name = "c9";
            this.c9.UseVisualStyleBackColor = false;
            // 
            // c11
            // 
            resources.ApplyResources(this.c11, "c11");
            this.c11.BackColor = System.Drawing.Color.Transparent;
            this.c11.ForeColor = System.Drawing.Color.Black;
            this.c11.Name = "c11";
            this.c11.UseVisualStyleBackColor = false;
            // 
            // c8
            // 
            resources.ApplyResources(this.c8, "c8");
            this.c8.BackColor = System.Drawing.Color.Transparent;
            this.c8.ForeColor = System.Drawing.Color.Black;
            this.c8.Name = "c8";
            this.c8.UseVisualStyleBackColor = false;
            // 
            // databaseusername
            // 
            resources.ApplyResources(this.databaseusername, "databaseusername");
            this.databaseusername.Name = "databaseusername";
            // 
            // office
            // 
            resources.ApplyResources(this.office, "office");
            this.office.Name = "office";
            // 
            // department
            // 
            this.department.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.department, "department");
            this.department.Name = "department";
            // 
            // company
            // 
            resources.ApplyResources(this.company, "company");
            this.company.Name = "company";
            // 
            // lastname
            // 
            this.lastname.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.lastname, "lastname");
            this.lastname.Name = "lastname";
            // 
            // firstname
            // 
            this.firstname.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.firstname, "firstname");
            this.firstname.Name = "firstname";
            // 
            // subject
            // 
            resources.ApplyResources(this.subject, "subject");
            this.subject.Name = "subject";
            // 
            // username
            // 
            this.username.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.username, "username");
            this.username.Name = "username";
            // 
            // c6
            // 
            resources.ApplyResources(this.c6, "c6");
            this.c6.Name = "c6";
            this.c6.UseVisualStyleBackColor = true;
            // 
            // c4
            // 
            resources.ApplyResources(this.c4, "c4");
            this.c4.BackColor = System.Drawing.Color.Transparent;
            this.c4.ForeColor = System.Drawing.Color.Black;
            this.c4.Name = "c4";
            this.c4.UseVisualStyleBackColor = false;
            // 
            // c3
            // 
            resources.ApplyResources(this.c3, "c3");
            this.c3.BackColor = System.Drawing.Color.Transparent;
            this.c3.ForeColor = System.Drawing.Color.Black;
            this.c3.Name = "c3";
            this.c3.UseVisualStyleBackColor = false;
            // 
            // c2
            // 
            resources.ApplyResources(this.c2, "c2");
            this.c2.BackColor = System.Drawing.Color.Transparent;
            this.c2.ForeColor = System.Drawing.Color.Black;
            this.c2.Name = "c2";
            this.c2.UseVisualStyleBackColor = false;
            // 
            // c1
            // 
            resources.ApplyResources(this.c1, "c1");
            this.c1.BackColor = System.Drawing.Color.Transparent;
            this.c1.ForeColor = System.Drawing.Color.Black;
            this.c1.Name = "c1";
            this.c1.UseVisualStyleBackColor = false;
            // 
            // emailfrom
            // 
            this.emailfrom.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.emailfrom, "emailfrom");
            this.emailfrom.Name = "emailfrom";
            // 
            // timeTo
            // 
            resources.ApplyResources(this.timeTo, "timeTo");
            this.timeTo.Name = "timeTo";
            // 
            // timeFrom
            // 
            this.timeFrom.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.timeFrom, "timeFrom");
            this.timeFrom.Name = "timeFrom";
            // 
            // dateTo
            // 
            resources.ApplyResources(this.dateTo, "dateTo");
            this.dateTo.Name = "dateTo";
            // 
            // dateFrom
            // 
            this.dateFrom.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.dateFrom, "dateFrom");
            this.dateFrom.Name = "dateFrom";
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.viewmenu,
            this.refreshmenu,
            this.filtermenu,
            this.print});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            resources.ApplyResources(this.contextMenuStrip1, "contextMenuStrip1");
            // 
            // viewmenu
            // 
            this.viewmenu.Image = global::User.Properties.Resources.view;
            this.viewmenu.Name = "viewmenu";
            resources.ApplyResources(this.viewmenu, "viewmenu");
            this.viewmenu.Click += new System.EventHandler(this.viewmenu_Click);
            // 
            // refreshmenu
            // 
            this.refreshmenu.Image = global::User.Properties.Resources.refresh;
            this.refreshmenu.Name = "refreshmenu";
            resources.ApplyResources(this.refreshmenu, "refreshmenu");
            this.refreshmenu.Click += new System.EventHandler(this.refreshmenu_Click);
            // 
            // filtermenu
            // 
            this.filtermenu.Image = global::User.Properties.Resources.filter;
            this.filtermenu.Name = "filtermenu";
            resources.ApplyResources(this.filtermenu, "filtermenu");
            this.filtermenu.Click += new System.EventHandler(this.filtermenu_Click);
            // 
            // print
            // 
            this.print.Image = global::User.Properties.Resources.print;
            this.print.Name = "print";
            resources.ApplyResources(this.print, "print");
            this.print.Click += new System.EventHandler(this.print_Click);
            // 
            // ID
            // 
            resources.ApplyResources(this.ID, "ID");
            this.ID.Name = "ID";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Lavender;
            this.panel1.Controls.Add(this.btnBack);
            this.panel1.Controls.Add(this.btnprevious);
            this.panel1.Controls.Add(this.btnnext);
            this.panel1.Controls.Add(this.label19);
            this.panel1.Controls.Add(this.flowsubject);
            this.panel1.Controls.Add(this.label18);
            this.panel1.Controls.Add(this.flowpattern);
            this.panel1.Controls.Add(this.label17);
            this.panel1.Controls.Add(this.flowoffice);
            this.panel1.Controls.Add(this.label16);
            this.panel1.Controls.Add(this.flowdepartment);
            this.panel1.Controls.Add(this.label15);
            this.panel1.Controls.Add(this.flowcompany);
            this.panel1.Controls.Add(this.label14);
            this.panel1.Controls.Add(this.flowlastname);
            this.panel1.Controls.Add(this.label13);
            this.panel1.Controls.Add(this.flowfirstname);
            this.panel1.Controls.Add(this.label12);
            this.panel1.Controls.Add(this.flowusername);
            this.panel1.Controls.Add(this.label11);
            this.panel1.Controls.Add(this.flowemailfrom);
            this.panel1.Controls.Add(this.label10);
            this.panel1.Controls.Add(this.flowemailto);
            this.panel1.Controls.Add(this.label9);
            this.panel1.Controls.Add(this.flowdatabaseuser);
            this.panel1.Controls.Add(this.label8);
            this.panel1.Controls.Add(this.flowtime);
            this.panel1.Controls.Add(this.label7);
            this.panel1.Controls.Add(this.flowdate);
            this.panel1.Controls.Add(this.flowmessage);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // btnBack
            // 
            resources.ApplyResources(this.btnBack, "btnBack");
            this.btnBack.Name = "btnBack";
            this.btnBack.UseVisualStyleBackColor = true;
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            // 
            // btnprevious
            // 
            this.btnprevious.BackgroundImage = global::User.Properties.Resources.fadearrow_left;
            resources.ApplyResources(this.btnprevious, "btnprevious");
            this.btnprevious.Name = "btnprevious";
            this.btnprevious.UseVisualStyleBackColor = true;
            this.btnprevious.Click += new System.EventHandler(this.btnprevious_Click);
            // 
            // btnnext
            // 
            this.btnnext.BackgroundImage = global::User.Properties.Resources.fadearrow_right;
            resources.ApplyResources(this.btnnext, "btnnext");
            this.btnnext.Name = "btnnext";
            this.btnnext.UseVisualStyleBackColor = true;
            this.btnnext.Click += new System.EventHandler(this.btnnext_Click);
            // 
            // label19
            // 
            resources.ApplyResources(this.label19, "label19");
            this.label19.Name = "label19";
            // 
            // flowsubject
            // 
            this.flowsubject.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowsubject, "flowsubject");
            this.flowsubject.Name = "flowsubject";
            this.flowsubject.ReadOnly = true;
            // 
            // label18
            // 
            resources.ApplyResources(this.label18, "label18");
            this.label18.Name = "label18";
            // 
            // flowpattern
            // 
            this.flowpattern.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowpattern, "flowpattern");
            this.flowpattern.Name = "flowpattern";
            this.flowpattern.ReadOnly = true;
            // 
            // label17
            // 
            resources.ApplyResources(this.label17, "label17");
            this.label17.Name = "label17";
            // 
            // flowoffice
            // 
            this.flowoffice.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowoffice, "flowoffice");
            this.flowoffice.Name = "flowoffice";
            this.flowoffice.ReadOnly = true;
            // 
            // label16
            // 
            resources.ApplyResources(this.label16, "label16");
            this.label16.Name = "label16";
            // 
            // flowdepartment
            // 
            this.flowdepartment.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowdepartment, "flowdepartment");
            this.flowdepartment.Name = "flowdepartment";
            this.flowdepartment.ReadOnly = true;
            // 
            // label15
            // 
            resources.ApplyResources(this.label15, "label15");
            this.label15.Name = "label15";
            // 
            // flowcompany
            // 
            this.flowcompany.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowcompany, "flowcompany");
            this.flowcompany.Name = "flowcompany";
            this.flowcompany.ReadOnly = true;
            // 
            // label14
            // 
            resources.ApplyResources(this.label14, "label14");
            this.label14.Name = "label14";
            // 
            // flowlastname
            // 
            this.flowlastname.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowlastname, "flowlastname");
            this.flowlastname.Name = "flowlastname";
            this.flowlastname.ReadOnly = true;
            // 
            // label13
            // 
            resources.ApplyResources(this.label13, "label13");
            this.label13.Name = "label13";
            // 
            // flowfirstname
            // 
            this.flowfirstname.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowfirstname, "flowfirstname");
            this.flowfirstname.Name = "flowfirstname";
            this.flowfirstname.ReadOnly = true;
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // flowusername
            // 
            this.flowusername.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowusername, "flowusername");
            this.flowusername.Name = "flowusername";
            this.flowusername.ReadOnly = true;
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.Name = "label11";
            // 
            // flowemailfrom
            // 
            this.flowemailfrom.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowemailfrom, "flowemailfrom");
            this.flowemailfrom.Name = "flowemailfrom";
            this.flowemailfrom.ReadOnly = true;
            // 
            // label10
            // 
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            // 
            // flowemailto
            // 
            this.flowemailto.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowemailto, "flowemailto");
            this.flowemailto.Name = "flowemailto";
            this.flowemailto.ReadOnly = true;
            // 
            // label9
            // 
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            // 
            // flowdatabaseuser
            // 
            this.flowdatabaseuser.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowdatabaseuser, "flowdatabaseuser");
            this.flowdatabaseuser.Name = "flowdatabaseuser";
            this.flowdatabaseuser.ReadOnly = true;
            // 
            // label8
            // 
            resources.ApplyResources(this.label8, "label8");
            this.label8.Name = "label8";
            // 
            // flowtime
            // 
            this.flowtime.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowtime, "flowtime");
            this.flowtime.Name = "flowtime";
            this.flowtime.ReadOnly = true;
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // flowdate
            // 
            this.flowdate.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowdate, "flowdate");
            this.flowdate.Name = "flowdate";
            this.flowdate.ReadOnly = true;
            // 
            // flowmessage
            // 
            this.flowmessage.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.flowmessage, "flowmessage");
            this.flowmessage.Name = "flowmessage";
            this.flowmessage.ReadOnly = true;
            // 
            // listBox1
            // 
            this.listBox1.FormattingEnabled = true;
            resources.ApplyResources(this.listBox1, "listBox1");
            this.listBox1.Name = "listBox1";
            // 
            // txtexport
            // 
            resources.ApplyResources(this.txtexport, "txtexport");
            this.txtexport.Name = "txtexport";
            // 
            // btnReload
            // 
            this.btnReload.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.btnReload, "btnReload");
            this.btnReload.Image = global::User.Properties.Resources.refresh;
            this.btnReload.Name = "btnReload";
            this.btnReload.UseVisualStyleBackColor = false;
            this.btnReload.Click += new System.EventHandler(this.btnReload_Click);
            // 
            // multiplefilter
            // 
            this.multiplefilter.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.multiplefilter, "multiplefilter");
            this.multiplefilter.Image = global::User.Properties.Resources.filter;
            this.multiplefilter.Name = "multiplefilter";
            this.multiplefilter.UseVisualStyleBackColor = false;
            this.multiplefilter.Click += new System.EventHandler(this.multiplefilter_Click);
            // 
            // SentEmail
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.btnReload);
            this.Controls.Add(this.txtexport);
            this.Controls.Add(this.multiplefilter);
            this.Controls.Add(this.listBox1);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.ID);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label20);
            this.Controls.Add(this.gb);
            this.Controls.Add(this.arrows);
            this.Controls.Add(this.nlast);
            this.Controls.Add(this.Idcompany1);
            this.Controls.Add(this.multiple);
            this.Controls.Add(this.nfirst);
            this.Controls.Add(this.cmbFilter);
            this.Controls.Add(this.datefilter);
            this.Controls.Add(this.filter);
            this.Controls.Add(this.cmbCompany);
            this.Controls.Add(this.cmbDepartment);
            this.Controls.Add(this.dg);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panel1);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "SentEmail";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.Email_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dg)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.gb.ResumeLayout(false);
            this.gb.PerformLayout();
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.contextMenuStrip1.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
