Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Component_Managment
''' <summary>
''' A user control for picking an Ops_Code record, joined to its branch, from a search dialog. The
''' pick is kept as the id in Tag, the name in Text and the branch number in Branch_no. Each search
''' builds SQL from the Custom_Conditions and Branch_no filters and shows the rows in FrmSearch. The
''' chosen code is then reloaded to fill those fields and the text box. Setting Tag from outside
''' also looks up the name, which keeps Tag and Text in step, and BeforeBrowsed and AfterBrowsed
''' bracket every search.
''' </summary>
Public Class TxtU_POS
    Inherits UserControl
    Dim dt As DataTable
#Region "properties"

    Public Event BeforeBrowsed(ByVal sender As Object)
    Public Event AfterBrowsed(ByVal sender As Object)
    Private _ShowCheckAll As Boolean = False
    Private _Text As String
    Private _Branch_no As String = String.Empty
    ''' <summary>
    ''' Raw SQL fragment that is ANDed into the search's WHERE clause; it is also the backing field
    ''' of Custom_Conditions.
    ''' </summary>
    Public p_customcondition As String = String.Empty

    <Browsable(True)>
    <Category("Custom")>
    <Description(" ")>
    Public Shadows Property Text() As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
        End Set
    End Property

    <Browsable(True)>
    <Category("Custom")>
    <Description(" ")>
    Public Property Branch_no() As String
        Get
            Return _Branch_no
        End Get
        Set(value As String)
            _Branch_no = value
        End Set
    End Property

    <Browsable(True)>
    <Category("Custom")>
    <Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(value As Boolean)
            _ShowCheckAll = value
            Chk_All.Visible = _ShowCheckAll
            If ShowCheckAll = False Then
            Else
            End If
        End Set
    End Property

    <Browsable(True)>
    <Category("Custom")>
    <Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions() As String
        Get
            Return p_customcondition
        End Get
        Set(value As String)
            p_customcondition = value
        End Set
    End Property
    ''' <summary>
    ''' Overloaded so that assigning an id also fetches and shows its name; reads and writes still
    ''' go to the base Tag.
    ''' </summary>
    Public Overloads Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property
#End Region

#Region "لكل"
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' A checked Chk_All blocks manual search.
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub
#End Region

#Region "Search"
    Public Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Dim conc As New Conction_DB
        Cursor = Cursors.WaitCursor
        RaiseEvent BeforeBrowsed(Me)
        Dim Frm As New FrmSearch
        Frm.bs = New BindingSource
        ' Concatenates id, name, branch number and branch name into one column, so a single text
        ' filter in the dialog can match any of them.
        Dim SerchColumn As String = "(convert(nvarchar,o.Ops_Id) + o.Ops_Name+convert(nvarchar,o.Branch_no) + b.name ) serch"
        Dim Sqlstr As String = "select o.Ops_Id,o.Ops_Name,o.Branch_no,b.name," & SerchColumn & " from Ops_Code o,Branches b where o.Branch_no=b.id "
        If Not String.IsNullOrWhiteSpace(p_customcondition) Then Sqlstr += " And " + p_customcondition + " "
        ' Branch_no is pasted into IN(...), so a list such as "1,3" gives "o.Branch_no in( 1,3)".
        If _Branch_no.Length > 0 Then Sqlstr += " And o.Branch_no in( " + _Branch_no + ") "

        Frm.bs.DataSource = conc.Fill_DataTable_1(Sqlstr)
        Frm.DGV_Serch.DataSource = Frm.bs

        ' With no rows the dialog never opens and nothing changes, but AfterBrowsed is still
        ' raised below.
        If Frm.DGV_Serch.Rows.Count > 0 Then
            Frm.Cell_Probrty(0, "رقم النقطة", "Ops_Id", "GWOps_Id", True, DataGridViewAutoSizeColumnMode.Fill)
            Frm.Cell_Probrty(1, "اسم النقطة", "Ops_Name", "GWOps_Name", True, DataGridViewAutoSizeColumnMode.Fill)
            Frm.Cell_Probrty(2, "رقم النقطة", "Branch_no", "GWBranch_no", False, DataGridViewAutoSizeColumnMode.Fill)
            Frm.Cell_Probrty(3, "اسم النقطة", "name", "name", True, DataGridViewAutoSizeColumnMode.Fill)
            Frm.Cell_Probrty(4, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
            Frm.search = "serch"

            Frm.ShowDialog()

            If Functions.Is_ValueHave(Frm.Search_Cood) Then

                dt = New DataTable
                ' Reloads the picked code, so the fields come from Ops_Code and not from the grid
                ' row.
                dt = conc.Fill_DataTable_1("select Ops_Id,Ops_Name,Branch_no from Ops_Code where Ops_Id=" & Frm.Search_Cood)

                For Each dr As DataRow In dt.Rows
                    ' Writes MyBase.Tag directly, bypassing the Tag setter and its second name
                    ' query.
                    MyBase.Tag = dr!Ops_Id
                    _Text = dr!Ops_Name
                    ' Replaces the branch filter with the picked record's branch, so later
                    ' searches are limited to that branch.
                    _Branch_no = dr!Branch_no
                    TxtSearch.Text = _Text
                Next
            End If
        End If
        Frm.Dispose()
        Cursor = Cursors.Default
        RaiseEvent AfterBrowsed(Me)
    End Sub


#End Region

#Region "Pharmacist_Name"
    Public Sub SetStudentName()
        Try
            Dim conc As New Conction_DB
            ' A null or blank Tag leaves the text as it was; any exception from the lookup is
            ' swallowed, so the old text also stays.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                _Text = conc.Get_Colum_One_Val("Ops_Name", "Ops_Code", " Ops_Id in(" & Convert.ToString(Tag) & ")", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
End Class
