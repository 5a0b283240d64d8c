<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmShowRestrict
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DGV_Serch = New Component_Managment.ModernDataGridView()
        Me.GWDebit_Equl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GWCredit_Equl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GWacc_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GWCoins_rate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GWDebit_Amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GWCredit_Amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GWdate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GWNotes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2.SuspendLayout()
        CType(Me.DGV_Serch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 337)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1367, 68)
        Me.Panel2.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Times New Roman", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label4.Location = New System.Drawing.Point(262, 14)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 32)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "القيد متزن"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label3.Location = New System.Drawing.Point(721, 18)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 32)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "دائن"
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBox2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TextBox2.Font = New System.Drawing.Font("Times New Roman", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(468, 13)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox2.Size = New System.Drawing.Size(245, 39)
        Me.TextBox2.TabIndex = 2
        Me.TextBox2.Text = "0"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(1101, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "مدين"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TextBox1.Font = New System.Drawing.Font("Times New Roman", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(848, 17)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(245, 39)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "0"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1367, 64)
        Me.Label2.TabIndex = 254
        Me.Label2.Text = "قيد المستند"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DGV_Serch
        '
        Me.DGV_Serch.AllowUserToAddRows = False
        Me.DGV_Serch.AllowUserToDeleteRows = False
        Me.DGV_Serch.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Serch.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Serch.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV_Serch.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Serch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Serch.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Serch.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Serch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Serch.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GWDebit_Equl, Me.GWCredit_Equl, Me.GWacc_name, Me.GWCoins_rate, Me.GWDebit_Amount, Me.GWCredit_Amount, Me.GWdate, Me.GWNotes})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Serch.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGV_Serch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Serch.EnableHeadersVisualStyles = False
        Me.DGV_Serch.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.DGV_Serch.Location = New System.Drawing.Point(0, 64)
        Me.DGV_Serch.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.DGV_Serch.MultiSelect = False
        Me.DGV_Serch.Name = "DGV_Serch"
        Me.DGV_Serch.ReadOnly = True
        Me.DGV_Serch.RowHeadersVisible = False
        Me.DGV_Serch.RowHeadersWidth = 51
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.DGV_Serch.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_Serch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Serch.Size = New System.Drawing.Size(1367, 273)
        Me.DGV_Serch.TabIndex = 2
        '
        'GWDebit_Equl
        '
        Me.GWDebit_Equl.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWDebit_Equl.DataPropertyName = "Debit_Equl"
        Me.GWDebit_Equl.Frozen = True
        Me.GWDebit_Equl.HeaderText = "المدين بالمعادل"
        Me.GWDebit_Equl.MinimumWidth = 150
        Me.GWDebit_Equl.Name = "GWDebit_Equl"
        Me.GWDebit_Equl.ReadOnly = True
        Me.GWDebit_Equl.Width = 150
        '
        'GWCredit_Equl
        '
        Me.GWCredit_Equl.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWCredit_Equl.DataPropertyName = "Credit_Equl"
        Me.GWCredit_Equl.Frozen = True
        Me.GWCredit_Equl.HeaderText = "الدائن بالمعادل"
        Me.GWCredit_Equl.MinimumWidth = 150
        Me.GWCredit_Equl.Name = "GWCredit_Equl"
        Me.GWCredit_Equl.ReadOnly = True
        Me.GWCredit_Equl.Width = 150
        '
        'GWacc_name
        '
        Me.GWacc_name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWacc_name.DataPropertyName = "acc_name"
        Me.GWacc_name.HeaderText = "الحساب"
        Me.GWacc_name.MinimumWidth = 200
        Me.GWacc_name.Name = "GWacc_name"
        Me.GWacc_name.ReadOnly = True
        Me.GWacc_name.Width = 200
        '
        'GWCoins_rate
        '
        Me.GWCoins_rate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWCoins_rate.DataPropertyName = "Coins_rate"
        Me.GWCoins_rate.HeaderText = "سعر الصرف"
        Me.GWCoins_rate.MinimumWidth = 120
        Me.GWCoins_rate.Name = "GWCoins_rate"
        Me.GWCoins_rate.ReadOnly = True
        Me.GWCoins_rate.Width = 120
        '
        'GWDebit_Amount
        '
        Me.GWDebit_Amount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWDebit_Amount.DataPropertyName = "Debit_Amount"
        Me.GWDebit_Amount.HeaderText = "المدين بعملة الحساب"
        Me.GWDebit_Amount.MinimumWidth = 150
        Me.GWDebit_Amount.Name = "GWDebit_Amount"
        Me.GWDebit_Amount.ReadOnly = True
        Me.GWDebit_Amount.Width = 150
        '
        'GWCredit_Amount
        '
        Me.GWCredit_Amount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWCredit_Amount.DataPropertyName = "Credit_Amount"
        Me.GWCredit_Amount.HeaderText = "الدائن بعملة الحساب"
        Me.GWCredit_Amount.MinimumWidth = 150
        Me.GWCredit_Amount.Name = "GWCredit_Amount"
        Me.GWCredit_Amount.ReadOnly = True
        Me.GWCredit_Amount.Width = 150
        '
        'GWdate
        '
        Me.GWdate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GWdate.DataPropertyName = "date"
        Me.GWdate.HeaderText = "تاريخ القيد"
        Me.GWdate.MinimumWidth = 100
        Me.GWdate.Name = "GWdate"
        Me.GWdate.ReadOnly = True
        Me.GWdate.Width = 125
        '
        'GWNotes
        '
        Me.GWNotes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.GWNotes.DataPropertyName = "Notes"
        Me.GWNotes.HeaderText = "البيان"
        Me.GWNotes.MinimumWidth = 200
        Me.GWNotes.Name = "GWNotes"
        Me.GWNotes.ReadOnly = True
        '
        'FrmShowRestrict
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 22.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1367, 405)
        Me.Controls.Add(Me.DGV_Serch)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmShowRestrict"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  "
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DGV_Serch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents DGV_Serch As ModernDataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BtnOK As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GWDebit_Equl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GWCredit_Equl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GWacc_name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GWCoins_rate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GWDebit_Amount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GWCredit_Amount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GWdate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GWNotes As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
