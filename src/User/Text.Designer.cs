namespace User
{
    partial class Text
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Text));
            this.listtextname = new System.Windows.Forms.ListBox();
            this.label1 = new System.Windows.Forms.Label();
            this.pattern = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.richtext = new System.Windows.Forms.RichTextBox();
            this.textname = new System.Windows.Forms.TextBox();
            this.patternID = new System.Windows.Forms.TextBox();
            this.ID = new System.Windows.Forms.TextBox();
            this.textname1 = new System.Windows.Forms.TextBox();
            this.richtext1 = new System.Windows.Forms.RichTextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.end = new System.Windows.Forms.Button();
            this.btnAdd = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnDelete = new System.Windows.Forms.Button();
            this.add = new System.Windows.Forms.Button();
            this.save = new System.Windows.Forms.Button();
            this.delete = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // listtextname
            // 
            resources.ApplyResources(this.listtextname, "listtextname");
            this.listtextname.FormattingEnabled = true;
            this.listtextname.Name = "listtextname";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // pattern
            // 
            resources.ApplyResources(this.pattern, "pattern");
            this.pattern.FormattingEnabled = true;
            this.pattern.Name = "pattern";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // richtext
            // 
            resources.ApplyResources(this.richtext, "richtext");
            this.richtext.BackColor = System.Drawing.Color.White;
            this.richtext.Name = "richtext";
            this.richtext.MouseDown += new System.Windows.Forms.MouseEventHandler(this.richtext_MouseDown);
            // 
            // textname
            // 
            resources.ApplyResources(this.textname, "textname");
            this.textname.Name = "textname";
            // 
            // patternID
            // 
            resources.ApplyResources(this.patternID, "patternID");
            this.patternID.Name = "patternID";
            this.patternID.TextChanged += new System.EventHandler(this.patternID_TextChanged);
            // 
            // ID
            // 
            resources.ApplyResources(this.ID, "ID");
            this.ID.Name = "ID";
            // 
            // textname1
            // 
            resources.ApplyResources(this.textname1, "textname1");
            this.textname1.Name = "textname1";
            // 
            // richtext1
            // 
            resources.ApplyResources(this.richtext1, "richtext1");
            this.richtext1.BackColor = System.Drawing.Color.White;
            this.richtext1.Name = "richtext1";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // end
            // 
            resources.ApplyResources(this.end, "end");
            this.end.Image = global::User.Properties.Resources.cancel;
            this.end.Name = "end";
            this.end.UseVisualStyleBackColor = true;
            this.end.Click += new System.EventHandler(this.end_Click);
            // 
            // btnAdd
            // 
            resources.ApplyResources(this.btnAdd, "btnAdd");
            this.btnAdd.BackColor = System.Drawing.Color.Transparent;
            this.btnAdd.Image = global::User.Properties.Resources._new;
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.UseVisualStyleBackColor = false;
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // btnSave
            // 
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.BackColor = System.Drawing.Color.Transparent;
            this.btnSave.Image = global::User.Properties.Resources.change;
            this.btnSave.Name = "btnSave";
            this.btnSave.UseVisualStyleBackColor = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnDelete
            // 
            resources.ApplyResources(this.btnDelete, "btnDelete");
            this.btnDelete.BackColor = System.Drawing.Color.Transparent;
            this.btnDelete.Image = global::User.Properties.Resources.delete;
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.UseVisualStyleBackColor = false;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // add
            // 
            resources.ApplyResources(this.add, "add");
            this.add.BackColor = System.Drawing.Color.Transparent;
            this.add.ForeColor = System.Drawing.Color.Black;
            this.add.Image = global::User.Properties.Resources.add;
            this.add.Name = "add";
            this.add.UseVisualStyleBackColor = false;
            this.add.Click += new System.EventHandler(this.add_Click);
            // 
            // save
            // 
            resources.ApplyResources(this.save, "save");
            this.save.BackColor = System.Drawing.Color.Transparent;
            this.save.ForeColor = System.Drawing.Color.Black;
            this.save.Image = global::User.Properties.Resources.save;
            this.save.Name = "save";
            this.save.UseVisualStyleBackColor = false;
            this.save.Click += new System.EventHandler(this.save_Click);
            // 
            // delete
            // 
            resources.ApplyResources(this.delete, "delete");
            this.delete.BackColor = System.Drawing.Color.Transparent;
            this.delete.Image = global::User.Properties.Resources.delete;
            this.delete.Name = "delete";
            this.delete.UseVisualStyleBackColor = false;
            this.delete.Click += new System.EventHandler(this.delete_Click);
            // 
            // Text
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Lavender;
            this.Controls.Add(this.label3);
            this.Controls.Add(this.ID);
            this.Controls.Add(this.patternID);
            this.Controls.Add(this.end);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.pattern);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.listtextname);
            this.Controls.Add(this.textname);
            this.Controls.Add(this.richtext);
            this.Controls.Add(this.textname1);
            this.Controls.Add(this.richtext1);
            this.Controls.Add(this.btnAdd);
            this.Controls.Add(this.add);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.save);
            this.Controls.Add(this.btnDelete);
            this.Controls.Add(this.delete);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.Name = "Text";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.Text_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.ListBox listtextname;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox pattern;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button end;
        private System.Windows.Forms.Button btnAdd;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnDelete;
        private System.Windows.Forms.Button add;
        private System.Windows.Forms.Button save;
        private System.Windows.Forms.RichTextBox richtext;
        private System.Windows.Forms.TextBox textname;
        private System.Windows.Forms.TextBox patternID;
        private System.Windows.Forms.Button delete;
        private System.Windows.Forms.TextBox ID;
        private System.Windows.Forms.TextBox textname1;
        private System.Windows.Forms.RichTextBox richtext1;
        private System.Windows.Forms.Label label3;
    }
}
