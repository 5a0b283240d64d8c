<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCBTypeInvoiec
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.CBType_Inv = New System.Windows.Forms.ComboBox()
        Me.Chk_Type_Inv = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'CBType_Inv
        '
        Me.CBType_Inv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBType_Inv.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Bold)
        Me.CBType_Inv.FormattingEnabled = True
        Me.CBType_Inv.Location = New System.Drawing.Point(57, 0)
        Me.CBType_Inv.Margin = New System.Windows.Forms.Padding(5)
        Me.CBType_Inv.Name = "CBType_Inv"
        Me.CBType_Inv.Size = New System.Drawing.Size(228, 27)
        Me.CBType_Inv.TabIndex = 6
        '
        'Chk_Type_Inv
        '
        Me.Chk_Type_Inv.AutoSize = True
        Me.Chk_Type_Inv.Dock = System.Windows.Forms.DockStyle.Left
        Me.Chk_Type_Inv.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Chk_Type_Inv.Location = New System.Drawing.Point(0, 0)
        Me.Chk_Type_Inv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Chk_Type_Inv.Name = "Chk_Type_Inv"
        Me.Chk_Type_Inv.Size = New System.Drawing.Size(57, 33)
        Me.Chk_Type_Inv.TabIndex = 13
        Me.Chk_Type_Inv.Text = "الكل"
        Me.Chk_Type_Inv.UseVisualStyleBackColor = True
        '
        'UCBTypeInvoiec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CBType_Inv)
        Me.Controls.Add(Me.Chk_Type_Inv)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "UCBTypeInvoiec"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(285, 33)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CBType_Inv As System.Windows.Forms.ComboBox
    Public WithEvents Chk_Type_Inv As System.Windows.Forms.CheckBox

End Class
