<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Actvations
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Actvations))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.reg4 = New System.Windows.Forms.TextBox()
        Me.TxtKey2 = New System.Windows.Forms.TextBox()
        Me.TxtKey1 = New System.Windows.Forms.TextBox()
        Me.reg3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TxtAppName = New System.Windows.Forms.TextBox()
        Me.reg1 = New System.Windows.Forms.TextBox()
        Me.reg2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Btn_ActiveSys = New System.Windows.Forms.Button()
        Me.Pnl_ActivSys = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Pnl_ActivSys.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Cairo", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(476, 101)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 36)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "كود التفعيل"
        '
        'reg4
        '
        Me.reg4.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.reg4.Location = New System.Drawing.Point(356, 96)
        Me.reg4.Margin = New System.Windows.Forms.Padding(4)
        Me.reg4.Name = "reg4"
        Me.reg4.Size = New System.Drawing.Size(112, 36)
        Me.reg4.TabIndex = 8
        Me.reg4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtKey2
        '
        Me.TxtKey2.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtKey2.Location = New System.Drawing.Point(240, 54)
        Me.TxtKey2.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtKey2.Name = "TxtKey2"
        Me.TxtKey2.ReadOnly = True
        Me.TxtKey2.Size = New System.Drawing.Size(228, 36)
        Me.TxtKey2.TabIndex = 7
        Me.TxtKey2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtKey1
        '
        Me.TxtKey1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtKey1.Location = New System.Drawing.Point(9, 54)
        Me.TxtKey1.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtKey1.Name = "TxtKey1"
        Me.TxtKey1.ReadOnly = True
        Me.TxtKey1.Size = New System.Drawing.Size(228, 36)
        Me.TxtKey1.TabIndex = 13
        Me.TxtKey1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'reg3
        '
        Me.reg3.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.reg3.Location = New System.Drawing.Point(240, 96)
        Me.reg3.Margin = New System.Windows.Forms.Padding(4)
        Me.reg3.Name = "reg3"
        Me.reg3.Size = New System.Drawing.Size(112, 36)
        Me.reg3.TabIndex = 14
        Me.reg3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(685, 58)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "يجب تفعيل البرنامج الرجاء التواصل مع الدعم الفني"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button2
        '
        Me.Button2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button2.BackColor = System.Drawing.Color.Red
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Cairo", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(462, 368)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(204, 49)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "اغلاق"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'TxtAppName
        '
        Me.TxtAppName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAppName.Location = New System.Drawing.Point(9, 11)
        Me.TxtAppName.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtAppName.Name = "TxtAppName"
        Me.TxtAppName.ReadOnly = True
        Me.TxtAppName.Size = New System.Drawing.Size(459, 36)
        Me.TxtAppName.TabIndex = 19
        Me.TxtAppName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'reg1
        '
        Me.reg1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.reg1.Location = New System.Drawing.Point(9, 96)
        Me.reg1.Margin = New System.Windows.Forms.Padding(4)
        Me.reg1.Name = "reg1"
        Me.reg1.Size = New System.Drawing.Size(112, 36)
        Me.reg1.TabIndex = 21
        Me.reg1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'reg2
        '
        Me.reg2.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.reg2.Location = New System.Drawing.Point(125, 96)
        Me.reg2.Margin = New System.Windows.Forms.Padding(4)
        Me.reg2.Name = "reg2"
        Me.reg2.Size = New System.Drawing.Size(112, 36)
        Me.reg2.TabIndex = 20
        Me.reg2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Cairo", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(476, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 36)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "اسم النظام"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Cairo", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(476, 61)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 36)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "المفتاح"
        '
        'Btn_ActiveSys
        '
        Me.Btn_ActiveSys.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Btn_ActiveSys.BackColor = System.Drawing.Color.Lime
        Me.Btn_ActiveSys.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_ActiveSys.Font = New System.Drawing.Font("Cairo", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_ActiveSys.Location = New System.Drawing.Point(251, 368)
        Me.Btn_ActiveSys.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_ActiveSys.Name = "Btn_ActiveSys"
        Me.Btn_ActiveSys.Size = New System.Drawing.Size(209, 49)
        Me.Btn_ActiveSys.TabIndex = 24
        Me.Btn_ActiveSys.Text = "تفعيل"
        Me.Btn_ActiveSys.UseVisualStyleBackColor = False
        '
        'Pnl_ActivSys
        '
        Me.Pnl_ActivSys.Controls.Add(Me.TxtAppName)
        Me.Pnl_ActivSys.Controls.Add(Me.TxtKey2)
        Me.Pnl_ActivSys.Controls.Add(Me.reg4)
        Me.Pnl_ActivSys.Controls.Add(Me.Label2)
        Me.Pnl_ActivSys.Controls.Add(Me.TxtKey1)
        Me.Pnl_ActivSys.Controls.Add(Me.Label4)
        Me.Pnl_ActivSys.Controls.Add(Me.reg3)
        Me.Pnl_ActivSys.Controls.Add(Me.Label1)
        Me.Pnl_ActivSys.Controls.Add(Me.reg2)
        Me.Pnl_ActivSys.Controls.Add(Me.reg1)
        Me.Pnl_ActivSys.Location = New System.Drawing.Point(12, 184)
        Me.Pnl_ActivSys.Name = "Pnl_ActivSys"
        Me.Pnl_ActivSys.Size = New System.Drawing.Size(651, 166)
        Me.Pnl_ActivSys.TabIndex = 29
        '
        'Button1
        '
        Me.Button1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button1.BackColor = System.Drawing.Color.Turquoise
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Cairo", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(13, 368)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(234, 49)
        Me.Button1.TabIndex = 30
        Me.Button1.Text = "تفعيل الفترة المجانية"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Cairo", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(13, 61)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 36)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "تاريخ التفعيل"
        Me.Label5.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "dd/MM/yyyy"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(144, 70)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DateTimePicker1.Size = New System.Drawing.Size(173, 27)
        Me.DateTimePicker1.TabIndex = 31
        Me.DateTimePicker1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(438, 62)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(77, 70)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 32
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(521, 61)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(142, 71)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 33
        Me.PictureBox2.TabStop = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(19, 106)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(174, 25)
        Me.CheckBox1.TabIndex = 36
        Me.CheckBox1.Text = "تمديد المدة بالايام"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(55, 138)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(161, 36)
        Me.TextBox1.TabIndex = 24
        Me.TextBox1.Text = "30"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox1.Visible = False
        '
        'Actvations
        '
        Me.AcceptButton = Me.Btn_ActiveSys
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(685, 430)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Pnl_ActivSys)
        Me.Controls.Add(Me.Btn_ActiveSys)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Actvations"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Pnl_ActivSys.ResumeLayout(False)
        Me.Pnl_ActivSys.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents reg4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtKey2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtKey1 As System.Windows.Forms.TextBox
    Friend WithEvents reg3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TxtAppName As System.Windows.Forms.TextBox
    Friend WithEvents reg1 As System.Windows.Forms.TextBox
    Friend WithEvents reg2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Btn_ActiveSys As System.Windows.Forms.Button
    Friend WithEvents Pnl_ActivSys As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
