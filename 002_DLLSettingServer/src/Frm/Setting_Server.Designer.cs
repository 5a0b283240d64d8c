namespace DLLSetting_Server.Frm
{
    partial class Setting_Server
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
            this.buttonX1 = new DevComponents.DotNetBar.ButtonX();
            this.groupPanel2 = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.labelX1 = new DevComponents.DotNetBar.LabelX();
            this.Txtlocaldb = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.chk_islocaldb = new System.Windows.Forms.CheckBox();
            this.Lbl_Db_Name_Local = new DevComponents.DotNetBar.LabelX();
            this.Txt_DB_Name_Local = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.Btn_Test_Con_Local = new DevComponents.DotNetBar.ButtonX();
            this.Btn_Clere_Local = new DevComponents.DotNetBar.ButtonX();
            this.Btn_Save_Local = new DevComponents.DotNetBar.ButtonX();
            this.Lbl_Passowrd_Local = new DevComponents.DotNetBar.LabelX();
            this.Txt_Passowrd_Local = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.Lbl_User_Name_Local = new DevComponents.DotNetBar.LabelX();
            this.Txt_User_Name_Local = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.Lbl_Server_Name_Local = new DevComponents.DotNetBar.LabelX();
            this.Txt_Server_Name_Local = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.lbl_PC_Name_Local = new DevComponents.DotNetBar.LabelX();
            this.Txt_PC_Name_Local = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.groupPanel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonX1
            // 
            this.buttonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonX1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.buttonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonX1.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonX1.Location = new System.Drawing.Point(55, 461);
            this.buttonX1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.buttonX1.Name = "buttonX1";
            this.buttonX1.Size = new System.Drawing.Size(414, 50);
            this.buttonX1.TabIndex = 10;
            this.buttonX1.Text = "خروج";
            this.buttonX1.Click += new System.EventHandler(this.buttonX1_Click_1);
            // 
            // groupPanel2
            // 
            this.groupPanel2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.groupPanel2.CanvasColor = System.Drawing.Color.WhiteSmoke;
            this.groupPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.groupPanel2.Controls.Add(this.labelX1);
            this.groupPanel2.Controls.Add(this.Txtlocaldb);
            this.groupPanel2.Controls.Add(this.chk_islocaldb);
            this.groupPanel2.Controls.Add(this.buttonX1);
            this.groupPanel2.Controls.Add(this.Lbl_Db_Name_Local);
            this.groupPanel2.Controls.Add(this.Txt_DB_Name_Local);
            this.groupPanel2.Controls.Add(this.Btn_Test_Con_Local);
            this.groupPanel2.Controls.Add(this.Btn_Clere_Local);
            this.groupPanel2.Controls.Add(this.Btn_Save_Local);
            this.groupPanel2.Controls.Add(this.Lbl_Passowrd_Local);
            this.groupPanel2.Controls.Add(this.Txt_Passowrd_Local);
            this.groupPanel2.Controls.Add(this.Lbl_User_Name_Local);
            this.groupPanel2.Controls.Add(this.Txt_User_Name_Local);
            this.groupPanel2.Controls.Add(this.Lbl_Server_Name_Local);
            this.groupPanel2.Controls.Add(this.Txt_Server_Name_Local);
            this.groupPanel2.Controls.Add(this.lbl_PC_Name_Local);
            this.groupPanel2.Controls.Add(this.Txt_PC_Name_Local);
            this.groupPanel2.DisabledBackColor = System.Drawing.Color.Empty;
            this.groupPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupPanel2.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupPanel2.Location = new System.Drawing.Point(0, 0);
            this.groupPanel2.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.groupPanel2.Name = "groupPanel2";
            this.groupPanel2.Size = new System.Drawing.Size(543, 608);
            this.groupPanel2.Style.BackColor = System.Drawing.Color.WhiteSmoke;
            this.groupPanel2.Style.BackColor2 = System.Drawing.Color.WhiteSmoke;
            this.groupPanel2.Style.BackColorGradientAngle = 90;
            this.groupPanel2.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderBottomWidth = 1;
            this.groupPanel2.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.groupPanel2.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderLeftWidth = 1;
            this.groupPanel2.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderRightWidth = 1;
            this.groupPanel2.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderTopWidth = 1;
            this.groupPanel2.Style.CornerDiameter = 4;
            this.groupPanel2.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.groupPanel2.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center;
            this.groupPanel2.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.groupPanel2.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near;
            this.groupPanel2.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel2.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel2.TabIndex = 10;
            this.groupPanel2.Text = "ضبط إعدادات السيرفر المحلي";
            // 
            // labelX1
            // 
            this.labelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.labelX1.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelX1.Location = new System.Drawing.Point(324, 283);
            this.labelX1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelX1.Name = "labelX1";
            this.labelX1.Size = new System.Drawing.Size(177, 28);
            this.labelX1.TabIndex = 15;
            this.labelX1.Text = "اسم قاعدة البيانات المحلية";
            this.labelX1.TextAlignment = System.Drawing.StringAlignment.Center;
            // 
            // Txtlocaldb
            // 
            this.Txtlocaldb.Border.Class = "TextBoxBorder";
            this.Txtlocaldb.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Txtlocaldb.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Txtlocaldb.Location = new System.Drawing.Point(70, 283);
            this.Txtlocaldb.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Txtlocaldb.Name = "Txtlocaldb";
            this.Txtlocaldb.Size = new System.Drawing.Size(239, 30);
            this.Txtlocaldb.TabIndex = 14;
            this.Txtlocaldb.Text = "SELRALIX.mdf";
            this.Txtlocaldb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // chk_islocaldb
            // 
            this.chk_islocaldb.AutoSize = true;
            this.chk_islocaldb.BackColor = System.Drawing.Color.Transparent;
            this.chk_islocaldb.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chk_islocaldb.Location = new System.Drawing.Point(355, 246);
            this.chk_islocaldb.Name = "chk_islocaldb";
            this.chk_islocaldb.Size = new System.Drawing.Size(96, 27);
            this.chk_islocaldb.TabIndex = 13;
            this.chk_islocaldb.Text = "ربط محلي";
            this.chk_islocaldb.UseVisualStyleBackColor = false;
            // 
            // Lbl_Db_Name_Local
            // 
            this.Lbl_Db_Name_Local.BackColor = System.Drawing.Color.Transparent;
            this.Lbl_Db_Name_Local.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Lbl_Db_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Lbl_Db_Name_Local.Location = new System.Drawing.Point(346, 123);
            this.Lbl_Db_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Lbl_Db_Name_Local.Name = "Lbl_Db_Name_Local";
            this.Lbl_Db_Name_Local.Size = new System.Drawing.Size(129, 28);
            this.Lbl_Db_Name_Local.TabIndex = 12;
            this.Lbl_Db_Name_Local.Text = "اسم قاعدة البيانات";
            this.Lbl_Db_Name_Local.TextAlignment = System.Drawing.StringAlignment.Far;
            // 
            // Txt_DB_Name_Local
            // 
            this.Txt_DB_Name_Local.Border.Class = "TextBoxBorder";
            this.Txt_DB_Name_Local.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Txt_DB_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Txt_DB_Name_Local.Location = new System.Drawing.Point(55, 123);
            this.Txt_DB_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Txt_DB_Name_Local.Name = "Txt_DB_Name_Local";
            this.Txt_DB_Name_Local.Size = new System.Drawing.Size(283, 30);
            this.Txt_DB_Name_Local.TabIndex = 11;
            this.Txt_DB_Name_Local.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Btn_Test_Con_Local
            // 
            this.Btn_Test_Con_Local.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.Btn_Test_Con_Local.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.Btn_Test_Con_Local.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.Btn_Test_Con_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Btn_Test_Con_Local.Location = new System.Drawing.Point(55, 347);
            this.Btn_Test_Con_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Btn_Test_Con_Local.Name = "Btn_Test_Con_Local";
            this.Btn_Test_Con_Local.Size = new System.Drawing.Size(414, 53);
            this.Btn_Test_Con_Local.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.Btn_Test_Con_Local.Symbol = "\uF127";
            this.Btn_Test_Con_Local.TabIndex = 5;
            this.Btn_Test_Con_Local.Text = "فحص الإتصال";
            this.Btn_Test_Con_Local.Click += new System.EventHandler(this.Btn_Test_Con_Local_Click);
            // 
            // Btn_Clere_Local
            // 
            this.Btn_Clere_Local.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.Btn_Clere_Local.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.Btn_Clere_Local.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.Btn_Clere_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Btn_Clere_Local.Location = new System.Drawing.Point(55, 408);
            this.Btn_Clere_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Btn_Clere_Local.Name = "Btn_Clere_Local";
            this.Btn_Clere_Local.Size = new System.Drawing.Size(207, 47);
            this.Btn_Clere_Local.TabIndex = 7;
            this.Btn_Clere_Local.Text = "انشاء قاعدة البيانات";
            this.Btn_Clere_Local.Click += new System.EventHandler(this.Btn_Clere_Local_Click);
            // 
            // Btn_Save_Local
            // 
            this.Btn_Save_Local.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.Btn_Save_Local.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.Btn_Save_Local.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.Btn_Save_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Btn_Save_Local.Location = new System.Drawing.Point(266, 408);
            this.Btn_Save_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Btn_Save_Local.Name = "Btn_Save_Local";
            this.Btn_Save_Local.Size = new System.Drawing.Size(203, 47);
            this.Btn_Save_Local.TabIndex = 6;
            this.Btn_Save_Local.Text = "حفظ";
            this.Btn_Save_Local.Click += new System.EventHandler(this.Btn_Save__Click);
            // 
            // Lbl_Passowrd_Local
            // 
            this.Lbl_Passowrd_Local.BackColor = System.Drawing.Color.Transparent;
            this.Lbl_Passowrd_Local.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Lbl_Passowrd_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Lbl_Passowrd_Local.Location = new System.Drawing.Point(346, 193);
            this.Lbl_Passowrd_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Lbl_Passowrd_Local.Name = "Lbl_Passowrd_Local";
            this.Lbl_Passowrd_Local.Size = new System.Drawing.Size(129, 28);
            this.Lbl_Passowrd_Local.TabIndex = 9;
            this.Lbl_Passowrd_Local.Text = "كلمة المرور";
            this.Lbl_Passowrd_Local.TextAlignment = System.Drawing.StringAlignment.Far;
            // 
            // Txt_Passowrd_Local
            // 
            this.Txt_Passowrd_Local.Border.Class = "TextBoxBorder";
            this.Txt_Passowrd_Local.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Txt_Passowrd_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Txt_Passowrd_Local.Location = new System.Drawing.Point(55, 193);
            this.Txt_Passowrd_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Txt_Passowrd_Local.Name = "Txt_Passowrd_Local";
            this.Txt_Passowrd_Local.PasswordChar = '*';
            this.Txt_Passowrd_Local.Size = new System.Drawing.Size(283, 30);
            this.Txt_Passowrd_Local.TabIndex = 4;
            this.Txt_Passowrd_Local.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Lbl_User_Name_Local
            // 
            this.Lbl_User_Name_Local.BackColor = System.Drawing.Color.Transparent;
            this.Lbl_User_Name_Local.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Lbl_User_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Lbl_User_Name_Local.Location = new System.Drawing.Point(346, 158);
            this.Lbl_User_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Lbl_User_Name_Local.Name = "Lbl_User_Name_Local";
            this.Lbl_User_Name_Local.Size = new System.Drawing.Size(129, 28);
            this.Lbl_User_Name_Local.TabIndex = 7;
            this.Lbl_User_Name_Local.Text = "اسم المستخدم";
            this.Lbl_User_Name_Local.TextAlignment = System.Drawing.StringAlignment.Far;
            // 
            // Txt_User_Name_Local
            // 
            this.Txt_User_Name_Local.Border.Class = "TextBoxBorder";
            this.Txt_User_Name_Local.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Txt_User_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Txt_User_Name_Local.Location = new System.Drawing.Point(55, 158);
            this.Txt_User_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Txt_User_Name_Local.Name = "Txt_User_Name_Local";
            this.Txt_User_Name_Local.Size = new System.Drawing.Size(283, 30);
            this.Txt_User_Name_Local.TabIndex = 3;
            this.Txt_User_Name_Local.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Lbl_Server_Name_Local
            // 
            this.Lbl_Server_Name_Local.BackColor = System.Drawing.Color.Transparent;
            this.Lbl_Server_Name_Local.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Lbl_Server_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Lbl_Server_Name_Local.Location = new System.Drawing.Point(346, 88);
            this.Lbl_Server_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Lbl_Server_Name_Local.Name = "Lbl_Server_Name_Local";
            this.Lbl_Server_Name_Local.Size = new System.Drawing.Size(129, 28);
            this.Lbl_Server_Name_Local.TabIndex = 3;
            this.Lbl_Server_Name_Local.Text = "اسم السيرفر";
            this.Lbl_Server_Name_Local.TextAlignment = System.Drawing.StringAlignment.Far;
            // 
            // Txt_Server_Name_Local
            // 
            this.Txt_Server_Name_Local.Border.Class = "TextBoxBorder";
            this.Txt_Server_Name_Local.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Txt_Server_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Txt_Server_Name_Local.Location = new System.Drawing.Point(55, 88);
            this.Txt_Server_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Txt_Server_Name_Local.Name = "Txt_Server_Name_Local";
            this.Txt_Server_Name_Local.Size = new System.Drawing.Size(283, 30);
            this.Txt_Server_Name_Local.TabIndex = 1;
            this.Txt_Server_Name_Local.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // lbl_PC_Name_Local
            // 
            this.lbl_PC_Name_Local.BackColor = System.Drawing.Color.Transparent;
            this.lbl_PC_Name_Local.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.lbl_PC_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbl_PC_Name_Local.Location = new System.Drawing.Point(346, 53);
            this.lbl_PC_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lbl_PC_Name_Local.Name = "lbl_PC_Name_Local";
            this.lbl_PC_Name_Local.Size = new System.Drawing.Size(129, 28);
            this.lbl_PC_Name_Local.TabIndex = 1;
            this.lbl_PC_Name_Local.Text = "اسم الجهاز";
            this.lbl_PC_Name_Local.TextAlignment = System.Drawing.StringAlignment.Far;
            // 
            // Txt_PC_Name_Local
            // 
            this.Txt_PC_Name_Local.Border.Class = "TextBoxBorder";
            this.Txt_PC_Name_Local.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.Txt_PC_Name_Local.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Txt_PC_Name_Local.Location = new System.Drawing.Point(55, 53);
            this.Txt_PC_Name_Local.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Txt_PC_Name_Local.Name = "Txt_PC_Name_Local";
            this.Txt_PC_Name_Local.Size = new System.Drawing.Size(283, 30);
            this.Txt_PC_Name_Local.TabIndex = 0;
            this.Txt_PC_Name_Local.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Setting_Server
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.WhiteSmoke;
            this.ClientSize = new System.Drawing.Size(543, 608);
            this.ControlBox = false;
            this.Controls.Add(this.groupPanel2);
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "Setting_Server";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.RightToLeftLayout = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Load += new System.EventHandler(this.Setting_Server_Load);
            this.groupPanel2.ResumeLayout(false);
            this.groupPanel2.PerformLayout();
            this.ResumeLayout(false);

        }

        private DevComponents.DotNetBar.Controls.GroupPanel groupPanel2;
        private DevComponents.DotNetBar.ButtonX Btn_Test_Con_Local;
        private DevComponents.DotNetBar.ButtonX Btn_Save_Local;
        private DevComponents.DotNetBar.LabelX Lbl_Passowrd_Local;
        private DevComponents.DotNetBar.Controls.TextBoxX Txt_Passowrd_Local;
        private DevComponents.DotNetBar.LabelX Lbl_User_Name_Local;
        private DevComponents.DotNetBar.Controls.TextBoxX Txt_User_Name_Local;
        private DevComponents.DotNetBar.LabelX Lbl_Server_Name_Local;
        private DevComponents.DotNetBar.Controls.TextBoxX Txt_Server_Name_Local;
        private DevComponents.DotNetBar.LabelX lbl_PC_Name_Local;
        private DevComponents.DotNetBar.Controls.TextBoxX Txt_PC_Name_Local;
        private DevComponents.DotNetBar.ButtonX Btn_Clere_Local;
        private DevComponents.DotNetBar.ButtonX buttonX1;
        private DevComponents.DotNetBar.LabelX Lbl_Db_Name_Local;
        private DevComponents.DotNetBar.Controls.TextBoxX Txt_DB_Name_Local;
        private DevComponents.DotNetBar.LabelX labelX1;
        private DevComponents.DotNetBar.Controls.TextBoxX Txtlocaldb;
        private System.Windows.Forms.CheckBox chk_islocaldb;
    }
}
