' Provides a department picker backed by the Departments_inv table. The chosen department's id is
' kept in Tag and its name in the Text field and in TxtSearch. The search button opens a FrmSearch
' grid and then loads the selected row. Assigning Tag from outside looks the name up directly.
' Chk_All, when checked, disables manual searching.
Imports DevComponents.DotNetBar
Imports System.Data
Imports Component_Managment.Functions
Imports System.Windows.Forms
Imports CustomMessageBox

Public Class TxtDepartments_Inv
    Public Event BeforeBrowsed(sender As Object)
    Public Event AfterBrowsed(sender As Object)
    Dim dt As DataTable
    Private _ShowCheckAll As Boolean = True
    ''' <summary>
    ''' Backs the Text property; it is separate from the base control's text, so assigning Text does
    ''' not update TxtSearch.
    ''' </summary>
    Dim _Text As String

    <System.ComponentModel.Browsable(True), _
  System.ComponentModel.Category("Custom"), _
  System.ComponentModel.Description(" ")> _
    Public Overloads Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.Category("Custom"), _
    System.ComponentModel.Description("Show CheckBox Column For Select All")> _
    Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal Value As Boolean)
            _ShowCheckAll = Value
            ' Changing visibility does not change Chk_All.Checked, so the search controls stay
            ' disabled if the box was already checked.
            Chk_All.Visible = _ShowCheckAll

            If ShowCheckAll = False Then
            Else
            End If
        End Set
    End Property

    Public Overloads Property Tag() As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            ' After storing the id, the matching name is fetched. BtnSearch writes MyBase.Tag
            ' directly, so it avoids this extra query.
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property


    ''' <summary>
    ''' Appended after "where 1=1 And" in the browse query. For example, "Dept_id&gt;5" gives "...
    ''' where 1=1   And Dept_id&gt;5". Empty or whitespace adds nothing.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    <System.ComponentModel.Browsable(True), _
      System.ComponentModel.Category("Custom"), _
      System.ComponentModel.Description("Ex: S.active='0' ")> _
  Public Property Custom_Conditions() As String
        Get
            Return p_customcondition
        End Get
        Set(ByVal Value As String)
            p_customcondition = Value
        End Set
    End Property

   
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub
    Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Dim cn As New Component_Managment.Conction_DB
        Me.Cursor = Cursors.WaitCursor
        RaiseEvent BeforeBrowsed(Me)

        Dim Fr As New Component_Managment.FrmSearch
        Fr.bs = New BindingSource

        Dim stQur As String
        ' The serch column joins the id and name, so id 12 with name "Sales" gives "12Sales",
        ' letting one column match either value.
        stQur = "select Dept_id,Dept_Name ,(convert(nvarchar,Dept_id) + Dept_Name ) serch from Departments_inv where 1=1 "

        If Not String.IsNullOrWhiteSpace(p_customcondition) Then
            stQur = stQur & "  And " & p_customcondition & " "
        End If
        Fr.bs.DataSource = cn.Fill_DataTable_1(stQur)
        Fr.DGV_Serch.DataSource = Fr.bs
        ' With no rows, the dialog is not shown and AfterBrowsed is not raised, although
        ' BeforeBrowsed already was.
        If Fr.DGV_Serch.Rows.Count > 0 Then
            Fr.Cell_Probrty(0, "رقم القسم", "Dept_id", "GWDept_id", True, DataGridViewAutoSizeColumnMode.Fill)
            Fr.Cell_Probrty(1, "اسم القسم", "Dept_Name", "GWDept_Name", True, DataGridViewAutoSizeColumnMode.Fill)
            Fr.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)

            Fr.search = "serch"
            Fr.ShowDialog()
            If Is_ValueHave(Fr.Search_Cood) = True Then

                dt = New DataTable
                ' Reloads by the chosen id. If several rows match, the last row's values remain in
                ' Tag, _Text and TxtSearch.
                dt = cn.Fill_DataTable_1("select Dept_id,Dept_Name from Departments_inv where Dept_id=" + Fr.Search_Cood)
                For Each row As DataRow In dt.Rows
                    MyBase.Tag = row("Dept_id")
                    _Text = Convert.ToString(row("Dept_Name"))
                    TxtSearch.Text = _Text

                Next
            End If
            RaiseEvent AfterBrowsed(Me)
        End If
        Fr.Dispose()
        Me.Cursor = Cursors.Default

    End Sub
    Sub SetStudentName()
        Try
            Dim cn As New Component_Managment.Conction_DB
            ' An empty or missing Tag skips the lookup and leaves the previous name in place.
            If (Not String.IsNullOrWhiteSpace(Convert.ToString(Tag))) Then
                _Text = cn.Get_Colum_One_Val("Dept_Name", "Departments_inv", " Dept_id in(" + Convert.ToString(Tag) + ")", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
