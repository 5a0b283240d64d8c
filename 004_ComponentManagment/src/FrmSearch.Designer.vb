<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSearch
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ButSearsh = New System.Windows.Forms.Button()
        Me.Txt_search = New System.Windows.Forms.TextBox()
        Me.ButCansel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Chk_State_Char = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV_Serch = New Component_Managment.ModernDataGridView()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DGV_Serch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButSearsh
        '
        Me.ButSearsh.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.ButSearsh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButSearsh.FlatAppearance.BorderSize = 0
        Me.ButSearsh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButSearsh.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButSearsh.ForeColor = System.Drawing.Color.White
        Me.ButSearsh.Location = New System.Drawing.Point(160, 18)
        Me.ButSearsh.Name = "ButSearsh"
        Me.ButSearsh.Size = New System.Drawing.Size(130, 45)
        Me.ButSearsh.TabIndex = 0
        Me.ButSearsh.Text = "إختيـــار"
        Me.ButSearsh.UseVisualStyleBackColor = False
        '
        'Txt_search
        '
        Me.Txt_search.BackColor = System.Drawing.Color.White
        Me.Txt_search.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_search.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Txt_search.Font = New System.Drawing.Font("Times New Roman", 15.0!, System.Drawing.FontStyle.Bold)
        Me.Txt_search.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Txt_search.Location = New System.Drawing.Point(12, 12)
        Me.Txt_search.Name = "Txt_search"
        Me.Txt_search.Size = New System.Drawing.Size(696, 29)
        Me.Txt_search.TabIndex = 0
        Me.Txt_search.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButCansel
        '
        Me.ButCansel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.ButCansel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButCansel.FlatAppearance.BorderSize = 0
        Me.ButCansel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButCansel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButCansel.ForeColor = System.Drawing.Color.White
        Me.ButCansel.Location = New System.Drawing.Point(20, 18)
        Me.ButCansel.Name = "ButCansel"
        Me.ButCansel.Size = New System.Drawing.Size(130, 45)
        Me.ButCansel.TabIndex = 1
        Me.ButCansel.Text = "خروج"
        Me.ButCansel.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Txt_search)
        Me.Panel1.Controls.Add(Me.Chk_State_Char)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(12)
        Me.Panel1.Size = New System.Drawing.Size(720, 65)
        Me.Panel1.TabIndex = 0
        '
        'Chk_State_Char
        '
        Me.Chk_State_Char.Location = New System.Drawing.Point(0, 0)
        Me.Chk_State_Char.Name = "Chk_State_Char"
        Me.Chk_State_Char.Size = New System.Drawing.Size(104, 24)
        Me.Chk_State_Char.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.ButCansel)
        Me.Panel2.Controls.Add(Me.ButSearsh)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 400)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(720, 80)
        Me.Panel2.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(540, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 25)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "عدد السجلات: 0"
        '
        'DGV_Serch
        '
        Me.DGV_Serch.AllowUserToAddRows = False
        Me.DGV_Serch.AllowUserToDeleteRows = False
        Me.DGV_Serch.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DGV_Serch.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Serch.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Serch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Serch.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(246, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.DGV_Serch.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Serch.ColumnHeadersHeight = 40
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Serch.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Serch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Serch.EnableHeadersVisualStyles = False
        Me.DGV_Serch.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.DGV_Serch.Location = New System.Drawing.Point(0, 65)
        Me.DGV_Serch.MultiSelect = False
        Me.DGV_Serch.Name = "DGV_Serch"
        Me.DGV_Serch.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Serch.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Serch.RowHeadersVisible = False
        Me.DGV_Serch.RowHeadersWidth = 51
        Me.DGV_Serch.RowTemplate.Height = 35
        Me.DGV_Serch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Serch.Size = New System.Drawing.Size(720, 335)
        Me.DGV_Serch.TabIndex = 1
        '
        'FrmSearch
        '
        Me.AcceptButton = Me.ButSearsh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(720, 480)
        Me.Controls.Add(Me.DGV_Serch)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSearch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "بحث سريع"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DGV_Serch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents DGV_Serch As Component_Managment.ModernDataGridView
    Friend WithEvents ButSearsh As System.Windows.Forms.Button
    Friend WithEvents ButCansel As System.Windows.Forms.Button
    Public WithEvents Txt_search As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents Chk_State_Char As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
