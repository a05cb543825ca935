namespace User
{
    partial class FilterS2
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FilterS2));
            this.gb1 = new System.Windows.Forms.GroupBox();
            this.t24 = new System.Windows.Forms.RadioButton();
            this.t43 = new System.Windows.Forms.RadioButton();
            this.t23 = new System.Windows.Forms.RadioButton();
            this.t25 = new System.Windows.Forms.RadioButton();
            this.t26 = new System.Windows.Forms.RadioButton();
            this.t19 = new System.Windows.Forms.RadioButton();
            this.t18 = new System.Windows.Forms.RadioButton();
            this.t42 = new System.Windows.Forms.RadioButton();
            this.t17 = new System.Windows.Forms.RadioButton();
            this.t16 = new System.Windows.Forms.RadioButton();
            this.t27 = new System.Windows.Forms.RadioButton();
            this.t15 = new System.Windows.Forms.RadioButton();
            this.t14 = new System.Windows.Forms.RadioButton();
            this.t28 = new System.Windows.Forms.RadioButton();
            this.t13 = new System.Windows.Forms.RadioButton();
            this.t12 = new System.Windows.Forms.RadioButton();
            this.t41 = new System.Windows.Forms.RadioButton();
            this.t11 = new System.Windows.Forms.RadioButton();
            this.t10 = new System.Windows.Forms.RadioButton();
            this.t29 = new System.Windows.Forms.RadioButton();
            this.t9 = new System.Windows.Forms.RadioButton();
            this.t30 = new System.Windows.Forms.RadioButton();
            this.t8 = new System.Windows.Forms.RadioButton();
            this.t7 = new System.Windows.Forms.RadioButton();
            this.t40 = new System.Windows.Forms.RadioButton();
            this.t6 = new System.Windows.Forms.RadioButton();
            this.t5 = new System.Windows.Forms.RadioButton();
            this.t31 = new System.Windows.Forms.RadioButton();
            this.t4 = new System.Windows.Forms.RadioButton();
            this.t3 = new System.Windows.Forms.RadioButton();
            this.t32 = new System.Windows.Forms.RadioButton();
            this.t2 = new System.Windows.Forms.RadioButton();
            this.t1 = new System.Windows.Forms.RadioButton();
            this.t37 = new System.Windows.Forms.RadioButton();
            this.t36 = new System.Windows.Forms.RadioButton();
            this.t35 = new System.Windows.Forms.RadioButton();
            this.t33 = new System.Windows.Forms.RadioButton();
            this.t38 = new System.Windows.Forms.RadioButton();
            this.t34 = new System.Windows.Forms.RadioButton();
            this.t39 = new System.Windows.Forms.RadioButton();
            this.gb1.SuspendLayout();
            this.SuspendLayout();
            // 
            // gb1
            // 
            resources.ApplyResources(this.gb1, "gb1");
            this.gb1.Controls.Add(this.t24);
            this.gb1.Controls.Add(this.t43);
            this.gb1.Controls.Add(this.t23);
            this.gb1.Controls.Add(this.t25);
            this.gb1.Controls.Add(this.t26);
            this.gb1.Controls.Add(this.t19);
            this.gb1.Controls.Add(this.t18);
            this.gb1.Controls.Add(this.t42);
            this.gb1.Controls.Add(this.t17);
            this.gb1.Controls.Add(this.t16);
            this.gb1.Controls.Add(this.t27);
            this.gb1.Controls.Add(this.t15);
            this.gb1.Controls.Add(this.t14);
            this.gb1.Controls.Add(this.t28);
            this.gb1.Controls.Add(this.t13);
            this.gb1.Controls.Add(this.t12);
            this.gb1.Controls.Add(this.t41);
            this.gb1.Controls.Add(this.t11);
            this.gb1.Controls.Add(this.t10);
            this.gb1.Controls.Add(this.t29);
            this.gb1.Controls.Add(this.t9);
            this.gb1.Controls.Add(this.t30);
            this.gb1.Controls.Add(this.t8);
            this.gb1.Controls.Add(this.t7);
            this.gb1.Controls.Add(this.t40);
            this.gb1.Controls.Add(this.t6);
            this.gb1.Controls.Add(this.t5);
            this.gb1.Controls.Add(this.t31);
            this.gb1.Controls.Add(this.t4);
            this.gb1.Controls.Add(this.t3);
            this.gb1.Controls.Add(this.t32);
            this.gb1.Controls.Add(this.t2);
            this.gb1.Controls.Add(this.t1);
            this.gb1.Controls.Add(this.t37);
            this.gb1.Controls.Add(this.t36);
            this.gb1.Controls.Add(this.t35);
            this.gb1.Controls.Add(this.t33);
            this.gb1.Controls.Add(this.t38);
            this.gb1.Controls.Add(this.t34);
            this.gb1.Controls.Add(this.t39);
            this.gb1.Name = "gb1";
            this.gb1.TabStop = false;
            // 
            // t24
            // 
            resources.ApplyResources(this.t24, "t24");
            this.t24.Name = "t24";
            this.t24.TabStop = true;
            this.t24.UseVisualStyleBackColor = true;
            // 
            // t43
            // 
            resources.ApplyResources(this.t43, "t43");
            this.t43.Name = "t43";
            this.t43.TabStop = true;
            this.t43.UseVisualStyleBackColor = true;
            // 
            // t23
            // 
            resources.ApplyResources(this.t23, "t23");
            this.t23.Name = "t23";
            this.t23.TabStop = true;
            this.t23.UseVisualStyleBackColor = true;
            // 
            // t25
            // 
            resources.ApplyResources(this.t25, "t25");
            this.t25.Name = "t25";
            this.t25.TabStop = true;
            this.t25.UseVisualStyleBackColor = true;
            // 
            // t26
            // 
            resources.ApplyResources(this.t26, "t26");
            this.t26.Name = "t26";
            this.t26.TabStop = true;
            this.t26.UseVisualStyleBackColor = true;
            // 
            // t19
            // 
            resources.ApplyResources(this.t19, "t19");
            this.t19.Name = "t19";
            this.t19.TabStop = true;
            this.t19.UseVisualStyleBackColor = true;
            // 
            // t18
            // 
            resources.ApplyResources(this.t18, "t18");
            this.t18.Name = "t18";
            this.t18.TabStop = true;
            this.t18.UseVisualStyleBackColor = true;
            // 
            // t42
            // 
            resources.ApplyResources(this.t42, "t42");
            this.t42.Name = "t42";
            this.t42.TabStop = true;
            this.t42.UseVisualStyleBackColor = true;
            // 
            // t17
            // 
            resources.ApplyResources(this.t17, "t17");
            this.t17.Name = "t17";
            this.t17.TabStop = true;
            this.t17.UseVisualStyleBackColor = true;
            // 
            // t16
            // 
            resources.ApplyResources(this.t16, "t16");
            this.t16.Name = "t16";
            this.t16.TabStop = true;
            this.t16.UseVisualStyleBackColor = true;
            // 
            // t27
            // 
            resources.ApplyResources(this.t27, "t27");
            this.t27.Name = "t27";
            this.t27.TabStop = true;
            this.t27.UseVisualStyleBackColor = true;
            // 
            // t15
            // 
            resources.ApplyResources(this.t15, "t15");
            this.t15.Name = "t15";
            this.t15.TabStop = true;
            this.t15.UseVisualStyleBackColor = true;
            // 
            // t14
            // 
            resources.ApplyResources(this.t14, "t14");
            this.t14.Name = "t14";
            this.t14.TabStop = true;
            this.t14.UseVisualStyleBackColor = true;
            // 
            // t28
            // 
            resources.ApplyResources(this.t28, "t28");
            this.t28.Name = "t28";
            this.t28.TabStop = true;
            this.t28.UseVisualStyleBackColor = true;
            // 
            // t13
            // 
            resources.ApplyResources(this.t13, "t13");
            this.t13.Name = "t13";
            this.t13.TabStop = true;
            this.t13.UseVisualStyleBackColor = true;
            // 
            // t12
            // 
            resources.ApplyResources(this.t12, "t12");
            this.t12.Name = "t12";
            this.t12.TabStop = true;
            this.t12.UseVisualStyleBackColor = true;
            // 
            // t41
            // 
            resources.ApplyResources(this.t41, "t41");
            this.t41.Name = "t41";
            this.t41.TabStop = true;
            this.t41.UseVisualStyleBackColor = true;
            // 
            // t11
            // 
            resources.ApplyResources(this.t11, "t11");
            this.t11.Name = "t11";
            this.t11.TabStop = true;
            this.t11.UseVisualStyleBackColor = true;
            // 
            // t10
            // 
            resources.ApplyResources(this.t10, "t10");
            this.t10.Name = "t10";
            this.t10.TabStop = true;
            this.t10.UseVisualStyleBackColor = true;
            // 
            // t29
            // 
            resources.ApplyResources(this.t29, "t29");
            this.t29.Name = "t29";
            this.t29.TabStop = true;
            this.t29.UseVisualStyleBackColor = true;
            // 
            // t9
            // 
            resources.ApplyResources(this.t9, "t9");
            this.t9.Name = "t9";
            this.t9.TabStop = true;
            this.t9.UseVisualStyleBackColor = true;
            // 
            // t30
            // 
            resources.ApplyResources(this.t30, "t30");
            this.t30.Name = "t30";
            this.t30.TabStop = true;
            this.t30.UseVisualStyleBackColor = true;
            // 
            // t8
            // 
            resources.ApplyResources(this.t8, "t8");
            this.t8.Name = "t8";
            this.t8.TabStop = true;
            this.t8.UseVisualStyleBackColor = true;
            // 
            // t7
            // 
            resources.ApplyResources(this.t7, "t7");
            this.t7.Name = "t7";
            this.t7.TabStop = true;
            this.t7.UseVisualStyleBackColor = true;
            // 
            // t40
            // 
            resources.ApplyResources(this.t40, "t40");
            this.t40.Name = "t40";
            this.t40.TabStop = true;
            this.t40.UseVisualStyleBackColor = true;
            // 
            // t6
            // 
            resources.ApplyResources(this.t6, "t6");
            this.t6.Name = "t6";
            this.t6.TabStop = true;
            this.t6.UseVisualStyleBackColor = true;
            // 
            // t5
            // 
            resources.ApplyResources(this.t5, "t5");
            this.t5.Name = "t5";
            this.t5.TabStop = true;
            this.t5.UseVisualStyleBackColor = true;
            // 
            // t31
            // 
            resources.ApplyResources(this.t31, "t31");
            this.t31.Name = "t31";
            this.t31.TabStop = true;
            this.t31.UseVisualStyleBackColor = true;
            // 
            // t4
            // 
            resources.ApplyResources(this.t4, "t4");
            this.t4.Name = "t4";
            this.t4.TabStop = true;
            this.t4.UseVisualStyleBackColor = true;
            // 
            // t3
            // 
            resources.ApplyResources(this.t3, "t3");
            this.t3.Name = "t3";
            this.t3.TabStop = true;
            this.t3.UseVisualStyleBackColor = true;
            // 
            // t32
            // 
            resources.ApplyResources(this.t32, "t32");
            this.t32.Name = "t32";
            this.t32.TabStop = true;
            this.t32.UseVisualStyleBackColor = true;
            // 
            // t2
            // 
            resources.ApplyResources(this.t2, "t2");
            this.t2.Name = "t2";
            this.t2.TabStop = true;
            this.t2.UseVisualStyleBackColor = true;
            // 
            // t1
            // 
            resources.ApplyResources(this.t1, "t1");
            this.t1.Name = "t1";
            this.t1.TabStop = true;
            this.t1.UseVisualStyleBackColor = true;
            // 
            // t37
            // 
            resources.ApplyResources(this.t37, "t37");
            this.t37.Name = "t37";
            this.t37.TabStop = true;
            this.t37.UseVisualStyleBackColor = true;
            // 
            // t36
            // 
            resources.ApplyResources(this.t36, "t36");
            this.t36.Name = "t36";
            this.t36.TabStop = true;
            this.t36.UseVisualStyleBackColor = true;
            // 
            // t35
            // 
            resources.ApplyResources(this.t35, "t35");
            this.t35.Name = "t35";
            this.t35.TabStop = true;
            this.t35.UseVisualStyleBackColor = true;
            // 
            // t33
            // 
            resources.ApplyResources(this.t33, "t33");
            this.t33.Name = "t33";
            this.t33.TabStop = true;
            this.t33.UseVisualStyleBackColor = true;
            // 
            // t38
            // 
            resources.ApplyResources(this.t38, "t38");
            this.t38.Name = "t38";
            this.t38.TabStop = true;
            this.t38.UseVisualStyleBackColor = true;
            // 
            // t34
            // 
            resources.ApplyResources(this.t34, "t34");
            this.t34.Name = "t34";
            this.t34.TabStop = true;
            this.t34.UseVisualStyleBackColor = true;
            // 
            // t39
            // 
            resources.ApplyResources(this.t39, "t39");
            this.t39.Name = "t39";
            this.t39.TabStop = true;
            this.t39.UseVisualStyleBackColor = true;
            // 
            // FilterS2
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.gb1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FilterS2";
            this.ShowIcon = false;
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FilterS2_FormClosed);
            this.Load += new System.EventHandler(this.FilterS2_Load);
            this.gb1.ResumeLayout(false);
            this.gb1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox gb1;
        private System.Windows.Forms.RadioButton t24;
        private System.Windows.Forms.RadioButton t43;
        private System.Windows.Forms.RadioButton t23;
        private System.Windows.Forms.RadioButton t25;
        private System.Windows.Forms.RadioButton t26;
        private System.Windows.Forms.RadioButton t19;
        private System.Windows.Forms.RadioButton t18;
        private System.Windows.Forms.RadioButton t42;
        private System.Windows.Forms.RadioButton t17;
        private System.Windows.Forms.RadioButton t16;
        private System.Windows.Forms.RadioButton t27;
        private System.Windows.Forms.RadioButton t15;
        private System.Windows.Forms.RadioButton t14;
        private System.Windows.Forms.RadioButton t28;
        private System.Windows.Forms.RadioButton t13;
        private System.Windows.Forms.RadioButton t12;
        private System.Windows.Forms.RadioButton t41;
        private System.Windows.Forms.RadioButton t11;
        private System.Windows.Forms.RadioButton t10;
        private System.Windows.Forms.RadioButton t29;
        private System.Windows.Forms.RadioButton t9;
        private System.Windows.Forms.RadioButton t30;
        private System.Windows.Forms.RadioButton t8;
        private System.Windows.Forms.RadioButton t7;
        private System.Windows.Forms.RadioButton t40;
        private System.Windows.Forms.RadioButton t6;
        private System.Windows.Forms.RadioButton t5;
        private System.Windows.Forms.RadioButton t31;
        private System.Windows.Forms.RadioButton t4;
        private System.Windows.Forms.RadioButton t3;
        private System.Windows.Forms.RadioButton t32;
        private System.Windows.Forms.RadioButton t2;
        private System.Windows.Forms.RadioButton t1;
        private System.Windows.Forms.RadioButton t37;
        private System.Windows.Forms.RadioButton t36;
        private System.Windows.Forms.RadioButton t35;
        private System.Windows.Forms.RadioButton t33;
        private System.Windows.Forms.RadioButton t38;
        private System.Windows.Forms.RadioButton t34;
        private System.Windows.Forms.RadioButton t39;
    }
}
