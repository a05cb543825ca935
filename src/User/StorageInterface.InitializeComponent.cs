/*
 * Builds the form's layout: two paged, filterable grids in a table layout, plus many small helper
 * controls outside it.
 */
namespace User
{
    using System;
    using System.Collections.Generic;
    using System.Data.SqlClient;
    using System.Windows.Forms;
    using System.Drawing;
    using Microsoft.VisualBasic;

  	public partial class StorageInterface : System.Windows.Forms.Form
  	{
		#region View setup

		private void InitializeComponent()
		{
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle31 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle32 = new System.Windows.Forms.DataGridViewCellStyle();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.lblDatahistory = new System.Windows.Forms.Label();
            this.datefilter1 = new System.Windows.Forms.DateTimePicker();
            this.btnFilter1 = new System.Windows.Forms.Button();
            this.dg1 = new System.Windows.Forms.DataGridView();
            this.dgcheck = new System.Windows.Forms.CheckBox();
            this.btnFilter = new System.Windows.Forms.Button();
            this.datefilter = new System.Windows.Forms.DateTimePicker();
            this.lblDatadetails = new System.Windows.Forms.Label();
            this.btnHide = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.first = new System.Windows.Forms.Button();
            this.previous = new System.Windows.Forms.Button();
            this.last = new System.Windows.Forms.Button();
            this.next = new System.Windows.Forms.Button();
            this.page = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.filter = new System.Windows.Forms.RichTextBox();
            this.btnNew = new System.Windows.Forms.Button();
            this.panel1 = new System.Windows.Forms.Panel();
            this.first1 = new System.Windows.Forms.Button();
            this.previous1 = new System.Windows.Forms.Button();
            this.last1 = new System.Windows.Forms.Button();
            this.next1 = new System.Windows.Forms.Button();
            this.page1 = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.filter1 = new System.Windows.Forms.RichTextBox();
            this.btnHide1 = new System.Windows.Forms.Button();
            this.panel3 = new System.Windows.Forms.Panel();
            this.dg = new System.Windows.Forms.DataGridView();
            this.dgadd = new System.Windows.Forms.DataGridView();
            this.btnQuit = new System.Windows.Forms.Button();
            this.txtDescription = new System.Windows.Forms.RichTextBox();
            this.savecolumnorder = new System.Windows.Forms.Button();
            this.checkhideactivity = new System.Windows.Forms.CheckBox();
            this.cmbStatus = new System.Windows.Forms.ComboBox();
            this.status = new System.Windows.Forms.CheckBox();
            this.listActivity = new System.Windows.Forms.ListBox();
            this.txtOtheractivity = new System.Windows.Forms.RichTextBox();
            this.btnSave = new System.Windows.Forms.Button();
            this.lblDescription = new System.Windows.Forms.Label();
            this.amount = new System.Windows.Forms.TextBox();
            this.lblAmount = new System.Windows.Forms.Label();
            this.textBox21 = new System.Windows.Forms.TextBox();
            this.t44 = new System.Windows.Forms.CheckBox();
            this.r35 = new System.Windows.Forms.CheckBox();
            this.r34 = new System.Windows.Forms.CheckBox();
            this.r36 = new System.Windows.Forms.CheckBox();
            this.r38 = new System.Windows.Forms.CheckBox();
            this.r37 = new System.Windows.Forms.CheckBox();
            this.r30 = new System.Windows.Forms.CheckBox();
            this.r29 = new System.Windows.Forms.CheckBox();
            this.r31 = new System.Windows.Forms.CheckBox();
            this.r33 = new System.Windows.Forms.CheckBox();
            this.r32 = new System.Windows.Forms.CheckBox();
            this.r39 = new System.Windows.Forms.CheckBox();
            this.r41 = new System.Windows.Forms.CheckBox();
            this.r40 = new System.Windows.Forms.CheckBox();
            this.r42 = new System.Windows.Forms.CheckBox();
            this.r43 = new System.Windows.Forms.CheckBox();
            this.r28 = new System.Windows.Forms.CheckBox();
            this.r13 = new System.Windows.Forms.CheckBox();
            this.r12 = new System.Windows.Forms.CheckBox();
            this.r14 = new System.Windows.Forms.CheckBox();
            this.r16 = new System.Windows.Forms.CheckBox();
            this.r15 = new System.Windows.Forms.CheckBox();
            this.r8 = new System.Windows.Forms.CheckBox();
            this.r7 = new System.Windows.Forms.CheckBox();
            this.shapeContainer1 = new Microsoft.VisualBasic.PowerPacks.ShapeContainer();
            this.add = new System.Windows.Forms.Button();
            this.r9 = new System.Windows.Forms.CheckBox();
            this.r11 = new System.Windows.Forms.CheckBox();
            this.r10 = new System.Windows.Forms.CheckBox();
            this.r17 = new System.Windows.Forms.CheckBox();
            this.r24 = new System.Windows.Forms.CheckBox();
            this.r23 = new System.Windows.Forms.CheckBox();
            this.r25 = new System.Windows.Forms.CheckBox();
            this.r27 = new System.Windows.Forms.CheckBox();
            this.r26 = new System.Windows.Forms.CheckBox();
            this.r19 = new System.Windows.Forms.CheckBox();
            this.r18 = new System.Windows.Forms.CheckBox();
            this.r20 = new System.Windows.Forms.CheckBox();
            this.r22 = new System.Windows.Forms.CheckBox();
            this.r21 = new System.Windows.Forms.CheckBox();
            this.t29 = new System.Windows.Forms.CheckBox();
            this.image = new System.Windows.Forms.PictureBox();
            this.t28 = new System.Windows.Forms.CheckBox();
            this.t30 = new System.Windows.Forms.CheckBox();
            this.t32 = new System.Windows.Forms.CheckBox();
            this.t31 = new System.Windows.Forms.CheckBox();
            this.t24 = new System.Windows.Forms.CheckBox();
            this.t23 = new System.Windows.Forms.CheckBox();
            this.t25 = new System.Windows.Forms.CheckBox();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.t27 = new System.Windows.Forms.CheckBox();
            this.t26 = new System.Windows.Forms.CheckBox();
            this.t33 = new System.Windows.Forms.CheckBox();
            this.t40 = new System.Windows.Forms.CheckBox();
            this.t39 = new System.Windows.Forms.CheckBox();
            this.t41 = new System.Windows.Forms.CheckBox();
            this.t43 = new System.Windows.Forms.CheckBox();
            this.t42 = new System.Windows.Forms.CheckBox();
            this.t35 = new System.Windows.Forms.CheckBox();
            this.t34 = new System.Windows.Forms.CheckBox();
            this.t36 = new System.Windows.Forms.CheckBox();
            this.t38 = new System.Windows.Forms.CheckBox();
            this.t37 = new System.Windows.Forms.CheckBox();
            this.t22 = new System.Windows.Forms.CheckBox();
            this.t7 = new System.Windows.Forms.CheckBox();
            this.t6 = new System.Windows.Forms.CheckBox();
            this.t8 = new System.Windows.Forms.CheckBox();
            this.t10 = new System.Windows.Forms.CheckBox();
            this.t9 = new System.Windows.Forms.CheckBox();
            this.t2 = new System.Windows.Forms.CheckBox();
            this.t1 = new System.Windows.Forms.CheckBox();
            this.t3 = new System.Windows.Forms.CheckBox();
            this.t5 = new System.Windows.Forms.CheckBox();
            this.t4 = new System.Windows.Forms.CheckBox();
            this.t11 = new System.Windows.Forms.CheckBox();
            this.t18 = new System.Windows.Forms.CheckBox();
            this.t17 = new System.Windows.Forms.CheckBox();
            this.t19 = new System.Windows.Forms.CheckBox();
            this.t21 = new System.Windows.Forms.CheckBox();
            this.t20 = new System.Windows.Forms.CheckBox();
            this.t13 = new System.Windows.Forms.CheckBox();
            this.t12 = new System.Windows.Forms.CheckBox();
            this.t14 = new System.Windows.Forms.CheckBox();
            this.t16 = new System.Windows.Forms.CheckBox();
            this.t15 = new System.Windows.Forms.CheckBox();
            this.txtcount = new System.Windows.Forms.TextBox();
            this.checkBox5 = new System.Windows.Forms.CheckBox();
            this.ID1 = new System.Windows.Forms.TextBox();
            this.datainputID = new System.Windows.Forms.TextBox();
            this.activity20 = new System.Windows.Forms.TextBox();
            this.activity19 = new System.Windows.Forms.TextBox();
            this.activity18 = new System.Windows.Forms.TextBox();
            this.activity17 = new System.Windows.Forms.TextBox();
            this.activity16 = new System.Windows.Forms.TextBox();
            this.activity15 = new System.Windows.Forms.TextBox();
            this.activity14 = new System.Windows.Forms.TextBox();
            this.activity13 = new System.Windows.Forms.TextBox();
            this.activity12 = new System.Windows.Forms.TextBox();
            this.activity11 = new System.Windows.Forms.TextBox();
            this.activity10 = new System.Windows.Forms.TextBox();
            this.activity9 = new System.Windows.Forms.TextBox();
            this.activity8 = new System.Windows.Forms.TextBox();
            this.checkBox4 = new System.Windows.Forms.CheckBox();
            this.nlast = new System.Windows.Forms.Label();
            this.nfirst = new System.Windows.Forms.Label();
            this.txtColumn17 = new System.Windows.Forms.TextBox();
            this.txtColumn16 = new System.Windows.Forms.TextBox();
            this.txtColumn18 = new System.Windows.Forms.TextBox();
            this.txtColumn19 = new System.Windows.Forms.TextBox();
            this.activity7 = new System.Windows.Forms.TextBox();
            this.activity6 = new System.Windows.Forms.TextBox();
            this.activity5 = new System.Windows.Forms.TextBox();
            this.activity4 = new System.Windows.Forms.TextBox();
            this.activity3 = new System.Windows.Forms.TextBox();
            this.activity2 = new System.Windows.Forms.TextBox();
            this.activity1 = new System.Windows.Forms.TextBox();
            this.IDdepartment = new System.Windows.Forms.TextBox();
            this.IDcompany = new System.Windows.Forms.TextBox();
            this.IDpattern = new System.Windows.Forms.TextBox();
            this.patternID = new System.Windows.Forms.TextBox();
            this.checkBox3 = new System.Windows.Forms.CheckBox();
            this.button1 = new System.Windows.Forms.Button();
            this.dgID = new System.Windows.Forms.TextBox();
            this.nlast1 = new System.Windows.Forms.Label();
            this.nfirst1 = new System.Windows.Forms.Label();
            this.txtColumn20 = new System.Windows.Forms.TextBox();
            this.txtColumn15 = new System.Windows.Forms.TextBox();
            this.txtColumn8 = new System.Windows.Forms.TextBox();
            this.txtColumn9 = new System.Windows.Forms.TextBox();
            this.txtColumn10 = new System.Windows.Forms.TextBox();
            this.txtColumn11 = new System.Windows.Forms.TextBox();
            this.txtColumn12 = new System.Windows.Forms.TextBox();
            this.txtColumn13 = new System.Windows.Forms.TextBox();
            this.txtColumn14 = new System.Windows.Forms.TextBox();
            this.txtColumn2 = new System.Windows.Forms.TextBox();
            this.txtColumn3 = new System.Windows.Forms.TextBox();
            this.txtColumn4 = new System.Windows.Forms.TextBox();
            this.txtColumn5 = new System.Windows.Forms.TextBox();
            this.txtColumn6 = new System.Windows.Forms.TextBox();
            this.txtColumn7 = new System.Windows.Forms.TextBox();
            this.txtColumn1 = new System.Windows.Forms.TextBox();
            this.ID = new System.Windows.Forms.TextBox();
            this.textBox15 = new System.Windows.Forms.Label();
            this.textBox16 = new System.Windows.Forms.Label();
            this.textBox8 = new System.Windows.Forms.Label();
            this.textBox17 = new System.Windows.Forms.Label();
            this.textBox9 = new System.Windows.Forms.Label();
            this.textBox18 = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.Label();
            this.textBox19 = new System.Windows.Forms.Label();
            this.textBox10 = new System.Windows.Forms.Label();
            this.textBox20 = new System.Windows.Forms.Label();
            this.textBox11 = new System.Windows.Forms.Label();
            this.textBox2 = new System.Windows.Forms.Label();
            this.textBox12 = new System.Windows.Forms.Label();
            this.textBox13 = new System.Windows.Forms.Label();
            this.textBox3 = new System.Windows.Forms.Label();
            this.textBox14 = new System.Windows.Forms.Label();
            this.textBox4 = new System.Windows.Forms.Label();
            this.textBox5 = new System.Windows.Forms.Label();
            this.textBox6 = new System.Windows.Forms.Label();
            this.textBox7 = new System.Windows.Forms.Label();
            this.checkBox2 = new System.Windows.Forms.CheckBox();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.savecolumnorder1 = new System.Windows.Forms.Button();
            this.checkBox6 = new System.Windows.Forms.CheckBox();
            this.IDusername = new System.Windows.Forms.TextBox();
            this.username = new System.Windows.Forms.TextBox();
            this.checkBox8 = new System.Windows.Forms.CheckBox();
            this.checkBox7 = new System.Windows.Forms.CheckBox();
            this.listBox2 = new System.Windows.Forms.ListBox();
            this.listBox1 = new System.Windows.Forms.ListBox();
            this.r6 = new System.Windows.Forms.CheckBox();
            this.amount2 = new System.Windows.Forms.TextBox();
            this.amount1 = new System.Windows.Forms.TextBox();
            this.tableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dg1)).BeginInit();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgadd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.image)).BeginInit();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.BackColor = System.Drawing.Color.White;
            this.tableLayoutPanel1.ColumnCount = 7;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.477342F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.438066F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 4.984894F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.22659F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.46526F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.2719F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.135952F));
            this.tableLayoutPanel1.Controls.Add(this.lblDatahistory, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.datefilter1, 4, 4);
            this.tableLayoutPanel1.Controls.Add(this.btnFilter1, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.dg1, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.dgcheck, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.btnFilter, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.datefilter, 4, 0);
            this.tableLayoutPanel1.Controls.Add(this.lblDatadetails, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.btnHide, 6, 3);
            this.tableLayoutPanel1.Controls.Add(this.panel2, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.filter, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.btnNew, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 7);
            this.tableLayoutPanel1.Controls.Add(this.filter1, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.btnHide1, 6, 7);
            this.tableLayoutPanel1.Controls.Add(this.panel3, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.btnQuit, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.txtDescription, 4, 6);
            this.tableLayoutPanel1.Controls.Add(this.savecolumnorder, 6, 2);
            this.tableLayoutPanel1.Controls.Add(this.checkhideactivity, 5, 4);
            this.tableLayoutPanel1.Controls.Add(this.cmbStatus, 5, 5);
            this.tableLayoutPanel1.Controls.Add(this.status, 6, 5);
            this.tableLayoutPanel1.Controls.Add(this.listActivity, 5, 6);
            this.tableLayoutPanel1.Controls.Add(this.txtOtheractivity, 5, 7);
            this.tableLayoutPanel1.Controls.Add(this.btnSave, 4, 7);
            this.tableLayoutPanel1.Controls.Add(this.lblDescription, 4, 5);
            this.tableLayoutPanel1.Controls.Add(this.amount, 4, 2);
            this.tableLayoutPanel1.Controls.Add(this.lblAmount, 4, 1);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 8;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.37611F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 3.878857F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 35.75286F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.678791F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.376111F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 3.937121F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 36.32135F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.678791F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(1325, 666);
            this.tableLayoutPanel1.TabIndex = 1061;
            // 
            // lblDatahistory
            // 
            this.lblDatahistory.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblDatahistory.AutoSize = true;
            this.lblDatahistory.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblDatahistory.Location = new System.Drawing.Point(3, 358);
            this.lblDatahistory.Name = "lblDatahistory";
            this.lblDatahistory.Size = new System.Drawing.Size(93, 26);
            this.lblDatahistory.TabIndex = 842;
            this.lblDatahistory.Text = "Data history";
            // 
            // datefilter1
            // 
            this.datefilter1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.datefilter1.CalendarFont = new System.Drawing.Font("Tahoma", 9.75F);
            this.datefilter1.Font = new System.Drawing.Font("Tahoma", 9.75F);
            this.datefilter1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.datefilter1.Location = new System.Drawing.Point(905, 332);
            this.datefilter1.Name = "datefilter1";
            this.datefilter1.Size = new System.Drawing.Size(212, 23);
            this.datefilter1.TabIndex = 836;
            this.datefilter1.ValueChanged += new System.EventHandler(this.datefilter1_ValueChanged);
            // 
            // btnFilter1
            // 
            this.btnFilter1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFilter1.BackColor = System.Drawing.Color.DarkKhaki;
            this.btnFilter1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnFilter1.Location = new System.Drawing.Point(3, 332);
            this.btnFilter1.Name = "btnFilter1";
            this.btnFilter1.Size = new System.Drawing.Size(93, 23);
            this.btnFilter1.TabIndex = 837;
            this.btnFilter1.Text = "Filter by";
            this.btnFilter1.UseVisualStyleBackColor = false;
            this.btnFilter1.Click += new System.EventHandler(this.btnFilter1_Click);
            // 
            // dg1
            // 
            this.dg1.AllowUserToAddRows = false;
            this.dg1.AllowUserToDeleteRows = false;
            this.dg1.AllowUserToOrderColumns = true;
            this.dg1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dg1.BackgroundColor = System.Drawing.Color.LightGray;
            this.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.tableLayoutPanel1.SetColumnSpan(this.dg1, 4);
            dataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle31.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle31.SelectionBackColor = System.Drawing.Color.LightSteelBlue;
            dataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dg1.DefaultCellStyle = dataGridViewCellStyle31;
            this.dg1.Location = new System.Drawing.Point(3, 387);
            this.dg1.Name = "dg1";
            this.dg1.ReadOnly = true;
            this.dg1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dg1.Size = new System.Drawing.Size(896, 235);
            this.dg1.TabIndex = 1;
            // 
            // dgcheck
            // 
            this.dgcheck.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgcheck.AutoSize = true;
            this.dgcheck.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.dgcheck.Location = new System.Drawing.Point(3, 295);
            this.dgcheck.Name = "dgcheck";
            this.dgcheck.Size = new System.Drawing.Size(93, 31);
            this.dgcheck.TabIndex = 814;
            this.dgcheck.Text = "Down filter";
            this.dgcheck.UseVisualStyleBackColor = true;
            this.dgcheck.CheckedChanged += new System.EventHandler(this.dgcheck_CheckedChanged);
            // 
            // btnFilter
            // 
            this.btnFilter.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFilter.BackColor = System.Drawing.Color.CadetBlue;
            this.btnFilter.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnFilter.Location = new System.Drawing.Point(3, 3);
            this.btnFilter.Name = "btnFilter";
            this.btnFilter.Size = new System.Drawing.Size(93, 23);
            this.btnFilter.TabIndex = 724;
            this.btnFilter.Text = "Filter by";
            this.btnFilter.UseVisualStyleBackColor = false;
            this.btnFilter.Click += new System.EventHandler(this.btnFilter_Click);
            // 
            // datefilter
            // 
            this.datefilter.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.datefilter.CalendarFont = new System.Drawing.Font("Tahoma", 9.75F);
            this.datefilter.Font = new System.Drawing.Font("Tahoma", 9.75F);
            this.datefilter.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.datefilter.Location = new System.Drawing.Point(905, 3);
            this.datefilter.Name = "datefilter";
            this.datefilter.Size = new System.Drawing.Size(212, 23);
            this.datefilter.TabIndex = 722;
            this.datefilter.ValueChanged += new System.EventHandler(this.datefilter_ValueChanged);
            // 
            // lblDatadetails
            // 
            this.lblDatadetails.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblDatadetails.AutoSize = true;
            this.lblDatadetails.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblDatadetails.Location = new System.Drawing.Point(3, 29);
            this.lblDatadetails.Name = "lblDatadetails";
            this.lblDatadetails.Size = new System.Drawing.Size(93, 25);
            this.lblDatadetails.TabIndex = 840;
            this.lblDatadetails.Text = "Data details";
            // 
            // btnHide
            // 
            this.btnHide.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnHide.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnHide.Location = new System.Drawing.Point(1259, 295);
            this.btnHide.Name = "btnHide";
            this.btnHide.Size = new System.Drawing.Size(63, 31);
            this.btnHide.TabIndex = 868;
            this.btnHide.Text = "Hide col.";
            this.btnHide.UseVisualStyleBackColor = true;
            this.btnHide.Click += new System.EventHandler(this.btnHide_Click);
            // 
            // panel2
            // 
            this.panel2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanel1.SetColumnSpan(this.panel2, 3);
            this.panel2.Controls.Add(this.first);
            this.panel2.Controls.Add(this.previous);
            this.panel2.Controls.Add(this.last);
            this.panel2.Controls.Add(this.next);
            this.panel2.Controls.Add(this.page);
            this.panel2.Controls.Add(this.label2);
            this.panel2.Location = new System.Drawing.Point(102, 295);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(797, 31);
            this.panel2.TabIndex = 718;
            // 
            // first
            // 
            this.first.FlatAppearance.BorderSize = 0;
            this.first.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.first.Font = new System.Drawing.Font("Tahoma", 9F);
            this.first.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.first.Location = new System.Drawing.Point(433, 1);
            this.first.Name = "first";
            this.first.Size = new System.Drawing.Size(35, 25);
            this.first.TabIndex = 723;
            this.first.Text = "<<";
            this.first.UseVisualStyleBackColor = true;
            this.first.Click += new System.EventHandler(this.first_Click);
            // 
            // previous
            // 
            this.previous.FlatAppearance.BorderSize = 0;
            this.previous.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.previous.Font = new System.Drawing.Font("Tahoma", 9F);
            this.previous.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.previous.Location = new System.Drawing.Point(468, 1);
            this.previous.Name = "previous";
            this.previous.Size = new System.Drawing.Size(25, 25);
            this.previous.TabIndex = 722;
            this.previous.Text = "<";
            this.previous.UseVisualStyleBackColor = true;
            this.previous.Click += new System.EventHandler(this.previous_Click);
            // 
            // last
            // 
            this.last.FlatAppearance.BorderSize = 0;
            this.last.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.last.Font = new System.Drawing.Font("Tahoma", 9F);
            this.last.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.last.Location = new System.Drawing.Point(588, 1);
            this.last.Name = "last";
            this.last.Size = new System.Drawing.Size(35, 25);
            this.last.TabIndex = 721;
            this.last.Text = ">>";
            this.last.UseVisualStyleBackColor = true;
            this.last.Click += new System.EventHandler(this.last_Click);
            // 
            // next
            // 
            this.next.FlatAppearance.BorderSize = 0;
            this.next.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.next.Font = new System.Drawing.Font("Tahoma", 9F);
            this.next.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.next.Location = new System.Drawing.Point(563, 1);
            this.next.Name = "next";
            this.next.Size = new System.Drawing.Size(25, 25);
            this.next.TabIndex = 720;
            this.next.Text = ">";
            this.next.UseVisualStyleBackColor = true;
            this.next.Click += new System.EventHandler(this.next_Click);
            // 
            // page
            // 
            this.page.BackColor = System.Drawing.Color.White;
            this.page.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.page.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.page.Location = new System.Drawing.Point(493, 6);
            this.page.Name = "page";
            this.page.Size = new System.Drawing.Size(70, 14);
            this.page.TabIndex = 695;
            this.page.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.page.Click += new System.EventHandler(this.page_Click);
            this.page.TextChanged += new System.EventHandler(this.page_TextChanged);
            this.page.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.page_KeyPress);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.label2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label2.Location = new System.Drawing.Point(3, 7);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(14, 13);
            this.label2.TabIndex = 618;
            this.label2.Text = "0";
            // 
            // filter
            // 
            this.filter.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.filter.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tableLayoutPanel1.SetColumnSpan(this.filter, 3);
            this.filter.Font = new System.Drawing.Font("Tahoma", 10F);
            this.filter.ForeColor = System.Drawing.Color.Black;
            this.filter.Location = new System.Drawing.Point(102, 3);
            this.filter.Name = "filter";
            this.filter.Size = new System.Drawing.Size(797, 23);
            this.filter.TabIndex = 719;
            this.filter.Text = "";
            this.filter.Click += new System.EventHandler(this.filter_Click);
            // 
            // btnNew
            // 
            this.btnNew.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNew.BackColor = System.Drawing.Color.RoyalBlue;
            this.btnNew.ForeColor = System.Drawing.Color.White;
            this.btnNew.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnNew.Location = new System.Drawing.Point(102, 32);
            this.btnNew.Name = "btnNew";
            this.btnNew.Size = new System.Drawing.Size(66, 19);
            this.btnNew.TabIndex = 870;
            this.btnNew.Text = "New";
            this.btnNew.UseVisualStyleBackColor = false;
            this.btnNew.Click += new System.EventHandler(this.btnNew_Click);
            // 
            // panel1
            // 
            this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanel1.SetColumnSpan(this.panel1, 4);
            this.panel1.Controls.Add(this.first1);
            this.panel1.Controls.Add(this.previous1);
            this.panel1.Controls.Add(this.last1);
            this.panel1.Controls.Add(this.next1);
            this.panel1.Controls.Add(this.page1);
            this.panel1.Controls.Add(this.label4);
            this.panel1.Location = new System.Drawing.Point(3, 628);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(896, 35);
            this.panel1.TabIndex = 720;
            // 
            // first1
            // 
            this.first1.FlatAppearance.BorderSize = 0;
            this.first1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.first1.Font = new System.Drawing.Font("Tahoma", 9F);
            this.first1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.first1.Location = new System.Drawing.Point(494, 1);
            this.first1.Name = "first1";
            this.first1.Size = new System.Drawing.Size(35, 25);
            this.first1.TabIndex = 723;
            this.first1.Text = "<<";
            this.first1.UseVisualStyleBackColor = true;
            this.first1.Click += new System.EventHandler(this.first1_Click);
            // 
            // previous1
            // 
            this.previous1.FlatAppearance.BorderSize = 0;
            this.previous1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.previous1.Font = new System.Drawing.Font("Tahoma", 9F);
            this.previous1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.previous1.Location = new System.Drawing.Point(529, 1);
            this.previous1.Name = "previous1";
            this.previous1.Size = new System.Drawing.Size(25, 25);
            this.previous1.TabIndex = 722;
            this.previous1.Text = "<";
            this.previous1.UseVisualStyleBackColor = true;
            this.previous1.Click += new System.EventHandler(this.previous1_Click);
            // 
            // last1
            // 
            this.last1.FlatAppearance.BorderSize = 0;
            this.last1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.last1.Font = new System.Drawing.Font("Tahoma", 9F);
            this.last1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.last1.Location = new System.Drawing.Point(649, 1);
            this.last1.Name = "last1";
            this.last1.Size = new System.Drawing.Size(35, 25);
            this.last1.TabIndex = 721;
            this.last1.Text = ">>";
            this.last1.UseVisualStyleBackColor = true;
            this.last1.Click += new System.EventHandler(this.last1_Click);
            // 
            // next1
            // 
            this.next1.FlatAppearance.BorderSize = 0;
            this.next1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.next1.Font = new System.Drawing.Font("Tahoma", 9F);
            this.next1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.next1.Location = new System.Drawing.Point(624, 1);
            this.next1.Name = "next1";
            this.next1.Size = new System.Drawing.Size(25, 25);
            this.next1.TabIndex = 720;
            this.next1.Text = ">";
            this.next1.UseVisualStyleBackColor = true;
            this.next1.Click += new System.EventHandler(this.next1_Click);
            // 
            // page1
            // 
            this.page1.BackColor = System.Drawing.Color.White;
            this.page1.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.page1.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.page1.Location = new System.Drawing.Point(554, 6);
            this.page1.Name = "page1";
            this.page1.Size = new System.Drawing.Size(70, 14);
            this.page1.TabIndex = 695;
            this.page1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.page1.Click += new System.EventHandler(this.page1_Click);
            this.page1.TextChanged += new System.EventHandler(this.page1_TextChanged);
            this.page1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.page1_KeyPress);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.label4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label4.Location = new System.Drawing.Point(3, 7);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(14, 13);
            this.label4.TabIndex = 618;
            this.label4.Text = "0";
            // 
            // filter1
            // 
            this.filter1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.filter1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tableLayoutPanel1.SetColumnSpan(this.filter1, 3);
            this.filter1.Font = new System.Drawing.Font("Tahoma", 10F);
            this.filter1.ForeColor = System.Drawing.Color.Black;
            this.filter1.Location = new System.Drawing.Point(102, 332);
            this.filter1.Name = "filter1";
            this.filter1.Size = new System.Drawing.Size(797, 23);
            this.filter1.TabIndex = 721;
            this.filter1.Text = "";
            this.filter1.Click += new System.EventHandler(this.filter1_Click);
            // 
            // btnHide1
            // 
            this.btnHide1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnHide1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnHide1.Location = new System.Drawing.Point(1259, 628);
            this.btnHide1.Name = "btnHide1";
            this.btnHide1.Size = new System.Drawing.Size(63, 35);
            this.btnHide1.TabIndex = 869;
            this.btnHide1.Text = "Hide col.";
            this.btnHide1.UseVisualStyleBackColor = true;
            this.btnHide1.Click += new System.EventHandler(this.btnHide1_Click);
            // 
            // panel3
            // 
            this.panel3.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanel1.SetColumnSpan(this.panel3, 4);
            this.panel3.Controls.Add(this.dg);
            this.panel3.Controls.Add(this.dgadd);
            this.panel3.Location = new System.Drawing.Point(3, 57);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(896, 232);
            this.panel3.TabIndex = 1055;
            // 
            // dg
            // 
            this.dg.AllowUserToAddRows = false;
            this.dg.AllowUserToDeleteRows = false;
            this.dg.AllowUserToOrderColumns = true;
            this.dg.BackgroundColor = System.Drawing.Color.LightGray;
            this.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle32.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle32.SelectionBackColor = System.Drawing.Color.LightSteelBlue;
            dataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dg.DefaultCellStyle = dataGridViewCellStyle32;
            this.dg.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dg.Location = new System.Drawing.Point(0, 0);
            this.dg.MultiSelect = false;
            this.dg.Name = "dg";
            this.dg.ReadOnly = true;
            this.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dg.Size = new System.Drawing.Size(896, 232);
            this.dg.TabIndex = 0;
            this.dg.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dg_CellClick);
            this.dg.KeyUp += new System.Windows.Forms.KeyEventHandler(this.dg_KeyUp);
            this.dg.MouseClick += new System.Windows.Forms.MouseEventHandler(this.dg_MouseClick);
            // 
            // dgadd
            // 
            this.dgadd.BackgroundColor = System.Drawing.Color.LightSteelBlue;
            this.dgadd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgadd.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgadd.Location = new System.Drawing.Point(0, 0);
            this.dgadd.Name = "dgadd";
            this.dgadd.Size = new System.Drawing.Size(896, 232);
            this.dgadd.TabIndex = 1057;
            // 
            // btnQuit
            // 
            this.btnQuit.BackColor = System.Drawing.Color.IndianRed;
            this.btnQuit.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnQuit.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnQuit.Location = new System.Drawing.Point(174, 32);
            this.btnQuit.Name = "btnQuit";
            this.btnQuit.Size = new System.Drawing.Size(60, 19);
            this.btnQuit.TabIndex = 1056;
            this.btnQuit.Text = "Quit";
            this.btnQuit.UseVisualStyleBackColor = false;
            this.btnQuit.Click += new System.EventHandler(this.btnQuit_Click);
            // 
            // txtDescription
            // 
            this.txtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtDescription.Font = new System.Drawing.Font("Tahoma", 8F);
            this.txtDescription.Location = new System.Drawing.Point(905, 387);
            this.txtDescription.Name = "txtDescription";
            this.txtDescription.Size = new System.Drawing.Size(212, 235);
            this.txtDescription.TabIndex = 838;
            this.txtDescription.Text = "";
            // 
            // savecolumnorder
            // 
            this.savecolumnorder.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.savecolumnorder.Font = new System.Drawing.Font("Tahoma", 7F);
            this.savecolumnorder.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.savecolumnorder.Location = new System.Drawing.Point(1259, 57);
            this.savecolumnorder.Name = "savecolumnorder";
            this.savecolumnorder.Size = new System.Drawing.Size(63, 232);
            this.savecolumnorder.TabIndex = 834;
            this.savecolumnorder.Text = "Save columns order";
            this.savecolumnorder.UseVisualStyleBackColor = true;
            this.savecolumnorder.Click += new System.EventHandler(this.savecolumnorder_Click);
            // 
            // checkhideactivity
            // 
            this.checkhideactivity.AutoSize = true;
            this.checkhideactivity.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkhideactivity.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkhideactivity.Location = new System.Drawing.Point(1123, 332);
            this.checkhideactivity.Name = "checkhideactivity";
            this.checkhideactivity.Size = new System.Drawing.Size(130, 23);
            this.checkhideactivity.TabIndex = 1057;
            this.checkhideactivity.Text = "Show activity";
            this.checkhideactivity.UseVisualStyleBackColor = true;
            this.checkhideactivity.CheckedChanged += new System.EventHandler(this.checkhideactivity_CheckedChanged);
            // 
            // cmbStatus
            // 
            this.cmbStatus.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbStatus.Font = new System.Drawing.Font("Tahoma", 8F);
            this.cmbStatus.Items.AddRange(new object[] {
            "",
            "OPEN",
            "CLOSED"});
            this.cmbStatus.Location = new System.Drawing.Point(1123, 361);
            this.cmbStatus.Name = "cmbStatus";
            this.cmbStatus.Size = new System.Drawing.Size(130, 21);
            this.cmbStatus.TabIndex = 0;
            // 
            // status
            // 
            this.status.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.status.AutoSize = true;
            this.status.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.status.Location = new System.Drawing.Point(1259, 361);
            this.status.Name = "status";
            this.status.Size = new System.Drawing.Size(63, 20);
            this.status.TabIndex = 866;
            this.status.Text = "Status";
            this.status.UseVisualStyleBackColor = true;
            this.status.CheckedChanged += new System.EventHandler(this.status_CheckedChanged);
            // 
            // listActivity
            // 
            this.listActivity.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.listActivity.BackColor = System.Drawing.Color.Gainsboro;
            this.listActivity.Font = new System.Drawing.Font("Tahoma", 7F, System.Drawing.FontStyle.Bold);
            this.listActivity.FormattingEnabled = true;
            this.listActivity.ItemHeight = 11;
            this.listActivity.Items.AddRange(new object[] {
            "Other activity"});
            this.listActivity.Location = new System.Drawing.Point(1123, 387);
            this.listActivity.Name = "listActivity";
            this.listActivity.Size = new System.Drawing.Size(130, 235);
            this.listActivity.TabIndex = 843;
            this.listActivity.Click += new System.EventHandler(this.listActivity_Click);
            // 
            // txtOtheractivity
            // 
            this.txtOtheractivity.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtOtheractivity.Location = new System.Drawing.Point(1123, 628);
            this.txtOtheractivity.Name = "txtOtheractivity";
            this.txtOtheractivity.Size = new System.Drawing.Size(130, 35);
            this.txtOtheractivity.TabIndex = 844;
            this.txtOtheractivity.Text = "";
            // 
            // btnSave
            // 
            this.btnSave.BackColor = System.Drawing.Color.Transparent;
            this.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnSave.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnSave.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.btnSave.ForeColor = System.Drawing.Color.Black;
            this.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSave.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnSave.Location = new System.Drawing.Point(905, 628);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(212, 35);
            this.btnSave.TabIndex = 839;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // lblDescription
            // 
            this.lblDescription.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblDescription.AutoSize = true;
            this.lblDescription.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblDescription.Location = new System.Drawing.Point(905, 358);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(212, 26);
            this.lblDescription.TabIndex = 841;
            this.lblDescription.Text = "Description";
            // 
            // amount
            // 
            this.amount.BackColor = System.Drawing.Color.WhiteSmoke;
            this.amount.Dock = System.Windows.Forms.DockStyle.Fill;
            this.amount.Font = new System.Drawing.Font("Tahoma", 16F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.amount.ForeColor = System.Drawing.Color.RoyalBlue;
            this.amount.Location = new System.Drawing.Point(905, 57);
            this.amount.Multiline = true;
            this.amount.Name = "amount";
            this.amount.Size = new System.Drawing.Size(212, 232);
            this.amount.TabIndex = 1058;
            this.amount.TextChanged += new System.EventHandler(this.amount_TextChanged);
            this.amount.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.amount_KeyPress);
            // 
            // lblAmount
            // 
            this.lblAmount.AutoSize = true;
            this.lblAmount.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblAmount.Location = new System.Drawing.Point(905, 29);
            this.lblAmount.Name = "lblAmount";
            this.lblAmount.Size = new System.Drawing.Size(212, 25);
            this.lblAmount.TabIndex = 1059;
            this.lblAmount.Text = "Amount";
            // 
            // textBox21
            // 
            this.textBox21.Location = new System.Drawing.Point(1115, 94);
            this.textBox21.Name = "textBox21";
            this.textBox21.Size = new System.Drawing.Size(45, 20);
            this.textBox21.TabIndex = 1225;
            // 
            // t44
            // 
            this.t44.AutoSize = true;
            this.t44.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t44.Location = new System.Drawing.Point(1218, 239);
            this.t44.Name = "t44";
            this.t44.Size = new System.Drawing.Size(80, 17);
            this.t44.TabIndex = 1224;
            this.t44.Text = "checkBox6";
            this.t44.UseVisualStyleBackColor = true;
            // 
            // r35
            // 
            this.r35.AutoSize = true;
            this.r35.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r35.Location = new System.Drawing.Point(1223, 212);
            this.r35.Name = "r35";
            this.r35.Size = new System.Drawing.Size(86, 17);
            this.r35.TabIndex = 1223;
            this.r35.Text = "checkBox69";
            this.r35.UseVisualStyleBackColor = true;
            // 
            // r34
            // 
            this.r34.AutoSize = true;
            this.r34.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r34.Location = new System.Drawing.Point(1223, 212);
            this.r34.Name = "r34";
            this.r34.Size = new System.Drawing.Size(86, 17);
            this.r34.TabIndex = 1222;
            this.r34.Text = "checkBox68";
            this.r34.UseVisualStyleBackColor = true;
            // 
            // r36
            // 
            this.r36.AutoSize = true;
            this.r36.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r36.Location = new System.Drawing.Point(1223, 212);
            this.r36.Name = "r36";
            this.r36.Size = new System.Drawing.Size(86, 17);
            this.r36.TabIndex = 1221;
            this.r36.Text = "checkBox67";
            this.r36.UseVisualStyleBackColor = true;
            // 
            // r38
            // 
            this.r38.AutoSize = true;
            this.r38.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r38.Location = new System.Drawing.Point(1223, 212);
            this.r38.Name = "r38";
            this.r38.Size = new System.Drawing.Size(86, 17);
            this.r38.TabIndex = 1220;
            this.r38.Text = "checkBox66";
            this.r38.UseVisualStyleBackColor = true;
            // 
            // r37
            // 
            this.r37.AutoSize = true;
            this.r37.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r37.Location = new System.Drawing.Point(1223, 212);
            this.r37.Name = "r37";
            this.r37.Size = new System.Drawing.Size(86, 17);
            this.r37.TabIndex = 1219;
            this.r37.Text = "checkBox65";
            this.r37.UseVisualStyleBackColor = true;
            // 
            // r30
            // 
            this.r30.AutoSize = true;
            this.r30.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r30.Location = new System.Drawing.Point(1223, 212);
            this.r30.Name = "r30";
            this.r30.Size = new System.Drawing.Size(86, 17);
            this.r30.TabIndex = 1218;
            this.r30.Text = "checkBox64";
            this.r30.UseVisualStyleBackColor = true;
            // 
            // r29
            // 
            this.r29.AutoSize = true;
            this.r29.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r29.Location = new System.Drawing.Point(1223, 212);
            this.r29.Name = "r29";
            this.r29.Size = new System.Drawing.Size(86, 17);
            this.r29.TabIndex = 1217;
            this.r29.Text = "checkBox63";
            this.r29.UseVisualStyleBackColor = true;
            // 
            // r31
            // 
            this.r31.AutoSize = true;
            this.r31.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r31.Location = new System.Drawing.Point(1223, 212);
            this.r31.Name = "r31";
            this.r31.Size = new System.Drawing.Size(86, 17);
            this.r31.TabIndex = 1216;
            this.r31.Text = "checkBox62";
            this.r31.UseVisualStyleBackColor = true;
            // 
            // r33
            // 
            this.r33.AutoSize = true;
            this.r33.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r33.Location = new System.Drawing.Point(1223, 212);
            this.r33.Name = "r33";
            this.r33.Size = new System.Drawing.Size(86, 17);
            this.r33.TabIndex = 1215;
            this.r33.Text = "checkBox61";
            this.r33.UseVisualStyleBackColor = true;
            // 
            // r32
            // 
            this.r32.AutoSize = true;
            this.r32.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r32.Location = new System.Drawing.Point(1223, 212);
            this.r32.Name = "r32";
            this.r32.Size = new System.Drawing.Size(86, 17);
            this.r32.TabIndex = 1214;
            this.r32.Text = "checkBox60";
            this.r32.UseVisualStyleBackColor = true;
            // 
            // r39
            // 
            this.r39.AutoSize = true;
            this.r39.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r39.Location = new System.Drawing.Point(1223, 212);
            this.r39.Name = "r39";
            this.r39.Size = new System.Drawing.Size(86, 17);
            this.r39.TabIndex = 1213;
            this.r39.Text = "checkBox59";
            this.r39.UseVisualStyleBackColor = true;
            // 
            // r41
            // 
            this.r41.AutoSize = true;
            this.r41.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r41.Location = new System.Drawing.Point(1223, 212);
            this.r41.Name = "r41";
            this.r41.Size = new System.Drawing.Size(86, 17);
            this.r41.TabIndex = 1212;
            this.r41.Text = "checkBox53";
            this.r41.UseVisualStyleBackColor = true;
            // 
            // r40
            // 
            this.r40.AutoSize = true;
            this.r40.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r40.Location = new System.Drawing.Point(1223, 212);
            this.r40.Name = "r40";
            this.r40.Size = new System.Drawing.Size(86, 17);
            this.r40.TabIndex = 1211;
            this.r40.Text = "checkBox52";
            this.r40.UseVisualStyleBackColor = true;
            // 
            // r42
            // 
            this.r42.AutoSize = true;
            this.r42.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r42.Location = new System.Drawing.Point(1223, 212);
            this.r42.Name = "r42";
            this.r42.Size = new System.Drawing.Size(86, 17);
            this.r42.TabIndex = 1210;
            this.r42.Text = "checkBox51";
            this.r42.UseVisualStyleBackColor = true;
            // 
            // r43
            // 
            this.r43.AutoSize = true;
            this.r43.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r43.Location = new System.Drawing.Point(1223, 212);
            this.r43.Name = "r43";
            this.r43.Size = new System.Drawing.Size(86, 17);
            this.r43.TabIndex = 1209;
            this.r43.Text = "checkBox49";
            this.r43.UseVisualStyleBackColor = true;
            // 
            // r28
            // 
            this.r28.AutoSize = true;
            this.r28.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r28.Location = new System.Drawing.Point(1223, 212);
            this.r28.Name = "r28";
            this.r28.Size = new System.Drawing.Size(86, 17);
            this.r28.TabIndex = 1208;
            this.r28.Text = "checkBox48";
            this.r28.UseVisualStyleBackColor = true;
            // 
            // r13
            // 
            this.r13.AutoSize = true;
            this.r13.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r13.Location = new System.Drawing.Point(1223, 212);
            this.r13.Name = "r13";
            this.r13.Size = new System.Drawing.Size(86, 17);
            this.r13.TabIndex = 1207;
            this.r13.Text = "checkBox47";
            this.r13.UseVisualStyleBackColor = true;
            // 
            // r12
            // 
            this.r12.AutoSize = true;
            this.r12.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r12.Location = new System.Drawing.Point(1223, 212);
            this.r12.Name = "r12";
            this.r12.Size = new System.Drawing.Size(86, 17);
            this.r12.TabIndex = 1206;
            this.r12.Text = "checkBox46";
            this.r12.UseVisualStyleBackColor = true;
            // 
            // r14
            // 
            this.r14.AutoSize = true;
            this.r14.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r14.Location = new System.Drawing.Point(1223, 212);
            this.r14.Name = "r14";
            this.r14.Size = new System.Drawing.Size(86, 17);
            this.r14.TabIndex = 1205;
            this.r14.Text = "checkBox45";
            this.r14.UseVisualStyleBackColor = true;
            // 
            // r16
            // 
            this.r16.AutoSize = true;
            this.r16.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r16.Location = new System.Drawing.Point(1223, 212);
            this.r16.Name = "r16";
            this.r16.Size = new System.Drawing.Size(86, 17);
            this.r16.TabIndex = 1204;
            this.r16.Text = "checkBox44";
            this.r16.UseVisualStyleBackColor = true;
            // 
            // r15
            // 
            this.r15.AutoSize = true;
            this.r15.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r15.Location = new System.Drawing.Point(1223, 212);
            this.r15.Name = "r15";
            this.r15.Size = new System.Drawing.Size(86, 17);
            this.r15.TabIndex = 1203;
            this.r15.Text = "checkBox43";
            this.r15.UseVisualStyleBackColor = true;
            // 
            // r8
            // 
            this.r8.AutoSize = true;
            this.r8.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r8.Location = new System.Drawing.Point(1223, 212);
            this.r8.Name = "r8";
            this.r8.Size = new System.Drawing.Size(86, 17);
            this.r8.TabIndex = 1202;
            this.r8.Text = "checkBox42";
            this.r8.UseVisualStyleBackColor = true;
            // 
            // r7
            // 
            this.r7.AutoSize = true;
            this.r7.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r7.Location = new System.Drawing.Point(1223, 212);
            this.r7.Name = "r7";
            this.r7.Size = new System.Drawing.Size(86, 17);
            this.r7.TabIndex = 1201;
            this.r7.Text = "checkBox41";
            this.r7.UseVisualStyleBackColor = true;
            // 
            // shapeContainer1
            // 
            this.shapeContainer1.Location = new System.Drawing.Point(0, 0);
            this.shapeContainer1.Margin = new System.Windows.Forms.Padding(0);
            this.shapeContainer1.Name = "shapeContainer1";
            this.shapeContainer1.Size = new System.Drawing.Size(1111, 672);
            this.shapeContainer1.TabIndex = 874;
            this.shapeContainer1.TabStop = false;
            // 
            // add
            // 
            this.add.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.add.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.add.ForeColor = System.Drawing.Color.Black;
            this.add.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.add.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.add.Location = new System.Drawing.Point(1250, 185);
            this.add.Name = "add";
            this.add.Size = new System.Drawing.Size(56, 21);
            this.add.TabIndex = 1140;
            this.add.Text = "Add";
            this.add.UseVisualStyleBackColor = true;
            // 
            // r9
            // 
            this.r9.AutoSize = true;
            this.r9.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r9.Location = new System.Drawing.Point(1223, 212);
            this.r9.Name = "r9";
            this.r9.Size = new System.Drawing.Size(86, 17);
            this.r9.TabIndex = 1200;
            this.r9.Text = "checkBox40";
            this.r9.UseVisualStyleBackColor = true;
            // 
            // r11
            // 
            this.r11.AutoSize = true;
            this.r11.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r11.Location = new System.Drawing.Point(1223, 212);
            this.r11.Name = "r11";
            this.r11.Size = new System.Drawing.Size(86, 17);
            this.r11.TabIndex = 1199;
            this.r11.Text = "checkBox39";
            this.r11.UseVisualStyleBackColor = true;
            // 
            // r10
            // 
            this.r10.AutoSize = true;
            this.r10.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r10.Location = new System.Drawing.Point(1223, 212);
            this.r10.Name = "r10";
            this.r10.Size = new System.Drawing.Size(86, 17);
            this.r10.TabIndex = 1198;
            this.r10.Text = "checkBox38";
            this.r10.UseVisualStyleBackColor = true;
            // 
            // r17
            // 
            this.r17.AutoSize = true;
            this.r17.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r17.Location = new System.Drawing.Point(1223, 212);
            this.r17.Name = "r17";
            this.r17.Size = new System.Drawing.Size(86, 17);
            this.r17.TabIndex = 1197;
            this.r17.Text = "checkBox37";
            this.r17.UseVisualStyleBackColor = true;
            // 
            // r24
            // 
            this.r24.AutoSize = true;
            this.r24.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r24.Location = new System.Drawing.Point(1223, 212);
            this.r24.Name = "r24";
            this.r24.Size = new System.Drawing.Size(86, 17);
            this.r24.TabIndex = 1196;
            this.r24.Text = "checkBox36";
            this.r24.UseVisualStyleBackColor = true;
            // 
            // r23
            // 
            this.r23.AutoSize = true;
            this.r23.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r23.Location = new System.Drawing.Point(1223, 212);
            this.r23.Name = "r23";
            this.r23.Size = new System.Drawing.Size(86, 17);
            this.r23.TabIndex = 1195;
            this.r23.Text = "checkBox35";
            this.r23.UseVisualStyleBackColor = true;
            // 
            // r25
            // 
            this.r25.AutoSize = true;
            this.r25.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r25.Location = new System.Drawing.Point(1223, 212);
            this.r25.Name = "r25";
            this.r25.Size = new System.Drawing.Size(86, 17);
            this.r25.TabIndex = 1194;
            this.r25.Text = "checkBox34";
            this.r25.UseVisualStyleBackColor = true;
            // 
            // r27
            // 
            this.r27.AutoSize = true;
            this.r27.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r27.Location = new System.Drawing.Point(1223, 212);
            this.r27.Name = "r27";
            this.r27.Size = new System.Drawing.Size(86, 17);
            this.r27.TabIndex = 1193;
            this.r27.Text = "checkBox33";
            this.r27.UseVisualStyleBackColor = true;
            // 
            // r26
            // 
            this.r26.AutoSize = true;
            this.r26.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r26.Location = new System.Drawing.Point(1223, 212);
            this.r26.Name = "r26";
            this.r26.Size = new System.Drawing.Size(86, 17);
            this.r26.TabIndex = 1192;
            this.r26.Text = "checkBox32";
            this.r26.UseVisualStyleBackColor = true;
            // 
            // r19
            // 
            this.r19.AutoSize = true;
            this.r19.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r19.Location = new System.Drawing.Point(1223, 212);
            this.r19.Name = "r19";
            this.r19.Size = new System.Drawing.Size(86, 17);
            this.r19.TabIndex = 1191;
            this.r19.Text = "checkBox31";
            this.r19.UseVisualStyleBackColor = true;
            // 
            // r18
            // 
            this.r18.AutoSize = true;
            this.r18.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r18.Location = new System.Drawing.Point(1223, 212);
            this.r18.Name = "r18";
            this.r18.Size = new System.Drawing.Size(86, 17);
            this.r18.TabIndex = 1190;
            this.r18.Text = "checkBox30";
            this.r18.UseVisualStyleBackColor = true;
            // 
            // r20
            // 
            this.r20.AutoSize = true;
            this.r20.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r20.Location = new System.Drawing.Point(1223, 212);
            this.r20.Name = "r20";
            this.r20.Size = new System.Drawing.Size(86, 17);
            this.r20.TabIndex = 1189;
            this.r20.Text = "checkBox29";
            this.r20.UseVisualStyleBackColor = true;
            // 
            // r22
            // 
            this.r22.AutoSize = true;
            this.r22.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r22.Location = new System.Drawing.Point(1223, 212);
            this.r22.Name = "r22";
            this.r22.Size = new System.Drawing.Size(86, 17);
            this.r22.TabIndex = 1188;
            this.r22.Text = "checkBox28";
            this.r22.UseVisualStyleBackColor = true;
            // 
            // r21
            // 
            this.r21.AutoSize = true;
            this.r21.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r21.Location = new System.Drawing.Point(1223, 212);
            this.r21.Name = "r21";
            this.r21.Size = new System.Drawing.Size(86, 17);
            this.r21.TabIndex = 1187;
            this.r21.Text = "checkBox27";
            this.r21.UseVisualStyleBackColor = true;
            // 
            // t29
            // 
            this.t29.AutoSize = true;
            this.t29.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t29.Location = new System.Drawing.Point(1223, 282);
            this.t29.Name = "t29";
            this.t29.Size = new System.Drawing.Size(86, 17);
            this.t29.TabIndex = 1186;
            this.t29.Text = "checkBox69";
            this.t29.UseVisualStyleBackColor = true;
            // 
            // image
            // 
            this.image.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.image.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.image.InitialImage = null;
            this.image.Location = new System.Drawing.Point(808, 611);
            this.image.Name = "image";
            this.image.Size = new System.Drawing.Size(143, 35);
            this.image.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.image.TabIndex = 1143;
            this.image.TabStop = false;
            // 
            // t28
            // 
            this.t28.AutoSize = true;
            this.t28.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t28.Location = new System.Drawing.Point(1223, 282);
            this.t28.Name = "t28";
            this.t28.Size = new System.Drawing.Size(86, 17);
            this.t28.TabIndex = 1185;
            this.t28.Text = "checkBox68";
            this.t28.UseVisualStyleBackColor = true;
            // 
            // t30
            // 
            this.t30.AutoSize = true;
            this.t30.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t30.Location = new System.Drawing.Point(1223, 282);
            this.t30.Name = "t30";
            this.t30.Size = new System.Drawing.Size(86, 17);
            this.t30.TabIndex = 1184;
            this.t30.Text = "checkBox67";
            this.t30.UseVisualStyleBackColor = true;
            // 
            // t32
            // 
            this.t32.AutoSize = true;
            this.t32.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t32.Location = new System.Drawing.Point(1223, 282);
            this.t32.Name = "t32";
            this.t32.Size = new System.Drawing.Size(86, 17);
            this.t32.TabIndex = 1183;
            this.t32.Text = "checkBox66";
            this.t32.UseVisualStyleBackColor = true;
            // 
            // t31
            // 
            this.t31.AutoSize = true;
            this.t31.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t31.Location = new System.Drawing.Point(1223, 282);
            this.t31.Name = "t31";
            this.t31.Size = new System.Drawing.Size(86, 17);
            this.t31.TabIndex = 1182;
            this.t31.Text = "checkBox65";
            this.t31.UseVisualStyleBackColor = true;
            // 
            // t24
            // 
            this.t24.AutoSize = true;
            this.t24.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t24.Location = new System.Drawing.Point(1223, 282);
            this.t24.Name = "t24";
            this.t24.Size = new System.Drawing.Size(86, 17);
            this.t24.TabIndex = 1181;
            this.t24.Text = "checkBox64";
            this.t24.UseVisualStyleBackColor = true;
            // 
            // t23
            // 
            this.t23.AutoSize = true;
            this.t23.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t23.Location = new System.Drawing.Point(1223, 282);
            this.t23.Name = "t23";
            this.t23.Size = new System.Drawing.Size(86, 17);
            this.t23.TabIndex = 1180;
            this.t23.Text = "checkBox63";
            this.t23.UseVisualStyleBackColor = true;
            // 
            // t25
            // 
            this.t25.AutoSize = true;
            this.t25.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t25.Location = new System.Drawing.Point(1223, 282);
            this.t25.Name = "t25";
            this.t25.Size = new System.Drawing.Size(86, 17);
            this.t25.TabIndex = 1179;
            this.t25.Text = "checkBox62";
            this.t25.UseVisualStyleBackColor = true;
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            // 
            // t27
            // 
            this.t27.AutoSize = true;
            this.t27.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t27.Location = new System.Drawing.Point(1223, 282);
            this.t27.Name = "t27";
            this.t27.Size = new System.Drawing.Size(86, 17);
            this.t27.TabIndex = 1178;
            this.t27.Text = "checkBox61";
            this.t27.UseVisualStyleBackColor = true;
            // 
            // t26
            // 
            this.t26.AutoSize = true;
            this.t26.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t26.Location = new System.Drawing.Point(1223, 282);
            this.t26.Name = "t26";
            this.t26.Size = new System.Drawing.Size(86, 17);
            this.t26.TabIndex = 1177;
            this.t26.Text = "checkBox60";
            this.t26.UseVisualStyleBackColor = true;
            // 
            // t33
            // 
            this.t33.AutoSize = true;
            this.t33.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t33.Location = new System.Drawing.Point(1223, 282);
            this.t33.Name = "t33";
            this.t33.Size = new System.Drawing.Size(86, 17);
            this.t33.TabIndex = 1176;
            this.t33.Text = "checkBox59";
            this.t33.UseVisualStyleBackColor = true;
            // 
            // t40
            // 
            this.t40.AutoSize = true;
            this.t40.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t40.Location = new System.Drawing.Point(1223, 282);
            this.t40.Name = "t40";
            this.t40.Size = new System.Drawing.Size(86, 17);
            this.t40.TabIndex = 1175;
            this.t40.Text = "checkBox58";
            this.t40.UseVisualStyleBackColor = true;
            // 
            // t39
            // 
            this.t39.AutoSize = true;
            this.t39.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t39.Location = new System.Drawing.Point(1223, 282);
            this.t39.Name = "t39";
            this.t39.Size = new System.Drawing.Size(86, 17);
            this.t39.TabIndex = 1174;
            this.t39.Text = "checkBox57";
            this.t39.UseVisualStyleBackColor = true;
            // 
            // t41
            // 
            this.t41.AutoSize = true;
            this.t41.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t41.Location = new System.Drawing.Point(1223, 282);
            this.t41.Name = "t41";
            this.t41.Size = new System.Drawing.Size(86, 17);
            this.t41.TabIndex = 1173;
            this.t41.Text = "checkBox56";
            this.t41.UseVisualStyleBackColor = true;
            // 
            // t43
            // 
            this.t43.AutoSize = true;
            this.t43.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t43.Location = new System.Drawing.Point(1223, 282);
            this.t43.Name = "t43";
            this.t43.Size = new System.Drawing.Size(86, 17);
            this.t43.TabIndex = 1172;
            this.t43.Text = "checkBox55";
            this.t43.UseVisualStyleBackColor = true;
            // 
            // t42
            // 
            this.t42.AutoSize = true;
            this.t42.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t42.Location = new System.Drawing.Point(1223, 282);
            this.t42.Name = "t42";
            this.t42.Size = new System.Drawing.Size(86, 17);
            this.t42.TabIndex = 1171;
            this.t42.Text = "checkBox54";
            this.t42.UseVisualStyleBackColor = true;
            // 
            // t35
            // 
            this.t35.AutoSize = true;
            this.t35.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t35.Location = new System.Drawing.Point(1223, 282);
            this.t35.Name = "t35";
            this.t35.Size = new System.Drawing.Size(86, 17);
            this.t35.TabIndex = 1170;
            this.t35.Text = "checkBox53";
            this.t35.UseVisualStyleBackColor = true;
            // 
            // t34
            // 
            this.t34.AutoSize = true;
            this.t34.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t34.Location = new System.Drawing.Point(1223, 282);
            this.t34.Name = "t34";
            this.t34.Size = new System.Drawing.Size(86, 17);
            this.t34.TabIndex = 1169;
            this.t34.Text = "checkBox52";
            this.t34.UseVisualStyleBackColor = true;
            // 
            // t36
            // 
            this.t36.AutoSize = true;
            this.t36.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t36.Location = new System.Drawing.Point(1223, 282);
            this.t36.Name = "t36";
            this.t36.Size = new System.Drawing.Size(86, 17);
            this.t36.TabIndex = 1168;
            this.t36.Text = "checkBox51";
            this.t36.UseVisualStyleBackColor = true;
            // 
            // t38
            // 
            this.t38.AutoSize = true;
            this.t38.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t38.Location = new System.Drawing.Point(1223, 282);
            this.t38.Name = "t38";
            this.t38.Size = new System.Drawing.Size(86, 17);
            this.t38.TabIndex = 1167;
            this.t38.Text = "checkBox50";
            this.t38.UseVisualStyleBackColor = true;
            // 
            // t37
            // 
            this.t37.AutoSize = true;
            this.t37.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t37.Location = new System.Drawing.Point(1223, 282);
            this.t37.Name = "t37";
            this.t37.Size = new System.Drawing.Size(86, 17);
            this.t37.TabIndex = 1166;
            this.t37.Text = "checkBox49";
            this.t37.UseVisualStyleBackColor = true;
            // 
            // t22
            // 
            this.t22.AutoSize = true;
            this.t22.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t22.Location = new System.Drawing.Point(1223, 282);
            this.t22.Name = "t22";
            this.t22.Size = new System.Drawing.Size(86, 17);
            this.t22.TabIndex = 1165;
            this.t22.Text = "checkBox48";
            this.t22.UseVisualStyleBackColor = true;
            // 
            // t7
            // 
            this.t7.AutoSize = true;
            this.t7.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t7.Location = new System.Drawing.Point(1223, 282);
            this.t7.Name = "t7";
            this.t7.Size = new System.Drawing.Size(86, 17);
            this.t7.TabIndex = 1164;
            this.t7.Text = "checkBox47";
            this.t7.UseVisualStyleBackColor = true;
            // 
            // t6
            // 
            this.t6.AutoSize = true;
            this.t6.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t6.Location = new System.Drawing.Point(1223, 282);
            this.t6.Name = "t6";
            this.t6.Size = new System.Drawing.Size(86, 17);
            this.t6.TabIndex = 1163;
            this.t6.Text = "checkBox46";
            this.t6.UseVisualStyleBackColor = true;
            // 
            // t8
            // 
            this.t8.AutoSize = true;
            this.t8.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t8.Location = new System.Drawing.Point(1223, 282);
            this.t8.Name = "t8";
            this.t8.Size = new System.Drawing.Size(86, 17);
            this.t8.TabIndex = 1162;
            this.t8.Text = "checkBox45";
            this.t8.UseVisualStyleBackColor = true;
            // 
            // t10
            // 
            this.t10.AutoSize = true;
            this.t10.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t10.Location = new System.Drawing.Point(1223, 282);
            this.t10.Name = "t10";
            this.t10.Size = new System.Drawing.Size(86, 17);
            this.t10.TabIndex = 1161;
            this.t10.Text = "checkBox44";
            this.t10.UseVisualStyleBackColor = true;
            // 
            // t9
            // 
            this.t9.AutoSize = true;
            this.t9.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t9.Location = new System.Drawing.Point(1223, 282);
            this.t9.Name = "t9";
            this.t9.Size = new System.Drawing.Size(86, 17);
            this.t9.TabIndex = 1160;
            this.t9.Text = "checkBox43";
            this.t9.UseVisualStyleBackColor = true;
            // 
            // t2
            // 
            this.t2.AutoSize = true;
            this.t2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t2.Location = new System.Drawing.Point(1223, 282);
            this.t2.Name = "t2";
            this.t2.Size = new System.Drawing.Size(86, 17);
            this.t2.TabIndex = 1159;
            this.t2.Text = "checkBox42";
            this.t2.UseVisualStyleBackColor = true;
            // 
            // t1
            // 
            this.t1.AutoSize = true;
            this.t1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t1.Location = new System.Drawing.Point(1223, 282);
            this.t1.Name = "t1";
            this.t1.Size = new System.Drawing.Size(86, 17);
            this.t1.TabIndex = 1158;
            this.t1.Text = "checkBox41";
            this.t1.UseVisualStyleBackColor = true;
            // 
            // t3
            // 
            this.t3.AutoSize = true;
            this.t3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t3.Location = new System.Drawing.Point(1223, 282);
            this.t3.Name = "t3";
            this.t3.Size = new System.Drawing.Size(86, 17);
            this.t3.TabIndex = 1157;
            this.t3.Text = "checkBox40";
            this.t3.UseVisualStyleBackColor = true;
            // 
            // t5
            // 
            this.t5.AutoSize = true;
            this.t5.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t5.Location = new System.Drawing.Point(1223, 282);
            this.t5.Name = "t5";
            this.t5.Size = new System.Drawing.Size(86, 17);
            this.t5.TabIndex = 1156;
            this.t5.Text = "checkBox39";
            this.t5.UseVisualStyleBackColor = true;
            // 
            // t4
            // 
            this.t4.AutoSize = true;
            this.t4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t4.Location = new System.Drawing.Point(1223, 282);
            this.t4.Name = "t4";
            this.t4.Size = new System.Drawing.Size(86, 17);
            this.t4.TabIndex = 1155;
            this.t4.Text = "checkBox38";
            this.t4.UseVisualStyleBackColor = true;
            // 
            // t11
            // 
            this.t11.AutoSize = true;
            this.t11.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t11.Location = new System.Drawing.Point(1223, 282);
            this.t11.Name = "t11";
            this.t11.Size = new System.Drawing.Size(86, 17);
            this.t11.TabIndex = 1154;
            this.t11.Text = "checkBox37";
            this.t11.UseVisualStyleBackColor = true;
            // 
            // t18
            // 
            this.t18.AutoSize = true;
            this.t18.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t18.Location = new System.Drawing.Point(1223, 282);
            this.t18.Name = "t18";
            this.t18.Size = new System.Drawing.Size(86, 17);
            this.t18.TabIndex = 1153;
            this.t18.Text = "checkBox36";
            this.t18.UseVisualStyleBackColor = true;
            // 
            // t17
            // 
            this.t17.AutoSize = true;
            this.t17.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t17.Location = new System.Drawing.Point(1223, 282);
            this.t17.Name = "t17";
            this.t17.Size = new System.Drawing.Size(86, 17);
            this.t17.TabIndex = 1152;
            this.t17.Text = "checkBox35";
            this.t17.UseVisualStyleBackColor = true;
            // 
            // t19
            // 
            this.t19.AutoSize = true;
            this.t19.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t19.Location = new System.Drawing.Point(1223, 282);
            this.t19.Name = "t19";
            this.t19.Size = new System.Drawing.Size(86, 17);
            this.t19.TabIndex = 1151;
            this.t19.Text = "checkBox34";
            this.t19.UseVisualStyleBackColor = true;
            // 
            // t21
            // 
            this.t21.AutoSize = true;
            this.t21.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t21.Location = new System.Drawing.Point(1223, 282);
            this.t21.Name = "t21";
            this.t21.Size = new System.Drawing.Size(86, 17);
            this.t21.TabIndex = 1150;
            this.t21.Text = "checkBox33";
            this.t21.UseVisualStyleBackColor = true;
            // 
            // t20
            // 
            this.t20.AutoSize = true;
            this.t20.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t20.Location = new System.Drawing.Point(1223, 282);
            this.t20.Name = "t20";
            this.t20.Size = new System.Drawing.Size(86, 17);
            this.t20.TabIndex = 1149;
            this.t20.Text = "checkBox32";
            this.t20.UseVisualStyleBackColor = true;
            // 
            // t13
            // 
            this.t13.AutoSize = true;
            this.t13.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t13.Location = new System.Drawing.Point(1223, 282);
            this.t13.Name = "t13";
            this.t13.Size = new System.Drawing.Size(86, 17);
            this.t13.TabIndex = 1148;
            this.t13.Text = "checkBox31";
            this.t13.UseVisualStyleBackColor = true;
            // 
            // t12
            // 
            this.t12.AutoSize = true;
            this.t12.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t12.Location = new System.Drawing.Point(1223, 282);
            this.t12.Name = "t12";
            this.t12.Size = new System.Drawing.Size(86, 17);
            this.t12.TabIndex = 1147;
            this.t12.Text = "checkBox30";
            this.t12.UseVisualStyleBackColor = true;
            // 
            // t14
            // 
            this.t14.AutoSize = true;
            this.t14.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t14.Location = new System.Drawing.Point(1223, 282);
            this.t14.Name = "t14";
            this.t14.Size = new System.Drawing.Size(86, 17);
            this.t14.TabIndex = 1146;
            this.t14.Text = "checkBox29";
            this.t14.UseVisualStyleBackColor = true;
            // 
            // t16
            // 
            this.t16.AutoSize = true;
            this.t16.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t16.Location = new System.Drawing.Point(1223, 282);
            this.t16.Name = "t16";
            this.t16.Size = new System.Drawing.Size(86, 17);
            this.t16.TabIndex = 1145;
            this.t16.Text = "checkBox28";
            this.t16.UseVisualStyleBackColor = true;
            // 
            // t15
            // 
            this.t15.AutoSize = true;
            this.t15.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.t15.Location = new System.Drawing.Point(1223, 282);
            this.t15.Name = "t15";
            this.t15.Size = new System.Drawing.Size(86, 17);
            this.t15.TabIndex = 1144;
            this.t15.Text = "checkBox27";
            this.t15.UseVisualStyleBackColor = true;
            // 
            // txtcount
            // 
            this.txtcount.Location = new System.Drawing.Point(1266, 103);
            this.txtcount.Name = "txtcount";
            this.txtcount.Size = new System.Drawing.Size(10, 20);
            this.txtcount.TabIndex = 1142;
            // 
            // checkBox5
            // 
            this.checkBox5.AutoSize = true;
            this.checkBox5.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox5.Location = new System.Drawing.Point(1024, 300);
            this.checkBox5.Name = "checkBox5";
            this.checkBox5.Size = new System.Drawing.Size(80, 17);
            this.checkBox5.TabIndex = 1141;
            this.checkBox5.Text = "checkBox5";
            this.checkBox5.UseVisualStyleBackColor = true;
            // 
            // ID1
            // 
            this.ID1.Location = new System.Drawing.Point(1266, 103);
            this.ID1.Name = "ID1";
            this.ID1.Size = new System.Drawing.Size(10, 20);
            this.ID1.TabIndex = 1139;
            // 
            // datainputID
            // 
            this.datainputID.Location = new System.Drawing.Point(1266, 103);
            this.datainputID.Name = "datainputID";
            this.datainputID.Size = new System.Drawing.Size(10, 20);
            this.datainputID.TabIndex = 1138;
            // 
            // activity20
            // 
            this.activity20.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity20.Location = new System.Drawing.Point(1266, 103);
            this.activity20.Name = "activity20";
            this.activity20.Size = new System.Drawing.Size(10, 20);
            this.activity20.TabIndex = 1118;
            // 
            // activity19
            // 
            this.activity19.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity19.Location = new System.Drawing.Point(1266, 103);
            this.activity19.Name = "activity19";
            this.activity19.Size = new System.Drawing.Size(10, 20);
            this.activity19.TabIndex = 1137;
            // 
            // activity18
            // 
            this.activity18.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity18.Location = new System.Drawing.Point(1266, 103);
            this.activity18.Name = "activity18";
            this.activity18.Size = new System.Drawing.Size(10, 20);
            this.activity18.TabIndex = 1136;
            // 
            // activity17
            // 
            this.activity17.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity17.Location = new System.Drawing.Point(1266, 103);
            this.activity17.Name = "activity17";
            this.activity17.Size = new System.Drawing.Size(10, 20);
            this.activity17.TabIndex = 1135;
            // 
            // activity16
            // 
            this.activity16.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity16.Location = new System.Drawing.Point(1266, 103);
            this.activity16.Name = "activity16";
            this.activity16.Size = new System.Drawing.Size(10, 20);
            this.activity16.TabIndex = 1134;
            // 
            // activity15
            // 
            this.activity15.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity15.Location = new System.Drawing.Point(1266, 103);
            this.activity15.Name = "activity15";
            this.activity15.Size = new System.Drawing.Size(10, 20);
            this.activity15.TabIndex = 1133;
            // 
            // activity14
            // 
            this.activity14.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity14.Location = new System.Drawing.Point(1266, 103);
            this.activity14.Name = "activity14";
            this.activity14.Size = new System.Drawing.Size(10, 20);
            this.activity14.TabIndex = 1132;
            // 
            // activity13
            // 
            this.activity13.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity13.Location = new System.Drawing.Point(1266, 103);
            this.activity13.Name = "activity13";
            this.activity13.Size = new System.Drawing.Size(10, 20);
            this.activity13.TabIndex = 1131;
            // 
            // activity12
            // 
            this.activity12.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity12.Location = new System.Drawing.Point(1266, 103);
            this.activity12.Name = "activity12";
            this.activity12.Size = new System.Drawing.Size(10, 20);
            this.activity12.TabIndex = 1130;
            // 
            // activity11
            // 
            this.activity11.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity11.Location = new System.Drawing.Point(1266, 103);
            this.activity11.Name = "activity11";
            this.activity11.Size = new System.Drawing.Size(10, 20);
            this.activity11.TabIndex = 1129;
            // 
            // activity10
            // 
            this.activity10.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity10.Location = new System.Drawing.Point(1266, 103);
            this.activity10.Name = "activity10";
            this.activity10.Size = new System.Drawing.Size(10, 20);
            this.activity10.TabIndex = 1128;
            // 
            // activity9
            // 
            this.activity9.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity9.Location = new System.Drawing.Point(1266, 103);
            this.activity9.Name = "activity9";
            this.activity9.Size = new System.Drawing.Size(10, 20);
            this.activity9.TabIndex = 1127;
            // 
            // activity8
            // 
            this.activity8.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity8.Location = new System.Drawing.Point(1266, 103);
            this.activity8.Name = "activity8";
            this.activity8.Size = new System.Drawing.Size(10, 20);
            this.activity8.TabIndex = 1126;
            // 
            // checkBox4
            // 
            this.checkBox4.AutoSize = true;
            this.checkBox4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox4.Location = new System.Drawing.Point(1014, 332);
            this.checkBox4.Name = "checkBox4";
            this.checkBox4.Size = new System.Drawing.Size(80, 17);
            this.checkBox4.TabIndex = 1112;
            this.checkBox4.Text = "checkBox4";
            this.checkBox4.UseVisualStyleBackColor = true;
            this.checkBox4.CheckedChanged += new System.EventHandler(this.checkBox4_CheckedChanged);
            // 
            // nlast
            // 
            this.nlast.AutoSize = true;
            this.nlast.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.nlast.Location = new System.Drawing.Point(1166, 75);
            this.nlast.Name = "nlast";
            this.nlast.Size = new System.Drawing.Size(19, 13);
            this.nlast.TabIndex = 1104;
            this.nlast.Text = "10";
            // 
            // nfirst
            // 
            this.nfirst.AutoSize = true;
            this.nfirst.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.nfirst.Location = new System.Drawing.Point(1166, 107);
            this.nfirst.Name = "nfirst";
            this.nfirst.Size = new System.Drawing.Size(13, 13);
            this.nfirst.TabIndex = 1103;
            this.nfirst.Text = "1";
            // 
            // txtColumn17
            // 
            this.txtColumn17.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn17.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn17.Name = "txtColumn17";
            this.txtColumn17.ReadOnly = true;
            this.txtColumn17.Size = new System.Drawing.Size(10, 20);
            this.txtColumn17.TabIndex = 1098;
            // 
            // txtColumn16
            // 
            this.txtColumn16.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn16.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn16.Name = "txtColumn16";
            this.txtColumn16.ReadOnly = true;
            this.txtColumn16.Size = new System.Drawing.Size(10, 20);
            this.txtColumn16.TabIndex = 1097;
            // 
            // txtColumn18
            // 
            this.txtColumn18.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn18.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn18.Name = "txtColumn18";
            this.txtColumn18.ReadOnly = true;
            this.txtColumn18.Size = new System.Drawing.Size(10, 20);
            this.txtColumn18.TabIndex = 1099;
            // 
            // txtColumn19
            // 
            this.txtColumn19.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn19.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn19.Name = "txtColumn19";
            this.txtColumn19.ReadOnly = true;
            this.txtColumn19.Size = new System.Drawing.Size(10, 20);
            this.txtColumn19.TabIndex = 1100;
            // 
            // activity7
            // 
            this.activity7.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity7.Location = new System.Drawing.Point(1266, 103);
            this.activity7.Name = "activity7";
            this.activity7.Size = new System.Drawing.Size(10, 20);
            this.activity7.TabIndex = 1124;
            // 
            // activity6
            // 
            this.activity6.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity6.Location = new System.Drawing.Point(1266, 103);
            this.activity6.Name = "activity6";
            this.activity6.Size = new System.Drawing.Size(10, 20);
            this.activity6.TabIndex = 1125;
            // 
            // activity5
            // 
            this.activity5.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity5.Location = new System.Drawing.Point(1266, 103);
            this.activity5.Name = "activity5";
            this.activity5.Size = new System.Drawing.Size(10, 20);
            this.activity5.TabIndex = 1123;
            // 
            // activity4
            // 
            this.activity4.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity4.Location = new System.Drawing.Point(1266, 103);
            this.activity4.Name = "activity4";
            this.activity4.Size = new System.Drawing.Size(10, 20);
            this.activity4.TabIndex = 1122;
            // 
            // activity3
            // 
            this.activity3.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity3.Location = new System.Drawing.Point(1266, 103);
            this.activity3.Name = "activity3";
            this.activity3.Size = new System.Drawing.Size(10, 20);
            this.activity3.TabIndex = 1121;
            // 
            // activity2
            // 
            this.activity2.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity2.Location = new System.Drawing.Point(1266, 103);
            this.activity2.Name = "activity2";
            this.activity2.Size = new System.Drawing.Size(10, 20);
            this.activity2.TabIndex = 1120;
            // 
            // activity1
            // 
            this.activity1.Font = new System.Drawing.Font("Cambria", 8F);
            this.activity1.Location = new System.Drawing.Point(1266, 103);
            this.activity1.Name = "activity1";
            this.activity1.Size = new System.Drawing.Size(10, 20);
            this.activity1.TabIndex = 1119;
            // 
            // IDdepartment
            // 
            this.IDdepartment.Location = new System.Drawing.Point(1266, 103);
            this.IDdepartment.Name = "IDdepartment";
            this.IDdepartment.Size = new System.Drawing.Size(10, 20);
            this.IDdepartment.TabIndex = 1116;
            // 
            // IDcompany
            // 
            this.IDcompany.Location = new System.Drawing.Point(1266, 103);
            this.IDcompany.Name = "IDcompany";
            this.IDcompany.Size = new System.Drawing.Size(10, 20);
            this.IDcompany.TabIndex = 1117;
            // 
            // IDpattern
            // 
            this.IDpattern.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.IDpattern.Location = new System.Drawing.Point(1266, 103);
            this.IDpattern.Name = "IDpattern";
            this.IDpattern.Size = new System.Drawing.Size(10, 20);
            this.IDpattern.TabIndex = 1115;
            // 
            // patternID
            // 
            this.patternID.Location = new System.Drawing.Point(1266, 103);
            this.patternID.Name = "patternID";
            this.patternID.Size = new System.Drawing.Size(10, 20);
            this.patternID.TabIndex = 1114;
            // 
            // checkBox3
            // 
            this.checkBox3.AutoSize = true;
            this.checkBox3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox3.Location = new System.Drawing.Point(1014, 361);
            this.checkBox3.Name = "checkBox3";
            this.checkBox3.Size = new System.Drawing.Size(80, 17);
            this.checkBox3.TabIndex = 1111;
            this.checkBox3.Text = "checkBox3";
            this.checkBox3.UseVisualStyleBackColor = true;
            this.checkBox3.CheckedChanged += new System.EventHandler(this.checkBox3_CheckedChanged);
            // 
            // button1
            // 
            this.button1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.button1.Location = new System.Drawing.Point(1163, 12);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 1108;
            this.button1.Text = "button1";
            this.button1.UseVisualStyleBackColor = true;
            // 
            // dgID
            // 
            this.dgID.Location = new System.Drawing.Point(1115, 67);
            this.dgID.Name = "dgID";
            this.dgID.Size = new System.Drawing.Size(45, 20);
            this.dgID.TabIndex = 1107;
            this.dgID.TextChanged += new System.EventHandler(this.dgID_TextChanged);
            // 
            // nlast1
            // 
            this.nlast1.AutoSize = true;
            this.nlast1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.nlast1.Location = new System.Drawing.Point(1192, 75);
            this.nlast1.Name = "nlast1";
            this.nlast1.Size = new System.Drawing.Size(19, 13);
            this.nlast1.TabIndex = 1106;
            this.nlast1.Text = "10";
            // 
            // nfirst1
            // 
            this.nfirst1.AutoSize = true;
            this.nfirst1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.nfirst1.Location = new System.Drawing.Point(1192, 107);
            this.nfirst1.Name = "nfirst1";
            this.nfirst1.Size = new System.Drawing.Size(13, 13);
            this.nfirst1.TabIndex = 1105;
            this.nfirst1.Text = "1";
            // 
            // txtColumn20
            // 
            this.txtColumn20.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn20.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn20.Name = "txtColumn20";
            this.txtColumn20.ReadOnly = true;
            this.txtColumn20.Size = new System.Drawing.Size(10, 20);
            this.txtColumn20.TabIndex = 1101;
            // 
            // txtColumn15
            // 
            this.txtColumn15.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn15.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn15.Name = "txtColumn15";
            this.txtColumn15.ReadOnly = true;
            this.txtColumn15.Size = new System.Drawing.Size(10, 20);
            this.txtColumn15.TabIndex = 1096;
            // 
            // txtColumn8
            // 
            this.txtColumn8.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn8.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn8.Name = "txtColumn8";
            this.txtColumn8.ReadOnly = true;
            this.txtColumn8.Size = new System.Drawing.Size(10, 20);
            this.txtColumn8.TabIndex = 1089;
            // 
            // txtColumn9
            // 
            this.txtColumn9.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn9.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn9.Name = "txtColumn9";
            this.txtColumn9.ReadOnly = true;
            this.txtColumn9.Size = new System.Drawing.Size(10, 20);
            this.txtColumn9.TabIndex = 1090;
            // 
            // txtColumn10
            // 
            this.txtColumn10.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn10.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn10.Name = "txtColumn10";
            this.txtColumn10.ReadOnly = true;
            this.txtColumn10.Size = new System.Drawing.Size(10, 20);
            this.txtColumn10.TabIndex = 1091;
            // 
            // txtColumn11
            // 
            this.txtColumn11.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn11.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn11.Name = "txtColumn11";
            this.txtColumn11.ReadOnly = true;
            this.txtColumn11.Size = new System.Drawing.Size(10, 20);
            this.txtColumn11.TabIndex = 1092;
            // 
            // txtColumn12
            // 
            this.txtColumn12.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn12.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn12.Name = "txtColumn12";
            this.txtColumn12.ReadOnly = true;
            this.txtColumn12.Size = new System.Drawing.Size(10, 20);
            this.txtColumn12.TabIndex = 1093;
            // 
            // txtColumn13
            // 
            this.txtColumn13.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn13.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn13.Name = "txtColumn13";
            this.txtColumn13.ReadOnly = true;
            this.txtColumn13.Size = new System.Drawing.Size(10, 20);
            this.txtColumn13.TabIndex = 1094;
            // 
            // txtColumn14
            // 
            this.txtColumn14.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn14.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn14.Name = "txtColumn14";
            this.txtColumn14.ReadOnly = true;
            this.txtColumn14.Size = new System.Drawing.Size(10, 20);
            this.txtColumn14.TabIndex = 1095;
            // 
            // txtColumn2
            // 
            this.txtColumn2.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn2.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn2.Name = "txtColumn2";
            this.txtColumn2.ReadOnly = true;
            this.txtColumn2.Size = new System.Drawing.Size(10, 20);
            this.txtColumn2.TabIndex = 1083;
            // 
            // txtColumn3
            // 
            this.txtColumn3.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn3.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn3.Name = "txtColumn3";
            this.txtColumn3.ReadOnly = true;
            this.txtColumn3.Size = new System.Drawing.Size(10, 20);
            this.txtColumn3.TabIndex = 1084;
            // 
            // txtColumn4
            // 
            this.txtColumn4.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn4.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn4.Name = "txtColumn4";
            this.txtColumn4.ReadOnly = true;
            this.txtColumn4.Size = new System.Drawing.Size(10, 20);
            this.txtColumn4.TabIndex = 1085;
            // 
            // txtColumn5
            // 
            this.txtColumn5.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn5.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn5.Name = "txtColumn5";
            this.txtColumn5.ReadOnly = true;
            this.txtColumn5.Size = new System.Drawing.Size(10, 20);
            this.txtColumn5.TabIndex = 1086;
            // 
            // txtColumn6
            // 
            this.txtColumn6.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn6.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn6.Name = "txtColumn6";
            this.txtColumn6.ReadOnly = true;
            this.txtColumn6.Size = new System.Drawing.Size(10, 20);
            this.txtColumn6.TabIndex = 1087;
            // 
            // txtColumn7
            // 
            this.txtColumn7.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn7.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn7.Name = "txtColumn7";
            this.txtColumn7.ReadOnly = true;
            this.txtColumn7.Size = new System.Drawing.Size(10, 20);
            this.txtColumn7.TabIndex = 1088;
            // 
            // txtColumn1
            // 
            this.txtColumn1.Font = new System.Drawing.Font("MS Reference Sans Serif", 8F);
            this.txtColumn1.Location = new System.Drawing.Point(1163, 130);
            this.txtColumn1.Name = "txtColumn1";
            this.txtColumn1.ReadOnly = true;
            this.txtColumn1.Size = new System.Drawing.Size(10, 20);
            this.txtColumn1.TabIndex = 1082;
            // 
            // ID
            // 
            this.ID.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.ID.Location = new System.Drawing.Point(1163, 130);
            this.ID.Name = "ID";
            this.ID.ReadOnly = true;
            this.ID.Size = new System.Drawing.Size(10, 20);
            this.ID.TabIndex = 1102;
            // 
            // textBox15
            // 
            this.textBox15.AutoSize = true;
            this.textBox15.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox15.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox15.Location = new System.Drawing.Point(1179, 131);
            this.textBox15.Name = "textBox15";
            this.textBox15.Size = new System.Drawing.Size(57, 13);
            this.textBox15.TabIndex = 1076;
            this.textBox15.Text = "Column15:";
            // 
            // textBox16
            // 
            this.textBox16.AutoSize = true;
            this.textBox16.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox16.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox16.Location = new System.Drawing.Point(1179, 131);
            this.textBox16.Name = "textBox16";
            this.textBox16.Size = new System.Drawing.Size(57, 13);
            this.textBox16.TabIndex = 1077;
            this.textBox16.Text = "Column16:";
            // 
            // textBox8
            // 
            this.textBox8.AutoSize = true;
            this.textBox8.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox8.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox8.Location = new System.Drawing.Point(1179, 131);
            this.textBox8.Name = "textBox8";
            this.textBox8.Size = new System.Drawing.Size(51, 13);
            this.textBox8.TabIndex = 1069;
            this.textBox8.Text = "Column8:";
            // 
            // textBox17
            // 
            this.textBox17.AutoSize = true;
            this.textBox17.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox17.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox17.Location = new System.Drawing.Point(1179, 131);
            this.textBox17.Name = "textBox17";
            this.textBox17.Size = new System.Drawing.Size(57, 13);
            this.textBox17.TabIndex = 1078;
            this.textBox17.Text = "Column17:";
            // 
            // textBox9
            // 
            this.textBox9.AutoSize = true;
            this.textBox9.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox9.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox9.Location = new System.Drawing.Point(1179, 131);
            this.textBox9.Name = "textBox9";
            this.textBox9.Size = new System.Drawing.Size(51, 13);
            this.textBox9.TabIndex = 1070;
            this.textBox9.Text = "Column9:";
            // 
            // textBox18
            // 
            this.textBox18.AutoSize = true;
            this.textBox18.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox18.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox18.Location = new System.Drawing.Point(1179, 131);
            this.textBox18.Name = "textBox18";
            this.textBox18.Size = new System.Drawing.Size(57, 13);
            this.textBox18.TabIndex = 1079;
            this.textBox18.Text = "Column18:";
            // 
            // textBox1
            // 
            this.textBox1.AutoSize = true;
            this.textBox1.BackColor = System.Drawing.SystemColors.ControlLight;
            this.textBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox1.Location = new System.Drawing.Point(1179, 131);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(51, 13);
            this.textBox1.TabIndex = 1062;
            this.textBox1.Text = "Column1:";
            // 
            // textBox19
            // 
            this.textBox19.AutoSize = true;
            this.textBox19.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox19.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox19.Location = new System.Drawing.Point(1179, 131);
            this.textBox19.Name = "textBox19";
            this.textBox19.Size = new System.Drawing.Size(57, 13);
            this.textBox19.TabIndex = 1080;
            this.textBox19.Text = "Column19:";
            // 
            // textBox10
            // 
            this.textBox10.AutoSize = true;
            this.textBox10.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox10.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox10.Location = new System.Drawing.Point(1179, 131);
            this.textBox10.Name = "textBox10";
            this.textBox10.Size = new System.Drawing.Size(57, 13);
            this.textBox10.TabIndex = 1071;
            this.textBox10.Text = "Column10:";
            // 
            // textBox20
            // 
            this.textBox20.AutoSize = true;
            this.textBox20.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox20.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox20.Location = new System.Drawing.Point(1179, 131);
            this.textBox20.Name = "textBox20";
            this.textBox20.Size = new System.Drawing.Size(57, 13);
            this.textBox20.TabIndex = 1081;
            this.textBox20.Text = "Column20:";
            // 
            // textBox11
            // 
            this.textBox11.AutoSize = true;
            this.textBox11.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox11.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox11.Location = new System.Drawing.Point(1179, 131);
            this.textBox11.Name = "textBox11";
            this.textBox11.Size = new System.Drawing.Size(57, 13);
            this.textBox11.TabIndex = 1072;
            this.textBox11.Text = "Column11:";
            // 
            // textBox2
            // 
            this.textBox2.AutoSize = true;
            this.textBox2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox2.Location = new System.Drawing.Point(1179, 131);
            this.textBox2.Name = "textBox2";
            this.textBox2.Size = new System.Drawing.Size(51, 13);
            this.textBox2.TabIndex = 1063;
            this.textBox2.Text = "Column2:";
            // 
            // textBox12
            // 
            this.textBox12.AutoSize = true;
            this.textBox12.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox12.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox12.Location = new System.Drawing.Point(1179, 131);
            this.textBox12.Name = "textBox12";
            this.textBox12.Size = new System.Drawing.Size(57, 13);
            this.textBox12.TabIndex = 1073;
            this.textBox12.Text = "Column12:";
            // 
            // textBox13
            // 
            this.textBox13.AutoSize = true;
            this.textBox13.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox13.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox13.Location = new System.Drawing.Point(1179, 131);
            this.textBox13.Name = "textBox13";
            this.textBox13.Size = new System.Drawing.Size(57, 13);
            this.textBox13.TabIndex = 1074;
            this.textBox13.Text = "Column13:";
            // 
            // textBox3
            // 
            this.textBox3.AutoSize = true;
            this.textBox3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox3.Location = new System.Drawing.Point(1179, 131);
            this.textBox3.Name = "textBox3";
            this.textBox3.Size = new System.Drawing.Size(51, 13);
            this.textBox3.TabIndex = 1064;
            this.textBox3.Text = "Column3:";
            // 
            // textBox14
            // 
            this.textBox14.AutoSize = true;
            this.textBox14.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox14.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox14.Location = new System.Drawing.Point(1179, 131);
            this.textBox14.Name = "textBox14";
            this.textBox14.Size = new System.Drawing.Size(57, 13);
            this.textBox14.TabIndex = 1075;
            this.textBox14.Text = "Column14:";
            // 
            // textBox4
            // 
            this.textBox4.AutoSize = true;
            this.textBox4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox4.Location = new System.Drawing.Point(1179, 131);
            this.textBox4.Name = "textBox4";
            this.textBox4.Size = new System.Drawing.Size(51, 13);
            this.textBox4.TabIndex = 1065;
            this.textBox4.Text = "Column4:";
            // 
            // textBox5
            // 
            this.textBox5.AutoSize = true;
            this.textBox5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox5.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox5.Location = new System.Drawing.Point(1179, 131);
            this.textBox5.Name = "textBox5";
            this.textBox5.Size = new System.Drawing.Size(51, 13);
            this.textBox5.TabIndex = 1066;
            this.textBox5.Text = "Column5:";
            // 
            // textBox6
            // 
            this.textBox6.AutoSize = true;
            this.textBox6.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox6.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox6.Location = new System.Drawing.Point(1179, 131);
            this.textBox6.Name = "textBox6";
            this.textBox6.Size = new System.Drawing.Size(51, 13);
            this.textBox6.TabIndex = 1067;
            this.textBox6.Text = "Column6:";
            // 
            // textBox7
            // 
            this.textBox7.AutoSize = true;
            this.textBox7.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.textBox7.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.textBox7.Location = new System.Drawing.Point(1179, 131);
            this.textBox7.Name = "textBox7";
            this.textBox7.Size = new System.Drawing.Size(51, 13);
            this.textBox7.TabIndex = 1068;
            this.textBox7.Text = "Column7:";
            // 
            // checkBox2
            // 
            this.checkBox2.AutoSize = true;
            this.checkBox2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox2.Location = new System.Drawing.Point(1014, 387);
            this.checkBox2.Name = "checkBox2";
            this.checkBox2.Size = new System.Drawing.Size(80, 17);
            this.checkBox2.TabIndex = 1110;
            this.checkBox2.Text = "checkBox2";
            this.checkBox2.UseVisualStyleBackColor = true;
            this.checkBox2.CheckedChanged += new System.EventHandler(this.checkBox2_CheckedChanged);
            // 
            // checkBox1
            // 
            this.checkBox1.AutoSize = true;
            this.checkBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox1.Location = new System.Drawing.Point(1014, 410);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(80, 17);
            this.checkBox1.TabIndex = 1109;
            this.checkBox1.Text = "checkBox1";
            this.checkBox1.UseVisualStyleBackColor = true;
            this.checkBox1.CheckedChanged += new System.EventHandler(this.checkBox1_CheckedChanged);
            // 
            // savecolumnorder1
            // 
            this.savecolumnorder1.Font = new System.Drawing.Font("Tahoma", 7F);
            this.savecolumnorder1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.savecolumnorder1.Location = new System.Drawing.Point(1250, 611);
            this.savecolumnorder1.Name = "savecolumnorder1";
            this.savecolumnorder1.Size = new System.Drawing.Size(46, 19);
            this.savecolumnorder1.TabIndex = 1113;
            this.savecolumnorder1.Text = "Save columns order";
            this.savecolumnorder1.UseVisualStyleBackColor = true;
            this.savecolumnorder1.Click += new System.EventHandler(this.savecolumnorder1_Click);
            // 
            // checkBox6
            // 
            this.checkBox6.AutoSize = true;
            this.checkBox6.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox6.Location = new System.Drawing.Point(1216, 309);
            this.checkBox6.Name = "checkBox6";
            this.checkBox6.Size = new System.Drawing.Size(80, 17);
            this.checkBox6.TabIndex = 1226;
            this.checkBox6.Text = "checkBox6";
            this.checkBox6.UseVisualStyleBackColor = true;
            this.checkBox6.CheckedChanged += new System.EventHandler(this.checkBox6_CheckedChanged);
            // 
            // IDusername
            // 
            this.IDusername.Location = new System.Drawing.Point(1115, 165);
            this.IDusername.Name = "IDusername";
            this.IDusername.Size = new System.Drawing.Size(45, 20);
            this.IDusername.TabIndex = 1228;
            // 
            // username
            // 
            this.username.Location = new System.Drawing.Point(1115, 138);
            this.username.Name = "username";
            this.username.Size = new System.Drawing.Size(45, 20);
            this.username.TabIndex = 1227;
            // 
            // checkBox8
            // 
            this.checkBox8.AutoSize = true;
            this.checkBox8.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox8.Location = new System.Drawing.Point(1216, 357);
            this.checkBox8.Name = "checkBox8";
            this.checkBox8.Size = new System.Drawing.Size(80, 17);
            this.checkBox8.TabIndex = 1230;
            this.checkBox8.Text = "checkBox8";
            this.checkBox8.UseVisualStyleBackColor = true;
            // 
            // checkBox7
            // 
            this.checkBox7.AutoSize = true;
            this.checkBox7.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.checkBox7.Location = new System.Drawing.Point(1216, 380);
            this.checkBox7.Name = "checkBox7";
            this.checkBox7.Size = new System.Drawing.Size(80, 17);
            this.checkBox7.TabIndex = 1229;
            this.checkBox7.Text = "checkBox7";
            this.checkBox7.UseVisualStyleBackColor = true;
            // 
            // listBox2
            // 
            this.listBox2.FormattingEnabled = true;
            this.listBox2.Location = new System.Drawing.Point(1136, 308);
            this.listBox2.Name = "listBox2";
            this.listBox2.Size = new System.Drawing.Size(24, 30);
            this.listBox2.TabIndex = 1232;
            // 
            // listBox1
            // 
            this.listBox1.FormattingEnabled = true;
            this.listBox1.Location = new System.Drawing.Point(1136, 444);
            this.listBox1.Name = "listBox1";
            this.listBox1.Size = new System.Drawing.Size(24, 43);
            this.listBox1.TabIndex = 1231;
            // 
            // r6
            // 
            this.r6.AutoSize = true;
            this.r6.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.r6.Location = new System.Drawing.Point(1212, 336);
            this.r6.Name = "r6";
            this.r6.Size = new System.Drawing.Size(86, 17);
            this.r6.TabIndex = 1233;
            this.r6.Text = "checkBox69";
            this.r6.UseVisualStyleBackColor = true;
            // 
            // amount2
            // 
            this.amount2.Location = new System.Drawing.Point(1136, 500);
            this.amount2.Name = "amount2";
            this.amount2.Size = new System.Drawing.Size(49, 20);
            this.amount2.TabIndex = 1234;
            // 
            // amount1
            // 
            this.amount1.Location = new System.Drawing.Point(1137, 533);
            this.amount1.Name = "amount1";
            this.amount1.Size = new System.Drawing.Size(100, 20);
            this.amount1.TabIndex = 1235;
            // 
            // StorageInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1325, 666);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Controls.Add(this.textBox21);
            this.Controls.Add(this.t44);
            this.Controls.Add(this.r35);
            this.Controls.Add(this.r34);
            this.Controls.Add(this.r36);
            this.Controls.Add(this.r38);
            this.Controls.Add(this.r37);
            this.Controls.Add(this.r30);
            this.Controls.Add(this.r29);
            this.Controls.Add(this.r31);
            this.Controls.Add(this.r33);
            this.Controls.Add(this.r32);
            this.Controls.Add(this.r39);
            this.Controls.Add(this.r41);
            this.Controls.Add(this.r40);
            this.Controls.Add(this.r42);
            this.Controls.Add(this.r43);
            this.Controls.Add(this.r28);
            this.Controls.Add(this.r13);
            this.Controls.Add(this.r12);
            this.Controls.Add(this.r14);
            this.Controls.Add(this.r16);
            this.Controls.Add(this.r15);
            this.Controls.Add(this.r8);
            this.Controls.Add(this.r7);
            this.Controls.Add(this.add);
            this.Controls.Add(this.r9);
            this.Controls.Add(this.r11);
            this.Controls.Add(this.r10);
            this.Controls.Add(this.r17);
            this.Controls.Add(this.r24);
            this.Controls.Add(this.r23);
            this.Controls.Add(this.r25);
            this.Controls.Add(this.r27);
            this.Controls.Add(this.r26);
            this.Controls.Add(this.r19);
            this.Controls.Add(this.r18);
            this.Controls.Add(this.r20);
            this.Controls.Add(this.r22);
            this.Controls.Add(this.r21);
            this.Controls.Add(this.t29);
            this.Controls.Add(this.image);
            this.Controls.Add(this.t28);
            this.Controls.Add(this.t30);
            this.Controls.Add(this.t32);
            this.Controls.Add(this.t31);
            this.Controls.Add(this.t24);
            this.Controls.Add(this.t23);
            this.Controls.Add(this.t25);
            this.Controls.Add(this.t27);
            this.Controls.Add(this.t26);
            this.Controls.Add(this.t33);
            this.Controls.Add(this.t40);
            this.Controls.Add(this.t39);
            this.Controls.Add(this.t41);
            this.Controls.Add(this.t43);
            this.Controls.Add(this.t42);
            this.Controls.Add(this.t35);
            this.Controls.Add(this.t34);
            this.Controls.Add(this.t36);
            this.Controls.Add(this.t38);
            this.Controls.Add(this.t37);
            this.Controls.Add(this.t22);
            this.Controls.Add(this.t7);
            this.Controls.Add(this.t6);
            this.Controls.Add(this.t8);
            this.Controls.Add(this.t10);
            this.Controls.Add(this.t9);
            this.Controls.Add(this.t2);
            this.Controls.Add(this.t1);
            this.Controls.Add(this.t3);
            this.Controls.Add(this.t5);
            this.Controls.Add(this.t4);
            this.Controls.Add(this.t11);
            this.Controls.Add(this.t18);
            this.Controls.Add(this.t17);
            this.Controls.Add(this.t19);
            this.Controls.Add(this.t21);
            this.Controls.Add(this.t20);
            this.Controls.Add(this.t13);
            this.Controls.Add(this.t12);
            this.Controls.Add(this.t14);
            this.Controls.Add(this.t16);
            this.Controls.Add(this.t15);
            this.Controls.Add(this.txtcount);
            this.Controls.Add(this.checkBox5);
            this.Controls.Add(this.ID1);
            this.Controls.Add(this.datainputID);
            this.Controls.Add(this.activity20);
            this.Controls.Add(this.activity19);
            this.Controls.Add(this.activity18);
            this.Controls.Add(this.activity17);
            this.Controls.Add(this.activity16);
            this.Controls.Add(this.activity15);
            this.Controls.Add(this.activity14);
            this.Controls.Add(this.activity13);
            this.Controls.Add(this.activity12);
            this.Controls.Add(this.activity11);
            this.Controls.Add(this.activity10);
            this.Controls.Add(this.activity9);
            this.Controls.Add(this.activity8);
            this.Controls.Add(this.checkBox4);
            this.Controls.Add(this.nlast);
            this.Controls.Add(this.nfirst);
            this.Controls.Add(this.txtColumn17);
            this.Controls.Add(this.txtColumn16);
            this.Controls.Add(this.txtColumn18);
            this.Controls.Add(this.txtColumn19);
            this.Controls.Add(this.activity7);
            this.Controls.Add(this.activity6);
            this.Controls.Add(this.activity5);
            this.Controls.Add(this.activity4);
            this.Controls.Add(this.activity3);
            this.Controls.Add(this.activity2);
            this.Controls.Add(this.activity1);
            this.Controls.Add(this.IDdepartment);
            this.Controls.Add(this.IDcompany);
            this.Controls.Add(this.IDpattern);
            this.Controls.Add(this.patternID);
            this.Controls.Add(this.checkBox3);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.dgID);
            this.Controls.Add(this.nlast1);
            this.Controls.Add(this.nfirst1);
            this.Controls.Add(this.txtColumn20);
            this.Controls.Add(this.txtColumn15);
            this.Controls.Add(this.txtColumn8);
            this.Controls.Add(this.txtColumn9);
            this.Controls.Add(this.txtColumn10);
            this.Controls.Add(this.txtColumn11);
            this.Controls.Add(this.txtColumn12);
            this.Controls.Add(this.txtColumn13);
            this.Controls.Add(this.txtColumn14);
            this.Controls.Add(this.txtColumn2);
            this.Controls.Add(this.txtColumn3);
            this.Controls.Add(this.txtColumn4);
            this.Controls.Add(this.txtColumn5);
            this.Controls.Add(this.txtColumn6);
            this.Controls.Add(this.txtColumn7);
            this.Controls.Add(this.txtColumn1);
            this.Controls.Add(this.ID);
            this.Controls.Add(this.textBox15);
            this.Controls.Add(this.textBox16);
            this.Controls.Add(this.textBox8);
            this.Controls.Add(this.textBox17);
            this.Controls.Add(this.textBox9);
            this.Controls.Add(this.textBox18);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.textBox19);
            this.Controls.Add(this.textBox10);
            this.Controls.Add(this.textBox20);
            this.Controls.Add(this.textBox11);
            this.Controls.Add(this.textBox2);
            this.Controls.Add(this.textBox12);
            this.Controls.Add(this.textBox13);
            this.Controls.Add(this.textBox3);
            this.Controls.Add(this.textBox14);
            this.Controls.Add(this.textBox4);
            this.Controls.Add(this.textBox5);
            this.Controls.Add(this.textBox6);
            this.Controls.Add(this.textBox7);
            this.Controls.Add(this.checkBox2);
            this.Controls.Add(this.checkBox1);
            this.Controls.Add(this.savecolumnorder1);
            this.Controls.Add(this.checkBox6);
            this.Controls.Add(this.IDusername);
            this.Controls.Add(this.username);
            this.Controls.Add(this.checkBox8);
            this.Controls.Add(this.checkBox7);
            this.Controls.Add(this.listBox2);
            this.Controls.Add(this.listBox1);
            this.Controls.Add(this.r6);
            this.Controls.Add(this.amount1);
            this.Controls.Add(this.amount2);
            this.Name = "StorageInterface";
            this.ShowIcon = false;
            this.Text = "Interface";
            this.Load += new System.EventHandler(this.StorageInterface_Load);
            this.Shown += new System.EventHandler(this.StorageInterface_Shown);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dg1)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgadd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.image)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		
		#endregion

  	}
}
