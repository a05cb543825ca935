/*
 * Creates the form's controls, takes their layout and text from its resources, and wires their
 * events to handlers elsewhere in the class.
 */
namespace User {
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Management;
    using System.Resources;
    using System.Text;
    using System.Windows.Forms;
    using System.Drawing.Drawing2D;

    public partial class DataActivity : Form {
        /// <summary>
        /// Layout stays suspended until every control is configured and nested, and most text boxes
        /// share one Click handler.
        /// </summary>
        private void InitializeComponent() {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DataActivity));
            label13 = new System.Windows.Forms.Label();
            txtRemark = new System.Windows.Forms.TextBox();
            member1 = new System.Windows.Forms.TextBox();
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
            txtOffice = new System.Windows.Forms.TextBox();
            txtDepartment = new System.Windows.Forms.TextBox();
            txtCompany = new System.Windows.Forms.TextBox();
            IDdepartment = new System.Windows.Forms.TextBox();
            IDcompany = new System.Windows.Forms.TextBox();
            IDpattern = new System.Windows.Forms.TextBox();
            txtPattern = new System.Windows.Forms.TextBox();
            label37 = new System.Windows.Forms.Label();
            textBox15 = new System.Windows.Forms.Label();
            patternID = new System.Windows.Forms.TextBox();
            textBox16 = new System.Windows.Forms.Label();
            textBox8 = new System.Windows.Forms.Label();
            textBox17 = new System.Windows.Forms.Label();
            textBox9 = new System.Windows.Forms.Label();
            textBox18 = new System.Windows.Forms.Label();
            textBox1 = new System.Windows.Forms.Label();
            textBox19 = new System.Windows.Forms.Label();
            textBox10 = new System.Windows.Forms.Label();
            textBox20 = new System.Windows.Forms.Label();
            txtColumn16 = new System.Windows.Forms.TextBox();
            textBox11 = new System.Windows.Forms.Label();
            txtColumn17 = new System.Windows.Forms.TextBox();
            textBox2 = new System.Windows.Forms.Label();
            txtColumn18 = new System.Windows.Forms.TextBox();
            textBox12 = new System.Windows.Forms.Label();
            txtColumn19 = new System.Windows.Forms.TextBox();
            txtColumn20 = new System.Windows.Forms.TextBox();
            textBox13 = new System.Windows.Forms.Label();
            txtColumn15 = new System.Windows.Forms.TextBox();
            textBox3 = new System.Windows.Forms.Label();
            textBox14 = new System.Windows.Forms.Label();
            textBox4 = new System.Windows.Forms.Label();
            textBox5 = new System.Windows.Forms.Label();
            textBox6 = new System.Windows.Forms.Label();
            txtColumn8 = new System.Windows.Forms.TextBox();
            textBox7 = new System.Windows.Forms.Label();
            txtColumn9 = new System.Windows.Forms.TextBox();
            label35 = new System.Windows.Forms.Label();
            txtColumn10 = new System.Windows.Forms.TextBox();
            txtColumn11 = new System.Windows.Forms.TextBox();
            txtColumn12 = new System.Windows.Forms.TextBox();
            txtColumn13 = new System.Windows.Forms.TextBox();
            label32 = new System.Windows.Forms.Label();
            txtColumn14 = new System.Windows.Forms.TextBox();
            txtDataBaseUser = new System.Windows.Forms.TextBox();
            label31 = new System.Windows.Forms.Label();
            txtTime = new System.Windows.Forms.TextBox();
            label30 = new System.Windows.Forms.Label();
            txtDate = new System.Windows.Forms.TextBox();
            txtColumn2 = new System.Windows.Forms.TextBox();
            txtColumn3 = new System.Windows.Forms.TextBox();
            label24 = new System.Windows.Forms.Label();
            txtColumn4 = new System.Windows.Forms.TextBox();
            label23 = new System.Windows.Forms.Label();
            txtColumn5 = new System.Windows.Forms.TextBox();
            label21 = new System.Windows.Forms.Label();
            txtColumn6 = new System.Windows.Forms.TextBox();
            label19 = new System.Windows.Forms.Label();
            txtColumn7 = new System.Windows.Forms.TextBox();
            label17 = new System.Windows.Forms.Label();
            label14 = new System.Windows.Forms.Label();
            label11 = new System.Windows.Forms.Label();
            label9 = new System.Windows.Forms.Label();
            label8 = new System.Windows.Forms.Label();
            label7 = new System.Windows.Forms.Label();
            label6 = new System.Windows.Forms.Label();
            label4 = new System.Windows.Forms.Label();
            label3 = new System.Windows.Forms.Label();
            label36 = new System.Windows.Forms.Label();
            txtColumn1 = new System.Windows.Forms.TextBox();
            txtHomeAddress = new System.Windows.Forms.TextBox();
            txtBirthday = new System.Windows.Forms.TextBox();
            txtEmail = new System.Windows.Forms.TextBox();
            txtOtherPhone = new System.Windows.Forms.TextBox();
            txtCellPhone = new System.Windows.Forms.TextBox();
            txtHomePhone = new System.Windows.Forms.TextBox();
            txtBussines = new System.Windows.Forms.TextBox();
            txtLastName = new System.Windows.Forms.TextBox();
            txtFirstName = new System.Windows.Forms.TextBox();
            txtPassword = new System.Windows.Forms.TextBox();
            txtUsername = new System.Windows.Forms.TextBox();
            ID = new System.Windows.Forms.TextBox();
            label12 = new System.Windows.Forms.Label();
            memberfilter1 = new System.Windows.Forms.TextBox();
            memberfilter = new System.Windows.Forms.ComboBox();
            member = new System.Windows.Forms.ComboBox();
            label2 = new System.Windows.Forms.Label();
            cmbmember = new System.Windows.Forms.ComboBox();
            label5 = new System.Windows.Forms.Label();
            listActivity = new System.Windows.Forms.ListBox();
            listmember = new System.Windows.Forms.ListBox();
            year = new System.Windows.Forms.TextBox();
            timer1 = new System.Windows.Forms.Timer(components);
            datainputID = new System.Windows.Forms.TextBox();
            ID1 = new System.Windows.Forms.TextBox();
            IDdepartment1 = new System.Windows.Forms.TextBox();
            IDcompany1 = new System.Windows.Forms.TextBox();
            IDoffice1 = new System.Windows.Forms.TextBox();
            panel1 = new System.Windows.Forms.Panel();
            filter = new System.Windows.Forms.TextBox();
            first = new System.Windows.Forms.Label();
            previous = new System.Windows.Forms.Label();
            last = new System.Windows.Forms.Label();
            next = new System.Windows.Forms.Label();
            nlast = new System.Windows.Forms.Label();
            nfirst = new System.Windows.Forms.Label();
            page = new System.Windows.Forms.TextBox();
            panel2 = new System.Windows.Forms.Panel();
            panel3 = new System.Windows.Forms.Panel();
            shapeContainer1 = new Microsoft.VisualBasic.PowerPacks.ShapeContainer();
            rectangleShape2 = new Microsoft.VisualBasic.PowerPacks.RectangleShape();
            rectangleShape1 = new Microsoft.VisualBasic.PowerPacks.RectangleShape();
            label1 = new System.Windows.Forms.Label();
            label10 = new System.Windows.Forms.Label();
            clear = new System.Windows.Forms.Button();
            panel2.SuspendLayout();
            panel3.SuspendLayout();
            this.SuspendLayout();
            //
            // label13
            //
            resources.ApplyResources(label13, "label13");
            label13.Name = "label13";
            //
            // txtRemark
            //
            resources.ApplyResources(txtRemark, "txtRemark");
            txtRemark.Name = "txtRemark";
            txtRemark.Click += new System.EventHandler(txtOffice_Click);
            //
            // member1
            //
            resources.ApplyResources(member1, "member1");
            member1.Name = "member1";
            member1.TextChanged += new System.EventHandler(member1_TextChanged);
            //
            // activity20
            //
            resources.ApplyResources(activity20, "activity20");
            activity20.Name = "activity20";
            //
            // activity19
            //
            resources.ApplyResources(activity19, "activity19");
            activity19.Name = "activity19";
            //
            // activity18
            //
            resources.ApplyResources(activity18, "activity18");
            activity18.Name = "activity18";
            //
            // activity17
            //
            resources.ApplyResources(activity17, "activity17");
            activity17.Name = "activity17";
            //
            // activity16
            //
            resources.ApplyResources(activity16, "activity16");
            activity16.Name = "activity16";
            //
            // activity15
            //
            resources.ApplyResources(activity15, "activity15");
            activity15.Name = "activity15";
            //
            // activity14
            //
            resources.ApplyResources(activity14, "activity14");
            activity14.Name = "activity14";
            //
            // activity13
            //
            resources.ApplyResources(activity13, "activity13");
            activity13.Name = "activity13";
            //
            // activity12
            //
            resources.ApplyResources(activity12, "activity12");
            activity12.Name = "activity12";
            //
            // activity11
            //
            resources.ApplyResources(activity11, "activity11");
            activity11.Name = "activity11";
            //
            // activity10
            //
            resources.ApplyResources(activity10, "activity10");
            activity10.Name = "activity10";
            //
            // activity9
            //
            resources.ApplyResources(activity9, "activity9");
            activity9.Name = "activity9";
            //
            // activity8
            //
            resources.ApplyResources(activity8, "activity8");
            activity8.Name = "activity8";
            //
            // activity7
            //
            resources.ApplyResources(activity7, "activity7");
            activity7.Name = "activity7";
            //
            // activity6
            //
            resources.ApplyResources(activity6, "activity6");
            activity6.Name = "activity6";
            //
            // activity5
            //
            resources.ApplyResources(activity5, "activity5");
            activity5.Name = "activity5";
            //
            // activity4
            //
            resources.ApplyResources(activity4, "activity4");
            activity4.Name = "activity4";
            //
            // activity3
            //
            resources.ApplyResources(activity3, "activity3");
            activity3.Name = "activity3";
            //
            // activity2
            //
            resources.ApplyResources(activity2, "activity2");
            activity2.Name = "activity2";
            //
            // activity1
            //
            resources.ApplyResources(activity1, "activity1");
            activity1.Name = "activity1";
            //
            // txtOffice
            //
            resources.ApplyResources(txtOffice, "txtOffice");
            txtOffice.Name = "txtOffice";
            txtOffice.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtDepartment
            //
            resources.ApplyResources(txtDepartment, "txtDepartment");
            txtDepartment.Name = "txtDepartment";
            txtDepartment.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtCompany
            //
            resources.ApplyResources(txtCompany, "txtCompany");
            txtCompany.Name = "txtCompany";
            txtCompany.Click += new System.EventHandler(txtOffice_Click);
            //
            // IDdepartment
            //
            resources.ApplyResources(IDdepartment, "IDdepartment");
            IDdepartment.Name = "IDdepartment";
            //
            // IDcompany
            //
            resources.ApplyResources(IDcompany, "IDcompany");
            IDcompany.Name = "IDcompany";
            //
            // IDpattern
            //
            resources.ApplyResources(IDpattern, "IDpattern");
            IDpattern.Name = "IDpattern";
            //
            // txtPattern
            //
            resources.ApplyResources(txtPattern, "txtPattern");
            txtPattern.Name = "txtPattern";
            txtPattern.ReadOnly = true;
            txtPattern.Click += new System.EventHandler(txtOffice_Click);
            txtPattern.TextChanged += new System.EventHandler(txtPattern_TextChanged);
            //
            // label37
            //
            resources.ApplyResources(label37, "label37");
            label37.Name = "label37";
            //
            // textBox15
            //
            resources.ApplyResources(textBox15, "textBox15");
            textBox15.Name = "textBox15";
            //
            // patternID
            //
            resources.ApplyResources(patternID, "patternID");
            patternID.Name = "patternID";
            //
            // textBox16
            //
            resources.ApplyResources(textBox16, "textBox16");
            textBox16.Name = "textBox16";
            //
            // textBox8
            //
            resources.ApplyResources(textBox8, "textBox8");
            textBox8.Name = "textBox8";
            //
            // textBox17
            //
            resources.ApplyResources(textBox17, "textBox17");
            textBox17.Name = "textBox17";
            //
            // textBox9
            //
            resources.ApplyResources(textBox9, "textBox9");
            textBox9.Name = "textBox9";
            //
            // textBox18
            //
            resources.ApplyResources(textBox18, "textBox18");
            textBox18.Name = "textBox18";
            //
            // textBox1
            //
            resources.ApplyResources(textBox1, "textBox1");
            textBox1.BackColor = System.Drawing.Color.White;
            textBox1.Name = "textBox1";
            //
            // textBox19
            //
            resources.ApplyResources(textBox19, "textBox19");
            textBox19.Name = "textBox19";
            //
            // textBox10
            //
            resources.ApplyResources(textBox10, "textBox10");
            textBox10.Name = "textBox10";
            //
            // textBox20
            //
            resources.ApplyResources(textBox20, "textBox20");
            textBox20.Name = "textBox20";
            //
            // txtColumn16
            //
            resources.ApplyResources(txtColumn16, "txtColumn16");
            txtColumn16.Name = "txtColumn16";
            txtColumn16.Click += new System.EventHandler(txtOffice_Click);
            //
            // textBox11
            //
            resources.ApplyResources(textBox11, "textBox11");
            textBox11.Name = "textBox11";
            //
            // txtColumn17
            //
            resources.ApplyResources(txtColumn17, "txtColumn17");
            txtColumn17.Name = "txtColumn17";
            txtColumn17.Click += new System.EventHandler(txtOffice_Click);
            //
            // textBox2
            //
            resources.ApplyResources(textBox2, "textBox2");
            textBox2.Name = "textBox2";
            //
            // txtColumn18
            //
            resources.ApplyResources(txtColumn18, "txtColumn18");
            txtColumn18.Name = "txtColumn18";
            txtColumn18.Click += new System.EventHandler(txtOffice_Click);
            //
            // textBox12
            //
            resources.ApplyResources(textBox12, "textBox12");
            textBox12.Name = "textBox12";
            //
            // txtColumn19
            //
            resources.ApplyResources(txtColumn19, "txtColumn19");
            txtColumn19.Name = "txtColumn19";
            txtColumn19.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtColumn20
            //
            resources.ApplyResources(txtColumn20, "txtColumn20");
            txtColumn20.Name = "txtColumn20";
            txtColumn20.Click += new System.EventHandler(txtOffice_Click);
            //
            // textBox13
            //
            resources.ApplyResources(textBox13, "textBox13");
            textBox13.Name = "textBox13";
            //
            // txtColumn15
            //
            resources.ApplyResources(txtColumn15, "txtColumn15");
            txtColumn15.Name = "txtColumn15";
            txtColumn15.Click += new System.EventHandler(txtOffice_Click);
            //
            // textBox3
            //
            resources.ApplyResources(textBox3, "textBox3");
            textBox3.Name = "textBox3";
            //
            // textBox14
            //
            resources.ApplyResources(textBox14, "textBox14");
            textBox14.Name = "textBox14";
            //
            // textBox4
            //
            resources.ApplyResources(textBox4, "textBox4");
            textBox4.Name = "textBox4";
            //
            // textBox5
            //
            resources.ApplyResources(textBox5, "textBox5");
            textBox5.Name = "textBox5";
            //
            // textBox6
            //
            resources.ApplyResources(textBox6, "textBox6");
            textBox6.Name = "textBox6";
            //
            // txtColumn8
            //
            resources.ApplyResources(txtColumn8, "txtColumn8");
            txtColumn8.Name = "txtColumn8";
            txtColumn8.Click += new System.EventHandler(txtOffice_Click);
            //
            // textBox7
            //
            resources.ApplyResources(textBox7, "textBox7");
            textBox7.Name = "textBox7";
            //
            // txtColumn9
            //
            resources.ApplyResources(txtColumn9, "txtColumn9");
            txtColumn9.Name = "txtColumn9";
            txtColumn9.Click += new System.EventHandler(txtOffice_Click);
            //
            // label35
            //
            resources.ApplyResources(label35, "label35");
            label35.Name = "label35";
            //
            // txtColumn10
            //
            resources.ApplyResources(txtColumn10, "txtColumn10");
            txtColumn10.Name = "txtColumn10";
            txtColumn10.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtColumn11
            //
            resources.ApplyResources(txtColumn11, "txtColumn11");
            txtColumn11.Name = "txtColumn11";
            txtColumn11.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtColumn12
            //
            resources.ApplyResources(txtColumn12, "txtColumn12");
            txtColumn12.Name = "txtColumn12";
            txtColumn12.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtColumn13
            //
            resources.ApplyResources(txtColumn13, "txtColumn13");
            txtColumn13.Name = "txtColumn13";
            txtColumn13.Click += new System.EventHandler(txtOffice_Click);
            //
            // label32
            //
            resources.ApplyResources(label32, "label32");
            label32.Name = "label32";
            //
            // txtColumn14
            //
            resources.ApplyResources(txtColumn14, "txtColumn14");
            txtColumn14.Name = "txtColumn14";
            txtColumn14.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtDataBaseUser
            //
            resources.ApplyResources(txtDataBaseUser, "txtDataBaseUser");
            txtDataBaseUser.Name = "txtDataBaseUser";
            txtDataBaseUser.ReadOnly = true;
            //
            // label31
            //
            resources.ApplyResources(label31, "label31");
            label31.Name = "label31";
            //
            // txtTime
            //
            resources.ApplyResources(txtTime, "txtTime");
            txtTime.Name = "txtTime";
            txtTime.ReadOnly = true;
            //
            // label30
            //
            resources.ApplyResources(label30, "label30");
            label30.Name = "label30";
            //
            // txtDate
            //
            resources.ApplyResources(txtDate, "txtDate");
            txtDate.Name = "txtDate";
            txtDate.ReadOnly = true;
            //
            // txtColumn2
            //
            resources.ApplyResources(txtColumn2, "txtColumn2");
            txtColumn2.Name = "txtColumn2";
            txtColumn2.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtColumn3
            //
            resources.ApplyResources(txtColumn3, "txtColumn3");
            txtColumn3.Name = "txtColumn3";
            txtColumn3.Click += new System.EventHandler(txtOffice_Click);
            //
            // label24
            //
            resources.ApplyResources(label24, "label24");
            label24.Name = "label24";
            //
            // txtColumn4
            //
            resources.ApplyResources(txtColumn4, "txtColumn4");
            txtColumn4.Name = "txtColumn4";
            txtColumn4.Click += new System.EventHandler(txtOffice_Click);
            //
            // label23
            //
            resources.ApplyResources(label23, "label23");
            label23.Name = "label23";
            //
            // txtColumn5
            //
            resources.ApplyResources(txtColumn5, "txtColumn5");
            txtColumn5.Name = "txtColumn5";
            txtColumn5.Click += new System.EventHandler(txtOffice_Click);
            //
            // label21
            //
            resources.ApplyResources(label21, "label21");
            label21.Name = "label21";
            //
            // txtColumn6
            //
            resources.ApplyResources(txtColumn6, "txtColumn6");
            txtColumn6.Name = "txtColumn6";
            txtColumn6.Click += new System.EventHandler(txtOffice_Click);
            //
            // label19
            //
            resources.ApplyResources(label19, "label19");
            label19.Name = "label19";
            //
            // txtColumn7
            //
            resources.ApplyResources(txtColumn7, "txtColumn7");
            txtColumn7.Name = "txtColumn7";
            txtColumn7.Click += new System.EventHandler(txtOffice_Click);
            //
            // label17
            //
            resources.ApplyResources(label17, "label17");
            label17.Name = "label17";
            //
            // label14
            //
            resources.ApplyResources(label14, "label14");
            label14.Name = "label14";
            //
            // label11
            //
            resources.ApplyResources(label11, "label11");
            label11.Name = "label11";
            //
            // label9
            //
            resources.ApplyResources(label9, "label9");
            label9.Name = "label9";
            //
            // label8
            //
            resources.ApplyResources(label8, "label8");
            label8.Name = "label8";
            //
            // label7
            //
            resources.ApplyResources(label7, "label7");
            label7.Name = "label7";
            //
            // label6
            //
            resources.ApplyResources(label6, "label6");
            label6.Name = "label6";
            //
            // label4
            //
            resources.ApplyResources(label4, "label4");
            label4.Name = "label4";
            //
            // label3
            //
            resources.ApplyResources(label3, "label3");
            label3.Name = "label3";
            //
            // label36
            //
            resources.ApplyResources(label36, "label36");
            label36.Name = "label36";
            //
            // txtColumn1
            //
            resources.ApplyResources(txtColumn1, "txtColumn1");
            txtColumn1.Name = "txtColumn1";
            txtColumn1.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtHomeAddress
            //
            resources.ApplyResources(txtHomeAddress, "txtHomeAddress");
            txtHomeAddress.Name = "txtHomeAddress";
            txtHomeAddress.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtBirthday
            //
            resources.ApplyResources(txtBirthday, "txtBirthday");
            txtBirthday.Name = "txtBirthday";
            txtBirthday.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtEmail
            //
            resources.ApplyResources(txtEmail, "txtEmail");
            txtEmail.Name = "txtEmail";
            txtEmail.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtOtherPhone
            //
            resources.ApplyResources(txtOtherPhone, "txtOtherPhone");
            txtOtherPhone.Name = "txtOtherPhone";
            txtOtherPhone.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtCellPhone
            //
            resources.ApplyResources(txtCellPhone, "txtCellPhone");
            txtCellPhone.Name = "txtCellPhone";
            txtCellPhone.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtHomePhone
            //
            resources.ApplyResources(txtHomePhone, "txtHomePhone");
            txtHomePhone.Name = "txtHomePhone";
            txtHomePhone.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtBussines
            //
            resources.ApplyResources(txtBussines, "txtBussines");
            txtBussines.Name = "txtBussines";
            txtBussines.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtLastName
            //
            resources.ApplyResources(txtLastName, "txtLastName");
            txtLastName.Name = "txtLastName";
            txtLastName.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtFirstName
            //
            resources.ApplyResources(txtFirstName, "txtFirstName");
            txtFirstName.Name = "txtFirstName";
            txtFirstName.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtPassword
            //
            resources.ApplyResources(txtPassword, "txtPassword");
            txtPassword.Name = "txtPassword";
            txtPassword.Click += new System.EventHandler(txtOffice_Click);
            //
            // txtUsername
            //
            resources.ApplyResources(txtUsername, "txtUsername");
            txtUsername.Name = "txtUsername";
            txtUsername.Click += new System.EventHandler(txtOffice_Click);
            //
            // ID
            //
            resources.ApplyResources(ID, "ID");
            ID.Name = "ID";
            ID.ReadOnly = true;
            //
            // label12
            //
            resources.ApplyResources(label12, "label12");
            label12.Name = "label12";
            //
            // memberfilter1
            //
            resources.ApplyResources(memberfilter1, "memberfilter1");
            memberfilter1.Name = "memberfilter1";
            memberfilter1.TextChanged += new System.EventHandler(memberfilter1_TextChanged);
            //
            // memberfilter
            //
            memberfilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(memberfilter, "memberfilter");
            memberfilter.FormattingEnabled = true;
            memberfilter.Name = "memberfilter";
            memberfilter.SelectedIndexChanged += new System.EventHandler(memberfilter_SelectedIndexChanged);
            //
            // member
            //
            member.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(member, "member");
            member.FormattingEnabled = true;
            member.Name = "member";
            member.SelectedIndexChanged += new System.EventHandler(member_SelectedIndexChanged);
            //
            // label2
            //
            resources.ApplyResources(label2, "label2");
            label2.Name = "label2";
            //
            // cmbmember
            //
            cmbmember.BackColor = System.Drawing.Color.WhiteSmoke;
            cmbmember.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple;
            resources.ApplyResources(cmbmember, "cmbmember");
            cmbmember.FormattingEnabled = true;
            cmbmember.Name = "cmbmember";
            cmbmember.Click += new System.EventHandler(cmbmember_Click);
            //
            // label5
            //
            resources.ApplyResources(label5, "label5");
            label5.Name = "label5";
            //
            // listActivity
            //
            listActivity.BackColor = System.Drawing.Color.Gainsboro;
            resources.ApplyResources(listActivity, "listActivity");
            listActivity.FormattingEnabled = true;
            System.Windows.Forms.ListBox.ObjectCollection activityItems = listActivity.Items;
            object[] activityValues = new object[1];
            activityValues[0] = resources.GetString("listActivity.Items");
            activityItems.AddRange(activityValues);
            listActivity.Name = "listActivity";
            listActivity.DoubleClick += new System.EventHandler(listActivity_DoubleClick);
            //
            // listmember
            //
            listmember.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(listmember, "listmember");
            listmember.FormattingEnabled = true;
            listmember.Name = "listmember";
            //
            // year
            //
            resources.ApplyResources(year, "year");
            year.Name = "year";
            //
            // timer1
            //
            timer1.Interval = 1;
            timer1.Tick += new System.EventHandler(timer1_Tick);
            //
            // datainputID
            //
            resources.ApplyResources(datainputID, "datainputID");
            datainputID.Name = "datainputID";
            //
            // ID1
            //
            resources.ApplyResources(ID1, "ID1");
            ID1.Name = "ID1";
            ID1.TextChanged += new System.EventHandler(ID1_TextChanged);
            //
            // IDdepartment1
            //
            resources.ApplyResources(IDdepartment1, "IDdepartment1");
            IDdepartment1.Name = "IDdepartment1";
            //
            // IDcompany1
            //
            resources.ApplyResources(IDcompany1, "IDcompany1");
            IDcompany1.Name = "IDcompany1";
            //
            // IDoffice1
            //
            resources.ApplyResources(IDoffice1, "IDoffice1");
            IDoffice1.Name = "IDoffice1";
            //
            // panel1
            //
            resources.ApplyResources(panel1, "panel1");
            panel1.Name = "panel1";
            panel1.ControlAdded += new System.Windows.Forms.ControlEventHandler(panel1_ControlAdded);
            panel1.ControlRemoved += new System.Windows.Forms.ControlEventHandler(panel1_ControlRemoved);
            //
            // filter
            //
            filter.BackColor = System.Drawing.Color.LightSteelBlue;
            resources.ApplyResources(filter, "filter");
            filter.Name = "filter";
            filter.TextChanged += new System.EventHandler(filter_TextChanged);
            //
            // first
            //
            resources.ApplyResources(first, "first");
            first.Name = "first";
            first.Click += new System.EventHandler(first_Click);
            first.MouseEnter += new System.EventHandler(first_MouseEnter);
            first.MouseLeave += new System.EventHandler(first_MouseLeave);
            //
            // previous
            //
            resources.ApplyResources(previous, "previous");
            previous.Name = "previous";
            previous.Click += new System.EventHandler(previous_Click);
            previous.MouseEnter += new System.EventHandler(first_MouseEnter);
            previous.MouseLeave += new System.EventHandler(first_MouseLeave);
            //
            // last
            //
            resources.ApplyResources(last, "last");
            last.Name = "last";
            last.Click += new System.EventHandler(last_Click);
            last.MouseEnter += new System.EventHandler(first_MouseEnter);
            last.MouseLeave += new System.EventHandler(first_MouseLeave);
            //
            // next
            //
            resources.ApplyResources(next, "next");
            next.Name = "next";
            next.Click += new System.EventHandler(next_Click);
            next.MouseEnter += new System.EventHandler(first_MouseEnter);
            next.MouseLeave += new System.EventHandler(first_MouseLeave);
            //
            // nlast
            //
            resources.ApplyResources(nlast, "nlast");
            nlast.Name = "nlast";
            //
            // nfirst
            //
            resources.ApplyResources(nfirst, "nfirst");
            nfirst.Name = "nfirst";
            //
            // page
            //
            page.BackColor = System.Drawing.Color.White;
            page.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(page, "page");
            page.Name = "page";
            //
            // panel2
            //
            panel2.Controls.Add(txtCompany);
            panel2.Controls.Add(txtEmail);
            panel2.Controls.Add(txtBussines);
            panel2.Controls.Add(txtOffice);
            panel2.Controls.Add(txtHomePhone);
            panel2.Controls.Add(txtDepartment);
            panel2.Controls.Add(txtUsername);
            panel2.Controls.Add(txtLastName);
            panel2.Controls.Add(txtFirstName);
            panel2.Controls.Add(txtPassword);
            panel2.Controls.Add(txtCellPhone);
            panel2.Controls.Add(txtRemark);
            panel2.Controls.Add(txtBirthday);
            panel2.Controls.Add(txtHomeAddress);
            panel2.Controls.Add(txtPattern);
            panel2.Controls.Add(txtOtherPhone);
            panel2.Controls.Add(ID);
            panel2.Controls.Add(txtDataBaseUser);
            panel2.Controls.Add(txtTime);
            panel2.Controls.Add(txtDate);
            resources.ApplyResources(panel2, "panel2");
            panel2.Name = "panel2";
            //
            // panel3
            //
            panel3.Controls.Add(txtColumn14);
            panel3.Controls.Add(txtColumn1);
            panel3.Controls.Add(txtColumn13);
            panel3.Controls.Add(txtColumn8);
            panel3.Controls.Add(txtColumn12);
            panel3.Controls.Add(txtColumn9);
            panel3.Controls.Add(txtColumn11);
            panel3.Controls.Add(txtColumn15);
            panel3.Controls.Add(txtColumn10);
            panel3.Controls.Add(txtColumn20);
            panel3.Controls.Add(txtColumn2);
            panel3.Controls.Add(txtColumn19);
            panel3.Controls.Add(txtColumn3);
            panel3.Controls.Add(txtColumn18);
            panel3.Controls.Add(txtColumn4);
            panel3.Controls.Add(txtColumn17);
            panel3.Controls.Add(txtColumn5);
            panel3.Controls.Add(txtColumn16);
            panel3.Controls.Add(txtColumn7);
            panel3.Controls.Add(txtColumn6);
            resources.ApplyResources(panel3, "panel3");
            panel3.Name = "panel3";
            //
            // shapeContainer1
            //
            resources.ApplyResources(shapeContainer1, "shapeContainer1");
            shapeContainer1.Name = "shapeContainer1";
            Microsoft.VisualBasic.PowerPacks.ShapeCollection containerShapes = shapeContainer1.Shapes;
            Microsoft.VisualBasic.PowerPacks.Shape[] shapes = new Microsoft.VisualBasic.PowerPacks.Shape[2];
            shapes[0] = rectangleShape2;
            shapes[1] = rectangleShape1;
            containerShapes.AddRange(shapes);
            shapeContainer1.TabStop = false;
            //
            // rectangleShape2
            //
            resources.ApplyResources(rectangleShape2, "rectangleShape2");
            rectangleShape2.Name = "rectangleShape2";
            //
            // rectangleShape1
            //
            resources.ApplyResources(rectangleShape1, "rectangleShape1");
            rectangleShape1.Name = "rectangleShape1";
            //
            // label1
            //
            resources.ApplyResources(label1, "label1");
            label1.Name = "label1";
            //
            // label10
            //
            resources.ApplyResources(label10, "label10");
            label10.Name = "label10";
            //
            // clear
            //
            clear.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(clear, "clear");
            clear.Image = global::User.Properties.Resources.trash;
            clear.Name = "clear";
            clear.UseVisualStyleBackColor = false;
            clear.Click += new System.EventHandler(clear_Click);
            //
            // DataActivity
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(label10);
            this.Controls.Add(label1);
            this.Controls.Add(panel3);
            this.Controls.Add(panel2);
            this.Controls.Add(page);
            this.Controls.Add(nlast);
            this.Controls.Add(nfirst);
            this.Controls.Add(first);
            this.Controls.Add(previous);
            this.Controls.Add(last);
            this.Controls.Add(next);
            this.Controls.Add(filter);
            this.Controls.Add(listmember);
            this.Controls.Add(IDdepartment1);
            this.Controls.Add(IDcompany1);
            this.Controls.Add(IDoffice1);
            this.Controls.Add(ID1);
            this.Controls.Add(datainputID);
            this.Controls.Add(memberfilter1);
            this.Controls.Add(year);
            this.Controls.Add(label12);
            this.Controls.Add(memberfilter);
            this.Controls.Add(member);
            this.Controls.Add(label2);
            this.Controls.Add(cmbmember);
            this.Controls.Add(label5);
            this.Controls.Add(listActivity);
            this.Controls.Add(clear);
            this.Controls.Add(label13);
            this.Controls.Add(member1);
            this.Controls.Add(activity20);
            this.Controls.Add(activity19);
            this.Controls.Add(activity18);
            this.Controls.Add(activity17);
            this.Controls.Add(activity16);
            this.Controls.Add(activity15);
            this.Controls.Add(activity14);
            this.Controls.Add(activity13);
            this.Controls.Add(activity12);
            this.Controls.Add(activity11);
            this.Controls.Add(activity10);
            this.Controls.Add(activity9);
            this.Controls.Add(activity8);
            this.Controls.Add(activity7);
            this.Controls.Add(activity6);
            this.Controls.Add(activity5);
            this.Controls.Add(activity4);
            this.Controls.Add(activity3);
            this.Controls.Add(activity2);
            this.Controls.Add(activity1);
            this.Controls.Add(IDdepartment);
            this.Controls.Add(IDcompany);
            this.Controls.Add(IDpattern);
            this.Controls.Add(label37);
            this.Controls.Add(textBox15);
            this.Controls.Add(patternID);
            this.Controls.Add(textBox16);
            this.Controls.Add(textBox8);
            this.Controls.Add(textBox17);
            this.Controls.Add(textBox9);
            this.Controls.Add(textBox18);
            this.Controls.Add(textBox1);
            this.Controls.Add(textBox19);
            this.Controls.Add(textBox10);
            this.Controls.Add(textBox20);
            this.Controls.Add(textBox11);
            this.Controls.Add(textBox2);
            this.Controls.Add(textBox12);
            this.Controls.Add(textBox13);
            this.Controls.Add(textBox3);
            this.Controls.Add(textBox14);
            this.Controls.Add(textBox4);
            this.Controls.Add(textBox5);
            this.Controls.Add(textBox6);
            this.Controls.Add(textBox7);
            this.Controls.Add(label35);
            this.Controls.Add(label32);
            this.Controls.Add(label31);
            this.Controls.Add(label30);
            this.Controls.Add(label24);
            this.Controls.Add(label23);
            this.Controls.Add(label21);
            this.Controls.Add(label19);
            this.Controls.Add(label17);
            this.Controls.Add(label14);
            this.Controls.Add(label11);
            this.Controls.Add(label9);
            this.Controls.Add(label8);
            this.Controls.Add(label7);
            this.Controls.Add(label6);
            this.Controls.Add(label4);
            this.Controls.Add(label3);
            this.Controls.Add(label36);
            this.Controls.Add(panel1);
            this.Controls.Add(shapeContainer1);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.Name = "DataActivity";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(DataActivity_Load);
            panel2.ResumeLayout(false);
            panel2.PerformLayout();
            panel3.ResumeLayout(false);
            panel3.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
