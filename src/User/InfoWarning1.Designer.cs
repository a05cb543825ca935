#pragma warning disable 1591

namespace User
{
    partial class InfoWarning1
    {
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(User.InfoWarning1));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.txtSolution2 = new System.Windows.Forms.RichTextBox();
            this.txtinfodate = new System.Windows.Forms.TextBox();
            this.infodate = new System.Windows.Forms.DateTimePicker();
            this.year = new System.Windows.Forms.TextBox();
            this.ID = new System.Windows.Forms.TextBox();
            this.datainputID = new System.Windows.Forms.TextBox();
            this.txtSolution = new System.Windows.Forms.RichTextBox();
            this.txtDescription = new System.Windows.Forms.RichTextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.activity = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.txtOtherActivity = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.amount = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.amount4 = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.cmbStatus = new System.Windows.Forms.ComboBox();
            this.code = new System.Windows.Forms.TextBox();
            this.txtColumn16 = new System.Windows.Forms.TextBox();
            this.txtColumn17 = new System.Windows.Forms.TextBox();
            this.txtColumn18 = new System.Windows.Forms.TextBox();
            this.txtColumn19 = new System.Windows.Forms.TextBox();
            this.txtColumn20 = new System.Windows.Forms.TextBox();
            this.txtColumn15 = new System.Windows.Forms.TextBox();
            this.txtColumn11 = new System.Windows.Forms.TextBox();
            this.txtColumn12 = new System.Windows.Forms.TextBox();
            this.txtColumn13 = new System.Windows.Forms.TextBox();
            this.txtColumn14 = new System.Windows.Forms.TextBox();
            this.txtColumn8 = new System.Windows.Forms.TextBox();
            this.txtColumn9 = new System.Windows.Forms.TextBox();
            this.txtColumn10 = new System.Windows.Forms.TextBox();
            this.txtColumn2 = new System.Windows.Forms.TextBox();
            this.txtColumn3 = new System.Windows.Forms.TextBox();
            this.txtColumn4 = new System.Windows.Forms.TextBox();
            this.txtColumn5 = new System.Windows.Forms.TextBox();
            this.txtColumn6 = new System.Windows.Forms.TextBox();
            this.txtColumn7 = new System.Windows.Forms.TextBox();
            this.txtColumn1 = new System.Windows.Forms.TextBox();
            this.type = new System.Windows.Forms.TextBox();
            this.manufacturer = new System.Windows.Forms.TextBox();
            this.supplier = new System.Windows.Forms.TextBox();
            this.remark = new System.Windows.Forms.TextBox();
            this.vat = new System.Windows.Forms.TextBox();
            this.selling = new System.Windows.Forms.TextBox();
            this.purchase = new System.Windows.Forms.TextBox();
            this.tax = new System.Windows.Forms.TextBox();
            this.sn = new System.Windows.Forms.TextBox();
            this.txtDataBaseUser = new System.Windows.Forms.TextBox();
            this.txtTime = new System.Windows.Forms.TextBox();
            this.txtDate = new System.Windows.Forms.TextBox();
            this.patternID = new System.Windows.Forms.TextBox();
            this.code3 = new System.Windows.Forms.TextBox();
            this.code2 = new System.Windows.Forms.TextBox();
            this.code1 = new System.Windows.Forms.TextBox();
            this.amount1 = new System.Windows.Forms.TextBox();
            this.sum = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.discount = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.dg = new System.Windows.Forms.DataGridView();
            this.clear = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dg)).BeginInit();
            this.SuspendLayout();
            // 
            // txtSolution2
            // 
            resources.ApplyResources(this.txtSolution2, "txtSolution2");
            this.txtSolution2.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.txtSolution2.Name = "txtSolution2";
            // 
            // txtinfodate
            // 
            resources.ApplyResources(this.txtinfodate, "txtinfodate");
            this.txtinfodate.BackColor = System.Drawing.Color.WhiteSmoke;
            this.txtinfodate.Name = "txtinfodate";
            this.txtinfodate.TextChanged += new System.EventHandler(this.txtinfodate_TextChanged);
            // 
            // infodate
            // 
            resources.ApplyResources(this.infodate, "infodate");
            this.infodate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.infodate.Name = "infodate";
            this.infodate.ValueChanged += new System.EventHandler(this.infodate_ValueChanged);
            // 
            // year
            // 
            resources.ApplyResources(this.year, "year");
            this.year.Name = "year";
            // 
            // ID
            // 
            resources.ApplyResources(this.ID, "ID");
            this.ID.Name = "ID";
            // 
            // datainputID
            // 
            resources.ApplyResources(this.datainputID, "datainputID");
            this.datainputID.Name = "datainputID";
            // 
            // txtSolution
            // 
            resources.ApplyResources(this.txtSolution, "txtSolution");
            this.txtSolution.Name = "txtSolution";
            this.txtSolution.TextChanged += new System.EventHandler(this.txtSolution_TextChanged);
            // 
            // txtDescription
            // 
            resources.ApplyResources(this.txtDescription, "txtDescription");
            this.txtDescription.Name = "txtDescription";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // activity
            // 
            resources.ApplyResources(this.activity, "activity");
            this.activity.BackColor = System.Drawing.Color.DarkSeaGreen;
            this.activity.Name = "activity";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // txtOtherActivity
            // 
            resources.ApplyResources(this.txtOtherActivity, "txtOtherActivity");
            this.txtOtherActivity.BackColor = System.Drawing.SystemColors.Window;
            this.txtOtherActivity.Name = "txtOtherActivity";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // amount
            // 
            resources.ApplyResources(this.amount, "amount");
            this.amount.BackColor = System.Drawing.Color.WhiteSmoke;
            this.amount.ForeColor = System.Drawing.Color.RoyalBlue;
            this.amount.Name = "amount";
            this.amount.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.amount_KeyPress);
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
            // amount4
            // 
            resources.ApplyResources(this.amount4, "amount4");
            this.amount4.BackColor = System.Drawing.Color.WhiteSmoke;
            this.amount4.Name = "amount4";
            this.amount4.ReadOnly = true;
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // cmbStatus
            // 
            resources.ApplyResources(this.cmbStatus, "cmbStatus");
            this.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbStatus.FormattingEnabled = true;
            this.cmbStatus.Name = "cmbStatus";
            this.cmbStatus.TextChanged += new System.EventHandler(this.cmbStatus_TextChanged);
            // 
            // code
            // 
            resources.ApplyResources(this.code, "code");
            this.code.Name = "code";
            // 
            // txtColumn16
            // 
            resources.ApplyResources(this.txtColumn16, "txtColumn16");
            this.txtColumn16.Name = "txtColumn16";
            // 
            // txtColumn17
            // 
            resources.ApplyResources(this.txtColumn17, "txtColumn17");
            this.txtColumn17.Name = "txtColumn17";
            // 
            // txtColumn18
            // 
            resources.ApplyResources(this.txtColumn18, "txtColumn18");
            this.txtColumn18.Name = "txtColumn18";
            // 
            // txtColumn19
            // 
            resources.ApplyResources(this.txtColumn19, "txtColumn19");
            this.txtColumn19.Name = "txtColumn19";
            // 
            // txtColumn20
            // 
            resources.ApplyResources(this.txtColumn20, "txtColumn20");
            this.txtColumn20.Name = "txtColumn20";
            // 
            // txtColumn15
            // 
            resources.ApplyResources(this.txtColumn15, "txtColumn15");
            this.txtColumn15.Name = "txtColumn15";
            // 
            // txtColumn11
            // 
            resources.ApplyResources(this.txtColumn11, "txtColumn11");
            this.txtColumn11.Name = "txtColumn11";
            // 
            // txtColumn12
            // 
            resources.ApplyResources(this.txtColumn12, "txtColumn12");
            this.txtColumn12.Name = "txtColumn12";
            // 
            // txtColumn13
            // 
            resources.ApplyResources(this.txtColumn13, "txtColumn13");
            this.txtColumn13.Name = "txtColumn13";
            // 
            // txtColumn14
            // 
            resources.ApplyResources(this.txtColumn14, "txtColumn14");
            this.txtColumn14.Name = "txtColumn14";
            // 
            // txtColumn8
            // 
            resources.ApplyResources(this.txtColumn8, "txtColumn8");
            this.txtColumn8.Name = "txtColumn8";
            // 
            // txtColumn9
            // 
            resources.ApplyResources(this.txtColumn9, "txtColumn9");
            this.txtColumn9.Name = "txtColumn9";
            // 
            // txtColumn10
            // 
            resources.ApplyResources(this.txtColumn10, "txtColumn10");
            this.txtColumn10.Name = "txtColumn10";
            // 
            // txtColumn2
            // 
            resources.ApplyResources(this.txtColumn2, "txtColumn2");
            this.txtColumn2.Name = "txtColumn2";
            // 
            // txtColumn3
            // 
            resources.ApplyResources(this.txtColumn3, "txtColumn3");
            this.txtColumn3.Name = "txtColumn3";
            // 
            // txtColumn4
            // 
            resources.ApplyResources(this.txtColumn4, "txtColumn4");
            this.txtColumn4.Name = "txtColumn4";
            // 
            // txtColumn5
            // 
            resources.ApplyResources(this.txtColumn5, "txtColumn5");
            this.txtColumn5.Name = "txtColumn5";
            // 
            // txtColumn6
            // 
            resources.ApplyResources(this.txtColumn6, "txtColumn6");
            this.txtColumn6.Name = "txtColumn6";
            // 
            // txtColumn7
            // 
            resources.ApplyResources(this.txtColumn7, "txtColumn7");
            this.txtColumn7.Name = "txtColumn7";
            // 
            // txtColumn1
            // 
            resources.ApplyResources(this.txtColumn1, "txtColumn1");
            this.txtColumn1.Name = "txtColumn1";
            // 
            // type
            // 
            resources.ApplyResources(this.type, "type");
            this.type.Name = "type";
            // 
            // manufacturer
            // 
            resources.ApplyResources(this.manufacturer, "manufacturer");
            this.manufacturer.Name = "manufacturer";
            // 
            // supplier
            // 
            resources.ApplyResources(this.supplier, "supplier");
            this.supplier.Name = "supplier";
            // 
            // remark
            // 
            resources.ApplyResources(this.remark, "remark");
            this.remark.Name = "remark";
            // 
            // vat
            // 
            resources.ApplyResources(this.vat, "vat");
            this.vat.Name = "vat";
            // 
            // selling
            // 
            resources.ApplyResources(this.selling, "selling");
            this.selling.Name = "selling";
            // 
            // purchase
            // 
            resources.ApplyResources(this.purchase, "purchase");
            this.purchase.Name = "purchase";
            // 
            // tax
            // 
            resources.ApplyResources(this.tax, "tax");
            this.tax.Name = "tax";
            // 
            // sn
            // 
            resources.ApplyResources(this.sn, "sn");
            this.sn.Name = "sn";
            // 
            // txtDataBaseUser
            // 
            resources.ApplyResources(this.txtDataBaseUser, "txtDataBaseUser");
            this.txtDataBaseUser.Name = "txtDataBaseUser";
            // 
            // txtTime
            // 
            resources.ApplyResources(this.txtTime, "txtTime");
            this.txtTime.Name = "txtTime";
            // 
            // txtDate
            // 
            resources.ApplyResources(this.txtDate, "txtDate");
            this.txtDate.Name = "txtDate";
            // 
            // patternID
            // 
            resources.ApplyResources(this.patternID, "patternID");
            this.patternID.Name = "patternID";
            // 
            // code3
            // 
            resources.ApplyResources(this.code3, "code3");
            this.code3.Name = "code3";
            // 
            // code2
            // 
            resources.ApplyResources(this.code2, "code2");
            this.code2.Name = "code2";
            // 
            // code1
            // 
            resources.ApplyResources(this.code1, "code1");
            this.code1.Name = "code1";
            // 
            // amount1
            // 
            resources.ApplyResources(this.amount1, "amount1");
            this.amount1.Name = "amount1";
            // 
            // sum
            // 
            resources.ApplyResources(this.sum, "sum");
            this.sum.Name = "sum";
            // 
            // label10
            // 
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            // 
            // discount
            // 
            resources.ApplyResources(this.discount, "discount");
            this.discount.Name = "discount";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // dg
            // 
            resources.ApplyResources(this.dg, "dg");
            this.dg.AllowUserToAddRows = false;
            this.dg.AllowUserToDeleteRows = false;
            this.dg.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dg.BackgroundColor = System.Drawing.Color.White;
            this.dg.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken;
            this.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.LightGreen;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dg.DefaultCellStyle = dataGridViewCellStyle2;
            this.dg.MultiSelect = false;
            this.dg.Name = "dg";
            this.dg.ReadOnly = true;
            this.dg.RowHeadersVisible = false;
            this.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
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
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.Image = global::User.Properties.Resources.save;
            this.btnSave.Name = "btnSave";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // InfoWarning1
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Gainsboro;
            this.Controls.Add(this.label6);
            this.Controls.Add(this.dg);
            this.Controls.Add(this.discount);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.sum);
            this.Controls.Add(this.amount1);
            this.Controls.Add(this.code3);
            this.Controls.Add(this.code2);
            this.Controls.Add(this.code1);
            this.Controls.Add(this.patternID);
            this.Controls.Add(this.txtColumn16);
            this.Controls.Add(this.txtColumn17);
            this.Controls.Add(this.txtColumn18);
            this.Controls.Add(this.txtColumn19);
            this.Controls.Add(this.txtColumn20);
            this.Controls.Add(this.txtColumn15);
            this.Controls.Add(this.txtColumn11);
            this.Controls.Add(this.txtColumn12);
            this.Controls.Add(this.txtColumn13);
            this.Controls.Add(this.txtColumn14);
            this.Controls.Add(this.txtColumn8);
            this.Controls.Add(this.txtColumn9);
            this.Controls.Add(this.txtColumn10);
            this.Controls.Add(this.txtColumn2);
            this.Controls.Add(this.txtColumn3);
            this.Controls.Add(this.txtColumn4);
            this.Controls.Add(this.txtColumn5);
            this.Controls.Add(this.txtColumn6);
            this.Controls.Add(this.txtColumn7);
            this.Controls.Add(this.txtColumn1);
            this.Controls.Add(this.type);
            this.Controls.Add(this.manufacturer);
            this.Controls.Add(this.supplier);
            this.Controls.Add(this.remark);
            this.Controls.Add(this.vat);
            this.Controls.Add(this.selling);
            this.Controls.Add(this.purchase);
            this.Controls.Add(this.tax);
            this.Controls.Add(this.sn);
            this.Controls.Add(this.txtDataBaseUser);
            this.Controls.Add(this.txtTime);
            this.Controls.Add(this.txtDate);
            this.Controls.Add(this.code);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.cmbStatus);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.amount4);
            this.Controls.Add(this.amount);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txtSolution2);
            this.Controls.Add(this.clear);
            this.Controls.Add(this.txtinfodate);
            this.Controls.Add(this.infodate);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.year);
            this.Controls.Add(this.ID);
            this.Controls.Add(this.datainputID);
            this.Controls.Add(this.txtSolution);
            this.Controls.Add(this.txtDescription);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtOtherActivity);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.activity);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "InfoWarning1";
            this.ShowIcon = false;
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.InfoWarning1_FormClosed);
            this.Load += new System.EventHandler(this.InfoWarning1_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dg)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
        private System.ComponentModel.IContainer components = null;
        private System.Data.DataSet dsActivity = new System.Data.DataSet();
        
        private System.Data.SqlClient.SqlConnection cs = new System.Data.SqlClient.SqlConnection(Login.ip.Text);
        private System.Data.SqlClient.SqlDataAdapter daActivity = new System.Data.SqlClient.SqlDataAdapter();
        private System.Windows.Forms.BindingSource ActivityBS = new System.Windows.Forms.BindingSource();
        private System.Windows.Forms.RichTextBox txtSolution2;
        private System.Windows.Forms.Button clear;
        
        private System.Windows.Forms.TextBox txtinfodate;
        private System.Windows.Forms.DateTimePicker infodate;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.TextBox year;
        private System.Windows.Forms.TextBox ID;
        private System.Windows.Forms.TextBox datainputID;
        private System.Windows.Forms.RichTextBox txtSolution;
        private System.Windows.Forms.RichTextBox txtDescription;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox activity;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtOtherActivity;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox amount;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.TextBox amount4;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox cmbStatus;
        private System.Windows.Forms.TextBox code;
        private System.Windows.Forms.TextBox txtColumn16;
        private System.Windows.Forms.TextBox txtColumn17;
        private System.Windows.Forms.TextBox txtColumn18;
        private System.Windows.Forms.TextBox txtColumn19;
        private System.Windows.Forms.TextBox txtColumn20;
        private System.Windows.Forms.TextBox txtColumn15;
        private System.Windows.Forms.TextBox txtColumn11;
        private System.Windows.Forms.TextBox txtColumn12;
        private System.Windows.Forms.TextBox txtColumn13;
        private System.Windows.Forms.TextBox txtColumn14;
        private System.Windows.Forms.TextBox txtColumn8;
        private System.Windows.Forms.TextBox txtColumn9;
        private System.Windows.Forms.TextBox txtColumn10;
        private System.Windows.Forms.TextBox txtColumn2;
        private System.Windows.Forms.TextBox txtColumn3;
        private System.Windows.Forms.TextBox txtColumn4;
        private System.Windows.Forms.TextBox txtColumn5;
        private System.Windows.Forms.TextBox txtColumn6;
        private System.Windows.Forms.TextBox txtColumn7;
        private System.Windows.Forms.TextBox txtColumn1;
        private System.Windows.Forms.TextBox type;
        private System.Windows.Forms.TextBox manufacturer;
        private System.Windows.Forms.TextBox supplier;
        private System.Windows.Forms.TextBox remark;
        private System.Windows.Forms.TextBox vat;
        private System.Windows.Forms.TextBox selling;
        private System.Windows.Forms.TextBox purchase;
        private System.Windows.Forms.TextBox tax;
        private System.Windows.Forms.TextBox sn;
        private System.Windows.Forms.TextBox txtDataBaseUser;
        private System.Windows.Forms.TextBox txtTime;
        private System.Windows.Forms.TextBox txtDate;
        private System.Windows.Forms.TextBox patternID;
        private System.Windows.Forms.TextBox code3;
        private System.Windows.Forms.TextBox code2;
        private System.Windows.Forms.TextBox code1;
        private System.Windows.Forms.TextBox amount1;
        private System.Windows.Forms.TextBox sum;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox discount;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.DataGridView dg;
        private System.Data.DataSet dsData = new System.Data.DataSet();
        private System.Data.SqlClient.SqlDataAdapter daData = new System.Data.SqlClient.SqlDataAdapter();
        private System.Windows.Forms.BindingSource DataBS = new System.Windows.Forms.BindingSource();
        private System.Data.DataSet dsActivity1 = new System.Data.DataSet();
        private System.Data.SqlClient.SqlDataAdapter daActivity1 = new System.Data.SqlClient.SqlDataAdapter();
        private System.Windows.Forms.BindingSource Activity1BS = new System.Windows.Forms.BindingSource();
        private System.Resources.ResourceManager rm = new System.Resources.ResourceManager("User.Users1", System.Reflection.Assembly.GetExecutingAssembly());
        private ApplicationData maindata = ApplicationData.getInstance();
    }
}

#pragma warning restore 1591
