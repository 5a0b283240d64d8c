' Provides a picker for an inventory type that stores the chosen Type_Id in Tag, shows its
' Type_Name, and exposes its cash, credit and network flags. The search button lists Inv_Types
' rows, filtered by any custom condition, in a FrmSearch dialog, then reloads the chosen row.
' Setting Tag from outside runs the same row lookup through SetStudentName. BeforeBrowsed and
' AfterBrowsed are raised around each browse.
Imports System.ComponentModel
Imports System.Globalization
Imports Component_Managment
Public Class TxtInv_Types
#Region "Designer"
    ''' <summary>
    ''' Holds the rows of the most recent lookup from either the search button or SetStudentName.
    ''' </summary>
    Dim dt As DataTable

    <Description(" ")> _
         <Category("Custom")> _
         <Browsable(True)> _
    Public Shadows Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
        End Set
    End Property
    Private _ShowCheckAll As Boolean = True
    Private _Text As String
    Public Event BeforeBrowsed(ByVal sender As Object)
    Public Event AfterBrowsed(ByVal sender As Object)
    ''' <summary>
    ''' While "all" is checked, typing and browsing are disabled, so no single type can be picked.
    ''' </summary>
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub
    <Description("Show CheckBox Column For Select All"), Category("Custom"), Browsable(True)> _
         Public Property ShowCheckAll As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(value As Boolean)
            _ShowCheckAll = value
            Me.Chk_All.Visible = _ShowCheckAll
        End Set
    End Property
#End Region
    ' Property For designer
    Public Shadows Property Tag() As Object
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
            ' Any outside assignment runs a database lookup. The lookups write MyBase.Tag
            ' directly, so they do not run again.
            SetStudentName()
        End Set
    End Property
    ''' <summary>
    ''' Appended as-is after "where 1=1". A value that is blank or only "and" adds nothing.
    ''' BtnSearch_Click clears it after each browse, so a condition applies to one browse only.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    <Description("Ex: S.active='0' "), Category("Custom"), Browsable(True)> _
         Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(value As String)
            p_customcondition = value
        End Set
    End Property
    Dim _is_Cash As Boolean = False
    <Description("is_Cash=true"), Category("is_Cash"), Browsable(True)> _
Public Property is_Cash As Boolean
        Get
            Return _is_Cash
        End Get
        Set(value As Boolean)
            _is_Cash = value
        End Set
    End Property
    Dim _Is_Credit As Boolean = False
    <Description("Is_Credit=true"), Category("is_Cash"), Browsable(True)> _
Public Property Is_Credit As Boolean
        Get
            Return _Is_Credit
        End Get
        Set(value As Boolean)
            _Is_Credit = value
        End Set
    End Property
    Dim _Is_Network As Boolean = False
    <Description("Is_Network=true"), Category("is_Cash"), Browsable(True)> _
Public Property Is_Network As Boolean
        Get
            Return _Is_Network
        End Get
        Set(value As Boolean)
            _Is_Network = value
        End Set
    End Property

    Public Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Dim Con As New Conction_DB
        Me.Cursor = Cursors.WaitCursor
        RaiseEvent BeforeBrowsed(Me)
        Dim Search_form As New FrmSearch
        Search_form.bs = New BindingSource
        Dim str1 As String = ""
        ' The serch column joins the id and the name for text matching. For example, Type_Id 5
        ' with name "Cash" gives "5Cash".
        str1 = "select Type_Id,Type_Name ,(convert(nvarchar,Type_Id) + Type_Name ) serch from Inv_Types where 1=1 "
        If Not String.IsNullOrWhiteSpace(p_customcondition) Then
            If (p_customcondition.ToLower() <> "and") Then
                str1 &= "  And " & p_customcondition & " "
            End If
        End If
        Search_form.bs.DataSource = Con.Fill_DataTable_1(str1)
        Search_form.DGV_Serch.DataSource = Search_form.bs
        ' With no rows, the dialog is skipped, but the condition is still cleared and AfterBrowsed
        ' is still raised.
        If Search_form.DGV_Serch.Rows.Count > 0 Then
            Search_form.Cell_Probrty(0, "الرقم", "Type_Id", "GWType_Id", True, DataGridViewAutoSizeColumnMode.Fill)
            Search_form.Cell_Probrty(1, "الطريقة", "Type_Name", "GWType_Name", True, DataGridViewAutoSizeColumnMode.Fill)
            Search_form.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
            Search_form.search = "serch"   'search by text
            Search_form.ShowDialog()
            If Functions.Is_ValueHave(Search_form.Search_Cood) Then
                dt = New DataTable
                ' If more than one row comes back, the values of the last row stay.
                dt = Con.Fill_DataTable_1("select * from Inv_Types where Type_Id=" & ToSqlNumber(Search_form.Search_Cood))
                For Each dr As DataRow In dt.Rows
                    ' This is MyBase.Tag rather than Tag, so the shadowed setter does not repeat
                    ' the lookup.
                    MyBase.Tag = dr("Type_Id")
                    _Text = Convert.ToString(dr("Type_Name"))
                    TxtSearch.Text = _Text
                    ' A null flag reads as False.
                    _is_Cash = Not IsDBNull(dr("is_Cash")) AndAlso dr("is_Cash")
                    _Is_Credit = Not IsDBNull(dr("Is_Credit")) AndAlso dr("Is_Credit")
                    _Is_Network = Not IsDBNull(dr("Is_Network")) AndAlso dr("Is_Network")
                Next
            End If
        End If
        p_customcondition = ""
        Search_form.Dispose()
        Me.Cursor = Cursors.Default
        RaiseEvent AfterBrowsed(Me)
    End Sub
    Public Sub SetStudentName()
        Try
            Dim Con As New Conction_DB
            ' A blank Tag leaves the name and flags from before unchanged.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                dt = New DataTable
                dt = Con.Fill_DataTable_1("select * from Inv_Types where Type_Id=" & ToSqlNumber(Tag) & "")
                For Each dr As DataRow In dt.Rows
                    MyBase.Tag = dr("Type_Id")
                    _Text = Convert.ToString(dr("Type_Name"))
                    TxtSearch.Text = _Text
                    _is_Cash = Not IsDBNull(dr("is_Cash")) AndAlso dr("is_Cash")
                    _Is_Credit = Not IsDBNull(dr("Is_Credit")) AndAlso dr("Is_Credit")
                    _Is_Network = Not IsDBNull(dr("Is_Network")) AndAlso dr("Is_Network")
                Next
            End If
        Catch ex As Exception
            ' A failed lookup keeps no name or flags of the type shown before.
            _Text = ""
            TxtSearch.Text = _Text
            _is_Cash = False
            _Is_Credit = False
            _Is_Network = False
        End Try
    End Sub

    ''' <summary>
    ''' Renders a value as an invariant-culture number for the SQL text. "12" gives "12", and
    ''' "1,000" gives "1000", because NumberStyles.Number accepts group separators. Nothing or "abc"
    ''' gives "NULL", so the query compares Type_Id with NULL and no row is loaded.
    ''' </summary>
    Private Shared Function ToSqlNumber(value As Object) As String
        Dim number As Decimal
        If Decimal.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Number, CultureInfo.InvariantCulture, number) Then
            Return number.ToString(CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

End Class
