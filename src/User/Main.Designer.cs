namespace User
{
    partial class Main
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // the static grids and buttons are shared with the other forms: they stay alive when this window closes
            this.tabData.Controls.Remove(dgdata1);
            this.tabHistory.Controls.Remove(dghistory1);
            this.tabStorage.Controls.Remove(storagedata1);
            this.tabStorageHistory.Controls.Remove(storagehistory1);
            this.panel1.Controls.Remove(btn1);
            this.panel1.Controls.Remove(restart);
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.menuContacts = new System.Windows.Forms.ToolStripMenuItem();
            this.menuStorage = new System.Windows.Forms.ToolStripMenuItem();
            this.menuLogs = new System.Windows.Forms.ToolStripMenuItem();
            this.menuSettings = new System.Windows.Forms.ToolStripMenuItem();
            this.menuDataInterface = new System.Windows.Forms.ToolStripMenuItem();
            this.menuDataActivity = new System.Windows.Forms.ToolStripMenuItem();
            this.menuDataHistory = new System.Windows.Forms.ToolStripMenuItem();
            this.menuContactsAdmin = new System.Windows.Forms.ToolStripMenuItem();
            this.menuCompany = new System.Windows.Forms.ToolStripMenuItem();
            this.menuText = new System.Windows.Forms.ToolStripMenuItem();
            this.menuImport = new System.Windows.Forms.ToolStripMenuItem();
            this.menuStorageInterface = new System.Windows.Forms.ToolStripMenuItem();
            this.menuStorageActivity = new System.Windows.Forms.ToolStripMenuItem();
            this.menuStorageHistory = new System.Windows.Forms.ToolStripMenuItem();
            this.menuImport1 = new System.Windows.Forms.ToolStripMenuItem();
            this.menuSentEmail = new System.Windows.Forms.ToolStripMenuItem();
            this.menuTimeFrame = new System.Windows.Forms.ToolStripMenuItem();
            this.menuPattern = new System.Windows.Forms.ToolStripMenuItem();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabData = new System.Windows.Forms.TabPage();
            this.tabHistory = new System.Windows.Forms.TabPage();
            this.tabStorage = new System.Windows.Forms.TabPage();
            this.tabStorageHistory = new System.Windows.Forms.TabPage();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblpattern = new System.Windows.Forms.Label();
            this.menuStrip1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabData.SuspendLayout();
            this.tabHistory.SuspendLayout();
            this.tabStorage.SuspendLayout();
            this.tabStorageHistory.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(dgdata1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(dghistory1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(storagedata1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(storagehistory1)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuContacts,
            this.menuStorage,
            this.menuLogs,
            this.menuSettings});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(1000, 24);
            this.menuStrip1.TabIndex = 0;
            // 
            // menuContacts
            // 
            this.menuContacts.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuDataInterface,
            this.menuDataActivity,
            this.menuDataHistory,
            this.menuContactsAdmin,
            this.menuCompany,
            this.menuText,
            this.menuImport});
            this.menuContacts.Name = "menuContacts";
            this.menuContacts.Size = new System.Drawing.Size(70, 20);
            this.menuContacts.Text = "Contacts";
            // 
            // menuStorage
            // 
            this.menuStorage.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuStorageInterface,
            this.menuStorageActivity,
            this.menuStorageHistory,
            this.menuImport1});
            this.menuStorage.Name = "menuStorage";
            this.menuStorage.Size = new System.Drawing.Size(70, 20);
            this.menuStorage.Text = "Storage";
            // 
            // menuLogs
            // 
            this.menuLogs.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuSentEmail,
            this.menuTimeFrame});
            this.menuLogs.Name = "menuLogs";
            this.menuLogs.Size = new System.Drawing.Size(70, 20);
            this.menuLogs.Text = "Logs";
            // 
            // menuSettings
            // 
            this.menuSettings.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuPattern});
            this.menuSettings.Name = "menuSettings";
            this.menuSettings.Size = new System.Drawing.Size(70, 20);
            this.menuSettings.Text = "Settings";
            // 
            // menuDataInterface
            // 
            this.menuDataInterface.Name = "menuDataInterface";
            this.menuDataInterface.Size = new System.Drawing.Size(180, 22);
            this.menuDataInterface.Text = "Records";
            this.menuDataInterface.Click += new System.EventHandler(this.menuDataInterface_Click);
            // 
            // menuDataActivity
            // 
            this.menuDataActivity.Name = "menuDataActivity";
            this.menuDataActivity.Size = new System.Drawing.Size(180, 22);
            this.menuDataActivity.Text = "Activities";
            this.menuDataActivity.Click += new System.EventHandler(this.menuDataActivity_Click);
            // 
            // menuDataHistory
            // 
            this.menuDataHistory.Name = "menuDataHistory";
            this.menuDataHistory.Size = new System.Drawing.Size(180, 22);
            this.menuDataHistory.Text = "History";
            this.menuDataHistory.Click += new System.EventHandler(this.menuDataHistory_Click);
            // 
            // menuContactsAdmin
            // 
            this.menuContactsAdmin.Name = "menuContactsAdmin";
            this.menuContactsAdmin.Size = new System.Drawing.Size(180, 22);
            this.menuContactsAdmin.Text = "Contacts";
            this.menuContactsAdmin.Click += new System.EventHandler(this.menuContactsAdmin_Click);
            // 
            // menuCompany
            // 
            this.menuCompany.Name = "menuCompany";
            this.menuCompany.Size = new System.Drawing.Size(180, 22);
            this.menuCompany.Text = "Companies";
            this.menuCompany.Click += new System.EventHandler(this.menuCompany_Click);
            // 
            // menuText
            // 
            this.menuText.Name = "menuText";
            this.menuText.Size = new System.Drawing.Size(180, 22);
            this.menuText.Text = "Texts";
            this.menuText.Click += new System.EventHandler(this.menuText_Click);
            // 
            // menuImport
            // 
            this.menuImport.Name = "menuImport";
            this.menuImport.Size = new System.Drawing.Size(180, 22);
            this.menuImport.Text = "Import";
            this.menuImport.Click += new System.EventHandler(this.menuImport_Click);
            // 
            // menuStorageInterface
            // 
            this.menuStorageInterface.Name = "menuStorageInterface";
            this.menuStorageInterface.Size = new System.Drawing.Size(180, 22);
            this.menuStorageInterface.Text = "Storage";
            this.menuStorageInterface.Click += new System.EventHandler(this.menuStorageInterface_Click);
            // 
            // menuStorageActivity
            // 
            this.menuStorageActivity.Name = "menuStorageActivity";
            this.menuStorageActivity.Size = new System.Drawing.Size(180, 22);
            this.menuStorageActivity.Text = "Storage activities";
            this.menuStorageActivity.Click += new System.EventHandler(this.menuStorageActivity_Click);
            // 
            // menuStorageHistory
            // 
            this.menuStorageHistory.Name = "menuStorageHistory";
            this.menuStorageHistory.Size = new System.Drawing.Size(180, 22);
            this.menuStorageHistory.Text = "Storage history";
            this.menuStorageHistory.Click += new System.EventHandler(this.menuStorageHistory_Click);
            // 
            // menuImport1
            // 
            this.menuImport1.Name = "menuImport1";
            this.menuImport1.Size = new System.Drawing.Size(180, 22);
            this.menuImport1.Text = "Import";
            this.menuImport1.Click += new System.EventHandler(this.menuImport1_Click);
            // 
            // menuSentEmail
            // 
            this.menuSentEmail.Name = "menuSentEmail";
            this.menuSentEmail.Size = new System.Drawing.Size(180, 22);
            this.menuSentEmail.Text = "Sent e-mail";
            this.menuSentEmail.Click += new System.EventHandler(this.menuSentEmail_Click);
            // 
            // menuTimeFrame
            // 
            this.menuTimeFrame.Name = "menuTimeFrame";
            this.menuTimeFrame.Size = new System.Drawing.Size(180, 22);
            this.menuTimeFrame.Text = "Login log";
            this.menuTimeFrame.Click += new System.EventHandler(this.menuTimeFrame_Click);
            // 
            // menuPattern
            // 
            this.menuPattern.Name = "menuPattern";
            this.menuPattern.Size = new System.Drawing.Size(180, 22);
            this.menuPattern.Text = "Pattern";
            this.menuPattern.Click += new System.EventHandler(this.menuPattern_Click);
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabData);
            this.tabControl1.Controls.Add(this.tabHistory);
            this.tabControl1.Controls.Add(this.tabStorage);
            this.tabControl1.Controls.Add(this.tabStorageHistory);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.Location = new System.Drawing.Point(0, 56);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(1000, 544);
            this.tabControl1.TabIndex = 2;
            // 
            // tabData
            // 
            this.tabData.Controls.Add(dgdata1);
            this.tabData.Location = new System.Drawing.Point(4, 22);
            this.tabData.Name = "tabData";
            this.tabData.Size = new System.Drawing.Size(992, 518);
            this.tabData.TabIndex = 0;
            this.tabData.Text = "Records";
            this.tabData.UseVisualStyleBackColor = true;
            // 
            // dgdata1
            // 
            dgdata1.AllowUserToAddRows = false;
            dgdata1.AllowUserToDeleteRows = false;
            dgdata1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dgdata1.Dock = System.Windows.Forms.DockStyle.Fill;
            dgdata1.Location = new System.Drawing.Point(0, 0);
            dgdata1.Name = "dgdata1";
            dgdata1.ReadOnly = true;
            dgdata1.Size = new System.Drawing.Size(992, 518);
            dgdata1.TabIndex = 0;
            // 
            // tabHistory
            // 
            this.tabHistory.Controls.Add(dghistory1);
            this.tabHistory.Location = new System.Drawing.Point(4, 22);
            this.tabHistory.Name = "tabHistory";
            this.tabHistory.Size = new System.Drawing.Size(992, 518);
            this.tabHistory.TabIndex = 1;
            this.tabHistory.Text = "History";
            this.tabHistory.UseVisualStyleBackColor = true;
            // 
            // dghistory1
            // 
            dghistory1.AllowUserToAddRows = false;
            dghistory1.AllowUserToDeleteRows = false;
            dghistory1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dghistory1.Dock = System.Windows.Forms.DockStyle.Fill;
            dghistory1.Location = new System.Drawing.Point(0, 0);
            dghistory1.Name = "dghistory1";
            dghistory1.ReadOnly = true;
            dghistory1.Size = new System.Drawing.Size(992, 518);
            dghistory1.TabIndex = 0;
            // 
            // tabStorage
            // 
            this.tabStorage.Controls.Add(storagedata1);
            this.tabStorage.Location = new System.Drawing.Point(4, 22);
            this.tabStorage.Name = "tabStorage";
            this.tabStorage.Size = new System.Drawing.Size(992, 518);
            this.tabStorage.TabIndex = 2;
            this.tabStorage.Text = "Storage";
            this.tabStorage.UseVisualStyleBackColor = true;
            // 
            // storagedata1
            // 
            storagedata1.AllowUserToAddRows = false;
            storagedata1.AllowUserToDeleteRows = false;
            storagedata1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            storagedata1.Dock = System.Windows.Forms.DockStyle.Fill;
            storagedata1.Location = new System.Drawing.Point(0, 0);
            storagedata1.Name = "storagedata1";
            storagedata1.ReadOnly = true;
            storagedata1.Size = new System.Drawing.Size(992, 518);
            storagedata1.TabIndex = 0;
            // 
            // tabStorageHistory
            // 
            this.tabStorageHistory.Controls.Add(storagehistory1);
            this.tabStorageHistory.Location = new System.Drawing.Point(4, 22);
            this.tabStorageHistory.Name = "tabStorageHistory";
            this.tabStorageHistory.Size = new System.Drawing.Size(992, 518);
            this.tabStorageHistory.TabIndex = 3;
            this.tabStorageHistory.Text = "Storage history";
            this.tabStorageHistory.UseVisualStyleBackColor = true;
            // 
            // storagehistory1
            // 
            storagehistory1.AllowUserToAddRows = false;
            storagehistory1.AllowUserToDeleteRows = false;
            storagehistory1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            storagehistory1.Dock = System.Windows.Forms.DockStyle.Fill;
            storagehistory1.Location = new System.Drawing.Point(0, 0);
            storagehistory1.Name = "storagehistory1";
            storagehistory1.ReadOnly = true;
            storagehistory1.Size = new System.Drawing.Size(992, 518);
            storagehistory1.TabIndex = 0;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lblpattern);
            this.panel1.Controls.Add(btn1);
            this.panel1.Controls.Add(restart);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 24);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(1000, 32);
            this.panel1.TabIndex = 1;
            // 
            // lblpattern
            // 
            this.lblpattern.AutoSize = true;
            this.lblpattern.Location = new System.Drawing.Point(200, 10);
            this.lblpattern.Name = "lblpattern";
            this.lblpattern.Size = new System.Drawing.Size(0, 13);
            // 
            // btn1
            // 
            btn1.Location = new System.Drawing.Point(4, 4);
            btn1.Name = "btn1";
            btn1.Size = new System.Drawing.Size(85, 24);
            btn1.TabIndex = 0;
            btn1.Text = "Refresh";
            btn1.UseVisualStyleBackColor = true;
            btn1.Click += new System.EventHandler(this.btn1_Click);
            // 
            // restart
            // 
            restart.Location = new System.Drawing.Point(95, 4);
            restart.Name = "restart";
            restart.Size = new System.Drawing.Size(85, 24);
            restart.TabIndex = 1;
            restart.Text = "Restart";
            restart.UseVisualStyleBackColor = true;
            restart.Click += new System.EventHandler(this.restart_Click);
            // 
            // Main
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1000, 600);
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "Main";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Main";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Main_FormClosed);
            this.Load += new System.EventHandler(this.Main_Load);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(dgdata1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(dghistory1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(storagedata1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(storagehistory1)).EndInit();
            this.tabData.ResumeLayout(false);
            this.tabHistory.ResumeLayout(false);
            this.tabStorage.ResumeLayout(false);
            this.tabStorageHistory.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem menuContacts;
        private System.Windows.Forms.ToolStripMenuItem menuStorage;
        private System.Windows.Forms.ToolStripMenuItem menuLogs;
        private System.Windows.Forms.ToolStripMenuItem menuSettings;
        public System.Windows.Forms.ToolStripMenuItem menuDataInterface;
        public System.Windows.Forms.ToolStripMenuItem menuDataActivity;
        public System.Windows.Forms.ToolStripMenuItem menuDataHistory;
        public System.Windows.Forms.ToolStripMenuItem menuContactsAdmin;
        public System.Windows.Forms.ToolStripMenuItem menuCompany;
        public System.Windows.Forms.ToolStripMenuItem menuText;
        public System.Windows.Forms.ToolStripMenuItem menuImport;
        public System.Windows.Forms.ToolStripMenuItem menuStorageInterface;
        public System.Windows.Forms.ToolStripMenuItem menuStorageActivity;
        public System.Windows.Forms.ToolStripMenuItem menuStorageHistory;
        public System.Windows.Forms.ToolStripMenuItem menuImport1;
        public System.Windows.Forms.ToolStripMenuItem menuSentEmail;
        public System.Windows.Forms.ToolStripMenuItem menuTimeFrame;
        public System.Windows.Forms.ToolStripMenuItem menuPattern;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabData;
        private System.Windows.Forms.TabPage tabHistory;
        private System.Windows.Forms.TabPage tabStorage;
        private System.Windows.Forms.TabPage tabStorageHistory;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label lblpattern;
    }
}
