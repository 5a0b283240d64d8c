' A user control for choosing one row from the Acts table. The search button reads id and name,
' with any extra filter from Custom_Conditions, and shows them in a search dialog. When the dialog
' returns a code, the row's id goes into the base Tag and its name into Text and the text box.
' Assigning Tag from outside looks the name up instead. ResetText clears both, and BeforeBrowsed
' and AfterBrowsed are raised around every search.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Component_Managment

Public Class TxtUActs
    Dim dt As DataTable
    Private _ShowCheckAll As Boolean = True
    Private _Text As String
    Public Event AfterBrowsed(ByVal sender As Object)
    ''' <summary>
    ''' When not blank, this is appended raw after " And " in the search query's WHERE clause, e.g.
    ''' S.active='0'.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    Public Event BeforeBrowsed(ByVal sender As Object)
#Region "properties"
    ''' <summary>
    ''' Set or Get Text
    ''' </summary>
    <Browsable(True)>
    <Category("Custom")>
    <Description(" ")>
    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Show CheckBox column For Select All
    ''' </summary>
    <Browsable(True)>
    <Category("Custom")>
    <Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            Chk_All.Visible = _ShowCheckAll
        End Set
    End Property
    Public Overloads Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
            ' Setting Tag re-reads the name so Text and the box follow the new id.
            SetStudentName()
        End Set
    End Property
#End Region

    <Browsable(True)>
    <Category("Custom")>
    <Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(condition As String)
            p_customcondition = condition
        End Set
    End Property

    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' With the check-all box ticked, no single act can be searched.
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked

    End Sub
    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Dim Con As New Conction_DB

        Me.Cursor = Cursors.WaitCursor
        RaiseEvent BeforeBrowsed(Me)
        Dim Frm_Serch As New FrmSearch
        Frm_Serch.bs = New BindingSource
        ' The id is turned into text and joined to the name, so id 12 with name "Ab" gives "12Ab".
        ' That lets one hidden column, named below as the dialog's search column, match either
        ' value.
        Dim SerchColumn = "(convert(nvarchar,id) + name ) serch"
        ' "1=1" lets the optional condition always be joined with " And ".
        Dim S As String = "select id,name," & SerchColumn & " from Acts where 1=1"
        If Not String.IsNullOrWhiteSpace(p_customcondition) Then
            S += " And " & p_customcondition & " "
        End If

        Frm_Serch.bs.DataSource = Con.Fill_DataTable_1(S)
        Frm_Serch.DGV_Serch.DataSource = Frm_Serch.bs
        ' With no rows the dialog is skipped, yet the cursor is restored and AfterBrowsed still
        ' fires.
        If Frm_Serch.DGV_Serch.Rows.Count > 0 Then
            Frm_Serch.Cell_Probrty(0, "الرقم", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
            Frm_Serch.Cell_Probrty(1, "الاسم", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
            Frm_Serch.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
            Frm_Serch.search = "serch"
            Frm_Serch.ShowDialog()
            If Functions.Is_ValueHave(Frm_Serch.Search_Cood) = True Then
                dt = New DataTable
                dt = Con.Fill_DataTable_1("select id,name from  Acts where id=" & Frm_Serch.Search_Cood)
                For Each r As DataRow In dt.Rows
                    ' Writing MyBase.Tag bypasses the overloaded setter, so SetStudentName is not
                    ' run again for a name already in hand.
                    MyBase.Tag = r("id")
                    _Text = (Convert.ToString(r("name")))
                    TxtSearch.Text = _Text
                Next
            End If
        End If
        Frm_Serch.Dispose()
        Me.Cursor = Cursors.Default
        RaiseEvent AfterBrowsed(Me)
    End Sub
    Public Sub SetStudentName()
        Try


            Dim Con As New Conction_DB
            If String.IsNullOrWhiteSpace(Convert.ToString(Me.Tag)) = False Then
                ' Tag is placed inside "in(...)". Any exception is swallowed, leaving the earlier
                ' text in place.
                Me._Text = Con.Get_Colum_One_Val("name", "Acts", " id in(" & Convert.ToString(Me.Tag) & ")", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Sub ResetText()
        On Error Resume Next

        MyBase.ResetText()
        ' The base Tag is cleared directly, so no name lookup runs.
        MyBase.Tag = ""
        Text = String.Empty
        TxtSearch.Text = _Text


    End Sub
End Class
