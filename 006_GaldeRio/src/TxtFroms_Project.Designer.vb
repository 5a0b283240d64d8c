<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TxtFroms_Project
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
        TxtSearch = New TextBox()
        BtnSearch = New DevComponents.DotNetBar.ButtonX()
        Chk_All = New CheckBox()
        SuspendLayout()
        ' 
        ' TxtSearch
        ' 
        TxtSearch.BackColor = Color.White
        TxtSearch.BorderStyle = BorderStyle.FixedSingle
        TxtSearch.Dock = DockStyle.Fill
        TxtSearch.Font = New Font("Times New Roman", 10.2F, FontStyle.Bold)
        TxtSearch.Location = New Point(82, 0)
        TxtSearch.Margin = New Padding(4)
        TxtSearch.Multiline = True
        TxtSearch.Name = "TxtSearch"
        TxtSearch.ReadOnly = True
        TxtSearch.Size = New Size(218, 30)
        TxtSearch.TabIndex = 0
        TxtSearch.TextAlign = HorizontalAlignment.Center
        ' 
        ' BtnSearch
        ' 
        BtnSearch.AccessibleRole = AccessibleRole.PushButton
        BtnSearch.BackColor = Color.Transparent
        BtnSearch.BackgroundImage = My.Resources.Resources.Search_1212
        BtnSearch.BackgroundImageLayout = ImageLayout.Stretch
        BtnSearch.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        BtnSearch.Dock = DockStyle.Left
        BtnSearch.Location = New Point(57, 0)
        BtnSearch.Margin = New Padding(4)
        BtnSearch.Name = "BtnSearch"
        BtnSearch.Size = New Size(25, 30)
        BtnSearch.SymbolColor = Color.White
        BtnSearch.TabIndex = 3
        ' 
        ' Chk_All
        ' 
        Chk_All.AutoSize = True
        Chk_All.Dock = DockStyle.Left
        Chk_All.Font = New Font("Times New Roman", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Chk_All.Location = New Point(0, 0)
        Chk_All.Margin = New Padding(4)
        Chk_All.Name = "Chk_All"
        Chk_All.Size = New Size(57, 30)
        Chk_All.TabIndex = 4
        Chk_All.Text = "الكل"
        Chk_All.UseVisualStyleBackColor = True
        ' 
        ' TxtFroms_Project
        ' 
        AutoScaleDimensions = New SizeF(12F, 23F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.Transparent
        Controls.Add(TxtSearch)
        Controls.Add(BtnSearch)
        Controls.Add(Chk_All)
        Font = New Font("Times New Roman", 12F, FontStyle.Bold)
        Margin = New Padding(4)
        Name = "TxtFroms_Project"
        RightToLeft = RightToLeft.Yes
        Size = New Size(300, 30)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Public WithEvents TxtSearch As TextBox
    Public WithEvents BtnSearch As DevComponents.DotNetBar.ButtonX
    Public WithEvents Chk_All As CheckBox
End Class
