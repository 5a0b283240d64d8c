<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TxtUnits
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
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.BtnSearch = New DevComponents.DotNetBar.ButtonX()
        Me.Chk_All = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'TxtSearch
        '
        Me.TxtSearch.BackColor = System.Drawing.Color.White
        Me.TxtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtSearch.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Bold)
        Me.TxtSearch.Location = New System.Drawing.Point(82, 0)
        Me.TxtSearch.Multiline = True
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.ReadOnly = True
        Me.TxtSearch.Size = New System.Drawing.Size(218, 30)
        Me.TxtSearch.TabIndex = 0
        '
        'BtnSearch
        '
        Me.BtnSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BtnSearch.BackColor = System.Drawing.Color.Transparent
        Me.BtnSearch.BackgroundImage = My.Resources.Resources.Search_1212
        Me.BtnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnSearch.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.BtnSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnSearch.Location = New System.Drawing.Point(57, 0)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(25, 30)
        Me.BtnSearch.SymbolColor = System.Drawing.Color.White
        Me.BtnSearch.TabIndex = 3
        '
        'Chk_All
        '
        Me.Chk_All.AutoSize = True
        Me.Chk_All.Dock = System.Windows.Forms.DockStyle.Left
        Me.Chk_All.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Chk_All.Location = New System.Drawing.Point(0, 0)
        Me.Chk_All.Name = "Chk_All"
        Me.Chk_All.Size = New System.Drawing.Size(57, 30)
        Me.Chk_All.TabIndex = 4
        Me.Chk_All.Text = "الكل"
        Me.Chk_All.UseVisualStyleBackColor = True
        '
        'TxtUnits
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TxtSearch)
        Me.Controls.Add(Me.BtnSearch)
        Me.Controls.Add(Me.Chk_All)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "TxtUnits"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(300, 30)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents TxtSearch As TextBox
    Public WithEvents BtnSearch As DevComponents.DotNetBar.ButtonX
    Public WithEvents Chk_All As CheckBox
End Class
