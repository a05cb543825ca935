namespace User
{
    partial class Pattern
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // lt1 is shared by the forms: it stays alive when this window closes
            this.Controls.Remove(lt1);
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.lblcurrent = new System.Windows.Forms.Label();
            this.listPattern = new System.Windows.Forms.ListBox();
            this.btnChoose = new System.Windows.Forms.Button();
            this.newpattern = new System.Windows.Forms.TextBox();
            this.btnAdd = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblcurrent
            // 
            this.lblcurrent.AutoSize = true;
            this.lblcurrent.Location = new System.Drawing.Point(12, 15);
            this.lblcurrent.Name = "lblcurrent";
            this.lblcurrent.Size = new System.Drawing.Size(41, 13);
            this.lblcurrent.Text = "Pattern";
            // 
            // lt1
            // 
            lt1.Location = new System.Drawing.Point(80, 12);
            lt1.Name = "lt1";
            lt1.ReadOnly = true;
            lt1.Size = new System.Drawing.Size(200, 20);
            lt1.TabIndex = 0;
            // 
            // listPattern
            // 
            this.listPattern.Location = new System.Drawing.Point(12, 44);
            this.listPattern.Name = "listPattern";
            this.listPattern.Size = new System.Drawing.Size(268, 160);
            this.listPattern.TabIndex = 1;
            this.listPattern.DoubleClick += new System.EventHandler(this.btnChoose_Click);
            // 
            // btnChoose
            // 
            this.btnChoose.Location = new System.Drawing.Point(195, 210);
            this.btnChoose.Name = "btnChoose";
            this.btnChoose.Size = new System.Drawing.Size(85, 25);
            this.btnChoose.TabIndex = 2;
            this.btnChoose.Text = "Choose";
            this.btnChoose.UseVisualStyleBackColor = true;
            this.btnChoose.Click += new System.EventHandler(this.btnChoose_Click);
            // 
            // newpattern
            // 
            this.newpattern.Location = new System.Drawing.Point(12, 250);
            this.newpattern.Name = "newpattern";
            this.newpattern.Size = new System.Drawing.Size(177, 20);
            this.newpattern.TabIndex = 3;
            // 
            // btnAdd
            // 
            this.btnAdd.Location = new System.Drawing.Point(195, 247);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(85, 25);
            this.btnAdd.TabIndex = 4;
            this.btnAdd.Text = "Add";
            this.btnAdd.UseVisualStyleBackColor = true;
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // Pattern
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(294, 286);
            this.Controls.Add(this.btnAdd);
            this.Controls.Add(this.newpattern);
            this.Controls.Add(this.btnChoose);
            this.Controls.Add(this.listPattern);
            this.Controls.Add(lt1);
            this.Controls.Add(this.lblcurrent);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Pattern";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Pattern";
            this.Load += new System.EventHandler(this.Pattern_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lblcurrent;
        public System.Windows.Forms.ListBox listPattern;
        public System.Windows.Forms.Button btnChoose;
        public System.Windows.Forms.TextBox newpattern;
        public System.Windows.Forms.Button btnAdd;
    }
}
