namespace App_WhatsApp
{
    partial class FrmWhatsApp_Settings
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
            this.ButQR = new System.Windows.Forms.Button();
            this.PicQR = new System.Windows.Forms.PictureBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.butClose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.PicQR)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ButQR
            // 
            this.ButQR.BackColor = System.Drawing.Color.Lime;
            this.ButQR.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.ButQR.Location = new System.Drawing.Point(153, 311);
            this.ButQR.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.ButQR.Name = "ButQR";
            this.ButQR.Size = new System.Drawing.Size(140, 35);
            this.ButQR.TabIndex = 10;
            this.ButQR.Text = "QR";
            this.ButQR.UseVisualStyleBackColor = false;
            this.ButQR.Click += new System.EventHandler(this.ButQR_Click);
            // 
            // PicQR
            // 
            this.PicQR.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.PicQR.Location = new System.Drawing.Point(11, 27);
            this.PicQR.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.PicQR.Name = "PicQR";
            this.PicQR.Size = new System.Drawing.Size(280, 280);
            this.PicQR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PicQR.TabIndex = 9;
            this.PicQR.TabStop = false;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.butClose);
            this.groupBox1.Controls.Add(this.PicQR);
            this.groupBox1.Controls.Add(this.ButQR);
            this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox1.Font = new System.Drawing.Font("Droid Arabic Kufi", 10F);
            this.groupBox1.Location = new System.Drawing.Point(0, 0);
            this.groupBox1.Margin = new System.Windows.Forms.Padding(5, 6, 5, 6);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Padding = new System.Windows.Forms.Padding(5, 6, 5, 6);
            this.groupBox1.Size = new System.Drawing.Size(296, 353);
            this.groupBox1.TabIndex = 11;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "لربط الجهاز  يتوجب عليك تصوير QR";
            this.groupBox1.Enter += new System.EventHandler(this.groupBox1_Enter);
            // 
            // butClose
            // 
            this.butClose.BackColor = System.Drawing.Color.Gold;
            this.butClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.butClose.ForeColor = System.Drawing.SystemColors.ControlText;
            this.butClose.Location = new System.Drawing.Point(11, 311);
            this.butClose.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.butClose.Name = "butClose";
            this.butClose.Size = new System.Drawing.Size(140, 35);
            this.butClose.TabIndex = 11;
            this.butClose.Text = "خروج";
            this.butClose.UseVisualStyleBackColor = false;
            this.butClose.Click += new System.EventHandler(this.butClose_Click);
            // 
            // FrmWhatsApp_Settings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(14F, 32F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(236, 242, 245);
            this.ClientSize = new System.Drawing.Size(296, 353);
            this.ControlBox = false;
            this.Controls.Add(this.groupBox1);
            this.Font = new System.Drawing.Font("Droid Arabic Kufi", 10F);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Margin = new System.Windows.Forms.Padding(5, 6, 5, 6);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmWhatsApp_Settings";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.RightToLeftLayout = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "إعدادات الـ QR";
            this.Load += new System.EventHandler(this.FrmWhatsApp_Settings_Load);
            ((System.ComponentModel.ISupportInitialize)(this.PicQR)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Button ButQR;
        private System.Windows.Forms.PictureBox PicQR;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button butClose;
    }
}
