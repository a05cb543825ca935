using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;

namespace User
{
	partial class ContactsAdmin1
	{
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = 
				new System.ComponentModel.ComponentResourceManager(typeof(ContactsAdmin1));
			this.textBox8 = new System.Windows.Forms.Label();
			this.textBox9 = new System.Windows.Forms.Label();
			this.textBox1 = new System.Windows.Forms.Label();
			this.textBox10 = new System.Windows.Forms.Label();
			this.textBox2 = new System.Windows.Forms.Label();
			this.textBox3 = new System.Windows.Forms.Label();
			this.textBox4 = new System.Windows.Forms.Label();
			this.textBox5 = new System.Windows.Forms.Label();
			this.textBox6 = new System.Windows.Forms.Label();
			this.textBox7 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.label26 = new System.Windows.Forms.Label();
			this.label33 = new System.Windows.Forms.Label();
			this.label11 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label12 = new System.Windows.Forms.Label();
			this.label13 = new System.Windows.Forms.Label();
			this.label14 = new System.Windows.Forms.Label();
			this.column10 = new System.Windows.Forms.TextBox();
			this.column9 = new System.Windows.Forms.TextBox();
			this.column8 = new System.Windows.Forms.TextBox();
			this.column7 = new System.Windows.Forms.TextBox();
			this.column6 = new System.Windows.Forms.TextBox();
			this.column5 = new System.Windows.Forms.TextBox();
			this.column4 = new System.Windows.Forms.TextBox();
			this.column3 = new System.Windows.Forms.TextBox();
			this.column2 = new System.Windows.Forms.TextBox();
			this.column1 = new System.Windows.Forms.TextBox();
			this.patternID = new System.Windows.Forms.TextBox();
			this.pattern = new System.Windows.Forms.TextBox();
			this.databaseuser = new System.Windows.Forms.TextBox();
			this.time = new System.Windows.Forms.TextBox();
			this.date = new System.Windows.Forms.TextBox();
			this.email = new System.Windows.Forms.TextBox();
			this.otherphone = new System.Windows.Forms.TextBox();
			this.cellphone = new System.Windows.Forms.TextBox();
			this.phone = new System.Windows.Forms.TextBox();
			this.contact = new System.Windows.Forms.TextBox();
			this.ID = new System.Windows.Forms.TextBox();
			this.cmbOffice = new System.Windows.Forms.ComboBox();
			this.cmbDepartment = new System.Windows.Forms.ComboBox();
			this.cmbCompany = new System.Windows.Forms.ComboBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.label8 = new System.Windows.Forms.Label();
			this.IDoffice = new System.Windows.Forms.TextBox();
			this.companyID = new System.Windows.Forms.TextBox();
			this.departmentID = new System.Windows.Forms.TextBox();
			this.IDcompany = new System.Windows.Forms.TextBox();
			this.IDdepartment = new System.Windows.Forms.TextBox();
			this.save = new System.Windows.Forms.Button();
			this.add = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// textBox8
			// 
			resources.ApplyResources(this.textBox8, "textBox8");
			this.textBox8.BackColor = System.Drawing.Color.Transparent;
			this.textBox8.ForeColor = System.Drawing.Color.Black;
			this.textBox8.Name = "textBox8";
			// 
			// textBox9
			// 
			resources.ApplyResources(this.textBox9, "textBox9");
			this.textBox9.BackColor = System.Drawing.Color.Transparent;
			this.textBox9.ForeColor = System.Drawing.Color.Black;
			this.textBox9.Name = "textBox9";
			// 
			// textBox1
			// 
			resources.ApplyResources(this.textBox1, "textBox1");
			this.textBox1.BackColor = System.Drawing.Color.Transparent;
			this.textBox1.ForeColor = System.Drawing.Color.Black;
			this.textBox1.Name = "textBox1";
			// 
			// textBox10
			// 
			resources.ApplyResources(this.textBox10, "textBox10");
			this.textBox10.BackColor = System.Drawing.Color.Transparent;
			this.textBox10.ForeColor = System.Drawing.Color.Black;
			this.textBox10.Name = "textBox10";
			// 
			// textBox2
			// 
			resources.ApplyResources(this.textBox2, "textBox2");
			this.textBox2.BackColor = System.Drawing.Color.Transparent;
			this.textBox2.ForeColor = System.Drawing.Color.Black;
			this.textBox2.Name = "textBox2";
			// 
			// textBox3
			// 
			resources.ApplyResources(this.textBox3, "textBox3");
			this.textBox3.BackColor = System.Drawing.Color.Transparent;
			this.textBox3.ForeColor = System.Drawing.Color.Black;
			this.textBox3.Name = "textBox3";
			// 
			// textBox4
			// 
			resources.ApplyResources(this.textBox4, "textBox4");
			this.textBox4.BackColor = System.Drawing.Color.Transparent;
			this.textBox4.ForeColor = System.Drawing.Color.Black;
			this.textBox4.Name = "textBox4";
			// 
			// textBox5
			// 
			resources.ApplyResources(this.textBox5, "textBox5");
			this.textBox5.BackColor = System.Drawing.Color.Transparent;
			this.textBox5.ForeColor = System.Drawing.Color.Black;
			this.textBox5.Name = "textBox5";
			// 
			// textBox6
			// 
			resources.ApplyResources(this.textBox6, "textBox6");
			this.textBox6.BackColor = System.Drawing.Color.Transparent;
			this.textBox6.ForeColor = System.Drawing.Color.Black;
			this.textBox6.Name = "textBox6";
			// 
			// textBox7
			// 
			resources.ApplyResources(this.textBox7, "textBox7");
			this.textBox7.BackColor = System.Drawing.Color.Transparent;
			this.textBox7.ForeColor = System.Drawing.Color.Black;
			this.textBox7.Name = "textBox7";
			// 
			// label9
			// 
			resources.ApplyResources(this.label9, "label9");
			this.label9.BackColor = System.Drawing.Color.Transparent;
			this.label9.ForeColor = System.Drawing.Color.Black;
			this.label9.Name = "label9";
			// 
			// label26
			// 
			resources.ApplyResources(this.label26, "label26");
			this.label26.BackColor = System.Drawing.Color.Transparent;
			this.label26.ForeColor = System.Drawing.Color.Black;
			this.label26.Name = "label26";
			// 
			// label33
			// 
			resources.ApplyResources(this.label33, "label33");
			this.label33.BackColor = System.Drawing.Color.Transparent;
			this.label33.ForeColor = System.Drawing.Color.Black;
			this.label33.Name = "label33";
			// 
			// label11
			// 
			resources.ApplyResources(this.label11, "label11");
			this.label11.BackColor = System.Drawing.Color.Transparent;
			this.label11.ForeColor = System.Drawing.Color.Black;
			this.label11.Name = "label11";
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
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.ForeColor = System.Drawing.Color.Black;
			this.label2.Name = "label2";
			// 
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.BackColor = System.Drawing.Color.Transparent;
			this.label3.ForeColor = System.Drawing.Color.Black;
			this.label3.Name = "label3";
			// 
			// label4
			// 
			resources.ApplyResources(this.label4, "label4");
			this.label4.BackColor = System.Drawing.Color.Transparent;
			this.label4.ForeColor = System.Drawing.Color.Black;
			this.label4.Name = "label4";
			// 
			// label12
			// 
			resources.ApplyResources(this.label12, "label12");
			this.label12.BackColor = System.Drawing.Color.Transparent;
			this.label12.ForeColor = System.Drawing.Color.Black;
			this.label12.Name = "label12";
			// 
			// label13
			// 
			resources.ApplyResources(this.label13, "label13");
			this.label13.BackColor = System.Drawing.Color.Transparent;
			this.label13.ForeColor = System.Drawing.Color.Black;
			this.label13.Name = "label13";
			// 
			// label14
			// 
			resources.ApplyResources(this.label14, "label14");
			this.label14.BackColor = System.Drawing.Color.Transparent;
			this.label14.ForeColor = System.Drawing.Color.Black;
			this.label14.Name = "label14";
			// 
			// column10
			// 
			resources.ApplyResources(this.column10, "column10");
			this.column10.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column10.Name = "column10";
			// 
			// column9
			// 
			resources.ApplyResources(this.column9, "column9");
			this.column9.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column9.Name = "column9";
			// 
			// column8
			// 
			resources.ApplyResources(this.column8, "column8");
			this.column8.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column8.Name = "column8";
			// 
			// column7
			// 
			resources.ApplyResources(this.column7, "column7");
			this.column7.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column7.Name = "column7";
			// 
			// column6
			// 
			resources.ApplyResources(this.column6, "column6");
			this.column6.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column6.Name = "column6";
			// 
			// column5
			// 
			resources.ApplyResources(this.column5, "column5");
			this.column5.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column5.Name = "column5";
			// 
			// column4
			// 
			resources.ApplyResources(this.column4, "column4");
			this.column4.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column4.Name = "column4";
			// 
			// column3
			// 
			resources.ApplyResources(this.column3, "column3");
			this.column3.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column3.Name = "column3";
			// 
			// column2
			// 
			resources.ApplyResources(this.column2, "column2");
			this.column2.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column2.Name = "column2";
			// 
			// column1
			// 
			resources.ApplyResources(this.column1, "column1");
			this.column1.BackColor = System.Drawing.Color.WhiteSmoke;
			this.column1.Name = "column1";
			// 
			// patternID
			// 
			resources.ApplyResources(this.patternID, "patternID");
			this.patternID.BackColor = System.Drawing.Color.WhiteSmoke;
			this.patternID.Name = "patternID";
			// 
			// pattern
			// 
			resources.ApplyResources(this.pattern, "pattern");
			this.pattern.BackColor = System.Drawing.Color.WhiteSmoke;
			this.pattern.Name = "pattern";
			// 
			// databaseuser
			// 
			resources.ApplyResources(this.databaseuser, "databaseuser");
			this.databaseuser.BackColor = System.Drawing.Color.Gainsboro;
			this.databaseuser.Name = "databaseuser";
			// 
			// time
			// 
			resources.ApplyResources(this.time, "time");
			this.time.BackColor = System.Drawing.Color.Gainsboro;
			this.time.Name = "time";
			// 
			// date
			// 
			resources.ApplyResources(this.date, "date");
			this.date.BackColor = System.Drawing.Color.Gainsboro;
			this.date.Name = "date";
			// 
			// email
			// 
			resources.ApplyResources(this.email, "email");
			this.email.BackColor = System.Drawing.Color.WhiteSmoke;
			this.email.Name = "email";
			// 
			// otherphone
			// 
			resources.ApplyResources(this.otherphone, "otherphone");
			this.otherphone.BackColor = System.Drawing.Color.WhiteSmoke;
			this.otherphone.Name = "otherphone";
			// 
			// cellphone
			// 
			resources.ApplyResources(this.cellphone, "cellphone");
			this.cellphone.BackColor = System.Drawing.Color.WhiteSmoke;
			this.cellphone.Name = "cellphone";
			// 
			// phone
			// 
			resources.ApplyResources(this.phone, "phone");
			this.phone.BackColor = System.Drawing.Color.WhiteSmoke;
			this.phone.Name = "phone";
			// 
			// contact
			// 
			resources.ApplyResources(this.contact, "contact");
			this.contact.BackColor = System.Drawing.Color.WhiteSmoke;
			this.contact.Name = "contact";
			// 
			// ID
			// 
			resources.ApplyResources(this.ID, "ID");
			this.ID.BackColor = System.Drawing.Color.Gainsboro;
			this.ID.Name = "ID";
			// 
			// cmbOffice
			// 
			resources.ApplyResources(this.cmbOffice, "cmbOffice");
			this.cmbOffice.BackColor = System.Drawing.Color.WhiteSmoke;
			this.cmbOffice.FormattingEnabled = true;
			this.cmbOffice.Name = "cmbOffice";
			// 
			// cmbDepartment
			// 
			resources.ApplyResources(this.cmbDepartment, "cmbDepartment");
			this.cmbDepartment.BackColor = System.Drawing.Color.WhiteSmoke;
			this.cmbDepartment.FormattingEnabled = true;
			this.cmbDepartment.Name = "cmbDepartment";
			// 
			// cmbCompany
			// 
			resources.ApplyResources(this.cmbCompany, "cmbCompany");
			this.cmbCompany.BackColor = System.Drawing.Color.WhiteSmoke;
			this.cmbCompany.FormattingEnabled = true;
			this.cmbCompany.Name = "cmbCompany";
			// 
			// label1
			// 
			resources.ApplyResources(this.label1, "label1");
			this.label1.BackColor = System.Drawing.Color.Transparent;
			this.label1.ForeColor = System.Drawing.Color.Black;
			this.label1.Name = "label1";
			// 
			// label7
			// 
			resources.ApplyResources(this.label7, "label7");
			this.label7.BackColor = System.Drawing.Color.Transparent;
			this.label7.ForeColor = System.Drawing.Color.Black;
			this.label7.Name = "label7";
			// 
			// label8
			// 
			resources.ApplyResources(this.label8, "label8");
			this.label8.BackColor = System.Drawing.Color.Transparent;
			this.label8.ForeColor = System.Drawing.Color.Black;
			this.label8.Name = "label8";
			// 
			// IDoffice
			// 
			resources.ApplyResources(this.IDoffice, "IDoffice");
			this.IDoffice.Name = "IDoffice";
			// 
			// companyID
			// 
			resources.ApplyResources(this.companyID, "companyID");
			this.companyID.Name = "companyID";
			// 
			// departmentID
			// 
			resources.ApplyResources(this.departmentID, "departmentID");
			this.departmentID.Name = "departmentID";
			// 
			// IDcompany
			// 
			resources.ApplyResources(this.IDcompany, "IDcompany");
			this.IDcompany.Name = "IDcompany";
			this.IDcompany.TextChanged += new EventHandler(IDcompany_TextChanged);
			// 
			// IDdepartment
			// 
			resources.ApplyResources(this.IDdepartment, "IDdepartment");
			this.IDdepartment.Name = "IDdepartment";
			this.IDdepartment.TextChanged += new EventHandler(IDdepartment_TextChanged);
			// 
			// save
			// 
			resources.ApplyResources(this.save, "save");
			this.save.Image = global::User.Properties.Resources.save;
			this.save.Name = "save";
			this.save.UseVisualStyleBackColor = true;
			this.save.Click += new EventHandler(save_Click);
			// 
			// add
			// 
			resources.ApplyResources(this.add, "add");
			this.add.Image = global::User.Properties.Resources.add;
			this.add.Name = "add";
			this.add.UseVisualStyleBackColor = true;
			this.add.Click += new EventHandler(add_Click);
			// 
			// ContactsAdmin1
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.Lavender;
			this.Controls.Add(this.IDoffice);
			this.Controls.Add(this.companyID);
			this.Controls.Add(this.departmentID);
			this.Controls.Add(this.IDcompany);
			this.Controls.Add(this.IDdepartment);
			this.Controls.Add(this.label8);
			this.Controls.Add(this.label7);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.cmbOffice);
			this.Controls.Add(this.cmbDepartment);
			this.Controls.Add(this.cmbCompany);
			this.Controls.Add(this.textBox8);
			this.Controls.Add(this.textBox9);
			this.Controls.Add(this.textBox1);
			this.Controls.Add(this.textBox10);
			this.Controls.Add(this.textBox2);
			this.Controls.Add(this.textBox3);
			this.Controls.Add(this.textBox4);
			this.Controls.Add(this.textBox5);
			this.Controls.Add(this.textBox6);
			this.Controls.Add(this.textBox7);
			this.Controls.Add(this.save);
			this.Controls.Add(this.add);
			this.Controls.Add(this.label9);
			this.Controls.Add(this.label26);
			this.Controls.Add(this.label33);
			this.Controls.Add(this.label11);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.label12);
			this.Controls.Add(this.label13);
			this.Controls.Add(this.label14);
			this.Controls.Add(this.column10);
			this.Controls.Add(this.column9);
			this.Controls.Add(this.column8);
			this.Controls.Add(this.column7);
			this.Controls.Add(this.column6);
			this.Controls.Add(this.column5);
			this.Controls.Add(this.column4);
			this.Controls.Add(this.column3);
			this.Controls.Add(this.column2);
			this.Controls.Add(this.column1);
			this.Controls.Add(this.patternID);
			this.Controls.Add(this.pattern);
			this.Controls.Add(this.databaseuser);
			this.Controls.Add(this.time);
			this.Controls.Add(this.date);
			this.Controls.Add(this.email);
			this.Controls.Add(this.otherphone);
			this.Controls.Add(this.cellphone);
			this.Controls.Add(this.phone);
			this.Controls.Add(this.contact);
			this.Controls.Add(this.ID);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "ContactsAdmin1";
			this.ShowIcon = false;
			this.FormClosed += new FormClosedEventHandler(ContactsAdmin1_FormClosed);
			this.Load += new System.EventHandler(this.ContactsAdmin1_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#region Fields

		System.ComponentModel.IContainer components = null;
		Label textBox8;
		Label textBox9;
		Label textBox1;
		Label textBox10;
		Label textBox2;
		Label textBox3;
		Label textBox4;
		Label textBox5;
		Label textBox6;
		Label textBox7;
		Button save;
		Button add;
		Label label9;
		Label label26;
		Label label33;
		Label label11;
		Label label5;
		Label label6;
		Label label2;
		Label label3;
		Label label4;
		Label label12;
		Label label13;
		Label label14;
		TextBox column10;
		TextBox column9;
		TextBox column8;
		TextBox column7;
		TextBox column6;
		TextBox column5;
		TextBox column4;
		TextBox column3;
		TextBox column2;
		TextBox column1;
		TextBox patternID;
		TextBox pattern;
		TextBox databaseuser;
		TextBox time;
		TextBox date;
		TextBox email;
		TextBox otherphone;
		TextBox cellphone;
		TextBox phone;
		TextBox contact;
		TextBox ID;
		ComboBox cmbOffice;
		ComboBox cmbDepartment;
		ComboBox cmbCompany;
		Label label1;
		Label label7;
		Label label8;
		TextBox IDoffice;
		TextBox companyID;
		TextBox departmentID;
		TextBox IDcompany;
		TextBox IDdepartment;

		#endregion
	}
}
