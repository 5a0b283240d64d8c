Imports System.Windows.Forms
Imports Component_Managment

Public Class TxtUAreas
    Dim dt As DataTable
    ''' <summary>
    ''' Default True, matching the check box being shown unless ShowCheckAll is set to False.
    ''' </summary>
    Private _ShowCheckAll As Boolean = True
    Dim _Text As String
    Public Event AfterBrowsed(ByVal sender As Object)
    Public Event BeforeBrowsed(ByVal sender As Object)
    Public _Allow_F1 As Boolean = True
    ''' <summary>
    ''' SQL fragment appended after the base Areas query in BtnSearch_Click; it is also exposed
    ''' through Custom_Conditions, so both names refer to the same value.
    ''' </summary>
    Public p_customcondition As String = String.Empty

    ''' <summary>
    ''' When "all" is checked, the search box and button are disabled, so no single area can be
    ''' picked by typing or browsing.
    ''' </summary>
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub

    ''' <summary>
    ''' The browse flow loads the Areas rows into FrmSearch, shows it modally, then reads the chosen
    ''' id back from frm.Search_Cood and loads that row's name.
    ''' </summary>
    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Try
            Dim conn As New Conction_DB
            Me.Cursor = Cursors.WaitCursor
            RaiseEvent BeforeBrowsed(Me)
            Dim frm As New FrmSearch
            frm.bs = New BindingSource
            ' Builds a combined column from the id text followed by the name, so id 7 with name
            ' "North" gives "7North". Setting frm.search to it lets a single column match on
            ' either value.
            Dim serch As String = "(convert(nvarchar,id) + name ) serch"
            ' "where 1=1" lets the custom condition always be joined with a leading And, whether
            ' or not it is present.
            Dim Str As String = "select id,name," & serch & " from Areas where 1=1"
            If Not String.IsNullOrWhiteSpace(p_customcondition) Then
                Str = Str & " And " & p_customcondition & " "
            Else
            End If
            frm.bs.DataSource = conn.Fill_DataTable_1(Str)
            frm.DGV_Serch.DataSource = frm.bs
            ' The dialog is shown only when the query returned rows. With none, the control's
            ' value stays unchanged.
            If (frm.DGV_Serch.Rows.Count > 0) Then
                frm.Cell_Probrty(0, "الرقم", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                frm.Cell_Probrty(1, "الدولة", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                frm.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
                frm.search = "serch"
                frm.ShowDialog()
                If Is_ValueHave(frm.Search_Cood) Then
                    dt = New DataTable
                    dt = conn.Fill_DataTable_1("select id,name from  Areas where id=" & frm.Search_Cood)
                    For Each row As DataRow In dt.Rows
                        ' MyBase.Tag is set directly, bypassing the shadowed Tag setter, because
                        ' the name is already in the row and a second lookup is not needed.
                        MyBase.Tag = row("id")
                        _Text = Convert.ToString(row("name"))
                        TxtSearch.Text = Me._Text
                    Next
                End If
            End If
            frm.Dispose()
            Me.Cursor = Cursors.Default
            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            ' AfterBrowsed is raised on both the normal and error paths, so listeners that react
            ' to it still run after a failure.
            RaiseEvent AfterBrowsed(Me)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the name for the area ids in Tag. An empty Tag skips the query, and any error is
    ''' swallowed, leaving the previous text.
    ''' </summary>
    Public Sub SetStudentName()
        Try
            Dim cn As New Conction_DB
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                Me._Text = cn.Get_Colum_One_Val("name", "Areas", " id in(" & Convert.ToString(Tag) & ")", Nothing, Nothing)
                TxtSearch.Text = Me._Text
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Order matters: setting Tag to "" goes through the shadowed setter, whose lookup is skipped
    ''' for an empty value. Text is cleared before being copied, so the box ends up empty.
    ''' </summary>
    Public Overrides Sub ResetText()
        On Error Resume Next
        MyBase.ResetText()
        Tag = ""
        Text = String.Empty
        TxtSearch.Text = Me._Text
    End Sub

    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        ' F1 runs the same search as the button. The handler ignores its arguments, so passing
        ' Nothing is enough.
        If _Allow_F1 And e.KeyCode = Keys.F1 Then
            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description(" ")> _
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("Show CheckBox Column For Select All")> _
    Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal Value As Boolean)
            _ShowCheckAll = Value
            ' Only the check box's visibility changes; its checked state and the enabled state of
            ' the search controls are left as they are.
            Me.Chk_All.Visible = _ShowCheckAll


            '/////////////////////////////////////////
            If (Not ShowCheckAll) Then
            Else
            End If
            '/////////////////////////////////////////
        End Set
    End Property
    ''' <summary>
    ''' Every assignment also fills in the area name through SetStudentName.
    ''' </summary>
    Public Shadows Property Tag() As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("Ex: S.active='0' ")> _
    Public Property Custom_Conditions() As String
        Get
            Return p_customcondition
        End Get
        Set(ByVal Value As String)
            p_customcondition = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("_Allow_F1")> _
    <System.ComponentModel.Description("Preas F1 To Search")> _
    Public Property Allow_F1() As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(ByVal Value As Boolean)
            _Allow_F1 = Value
        End Set
    End Property

End Class
