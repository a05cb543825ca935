namespace User
{
    partial class Import1
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Import1));
            this.dg = new System.Windows.Forms.DataGridView();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.btnbrowse = new System.Windows.Forms.Button();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.btnClear = new System.Windows.Forms.Button();
            this.count = new System.Windows.Forms.TextBox();
            this.btndatadetails = new System.Windows.Forms.Button();
            this.btnload = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dg)).BeginInit();
            this.SuspendLayout();
            // 
            // dg
            // 
            resources.ApplyResources(this.dg, "dg");
            this.dg.AllowUserToAddRows = false;
            this.dg.AllowUserToDeleteRows = false;
            this.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dg.Name = "dg";
            this.dg.ReadOnly = true;
            // 
            // textBox1
            // 
            resources.ApplyResources(this.textBox1, "textBox1");
            this.textBox1.Name = "textBox1";
            // 
            // btnbrowse
            // 
            resources.ApplyResources(this.btnbrowse, "btnbrowse");
            this.btnbrowse.Name = "btnbrowse";
            this.btnbrowse.UseVisualStyleBackColor = true;
            this.btnbrowse.Click += new System.EventHandler(this.btnbrowse_Click);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            resources.ApplyResources(this.openFileDialog1, "openFileDialog1");
            // 
            // btnClear
            // 
            resources.ApplyResources(this.btnClear, "btnClear");
            this.btnClear.Name = "btnClear";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // count
            // 
            resources.ApplyResources(this.count, "count");
            this.count.Name = "count";
            // 
            // btndatadetails
            // 
            resources.ApplyResources(this.btndatadetails, "btndatadetails");
            this.btndatadetails.Image = global::User.Properties.Resources.save;
            this.btndatadetails.Name = "btndatadetails";
            this.btndatadetails.UseVisualStyleBackColor = true;
            this.btndatadetails.Click += new System.EventHandler(this.btndatadetails_Click);
            // 
            // btnload
            // 
            resources.ApplyResources(this.btnload, "btnload");
            this.btnload.Name = "btnload";
            this.btnload.UseVisualStyleBackColor = true;
            this.btnload.Click += new System.EventHandler(this.btnload_Click);
            // 
            // Import1
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.WhiteSmoke;
            this.Controls.Add(this.count);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.btndatadetails);
            this.Controls.Add(this.btnload);
            this.Controls.Add(this.btnbrowse);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.dg);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.Name = "Import1";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.Import1_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dg)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.DataGridView dg;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.Button btnbrowse;
        private System.Windows.Forms.Button btnload;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.Button btndatadetails;
        private System.Windows.Forms.Button btnClear;
        private System.Windows.Forms.TextBox count;
    }
}
