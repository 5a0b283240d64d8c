' A user control for picking one row from the Countries table. It keeps the chosen id in Tag and
' the chosen name in Text and TxtSearch. Clicking BtnSearch, or pressing F1 in TxtSearch, lists
' the table (narrowed by Custom_Conditions) in FrmSearch, then reloads the picked row by id.
' Assigning Tag directly looks up the name through SetStudentName instead. BeforeBrowsed and
' AfterBrowsed bracket each browse, and AfterBrowsed is also raised when the browse fails.
Imports Component_Managment
Imports Component_Managment.Functions
Imports System.Data.SqlClient

Public Class TxtUCountries

    Private dt As DataTable
    Private _ShowCheckAll As Boolean = True
   ''' <summary>
   ''' Backs the shadowed Text property; writing Text alone does not refresh TxtSearch, only the
   ''' lookup paths and ResetText copy it there.
   ''' </summary>
   Private  _Text as string 
    Event AfterBrowsed(ByVal sender As Object)
    Public _Allow_F1 As Boolean = True
    ''' <summary>
    ''' A raw SQL predicate appended after "And" in the browse query, so it must be valid against
    ''' the Countries columns.
    ''' </summary>
    Public p_customcondition As String = String.Empty
#Region "Properies"

    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("Custom")>
    <ComponentModel.Description(" ")>
    Public Overloads Property Text As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property


    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("Custom")>
    <ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            ' Only toggles the checkbox's visibility; the checked state and the disabled search
            ' controls stay as they were.
            Chk_All.Visible = _ShowCheckAll
            If Not ShowCheckAll Then
            Else
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting Tag with an id fills the name via SetStudentName; a null or blank value leaves the
    ''' current text untouched.
    ''' </summary>
    Overloads Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property

    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("Custom")>
    <ComponentModel.Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(ByVal value As String)
            p_customcondition = value
        End Set
    End Property

    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("_Allow_F1")>
    <ComponentModel.Description("Preas F1 To Search")>
    Public Property Allow_F1 As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(ByVal value As Boolean)
            _Allow_F1 = value
        End Set
    End Property

#End Region

    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Try
            If DesignMode Then Exit Sub
            Dim DB As New Conction_DB
            Cursor = Cursors.WaitCursor
            RaiseEvent BeforeBrowsed(Me)
            Dim Frs As New FrmSearch
            Frs.bs = New BindingSource
            ' Joins id text and name into one column, e.g. id 12 with name "Oman" gives "12Oman",
            ' so the dialog can filter on either through a single field.
            Dim ColSerch As String = "(convert(nvarchar,id) + name ) serch"
            Dim SelectionQuery As String = "select id,name," & ColSerch & " from Countries where 1=1"
            ' "where 1=1" lets the custom condition be appended with "And" without checking
            ' whether a WHERE already exists.
            If Not String.IsNullOrWhiteSpace(p_customcondition) Then SelectionQuery &= " And " & p_customcondition & " "
            Frs.bs.DataSource = DB.Fill_DataTable_1(SelectionQuery)
            Frs.DGV_Serch.DataSource = Frs.bs
            ' The dialog opens only when rows were returned; otherwise nothing changes, but
            ' AfterBrowsed is still raised below.
            If Frs.DGV_Serch.Rows.Count > 0 Then
                Frs.Cell_Probrty(0, "الرقم", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                Frs.Cell_Probrty(1, "الدولة", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                Frs.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
                Frs.search = "serch"
                Frs.ShowDialog()
                If Is_ValueHave(Frs.Search_Cood) Then
                    dt = New DataTable
                    dt = DB.Fill_DataTable_1("select id,name from  Countries where id=" & Frs.Search_Cood)
                    ' If several rows match, the last one sets Tag and Text.
                    For Each Dr As DataRow In dt.Rows
                        MyBase.Tag = Dr("id")
                        _Text = Convert.ToString(Dr("name"))
                        TxtSearch.Text = _Text
                    Next
                End If
            End If
            Frs.Dispose()
            Cursor = Cursors.Default
            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            RaiseEvent AfterBrowsed(Me)
        End Try
       
    End Sub

    Sub SetStudentName()
        Try
            If DesignMode Then Exit Sub
            ' Convert.ToString turns a null Tag into an empty string, so the lookup is skipped.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                Dim DB As New Conction_DB
                _Text = DB.Get_Colum_One_Val("name", "Countries", " id in(" & Convert.ToString(Tag) & ")", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If
        Catch ex As Exception
        End Try
    End Sub
     
    Public Overrides  Sub ResetText() 
        ' Lets each reset step run even if an earlier one fails.
        On Error Resume Next
        MyBase.ResetText()
        ' Goes through the overloaded Tag setter; the empty value makes SetStudentName skip its
        ' lookup.
        Tag = ""
        Text = String.Empty
        TxtSearch.Text = _Text
    End Sub
    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        ' Calls the click handler directly, so F1 runs the same browse and raises the same events.
        If _Allow_F1 And e.KeyCode = Keys.F1 Then BtnSearch_Click(Nothing, Nothing)
    End Sub
    Event BeforeBrowsed(ByVal sender As Object)
End Class
