<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSearchReturn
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
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DGV_Serch = New Component_Managment.ModernDataGridView()
        Me.ButSearsh = New System.Windows.Forms.Button()
        Me.Txt_search = New System.Windows.Forms.TextBox()
        Me.ButCansel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Chk_State_Char = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GWselected = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.DGV_Serch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV_Serch
        '
        Me.DGV_Serch.AllowUserToAddRows = False
        Me.DGV_Serch.AllowUserToDeleteRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Serch.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.DGV_Serch.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV_Serch.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Serch.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DGV_Serch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Serch.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GWselected})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Serch.DefaultCellStyle = DataGridViewCellStyle15
        Me.DGV_Serch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Serch.Location = New System.Drawing.Point(0, 41)
        Me.DGV_Serch.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.DGV_Serch.Name = "DGV_Serch"
        Me.DGV_Serch.ReadOnly = True
        Me.DGV_Serch.RowHeadersWidth = 51
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV_Serch.RowsDefaultCellStyle = DataGridViewCellStyle16
        Me.DGV_Serch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Serch.Size = New System.Drawing.Size(1256, 356)
        Me.DGV_Serch.TabIndex = 0
        '
        'ButSearsh
        '
        Me.ButSearsh.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButSearsh.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButSearsh.Location = New System.Drawing.Point(629, 15)
        Me.ButSearsh.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButSearsh.Name = "ButSearsh"
        Me.ButSearsh.Size = New System.Drawing.Size(115, 44)
        Me.ButSearsh.TabIndex = 0
        Me.ButSearsh.Text = "إختيار"
        Me.ButSearsh.UseVisualStyleBackColor = True
        '
        'Txt_search
        '
        Me.Txt_search.AccessibleDescription = ""
        Me.Txt_search.AccessibleName = ""
        Me.Txt_search.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Txt_search.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_search.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Txt_search.Location = New System.Drawing.Point(185, 0)
        Me.Txt_search.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Txt_search.Multiline = True
        Me.Txt_search.Name = "Txt_search"
        Me.Txt_search.Size = New System.Drawing.Size(1071, 41)
        Me.Txt_search.TabIndex = 0
        Me.Txt_search.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButCansel
        '
        Me.ButCansel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButCansel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButCansel.Location = New System.Drawing.Point(508, 15)
        Me.ButCansel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButCansel.Name = "ButCansel"
        Me.ButCansel.Size = New System.Drawing.Size(115, 44)
        Me.ButCansel.TabIndex = 1
        Me.ButCansel.Text = "الغاء"
        Me.ButCansel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Txt_search)
        Me.Panel1.Controls.Add(Me.Chk_State_Char)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1256, 41)
        Me.Panel1.TabIndex = 0
        '
        'Chk_State_Char
        '
        Me.Chk_State_Char.AutoSize = True
        Me.Chk_State_Char.Dock = System.Windows.Forms.DockStyle.Left
        Me.Chk_State_Char.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chk_State_Char.Location = New System.Drawing.Point(0, 0)
        Me.Chk_State_Char.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Chk_State_Char.Name = "Chk_State_Char"
        Me.Chk_State_Char.Size = New System.Drawing.Size(185, 41)
        Me.Chk_State_Char.TabIndex = 1
        Me.Chk_State_Char.Text = "مقارنة حالة الاحرف"
        Me.Chk_State_Char.UseVisualStyleBackColor = True
        Me.Chk_State_Char.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.ButCansel)
        Me.Panel2.Controls.Add(Me.ButSearsh)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 397)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1256, 78)
        Me.Panel2.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(1062, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(182, 29)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        '
        'GWselected
        '
        Me.GWselected.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWselected.DataPropertyName = "selected"
        Me.GWselected.FalseValue = "0"
        Me.GWselected.HeaderText = ""
        Me.GWselected.IndeterminateValue = "0"
        Me.GWselected.MinimumWidth = 6
        Me.GWselected.Name = "GWselected"
        Me.GWselected.ReadOnly = True
        Me.GWselected.TrueValue = "1"
        Me.GWselected.Width = 60
        '
        'FrmSearchReturn
        '
        Me.AcceptButton = Me.ButSearsh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1256, 475)
        Me.ControlBox = False
        Me.Controls.Add(Me.DGV_Serch)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSearchReturn"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة البحث"
        CType(Me.DGV_Serch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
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
    Friend WithEvents GWselected As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
