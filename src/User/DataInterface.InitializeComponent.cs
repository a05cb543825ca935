/*
 * Creates and configures the form's controls, applies resource settings, and wires their event
 * handlers.
 */
using System;
namespace User
{
	public partial class DataInterface : System.Windows.Forms.Form
	{
		/// <summary>
		/// Layout stays suspended until every control is configured, then resumes once.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(User.DataInterface));
			System.Windows.Forms.DataGridViewCellStyle dg_columns = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dgtotal_columns = new System.Windows.Forms.DataGridViewCellStyle();
			tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			image1 = new System.Windows.Forms.PictureBox();
			lblDatahistory = new System.Windows.Forms.Label();
			savecolumnorder = new System.Windows.Forms.Button();
			datefilter1 = new System.Windows.Forms.DateTimePicker();
			btnFilter1 = new System.Windows.Forms.Button();
			dg1 = new System.Windows.Forms.DataGridView();
			dgcheck = new System.Windows.Forms.CheckBox();
			btnFilter = new System.Windows.Forms.Button();
			datefilter = new System.Windows.Forms.DateTimePicker();
			lblDatadetails = new System.Windows.Forms.Label();
			btnHide = new System.Windows.Forms.Button();
			panel2 = new System.Windows.Forms.Panel();
			first = new System.Windows.Forms.Button();
			previous = new System.Windows.Forms.Button();
			last = new System.Windows.Forms.Button();
			next = new System.Windows.Forms.Button();
			page = new System.Windows.Forms.TextBox();
			label2 = new System.Windows.Forms.Label();
			filter = new System.Windows.Forms.RichTextBox();
			btnNew = new System.Windows.Forms.Button();
			lblDescription = new System.Windows.Forms.Label();
			txtDescription = new System.Windows.Forms.RichTextBox();
			listActivity = new System.Windows.Forms.ListBox();
			txtOtheractivity = new System.Windows.Forms.RichTextBox();
			cmbStatus = new System.Windows.Forms.ComboBox();
			status = new System.Windows.Forms.CheckBox();
			btnSave = new System.Windows.Forms.Button();
			panel1 = new System.Windows.Forms.Panel();
			first1 = new System.Windows.Forms.Button();
			previous1 = new System.Windows.Forms.Button();
			last1 = new System.Windows.Forms.Button();
			next1 = new System.Windows.Forms.Button();
			page1 = new System.Windows.Forms.TextBox();
			label4 = new System.Windows.Forms.Label();
			filter1 = new System.Windows.Forms.RichTextBox();
			btnHide1 = new System.Windows.Forms.Button();
			panel3 = new System.Windows.Forms.Panel();
			dg = new System.Windows.Forms.DataGridView();
			dgadd = new System.Windows.Forms.DataGridView();
			btnQuit = new System.Windows.Forms.Button();
			checkhideactivity = new System.Windows.Forms.CheckBox();
			btnDelete = new System.Windows.Forms.Button();
			@add = new System.Windows.Forms.Button();
			savecolumnorder1 = new System.Windows.Forms.Button();
			nlast = new System.Windows.Forms.Label();
			nfirst = new System.Windows.Forms.Label();
			txtColumn17 = new System.Windows.Forms.TextBox();
			txtColumn16 = new System.Windows.Forms.TextBox();
			txtColumn18 = new System.Windows.Forms.TextBox();
			txtColumn19 = new System.Windows.Forms.TextBox();
			txtColumn20 = new System.Windows.Forms.TextBox();
			txtColumn15 = new System.Windows.Forms.TextBox();
			txtColumn8 = new System.Windows.Forms.TextBox();
			txtColumn9 = new System.Windows.Forms.TextBox();
			txtColumn10 = new System.Windows.Forms.TextBox();
			txtColumn11 = new System.Windows.Forms.TextBox();
			txtColumn12 = new System.Windows.Forms.TextBox();
			txtColumn13 = new System.Windows.Forms.TextBox();
			txtColumn14 = new System.Windows.Forms.TextBox();
			txtColumn2 = new System.Windows.Forms.TextBox();
			txtColumn3 = new System.Windows.Forms.TextBox();
			txtColumn4 = new System.Windows.Forms.TextBox();
			txtColumn5 = new System.Windows.Forms.TextBox();
			txtColumn6 = new System.Windows.Forms.TextBox();
			txtColumn7 = new System.Windows.Forms.TextBox();
			txtColumn1 = new System.Windows.Forms.TextBox();
			ID = new System.Windows.Forms.TextBox();
			textBox15 = new System.Windows.Forms.Label();
			textBox16 = new System.Windows.Forms.Label();
			textBox8 = new System.Windows.Forms.Label();
			textBox17 = new System.Windows.Forms.Label();
			textBox9 = new System.Windows.Forms.Label();
			textBox18 = new System.Windows.Forms.Label();
			textBox1 = new System.Windows.Forms.Label();
			textBox19 = new System.Windows.Forms.Label();
			textBox10 = new System.Windows.Forms.Label();
			textBox20 = new System.Windows.Forms.Label();
			textBox11 = new System.Windows.Forms.Label();
			textBox2 = new System.Windows.Forms.Label();
			textBox12 = new System.Windows.Forms.Label();
			textBox13 = new System.Windows.Forms.Label();
			textBox3 = new System.Windows.Forms.Label();
			textBox14 = new System.Windows.Forms.Label();
			textBox4 = new System.Windows.Forms.Label();
			textBox5 = new System.Windows.Forms.Label();
			textBox6 = new System.Windows.Forms.Label();
			textBox7 = new System.Windows.Forms.Label();
			nlast1 = new System.Windows.Forms.Label();
			nfirst1 = new System.Windows.Forms.Label();
			dgID = new System.Windows.Forms.TextBox();
			button1 = new System.Windows.Forms.Button();
			checkBox1 = new System.Windows.Forms.CheckBox();
			checkBox2 = new System.Windows.Forms.CheckBox();
			checkBox3 = new System.Windows.Forms.CheckBox();
			checkBox4 = new System.Windows.Forms.CheckBox();
			activity20 = new System.Windows.Forms.TextBox();
			activity19 = new System.Windows.Forms.TextBox();
			activity18 = new System.Windows.Forms.TextBox();
			activity17 = new System.Windows.Forms.TextBox();
			activity16 = new System.Windows.Forms.TextBox();
			activity15 = new System.Windows.Forms.TextBox();
			activity14 = new System.Windows.Forms.TextBox();
			activity13 = new System.Windows.Forms.TextBox();
			activity12 = new System.Windows.Forms.TextBox();
			activity11 = new System.Windows.Forms.TextBox();
			activity10 = new System.Windows.Forms.TextBox();
			activity9 = new System.Windows.Forms.TextBox();
			activity8 = new System.Windows.Forms.TextBox();
			activity7 = new System.Windows.Forms.TextBox();
			activity6 = new System.Windows.Forms.TextBox();
			activity5 = new System.Windows.Forms.TextBox();
			activity4 = new System.Windows.Forms.TextBox();
			activity3 = new System.Windows.Forms.TextBox();
			activity2 = new System.Windows.Forms.TextBox();
			activity1 = new System.Windows.Forms.TextBox();
			IDdepartment = new System.Windows.Forms.TextBox();
			IDcompany = new System.Windows.Forms.TextBox();
			IDpattern = new System.Windows.Forms.TextBox();
			patternID = new System.Windows.Forms.TextBox();
			shapeContainer1 = new Microsoft.VisualBasic.PowerPacks.ShapeContainer();
			datainputID = new System.Windows.Forms.TextBox();
			ID1 = new System.Windows.Forms.TextBox();
			checkBox5 = new System.Windows.Forms.CheckBox();
			txtcount = new System.Windows.Forms.TextBox();
			r35 = new System.Windows.Forms.CheckBox();
			r34 = new System.Windows.Forms.CheckBox();
			r36 = new System.Windows.Forms.CheckBox();
			r38 = new System.Windows.Forms.CheckBox();
			r37 = new System.Windows.Forms.CheckBox();
			r30 = new System.Windows.Forms.CheckBox();
			r29 = new System.Windows.Forms.CheckBox();
			r31 = new System.Windows.Forms.CheckBox();
			r33 = new System.Windows.Forms.CheckBox();
			r32 = new System.Windows.Forms.CheckBox();
			r39 = new System.Windows.Forms.CheckBox();
			r41 = new System.Windows.Forms.CheckBox();
			r40 = new System.Windows.Forms.CheckBox();
			r42 = new System.Windows.Forms.CheckBox();
			r43 = new System.Windows.Forms.CheckBox();
			r28 = new System.Windows.Forms.CheckBox();
			r13 = new System.Windows.Forms.CheckBox();
			r12 = new System.Windows.Forms.CheckBox();
			r14 = new System.Windows.Forms.CheckBox();
			r16 = new System.Windows.Forms.CheckBox();
			r15 = new System.Windows.Forms.CheckBox();
			r8 = new System.Windows.Forms.CheckBox();
			r7 = new System.Windows.Forms.CheckBox();
			r9 = new System.Windows.Forms.CheckBox();
			r11 = new System.Windows.Forms.CheckBox();
			r10 = new System.Windows.Forms.CheckBox();
			r17 = new System.Windows.Forms.CheckBox();
			r24 = new System.Windows.Forms.CheckBox();
			r23 = new System.Windows.Forms.CheckBox();
			r25 = new System.Windows.Forms.CheckBox();
			r27 = new System.Windows.Forms.CheckBox();
			r26 = new System.Windows.Forms.CheckBox();
			r19 = new System.Windows.Forms.CheckBox();
			r18 = new System.Windows.Forms.CheckBox();
			r20 = new System.Windows.Forms.CheckBox();
			r22 = new System.Windows.Forms.CheckBox();
			r21 = new System.Windows.Forms.CheckBox();
			t29 = new System.Windows.Forms.CheckBox();
			t28 = new System.Windows.Forms.CheckBox();
			t30 = new System.Windows.Forms.CheckBox();
			t32 = new System.Windows.Forms.CheckBox();
			t31 = new System.Windows.Forms.CheckBox();
			t24 = new System.Windows.Forms.CheckBox();
			t23 = new System.Windows.Forms.CheckBox();
			t25 = new System.Windows.Forms.CheckBox();
			t27 = new System.Windows.Forms.CheckBox();
			t26 = new System.Windows.Forms.CheckBox();
			t33 = new System.Windows.Forms.CheckBox();
			t40 = new System.Windows.Forms.CheckBox();
			t39 = new System.Windows.Forms.CheckBox();
			t41 = new System.Windows.Forms.CheckBox();
			t43 = new System.Windows.Forms.CheckBox();
			t42 = new System.Windows.Forms.CheckBox();
			t35 = new System.Windows.Forms.CheckBox();
			t34 = new System.Windows.Forms.CheckBox();
			t36 = new System.Windows.Forms.CheckBox();
			t38 = new System.Windows.Forms.CheckBox();
			t37 = new System.Windows.Forms.CheckBox();
			t22 = new System.Windows.Forms.CheckBox();
			t7 = new System.Windows.Forms.CheckBox();
			t6 = new System.Windows.Forms.CheckBox();
			t8 = new System.Windows.Forms.CheckBox();
			t10 = new System.Windows.Forms.CheckBox();
			t9 = new System.Windows.Forms.CheckBox();
			t2 = new System.Windows.Forms.CheckBox();
			t1 = new System.Windows.Forms.CheckBox();
			t3 = new System.Windows.Forms.CheckBox();
			t5 = new System.Windows.Forms.CheckBox();
			t4 = new System.Windows.Forms.CheckBox();
			t11 = new System.Windows.Forms.CheckBox();
			t18 = new System.Windows.Forms.CheckBox();
			t17 = new System.Windows.Forms.CheckBox();
			t19 = new System.Windows.Forms.CheckBox();
			t21 = new System.Windows.Forms.CheckBox();
			t20 = new System.Windows.Forms.CheckBox();
			t13 = new System.Windows.Forms.CheckBox();
			t12 = new System.Windows.Forms.CheckBox();
			t14 = new System.Windows.Forms.CheckBox();
			t16 = new System.Windows.Forms.CheckBox();
			t15 = new System.Windows.Forms.CheckBox();
			t44 = new System.Windows.Forms.CheckBox();
			openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			textBox21 = new System.Windows.Forms.TextBox();
			image = new System.Windows.Forms.PictureBox();
			checkBox6 = new System.Windows.Forms.CheckBox();
			username = new System.Windows.Forms.TextBox();
			IDusername = new System.Windows.Forms.TextBox();
			checkBox7 = new System.Windows.Forms.CheckBox();
			checkBox8 = new System.Windows.Forms.CheckBox();
			listBox1 = new System.Windows.Forms.ListBox();
			listBox2 = new System.Windows.Forms.ListBox();
			tableLayoutPanel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize) image1).BeginInit();
			((System.ComponentModel.ISupportInitialize) dg1).BeginInit();
			panel2.SuspendLayout();
			panel1.SuspendLayout();
			panel3.SuspendLayout();
			((System.ComponentModel.ISupportInitialize) dg).BeginInit();
			((System.ComponentModel.ISupportInitialize) dgadd).BeginInit();
			((System.ComponentModel.ISupportInitialize) image).BeginInit();
			this.SuspendLayout();
			// 
			// tableLayoutPanel1
			// 
			this.tableLayoutPanel1.BackColor = System.Drawing.Color.White;
			resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
			this.tableLayoutPanel1.Controls.Add(this.image1, 5, 2);
			this.tableLayoutPanel1.Controls.Add(this.lblDatahistory, 0, 5);
			this.tableLayoutPanel1.Controls.Add(this.savecolumnorder, 7, 2);
			this.tableLayoutPanel1.Controls.Add(this.datefilter1, 5, 4);
			this.tableLayoutPanel1.Controls.Add(this.btnFilter1, 0, 4);
			this.tableLayoutPanel1.Controls.Add(this.dg1, 0, 6);
			this.tableLayoutPanel1.Controls.Add(this.dgcheck, 0, 3);
			this.tableLayoutPanel1.Controls.Add(this.btnFilter, 0, 0);
			this.tableLayoutPanel1.Controls.Add(this.datefilter, 5, 0);
			this.tableLayoutPanel1.Controls.Add(this.lblDatadetails, 0, 1);
			this.tableLayoutPanel1.Controls.Add(this.btnHide, 7, 3);
			this.tableLayoutPanel1.Controls.Add(this.panel2, 1, 3);
			this.tableLayoutPanel1.Controls.Add(this.filter, 1, 0);
			this.tableLayoutPanel1.Controls.Add(this.btnNew, 1, 1);
			this.tableLayoutPanel1.Controls.Add(this.lblDescription, 5, 5);
			this.tableLayoutPanel1.Controls.Add(this.txtDescription, 5, 6);
			this.tableLayoutPanel1.Controls.Add(this.listActivity, 6, 6);
			this.tableLayoutPanel1.Controls.Add(this.txtOtheractivity, 6, 7);
			this.tableLayoutPanel1.Controls.Add(this.cmbStatus, 6, 4);
			this.tableLayoutPanel1.Controls.Add(this.status, 7, 4);
			this.tableLayoutPanel1.Controls.Add(this.btnSave, 5, 7);
			this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 7);
			this.tableLayoutPanel1.Controls.Add(this.filter1, 1, 4);
			this.tableLayoutPanel1.Controls.Add(this.btnHide1, 7, 7);
			this.tableLayoutPanel1.Controls.Add(this.panel3, 0, 2);
			this.tableLayoutPanel1.Controls.Add(this.btnQuit, 2, 1);
			this.tableLayoutPanel1.Controls.Add(this.checkhideactivity, 6, 5);
			this.tableLayoutPanel1.Controls.Add(this.btnDelete, 3, 1);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			// 
			// image1
			// 
			resources.ApplyResources(this.image1, "image1");
			this.image1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.tableLayoutPanel1.SetColumnSpan(this.image1, 2);
			this.image1.Name = "image1";
			this.image1.TabStop = false;
			this.image1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(image1_MouseDoubleClick);
			// 
			// lblDatahistory
			// 
			resources.ApplyResources(this.lblDatahistory, "lblDatahistory");
			this.lblDatahistory.Name = "lblDatahistory";
			// 
			// savecolumnorder
			// 
			resources.ApplyResources(this.savecolumnorder, "savecolumnorder");
			this.savecolumnorder.Name = "savecolumnorder";
			this.savecolumnorder.UseVisualStyleBackColor = true;
			this.savecolumnorder.Click += new System.EventHandler(savecolumnorder_Click);
			// 
			// datefilter1
			// 
			resources.ApplyResources(this.datefilter1, "datefilter1");
			this.datefilter1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.datefilter1.Name = "datefilter1";
			this.datefilter1.ValueChanged += new System.EventHandler(datefilter1_ValueChanged);
			// 
			// btnFilter1
			// 
			resources.ApplyResources(this.btnFilter1, "btnFilter1");
			this.btnFilter1.BackColor = System.Drawing.Color.DarkKhaki;
			this.btnFilter1.Name = "btnFilter1";
			this.btnFilter1.UseVisualStyleBackColor = false;
			this.btnFilter1.Click += new System.EventHandler(btnFilter1_Click);
			// 
			// dg1
			// 
			this.dg1.AllowUserToAddRows = false;
			this.dg1.AllowUserToDeleteRows = false;
			this.dg1.AllowUserToOrderColumns = true;
			resources.ApplyResources(this.dg1, "dg1");
			this.dg1.BackgroundColor = System.Drawing.Color.LightGray;
			this.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.tableLayoutPanel1.SetColumnSpan(this.dg1, 5);
			dg_columns.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dg_columns.BackColor = System.Drawing.SystemColors.Window;
			dg_columns.Font = new System.Drawing.Font("Tahoma", 8.25f);
			dg_columns.ForeColor = System.Drawing.SystemColors.ControlText;
			dg_columns.SelectionBackColor = System.Drawing.Color.LightSteelBlue;
			dg_columns.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dg_columns.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dg1.DefaultCellStyle = dg_columns;
			this.dg1.Name = "dg1";
			this.dg1.ReadOnly = true;
			this.dg1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
			this.dg1.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(dg1_ColumnHeaderMouseClick);
			// 
			// dgcheck
			// 
			resources.ApplyResources(this.dgcheck, "dgcheck");
			this.dgcheck.Name = "dgcheck";
			this.dgcheck.UseVisualStyleBackColor = true;
			this.dgcheck.CheckedChanged += new System.EventHandler(dgcheck_CheckedChanged);
			// 
			// btnFilter
			// 
			resources.ApplyResources(this.btnFilter, "btnFilter");
			this.btnFilter.BackColor = System.Drawing.Color.CadetBlue;
			this.btnFilter.Name = "btnFilter";
			this.btnFilter.UseVisualStyleBackColor = false;
			this.btnFilter.Click += new System.EventHandler(btnFilter_Click);
			// 
			// datefilter
			// 
			resources.ApplyResources(this.datefilter, "datefilter");
			this.datefilter.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.datefilter.Name = "datefilter";
			this.datefilter.ValueChanged += new System.EventHandler(datefilter_ValueChanged);
			// 
			// lblDatadetails
			// 
			resources.ApplyResources(this.lblDatadetails, "lblDatadetails");
			this.lblDatadetails.Name = "lblDatadetails";
			// 
			// btnHide
			// 
			resources.ApplyResources(this.btnHide, "btnHide");
			this.btnHide.Name = "btnHide";
			this.btnHide.UseVisualStyleBackColor = true;
			this.btnHide.Click += new System.EventHandler(btnHide_Click);
			// 
			// panel2
			// 
			resources.ApplyResources(this.panel2, "panel2");
			this.tableLayoutPanel1.SetColumnSpan(this.panel2, 4);
			this.panel2.Controls.Add(this.first);
			this.panel2.Controls.Add(this.previous);
			this.panel2.Controls.Add(this.last);
			this.panel2.Controls.Add(this.next);
			this.panel2.Controls.Add(this.page);
			this.panel2.Controls.Add(this.label2);
			this.panel2.Name = "panel2";
			// 
			// first
			// 
			this.first.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.first, "first");
			this.first.Name = "first";
			this.first.UseVisualStyleBackColor = true;
			this.first.Click += new System.EventHandler(first_Click);
			// 
			// previous
			// 
			this.previous.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.previous, "previous");
			this.previous.Name = "previous";
			this.previous.UseVisualStyleBackColor = true;
			this.previous.Click += new System.EventHandler(previous_Click);
			// 
			// last
			// 
			this.last.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.last, "last");
			this.last.Name = "last";
			this.last.UseVisualStyleBackColor = true;
			this.last.Click += new System.EventHandler(last_Click);
			// 
			// next
			// 
			this.next.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.next, "next");
			this.next.Name = "next";
			this.next.UseVisualStyleBackColor = true;
			this.next.Click += new System.EventHandler(next_Click);
			// 
			// page
			// 
			this.page.BackColor = System.Drawing.Color.White;
			this.page.BorderStyle = System.Windows.Forms.BorderStyle.None;
			resources.ApplyResources(this.page, "page");
			this.page.Name = "page";
			this.page.Click += new System.EventHandler(page_Click);
			this.page.TextChanged += new System.EventHandler(page_TextChanged);
			this.page.KeyPress += new System.Windows.Forms.KeyPressEventHandler(page_KeyPress);
			// 
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.Name = "label2";
			// 
			// filter
			// 
			resources.ApplyResources(this.filter, "filter");
			this.filter.BackColor = System.Drawing.Color.WhiteSmoke;
			this.tableLayoutPanel1.SetColumnSpan(this.filter, 4);
			this.filter.ForeColor = System.Drawing.Color.Black;
			this.filter.Name = "filter";
			this.filter.Click += new System.EventHandler(filter_Click);
			// 
			// btnNew
			// 
			resources.ApplyResources(this.btnNew, "btnNew");
			this.btnNew.BackColor = System.Drawing.Color.RoyalBlue;
			this.btnNew.ForeColor = System.Drawing.Color.White;
			this.btnNew.Name = "btnNew";
			this.btnNew.UseVisualStyleBackColor = false;
			this.btnNew.Click += new System.EventHandler(btnNew_Click);
			// 
			// lblDescription
			// 
			resources.ApplyResources(this.lblDescription, "lblDescription");
			this.lblDescription.Name = "lblDescription";
			// 
			// txtDescription
			// 
			resources.ApplyResources(this.txtDescription, "txtDescription");
			this.txtDescription.Name = "txtDescription";
			// 
			// listActivity
			// 
			resources.ApplyResources(this.listActivity, "listActivity");
			this.listActivity.BackColor = System.Drawing.Color.Gainsboro;
			this.tableLayoutPanel1.SetColumnSpan(this.listActivity, 2);
			this.listActivity.FormattingEnabled = true;
			this.listActivity.Items.AddRange(new object[] {
			resources.GetString("listActivity.Items")});
			this.listActivity.Name = "listActivity";
			this.listActivity.Click += new System.EventHandler(listActivity_Click);
			this.listActivity.SelectedIndexChanged += new System.EventHandler(listActivity_SelectedIndexChanged);
			// 
			// txtOtheractivity
			// 
			resources.ApplyResources(this.txtOtheractivity, "txtOtheractivity");
			this.txtOtheractivity.Name = "txtOtheractivity";
			this.txtOtheractivity.TextChanged += new System.EventHandler(txtOtheractivity_TextChanged);
			// 
			// cmbStatus
			// 
			resources.ApplyResources(this.cmbStatus, "cmbStatus");
			this.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbStatus.Items.AddRange(new object[] {
			resources.GetString("cmbStatus.Items"),
			resources.GetString("cmbStatus.Items1"),
			resources.GetString("cmbStatus.Items2")});
			this.cmbStatus.Name = "cmbStatus";
			// 
			// status
			// 
			resources.ApplyResources(this.status, "status");
			this.status.Name = "status";
			this.status.UseVisualStyleBackColor = true;
			this.status.CheckedChanged += new System.EventHandler(status_CheckedChanged);
			// 
			// btnSave
			// 
			resources.ApplyResources(this.btnSave, "btnSave");
			this.btnSave.BackColor = System.Drawing.Color.Transparent;
			this.btnSave.ForeColor = System.Drawing.Color.Black;
			this.btnSave.Name = "btnSave";
			this.btnSave.UseVisualStyleBackColor = false;
			this.btnSave.Click += new System.EventHandler(btnSave_Click);
			// 
			// panel1
			// 
			resources.ApplyResources(this.panel1, "panel1");
			this.tableLayoutPanel1.SetColumnSpan(this.panel1, 5);
			this.panel1.Controls.Add(this.first1);
			this.panel1.Controls.Add(this.previous1);
			this.panel1.Controls.Add(this.last1);
			this.panel1.Controls.Add(this.next1);
			this.panel1.Controls.Add(this.page1);
			this.panel1.Controls.Add(this.label4);
			this.panel1.Name = "panel1";
			// 
			// first1
			// 
			this.first1.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.first1, "first1");
			this.first1.Name = "first1";
			this.first1.UseVisualStyleBackColor = true;
			this.first1.Click += new System.EventHandler(first1_Click);
			// 
			// previous1
			// 
			this.previous1.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.previous1, "previous1");
			this.previous1.Name = "previous1";
			this.previous1.UseVisualStyleBackColor = true;
			this.previous1.Click += new System.EventHandler(previous1_Click);
			// 
			// last1
			// 
			this.last1.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.last1, "last1");
			this.last1.Name = "last1";
			this.last1.UseVisualStyleBackColor = true;
			this.last1.Click += new System.EventHandler(last1_Click);
			// 
			// next1
			// 
			this.next1.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.next1, "next1");
			this.next1.Name = "next1";
			this.next1.UseVisualStyleBackColor = true;
			this.next1.Click += new System.EventHandler(next1_Click);
			// 
			// page1
			// 
			this.page1.BackColor = System.Drawing.Color.White;
			this.page1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			resources.ApplyResources(this.page1, "page1");
			this.page1.Name = "page1";
			this.page1.Click += new System.EventHandler(page1_Click);
			this.page1.TextChanged += new System.EventHandler(page1_TextChanged);
			this.page1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(page1_KeyPress);
			// 
			// label4
			// 
			resources.ApplyResources(this.label4, "label4");
			this.label4.BackColor = System.Drawing.Color.Transparent;
			this.label4.Name = "label4";
			// 
			// filter1
			// 
			resources.ApplyResources(this.filter1, "filter1");
			this.filter1.BackColor = System.Drawing.Color.WhiteSmoke;
			this.tableLayoutPanel1.SetColumnSpan(this.filter1, 4);
			this.filter1.ForeColor = System.Drawing.Color.Black;
			this.filter1.Name = "filter1";
			this.filter1.Click += new System.EventHandler(filter1_Click);
			// 
			// btnHide1
			// 
			resources.ApplyResources(this.btnHide1, "btnHide1");
			this.btnHide1.Name = "btnHide1";
			this.btnHide1.UseVisualStyleBackColor = true;
			this.btnHide1.Click += new System.EventHandler(btnHide1_Click);
			// 
			// panel3
			// 
			resources.ApplyResources(this.panel3, "panel3");
			this.tableLayoutPanel1.SetColumnSpan(this.panel3, 5);
			this.panel3.Controls.Add(this.dg);
			this.panel3.Controls.Add(this.dgadd);
			this.panel3.Name = "panel3";
			// 
			// dg
			// 
			this.dg.AllowUserToAddRows = false;
			this.dg.AllowUserToDeleteRows = false;
			this.dg.AllowUserToOrderColumns = true;
			this.dg.BackgroundColor = System.Drawing.Color.LightGray;
			this.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dgtotal_columns.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dgtotal_columns.BackColor = System.Drawing.SystemColors.Window;
			dgtotal_columns.Font = new System.Drawing.Font("Tahoma", 8.25f);
			dgtotal_columns.ForeColor = System.Drawing.SystemColors.ControlText;
			dgtotal_columns.SelectionBackColor = System.Drawing.Color.LightSteelBlue;
			dgtotal_columns.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dgtotal_columns.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dg.DefaultCellStyle = dgtotal_columns;
			resources.ApplyResources(this.dg, "dg");
			this.dg.EnableHeadersVisualStyles = false;
			this.dg.MultiSelect = false;
			this.dg.Name = "dg";
			this.dg.ReadOnly = true;
			this.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dg.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(dg_CellClick);
			this.dg.KeyPress += new System.Windows.Forms.KeyPressEventHandler(page_KeyPress);
			this.dg.KeyUp += new System.Windows.Forms.KeyEventHandler(dg_KeyUp);
			this.dg.MouseClick += new System.Windows.Forms.MouseEventHandler(dg_MouseClick);
			// 
			// dgadd
			// 
			this.dgadd.AllowUserToAddRows = false;
			this.dgadd.AllowUserToDeleteRows = false;
			this.dgadd.BackgroundColor = System.Drawing.Color.LightSteelBlue;
			this.dgadd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			resources.ApplyResources(this.dgadd, "dgadd");
			this.dgadd.EnableHeadersVisualStyles = false;
			this.dgadd.Name = "dgadd";
			this.dgadd.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(dg_CellClick);
			this.dgadd.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(dgadd_CellMouseDoubleClick);
			// 
			// btnQuit
			// 
			this.btnQuit.BackColor = System.Drawing.Color.IndianRed;
			resources.ApplyResources(this.btnQuit, "btnQuit");
			this.btnQuit.Name = "btnQuit";
			this.btnQuit.UseVisualStyleBackColor = false;
			this.btnQuit.Click += new System.EventHandler(btnQuit_Click);
			// 
			// checkhideactivity
			// 
			resources.ApplyResources(this.checkhideactivity, "checkhideactivity");
			this.checkhideactivity.Name = "checkhideactivity";
			this.checkhideactivity.UseVisualStyleBackColor = true;
			this.checkhideactivity.CheckedChanged += new System.EventHandler(checkhideactivity_CheckedChanged);
			// 
			// btnDelete
			// 
			this.btnDelete.BackColor = System.Drawing.Color.Red;
			resources.ApplyResources(this.btnDelete, "btnDelete");
			this.btnDelete.Name = "btnDelete";
			this.btnDelete.UseVisualStyleBackColor = false;
			this.btnDelete.Click += new System.EventHandler(btnDelete_Click);
			// 
			// add
			// 
			resources.ApplyResources(this.add, "add");
			this.add.ForeColor = System.Drawing.Color.Black;
			this.add.Name = "add";
			this.add.UseVisualStyleBackColor = true;
			this.add.Click += new System.EventHandler(add_Click);
			// 
			// savecolumnorder1
			// 
			resources.ApplyResources(this.savecolumnorder1, "savecolumnorder1");
			this.savecolumnorder1.Name = "savecolumnorder1";
			this.savecolumnorder1.UseVisualStyleBackColor = true;
			this.savecolumnorder1.Click += new System.EventHandler(savecolumnorder1_Click);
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
			// txtColumn17
			// 
			resources.ApplyResources(this.txtColumn17, "txtColumn17");
			this.txtColumn17.Name = "txtColumn17";
			this.txtColumn17.ReadOnly = true;
			// 
			// txtColumn16
			// 
			resources.ApplyResources(this.txtColumn16, "txtColumn16");
			this.txtColumn16.Name = "txtColumn16";
			this.txtColumn16.ReadOnly = true;
			// 
			// txtColumn18
			// 
			resources.ApplyResources(this.txtColumn18, "txtColumn18");
			this.txtColumn18.Name = "txtColumn18";
			this.txtColumn18.ReadOnly = true;
			// 
			// txtColumn19
			// 
			resources.ApplyResources(this.txtColumn19, "txtColumn19");
			this.txtColumn19.Name = "txtColumn19";
			this.txtColumn19.ReadOnly = true;
			// 
			// txtColumn20
			// 
			resources.ApplyResources(this.txtColumn20, "txtColumn20");
			this.txtColumn20.Name = "txtColumn20";
			this.txtColumn20.ReadOnly = true;
			// 
			// txtColumn15
			// 
			resources.ApplyResources(this.txtColumn15, "txtColumn15");
			this.txtColumn15.Name = "txtColumn15";
			this.txtColumn15.ReadOnly = true;
			// 
			// txtColumn8
			// 
			resources.ApplyResources(this.txtColumn8, "txtColumn8");
			this.txtColumn8.Name = "txtColumn8";
			this.txtColumn8.ReadOnly = true;
			// 
			// txtColumn9
			// 
			resources.ApplyResources(this.txtColumn9, "txtColumn9");
			this.txtColumn9.Name = "txtColumn9";
			this.txtColumn9.ReadOnly = true;
			// 
			// txtColumn10
			// 
			resources.ApplyResources(this.txtColumn10, "txtColumn10");
			this.txtColumn10.Name = "txtColumn10";
			this.txtColumn10.ReadOnly = true;
			// 
			// txtColumn11
			// 
			resources.ApplyResources(this.txtColumn11, "txtColumn11");
			this.txtColumn11.Name = "txtColumn11";
			this.txtColumn11.ReadOnly = true;
			// 
			// txtColumn12
			// 
			resources.ApplyResources(this.txtColumn12, "txtColumn12");
			this.txtColumn12.Name = "txtColumn12";
			this.txtColumn12.ReadOnly = true;
			// 
			// txtColumn13
			// 
			resources.ApplyResources(this.txtColumn13, "txtColumn13");
			this.txtColumn13.Name = "txtColumn13";
			this.txtColumn13.ReadOnly = true;
			// 
			// txtColumn14
			// 
			resources.ApplyResources(this.txtColumn14, "txtColumn14");
			this.txtColumn14.Name = "txtColumn14";
			this.txtColumn14.ReadOnly = true;
			// 
			// txtColumn2
			// 
			resources.ApplyResources(this.txtColumn2, "txtColumn2");
			this.txtColumn2.Name = "txtColumn2";
			this.txtColumn2.ReadOnly = true;
			// 
			// txtColumn3
			// 
			resources.ApplyResources(this.txtColumn3, "txtColumn3");
			this.txtColumn3.Name = "txtColumn3";
			this.txtColumn3.ReadOnly = true;
			// 
			// txtColumn4
			// 
			resources.ApplyResources(this.txtColumn4, "txtColumn4");
			this.txtColumn4.Name = "txtColumn4";
			this.txtColumn4.ReadOnly = true;
			// 
			// txtColumn5
			// 
			resources.ApplyResources(this.txtColumn5, "txtColumn5");
			this.txtColumn5.Name = "txtColumn5";
			this.txtColumn5.ReadOnly = true;
			// 
			// txtColumn6
			// 
			resources.ApplyResources(this.txtColumn6, "txtColumn6");
			this.txtColumn6.Name = "txtColumn6";
			this.txtColumn6.ReadOnly = true;
			// 
			// txtColumn7
			// 
			resources.ApplyResources(this.txtColumn7, "txtColumn7");
			this.txtColumn7.Name = "txtColumn7";
			this.txtColumn7.ReadOnly = true;
			// 
			// txtColumn1
			// 
			resources.ApplyResources(this.txtColumn1, "txtColumn1");
			this.txtColumn1.Name = "txtColumn1";
			this.txtColumn1.ReadOnly = true;
			// 
			// ID
			// 
			resources.ApplyResources(this.ID, "ID");
			this.ID.Name = "ID";
			this.ID.ReadOnly = true;
			// 
			// textBox15
			// 
			resources.ApplyResources(this.textBox15, "textBox15");
			this.textBox15.Name = "textBox15";
			// 
			// textBox16
			// 
			resources.ApplyResources(this.textBox16, "textBox16");
			this.textBox16.Name = "textBox16";
			// 
			// textBox8
			// 
			resources.ApplyResources(this.textBox8, "textBox8");
			this.textBox8.Name = "textBox8";
			// 
			// textBox17
			// 
			resources.ApplyResources(this.textBox17, "textBox17");
			this.textBox17.Name = "textBox17";
			// 
			// textBox9
			// 
			resources.ApplyResources(this.textBox9, "textBox9");
			this.textBox9.Name = "textBox9";
			// 
			// textBox18
			// 
			resources.ApplyResources(this.textBox18, "textBox18");
			this.textBox18.Name = "textBox18";
			// 
			// textBox1
			// 
			resources.ApplyResources(this.textBox1, "textBox1");
			this.textBox1.BackColor = System.Drawing.SystemColors.ControlLight;
			this.textBox1.Name = "textBox1";
			// 
			// textBox19
			// 
			resources.ApplyResources(this.textBox19, "textBox19");
			this.textBox19.Name = "textBox19";
			// 
			// textBox10
			// 
			resources.ApplyResources(this.textBox10, "textBox10");
			this.textBox10.Name = "textBox10";
			// 
			// textBox20
			// 
			resources.ApplyResources(this.textBox20, "textBox20");
			this.textBox20.Name = "textBox20";
			// 
			// textBox11
			// 
			resources.ApplyResources(this.textBox11, "textBox11");
			this.textBox11.Name = "textBox11";
			// 
			// textBox2
			// 
			resources.ApplyResources(this.textBox2, "textBox2");
			this.textBox2.Name = "textBox2";
			// 
			// textBox12
			// 
			resources.ApplyResources(this.textBox12, "textBox12");
			this.textBox12.Name = "textBox12";
			// 
			// textBox13
			// 
			resources.ApplyResources(this.textBox13, "textBox13");
			this.textBox13.Name = "textBox13";
			// 
			// textBox3
			// 
			resources.ApplyResources(this.textBox3, "textBox3");
			this.textBox3.Name = "textBox3";
			// 
			// textBox14
			// 
			resources.ApplyResources(this.textBox14, "textBox14");
			this.textBox14.Name = "textBox14";
			// 
			// textBox4
			// 
			resources.ApplyResources(this.textBox4, "textBox4");
			this.textBox4.Name = "textBox4";
			// 
			// textBox5
			// 
			resources.ApplyResources(this.textBox5, "textBox5");
			this.textBox5.Name = "textBox5";
			// 
			// textBox6
			// 
			resources.ApplyResources(this.textBox6, "textBox6");
			this.textBox6.Name = "textBox6";
			// 
			// textBox7
			// 
			resources.ApplyResources(this.textBox7, "textBox7");
			this.textBox7.Name = "textBox7";
			// 
			// nlast1
			// 
			resources.ApplyResources(this.nlast1, "nlast1");
			this.nlast1.Name = "nlast1";
			// 
			// nfirst1
			// 
			resources.ApplyResources(this.nfirst1, "nfirst1");
			this.nfirst1.Name = "nfirst1";
			// 
			// dgID
			// 
			resources.ApplyResources(this.dgID, "dgID");
			this.dgID.Name = "dgID";
			this.dgID.TextChanged += new System.EventHandler(dgID_TextChanged);
			// 
			// button1
			// 
			resources.ApplyResources(this.button1, "button1");
			this.button1.Name = "button1";
			this.button1.UseVisualStyleBackColor = true;
			// 
			// checkBox1
			// 
			resources.ApplyResources(this.checkBox1, "checkBox1");
			this.checkBox1.Name = "checkBox1";
			this.checkBox1.UseVisualStyleBackColor = true;
			this.checkBox1.CheckedChanged += new System.EventHandler(checkBox1_CheckedChanged);
			// 
			// checkBox2
			// 
			resources.ApplyResources(this.checkBox2, "checkBox2");
			this.checkBox2.Name = "checkBox2";
			this.checkBox2.UseVisualStyleBackColor = true;
			this.checkBox2.CheckedChanged += new System.EventHandler(checkBox2_CheckedChanged);
			// 
			// checkBox3
			// 
			resources.ApplyResources(this.checkBox3, "checkBox3");
			this.checkBox3.Name = "checkBox3";
			this.checkBox3.UseVisualStyleBackColor = true;
			this.checkBox3.CheckedChanged += new System.EventHandler(checkBox3_CheckedChanged);
			// 
			// checkBox4
			// 
			resources.ApplyResources(this.checkBox4, "checkBox4");
			this.checkBox4.Name = "checkBox4";
			this.checkBox4.UseVisualStyleBackColor = true;
			this.checkBox4.CheckedChanged += new System.EventHandler(checkBox4_CheckedChanged);
			// 
			// activity20
			// 
			resources.ApplyResources(this.activity20, "activity20");
			this.activity20.Name = "activity20";
			// 
			// activity19
			// 
			resources.ApplyResources(this.activity19, "activity19");
			this.activity19.Name = "activity19";
			// 
			// activity18
			// 
			resources.ApplyResources(this.activity18, "activity18");
			this.activity18.Name = "activity18";
			// 
			// activity17
			// 
			resources.ApplyResources(this.activity17, "activity17");
			this.activity17.Name = "activity17";
			// 
			// activity16
			// 
			resources.ApplyResources(this.activity16, "activity16");
			this.activity16.Name = "activity16";
			// 
			// activity15
			// 
			resources.ApplyResources(this.activity15, "activity15");
			this.activity15.Name = "activity15";
			// 
			// activity14
			// 
			resources.ApplyResources(this.activity14, "activity14");
			this.activity14.Name = "activity14";
			// 
			// activity13
			// 
			resources.ApplyResources(this.activity13, "activity13");
			this.activity13.Name = "activity13";
			// 
			// activity12
			// 
			resources.ApplyResources(this.activity12, "activity12");
			this.activity12.Name = "activity12";
			// 
			// activity11
			// 
			resources.ApplyResources(this.activity11, "activity11");
			this.activity11.Name = "activity11";
			// 
			// activity10
			// 
			resources.ApplyResources(this.activity10, "activity10");
			this.activity10.Name = "activity10";
			// 
			// activity9
			// 
			resources.ApplyResources(this.activity9, "activity9");
			this.activity9.Name = "activity9";
			// 
			// activity8
			// 
			resources.ApplyResources(this.activity8, "activity8");
			this.activity8.Name = "activity8";
			// 
			// activity7
			// 
			resources.ApplyResources(this.activity7, "activity7");
			this.activity7.Name = "activity7";
			// 
			// activity6
			// 
			resources.ApplyResources(this.activity6, "activity6");
			this.activity6.Name = "activity6";
			// 
			// activity5
			// 
			resources.ApplyResources(this.activity5, "activity5");
			this.activity5.Name = "activity5";
			// 
			// activity4
			// 
			resources.ApplyResources(this.activity4, "activity4");
			this.activity4.Name = "activity4";
			// 
			// activity3
			// 
			resources.ApplyResources(this.activity3, "activity3");
			this.activity3.Name = "activity3";
			// 
			// activity2
			// 
			resources.ApplyResources(this.activity2, "activity2");
			this.activity2.Name = "activity2";
			// 
			// activity1
			// 
			resources.ApplyResources(this.activity1, "activity1");
			this.activity1.Name = "activity1";
			// 
			// IDdepartment
			// 
			resources.ApplyResources(this.IDdepartment, "IDdepartment");
			this.IDdepartment.Name = "IDdepartment";
			// 
			// IDcompany
			// 
			resources.ApplyResources(this.IDcompany, "IDcompany");
			this.IDcompany.Name = "IDcompany";
			// 
			// IDpattern
			// 
			resources.ApplyResources(this.IDpattern, "IDpattern");
			this.IDpattern.Name = "IDpattern";
			// 
			// patternID
			// 
			resources.ApplyResources(this.patternID, "patternID");
			this.patternID.Name = "patternID";
			// 
			// shapeContainer1
			// 
			resources.ApplyResources(this.shapeContainer1, "shapeContainer1");
			this.shapeContainer1.Name = "shapeContainer1";
			this.shapeContainer1.TabStop = false;
			// 
			// datainputID
			// 
			resources.ApplyResources(this.datainputID, "datainputID");
			this.datainputID.Name = "datainputID";
			// 
			// ID1
			// 
			resources.ApplyResources(this.ID1, "ID1");
			this.ID1.Name = "ID1";
			// 
			// checkBox5
			// 
			resources.ApplyResources(this.checkBox5, "checkBox5");
			this.checkBox5.Name = "checkBox5";
			this.checkBox5.UseVisualStyleBackColor = true;
			// 
			// txtcount
			// 
			resources.ApplyResources(this.txtcount, "txtcount");
			this.txtcount.Name = "txtcount";
			// 
			// r35
			// 
			resources.ApplyResources(this.r35, "r35");
			this.r35.Name = "r35";
			this.r35.UseVisualStyleBackColor = true;
			// 
			// r34
			// 
			resources.ApplyResources(this.r34, "r34");
			this.r34.Name = "r34";
			this.r34.UseVisualStyleBackColor = true;
			// 
			// r36
			// 
			resources.ApplyResources(this.r36, "r36");
			this.r36.Name = "r36";
			this.r36.UseVisualStyleBackColor = true;
			// 
			// r38
			// 
			resources.ApplyResources(this.r38, "r38");
			this.r38.Name = "r38";
			this.r38.UseVisualStyleBackColor = true;
			// 
			// r37
			// 
			resources.ApplyResources(this.r37, "r37");
			this.r37.Name = "r37";
			this.r37.UseVisualStyleBackColor = true;
			// 
			// r30
			// 
			resources.ApplyResources(this.r30, "r30");
			this.r30.Name = "r30";
			this.r30.UseVisualStyleBackColor = true;
			// 
			// r29
			// 
			resources.ApplyResources(this.r29, "r29");
			this.r29.Name = "r29";
			this.r29.UseVisualStyleBackColor = true;
			// 
			// r31
			// 
			resources.ApplyResources(this.r31, "r31");
			this.r31.Name = "r31";
			this.r31.UseVisualStyleBackColor = true;
			// 
			// r33
			// 
			resources.ApplyResources(this.r33, "r33");
			this.r33.Name = "r33";
			this.r33.UseVisualStyleBackColor = true;
			// 
			// r32
			// 
			resources.ApplyResources(this.r32, "r32");
			this.r32.Name = "r32";
			this.r32.UseVisualStyleBackColor = true;
			// 
			// r39
			// 
			resources.ApplyResources(this.r39, "r39");
			this.r39.Name = "r39";
			this.r39.UseVisualStyleBackColor = true;
			// 
			// r41
			// 
			resources.ApplyResources(this.r41, "r41");
			this.r41.Name = "r41";
			this.r41.UseVisualStyleBackColor = true;
			// 
			// r40
			// 
			resources.ApplyResources(this.r40, "r40");
			this.r40.Name = "r40";
			this.r40.UseVisualStyleBackColor = true;
			// 
			// r42
			// 
			resources.ApplyResources(this.r42, "r42");
			this.r42.Name = "r42";
			this.r42.UseVisualStyleBackColor = true;
			// 
			// r43
			// 
			resources.ApplyResources(this.r43, "r43");
			this.r43.Name = "r43";
			this.r43.UseVisualStyleBackColor = true;
			// 
			// r28
			// 
			resources.ApplyResources(this.r28, "r28");
			this.r28.Name = "r28";
			this.r28.UseVisualStyleBackColor = true;
			// 
			// r13
			// 
			resources.ApplyResources(this.r13, "r13");
			this.r13.Name = "r13";
			this.r13.UseVisualStyleBackColor = true;
			// 
			// r12
			// 
			resources.ApplyResources(this.r12, "r12");
			this.r12.Name = "r12";
			this.r12.UseVisualStyleBackColor = true;
			// 
			// r14
			// 
			resources.ApplyResources(this.r14, "r14");
			this.r14.Name = "r14";
			this.r14.UseVisualStyleBackColor = true;
			// 
			// r16
			// 
			resources.ApplyResources(this.r16, "r16");
			this.r16.Name = "r16";
			this.r16.UseVisualStyleBackColor = true;
			// 
			// r15
			// 
			resources.ApplyResources(this.r15, "r15");
			this.r15.Name = "r15";
			this.r15.UseVisualStyleBackColor = true;
			// 
			// r8
			// 
			resources.ApplyResources(this.r8, "r8");
			this.r8.Name = "r8";
			this.r8.UseVisualStyleBackColor = true;
			// 
			// r7
			// 
			resources.ApplyResources(this.r7, "r7");
			this.r7.Name = "r7";
			this.r7.UseVisualStyleBackColor = true;
			// 
			// r9
			// 
			resources.ApplyResources(this.r9, "r9");
			this.r9.Name = "r9";
			this.r9.UseVisualStyleBackColor = true;
			// 
			// r11
			// 
			resources.ApplyResources(this.r11, "r11");
			this.r11.Name = "r11";
			this.r11.UseVisualStyleBackColor = true;
			// 
			// r10
			// 
			resources.ApplyResources(this.r10, "r10");
			this.r10.Name = "r10";
			this.r10.UseVisualStyleBackColor = true;
			// 
			// r17
			// 
			resources.ApplyResources(this.r17, "r17");
			this.r17.Name = "r17";
			this.r17.UseVisualStyleBackColor = true;
			// 
			// r24
			// 
			resources.ApplyResources(this.r24, "r24");
			this.r24.Name = "r24";
			this.r24.UseVisualStyleBackColor = true;
			// 
			// r23
			// 
			resources.ApplyResources(this.r23, "r23");
			this.r23.Name = "r23";
			this.r23.UseVisualStyleBackColor = true;
			// 
			// r25
			// 
			resources.ApplyResources(this.r25, "r25");
			this.r25.Name = "r25";
			this.r25.UseVisualStyleBackColor = true;
			// 
			// r27
			// 
			resources.ApplyResources(this.r27, "r27");
			this.r27.Name = "r27";
			this.r27.UseVisualStyleBackColor = true;
			// 
			// r26
			// 
			resources.ApplyResources(this.r26, "r26");
			this.r26.Name = "r26";
			this.r26.UseVisualStyleBackColor = true;
			// 
			// r19
			// 
			resources.ApplyResources(this.r19, "r19");
			this.r19.Name = "r19";
			this.r19.UseVisualStyleBackColor = true;
			// 
			// r18
			// 
			resources.ApplyResources(this.r18, "r18");
			this.r18.Name = "r18";
			this.r18.UseVisualStyleBackColor = true;
			// 
			// r20
			// 
			resources.ApplyResources(this.r20, "r20");
			this.r20.Name = "r20";
			this.r20.UseVisualStyleBackColor = true;
			// 
			// r22
			// 
			resources.ApplyResources(this.r22, "r22");
			this.r22.Name = "r22";
			this.r22.UseVisualStyleBackColor = true;
			// 
			// r21
			// 
			resources.ApplyResources(this.r21, "r21");
			this.r21.Name = "r21";
			this.r21.UseVisualStyleBackColor = true;
			// 
			// t29
			// 
			resources.ApplyResources(this.t29, "t29");
			this.t29.Name = "t29";
			this.t29.UseVisualStyleBackColor = true;
			// 
			// t28
			// 
			resources.ApplyResources(this.t28, "t28");
			this.t28.Name = "t28";
			this.t28.UseVisualStyleBackColor = true;
			// 
			// t30
			// 
			resources.ApplyResources(this.t30, "t30");
			this.t30.Name = "t30";
			this.t30.UseVisualStyleBackColor = true;
			// 
			// t32
			// 
			resources.ApplyResources(this.t32, "t32");
			this.t32.Name = "t32";
			this.t32.UseVisualStyleBackColor = true;
			// 
			// t31
			// 
			resources.ApplyResources(this.t31, "t31");
			this.t31.Name = "t31";
			this.t31.UseVisualStyleBackColor = true;
			// 
			// t24
			// 
			resources.ApplyResources(this.t24, "t24");
			this.t24.Name = "t24";
			this.t24.UseVisualStyleBackColor = true;
			// 
			// t23
			// 
			resources.ApplyResources(this.t23, "t23");
			this.t23.Name = "t23";
			this.t23.UseVisualStyleBackColor = true;
			// 
			// t25
			// 
			resources.ApplyResources(this.t25, "t25");
			this.t25.Name = "t25";
			this.t25.UseVisualStyleBackColor = true;
			// 
			// t27
			// 
			resources.ApplyResources(this.t27, "t27");
			this.t27.Name = "t27";
			this.t27.UseVisualStyleBackColor = true;
			// 
			// t26
			// 
			resources.ApplyResources(this.t26, "t26");
			this.t26.Name = "t26";
			this.t26.UseVisualStyleBackColor = true;
			// 
			// t33
			// 
			resources.ApplyResources(this.t33, "t33");
			this.t33.Name = "t33";
			this.t33.UseVisualStyleBackColor = true;
			// 
			// t40
			// 
			resources.ApplyResources(this.t40, "t40");
			this.t40.Name = "t40";
			this.t40.UseVisualStyleBackColor = true;
			// 
			// t39
			// 
			resources.ApplyResources(this.t39, "t39");
			this.t39.Name = "t39";
			this.t39.UseVisualStyleBackColor = true;
			// 
			// t41
			// 
			resources.ApplyResources(this.t41, "t41");
			this.t41.Name = "t41";
			this.t41.UseVisualStyleBackColor = true;
			// 
			// t43
			// 
			resources.ApplyResources(this.t43, "t43");
			this.t43.Name = "t43";
			this.t43.UseVisualStyleBackColor = true;
			// 
			// t42
			// 
			resources.ApplyResources(this.t42, "t42");
			this.t42.Name = "t42";
			this.t42.UseVisualStyleBackColor = true;
			// 
			// t35
			// 
			resources.ApplyResources(this.t35, "t35");
			this.t35.Name = "t35";
			this.t35.UseVisualStyleBackColor = true;
			// 
			// t34
			// 
			resources.ApplyResources(this.t34, "t34");
			this.t34.Name = "t34";
			this.t34.UseVisualStyleBackColor = true;
			// 
			// t36
			// 
			resources.ApplyResources(this.t36, "t36");
			this.t36.Name = "t36";
			this.t36.UseVisualStyleBackColor = true;
			// 
			// t38
			// 
			resources.ApplyResources(this.t38, "t38");
			this.t38.Name = "t38";
			this.t38.UseVisualStyleBackColor = true;
			// 
			// t37
			// 
			resources.ApplyResources(this.t37, "t37");
			this.t37.Name = "t37";
			this.t37.UseVisualStyleBackColor = true;
			// 
			// t22
			// 
			resources.ApplyResources(this.t22, "t22");
			this.t22.Name = "t22";
			this.t22.UseVisualStyleBackColor = true;
			// 
			// t7
			// 
			resources.ApplyResources(this.t7, "t7");
			this.t7.Name = "t7";
			this.t7.UseVisualStyleBackColor = true;
			// 
			// t6
			// 
			resources.ApplyResources(this.t6, "t6");
			this.t6.Name = "t6";
			this.t6.UseVisualStyleBackColor = true;
			// 
			// t8
			// 
			resources.ApplyResources(this.t8, "t8");
			this.t8.Name = "t8";
			this.t8.UseVisualStyleBackColor = true;
			// 
			// t10
			// 
			resources.ApplyResources(this.t10, "t10");
			this.t10.Name = "t10";
			this.t10.UseVisualStyleBackColor = true;
			// 
			// t9
			// 
			resources.ApplyResources(this.t9, "t9");
			this.t9.Name = "t9";
			this.t9.UseVisualStyleBackColor = true;
			// 
			// t2
			// 
			resources.ApplyResources(this.t2, "t2");
			this.t2.Name = "t2";
			this.t2.UseVisualStyleBackColor = true;
			// 
			// t1
			// 
			resources.ApplyResources(this.t1, "t1");
			this.t1.Name = "t1";
			this.t1.UseVisualStyleBackColor = true;
			// 
			// t3
			// 
			resources.ApplyResources(this.t3, "t3");
			this.t3.Name = "t3";
			this.t3.UseVisualStyleBackColor = true;
			// 
			// t5
			// 
			resources.ApplyResources(this.t5, "t5");
			this.t5.Name = "t5";
			this.t5.UseVisualStyleBackColor = true;
			// 
			// t4
			// 
			resources.ApplyResources(this.t4, "t4");
			this.t4.Name = "t4";
			this.t4.UseVisualStyleBackColor = true;
			// 
			// t11
			// 
			resources.ApplyResources(this.t11, "t11");
			this.t11.Name = "t11";
			this.t11.UseVisualStyleBackColor = true;
			// 
			// t18
			// 
			resources.ApplyResources(this.t18, "t18");
			this.t18.Name = "t18";
			this.t18.UseVisualStyleBackColor = true;
			// 
			// t17
			// 
			resources.ApplyResources(this.t17, "t17");
			this.t17.Name = "t17";
			this.t17.UseVisualStyleBackColor = true;
			// 
			// t19
			// 
			resources.ApplyResources(this.t19, "t19");
			this.t19.Name = "t19";
			this.t19.UseVisualStyleBackColor = true;
			// 
			// t21
			// 
			resources.ApplyResources(this.t21, "t21");
			this.t21.Name = "t21";
			this.t21.UseVisualStyleBackColor = true;
			// 
			// t20
			// 
			resources.ApplyResources(this.t20, "t20");
			this.t20.Name = "t20";
			this.t20.UseVisualStyleBackColor = true;
			// 
			// t13
			// 
			resources.ApplyResources(this.t13, "t13");
			this.t13.Name = "t13";
			this.t13.UseVisualStyleBackColor = true;
			// 
			// t12
			// 
			resources.ApplyResources(this.t12, "t12");
			this.t12.Name = "t12";
			this.t12.UseVisualStyleBackColor = true;
			// 
			// t14
			// 
			resources.ApplyResources(this.t14, "t14");
			this.t14.Name = "t14";
			this.t14.UseVisualStyleBackColor = true;
			// 
			// t16
			// 
			resources.ApplyResources(this.t16, "t16");
			this.t16.Name = "t16";
			this.t16.UseVisualStyleBackColor = true;
			// 
			// t15
			// 
			resources.ApplyResources(this.t15, "t15");
			this.t15.Name = "t15";
			this.t15.UseVisualStyleBackColor = true;
			// 
			// t44
			// 
			resources.ApplyResources(this.t44, "t44");
			this.t44.Name = "t44";
			this.t44.UseVisualStyleBackColor = true;
			// 
			// openFileDialog1
			// 
			this.openFileDialog1.FileName = "openFileDialog1";
			// 
			// textBox21
			// 
			resources.ApplyResources(this.textBox21, "textBox21");
			this.textBox21.Name = "textBox21";
			// 
			// image
			// 
			this.image.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			resources.ApplyResources(this.image, "image");
			this.image.Name = "image";
			this.image.TabStop = false;
			// 
			// checkBox6
			// 
			resources.ApplyResources(this.checkBox6, "checkBox6");
			this.checkBox6.Name = "checkBox6";
			this.checkBox6.UseVisualStyleBackColor = true;
			this.checkBox6.CheckedChanged += new System.EventHandler(checkBox6_CheckedChanged);
			// 
			// username
			// 
			resources.ApplyResources(this.username, "username");
			this.username.Name = "username";
			// 
			// IDusername
			// 
			resources.ApplyResources(this.IDusername, "IDusername");
			this.IDusername.Name = "IDusername";
			// 
			// checkBox7
			// 
			resources.ApplyResources(this.checkBox7, "checkBox7");
			this.checkBox7.Name = "checkBox7";
			this.checkBox7.UseVisualStyleBackColor = true;
			// 
			// checkBox8
			// 
			resources.ApplyResources(this.checkBox8, "checkBox8");
			this.checkBox8.Name = "checkBox8";
			this.checkBox8.UseVisualStyleBackColor = true;
			// 
			// listBox1
			// 
			this.listBox1.FormattingEnabled = true;
			resources.ApplyResources(this.listBox1, "listBox1");
			this.listBox1.Name = "listBox1";
			// 
			// listBox2
			// 
			this.listBox2.FormattingEnabled = true;
			resources.ApplyResources(this.listBox2, "listBox2");
			this.listBox2.Name = "listBox2";
			// 
			// DataInterface
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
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
			this.Controls.Add(this.checkBox4);
			this.Controls.Add(this.checkBox3);
			this.Controls.Add(this.button1);
			this.Controls.Add(this.dgID);
			this.Controls.Add(this.nlast1);
			this.Controls.Add(this.nfirst1);
			this.Controls.Add(this.nlast);
			this.Controls.Add(this.nfirst);
			this.Controls.Add(this.txtColumn17);
			this.Controls.Add(this.txtColumn16);
			this.Controls.Add(this.txtColumn18);
			this.Controls.Add(this.txtColumn19);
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
			this.Name = "DataInterface";
			this.ShowIcon = false;
			this.Load += new System.EventHandler(DataInterface_Load);
			this.Shown += new System.EventHandler(DataInterface_Shown);
			tableLayoutPanel1.ResumeLayout(false);
			tableLayoutPanel1.PerformLayout();
			((System.ComponentModel.ISupportInitialize) image1).EndInit();
			((System.ComponentModel.ISupportInitialize) dg1).EndInit();
			panel2.ResumeLayout(false);
			panel2.PerformLayout();
			panel1.ResumeLayout(false);
			panel1.PerformLayout();
			panel3.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize) dg).EndInit();
			((System.ComponentModel.ISupportInitialize) dgadd).EndInit();
			((System.ComponentModel.ISupportInitialize) image).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
