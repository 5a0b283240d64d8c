' Lets the user pick a branch. Clicking the search button queries the Branches table and shows the
' rows in a modal search form. On a selection, the row is reloaded, its id goes into the base Tag
' and its name into Text and the text box. Setting Tag from outside goes the other way and looks
' up the name for that id. BeforeBrowsed and AfterBrowsed are raised around each browse.
Imports System.ComponentModel

Public Class TxtUBranches
    Dim dt As DataTable
    Private _ShowCheckAll As Boolean = False
    ''' <summary>
    ''' Defaults to true, so the browse query adds the Active=0 filter unless a caller clears it.
    ''' </summary>
    Private _Active_Only As Boolean = True
    Private _Text As String
    ''' <summary>
    ''' When not blank, this is appended verbatim after "And" in the browse query, so it must be a
    ''' valid condition on Branches.
    ''' </summary>
    Public p_customcondition As String = String.Empty

    Public Event BeforeBrowsed(ByVal sender As Object)
    Public Event AfterBrowsed(ByVal sender As Object)

    <Browsable(True), Category("Custom"),
   Description(" ")>
    Public Property Text As String
        Set(value As String)
            _Text = value
        End Set
        Get
            Return _Text
        End Get
    End Property
    <Browsable(True), Category("Custom"),
    Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll() As Boolean
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            Me.Chk_All.Visible = _ShowCheckAll
        End Set
        Get
            Return _ShowCheckAll
        End Get
    End Property
    Public Property Active_Only() As Boolean
        Set(ByVal value As Boolean)
            _Active_Only = value
        End Set
        Get
            Return _Active_Only
        End Get
    End Property
    <Browsable(True), Category("Custom"),
 Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions() As String
        Set(ByVal value As String)
            p_customcondition = value
        End Set
        Get
            Return p_customcondition
        End Get
    End Property

    ''' <summary>
    ''' Assigning an id through this property also refreshes the displayed name, whereas the browse
    ''' writes MyBase.Tag directly and so skips that lookup.
    ''' </summary>
    Public Shadows Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property

    ''' <summary>
    ''' While all branches are chosen, both the box and the button are disabled.
    ''' </summary>
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub
    Public Sub BtnSearch_Click(sender As System.Object, e As System.EventArgs) Handles BtnSearch.Click

        Dim Conection As New Component_Managment.Conction_DB
        Me.Cursor = Cursors.WaitCursor

        RaiseEvent BeforeBrowsed(Me)

        Dim from_Search As New Component_Managment.FrmSearch
        from_Search.bs = New BindingSource
        ' Joins id and name into one matchable column, e.g. id 12 and name "North" give "12North".
        Dim serch As String = "(convert(nvarchar,id) + name ) serch"
        Dim active As String = " "
        If _Active_Only Then
            active = " and Active=0 "
        End If
        ' "where 1=1" lets each later filter be appended with a leading "and".
        Dim stsql As String = "select id,name," & serch & " from Branches where 1=1 " & active & " "

        If Not String.IsNullOrWhiteSpace(p_customcondition) Then
            stsql &= " And " & p_customcondition & " "
        End If

        from_Search.bs.DataSource = Conection.Fill_DataTable_1(stsql)
        from_Search.DGV_Serch.DataSource = from_Search.bs
        ' With no rows the dialog never opens and the selection stays as it was, though
        ' AfterBrowsed is still raised.
        If from_Search.DGV_Serch.Rows.Count > 0 Then

            from_Search.Cell_Probrty(0, "رقم الفرع", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
            from_Search.Cell_Probrty(1, "اسم الفرع", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
            ' Hidden, since it only serves matching.
            from_Search.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)

            from_Search.search = "serch"
            from_Search.ShowDialog()

            If Component_Managment.Functions.Is_ValueHave(from_Search.Search_Cood) Then

                dt = New DataTable

                dt = Conection.Fill_DataTable_1("select id,name from Branches where id=" & from_Search.Search_Cood)
                ' Each returned row overwrites Tag and the text, so the last row wins.
                For Each dt_row As DataRow In dt.Rows
                    MyBase.Tag = dt_row("id")
                    _Text = Convert.ToString(dt_row("name"))
                    TxtSearch.Text = _Text

                Next
            End If
        End If

        from_Search.Dispose()
        Me.Cursor = Cursors.Default
        RaiseEvent AfterBrowsed(Me)

    End Sub

    Public Sub SetStudentName()
        Try
            Dim Conn_SetBranchName As New Component_Managment.Conction_DB

            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                ' Tag's text goes inside "in(...)" unchanged; any failure leaves the previous text
                ' shown.
                _Text = Conn_SetBranchName.Get_Colum_One_Val("name", "Branches", " id in(" & Convert.ToString(Tag) & ")", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
