' Lets the user pick one safe (store) that the current employee is linked to, and keeps its id in
' Tag and its name in the text box. BtnSearch_Click builds a query from the employee filter and
' the optional condition, exclusion and branch properties. It shows the matches in FrmSearch, then
' reloads the chosen row. Setting Tag from code looks the name up through SetStudentName. The
' BeforeBrowsed and AfterBrowsed events surround each browse, and Chk_All can disable searching
' entirely.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports CustomMessageBox
Imports DevComponents.DotNetBar
Imports Component_Managment
Imports Component_Managment.MainClass
Imports Component_Managment.Functions
Imports Component_Managment.SysDefaults

Public Class TxUtSafes
    ''' <summary>
    ''' Holds the rows from the last re-query after a pick in the search form.
    ''' </summary>
    Private dt As DataTable
    Private _ShowCheckAll As Boolean = True
    Private _Text As String


    Public Event AfterBrowsed(ByVal sender As Object)
    ''' <summary>
    ''' F1 in the text box only opens the search while this is True.
    ''' </summary>
    Public _Allow_F1 As Boolean = True
    Public p_customcondition As String = String.Empty
    Public Event BeforeBrowsed(ByVal sender As Object)
    Public P_Extrnal_Stores As String = ""
    Public P_Branch_no As Integer = 0

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Custom")> _
     <System.ComponentModel.Description(" ")> _
     Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Custom")> _
     <System.ComponentModel.Description("Show CheckBox Column For Select All")> _
     Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll

        End Get
        Set(ByVal bl As Boolean)
            _ShowCheckAll = bl
            ' Hides or shows the select-all box at once, not only at the next load.
            Chk_All.Visible = _ShowCheckAll
        End Set

    End Property
    ''' <summary>
    ''' Shadows the base Tag so that assigning an id here fetches and shows the safe's name. Code
    ''' reaching Tag through a base-type reference skips that lookup.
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
        Set(ByVal value As String)
            p_customcondition = value
        End Set
    End Property


    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("Ex: S.Extrnal_Stores='1' ")> _
    Public Property Extrnal_Stores() As String
        Get
            Return P_Extrnal_Stores
        End Get
        Set(ByVal value2 As String)
            P_Extrnal_Stores = value2
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("_Allow_F1")> _
    <System.ComponentModel.Description("Preas F1 To Search")> _
    Public Property Allow_F1() As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(ByVal value As Boolean)
            _Allow_F1 = value
        End Set
    End Property


    <System.ComponentModel.Browsable(True)> _
  <System.ComponentModel.Category("Custom")> _
  <System.ComponentModel.Description(" ")> _
  Public Property Branch_no() As Integer
        Get
            Return P_Branch_no
        End Get
        Set(ByVal value As Integer)
            P_Branch_no = value
        End Set
    End Property


    Private Sub Chk_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_All.CheckedChanged

        ' While select-all is checked the user cannot type or browse for a single safe.
        TxtSearch.Enabled = Not (Chk_All.Checked)
        BtnSearch.Enabled = Not (Chk_All.Checked)


    End Sub

    Public Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Try
            Dim Con As New Conction_DB
            ''====================================
            Cursor = Windows.Forms.Cursors.WaitCursor
            ''====================================
            RaiseEvent BeforeBrowsed(Me)
            ''====================================
            Dim frm As New FrmSearch
            frm.bs = New BindingSource

            ' Joins the id and name into one searchable text, e.g. id 5 and name "Main" give
            ' "5Main", so typing either part finds the row.
            Dim serchcolum As String = "(convert(nvarchar,id) + name ) serch"

            Dim sqlstr As String = _
          "select id,name," & serchcolum & " from Safes,Safe_Emps where Safes.id=Safe_Emps.safe_id and emp_id=" & MainClass.EmpNo & " and  status<>2 "

            ' The custom condition is pasted raw after "And", so it must be a complete SQL
            ' predicate such as the designer example.
            If Not (String.IsNullOrWhiteSpace(p_customcondition)) Then
                sqlstr = sqlstr & " And " & p_customcondition & " "
            End If

            If Not (String.IsNullOrWhiteSpace(P_Extrnal_Stores)) Then
                ' The value is compared directly to id, e.g. "3" adds " And id<>3 " and leaves
                ' that safe out of the list.
                sqlstr = sqlstr & " And id<>" & P_Extrnal_Stores & " "
            End If


            ' Zero means no branch filter; any other number limits rows to that branch.
            If P_Branch_no <> 0 Then
                sqlstr = sqlstr & " And  branch in( " & P_Branch_no & ") "
            End If
            frm.bs.DataSource = Con.Fill_DataTable_1(sqlstr)
            frm.DGV_Serch.DataSource = frm.bs

            ' When nothing matches, the dialog is never shown, but AfterBrowsed is still raised
            ' below.
            If frm.DGV_Serch.Rows.Count > 0 Then

                frm.Cell_Probrty(0, "رقم المخزن", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                frm.Cell_Probrty(1, "اسم المخزن", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                frm.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)

                ' Points the search form at the hidden combined column built above.
                frm.search = "serch"
                frm.ShowDialog()
                If Functions.Is_ValueHave(frm.Search_Cood) Then
                    dt = New DataTable
                    ' Re-reads the chosen id with the same employee and status filters, so an id
                    ' that no longer qualifies leaves Tag and text unchanged.
                    dt = Con.Fill_DataTable_1("select id,name from Safes,Safe_Emps where Safes.id=Safe_Emps.safe_id and emp_id=" & MainClass.EmpNo & " and  status<>2 and id=" & frm.Search_Cood)
                    For Each row1 As DataRow In dt.Rows
                        ' Writes MyBase.Tag rather than Me.Tag so the shadowing setter does not
                        ' run a second name lookup.
                        MyBase.Tag = row1("id")
                        _Text = Convert.ToString(row1("name"))
                        TxtSearch.Text = _Text


                    Next
                End If
            End If

            frm.Dispose()
            Cursor = Windows.Forms.Cursors.Default
            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            Cursor = Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message)
            RaiseEvent AfterBrowsed(Me)
        End Try

    End Sub
    Public Sub SetStudentName()
        Try
            Dim Con As New Conction_DB

            ' A blank Tag leaves the current text alone. Lookup errors are swallowed, so a bad id
            ' also leaves the old name showing.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                _Text = Con.Get_Colum_One_Val("name", "Safes", " id in(" & Convert.ToString(Tag) & ") ", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If
        Catch ex As Exception
        End Try

    End Sub
    Public Overrides Sub ResetText()
        On Error Resume Next
        MyBase.ResetText()
        ' Goes through the shadowing Tag setter, whose name lookup is skipped because the value is
        ' blank.
        Me.Tag = ""
        Me.Text = String.Empty
        TxtSearch.Text = _Text

    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        If _Allow_F1 = True And e.KeyCode = Keys.F1 Then
            ' Passes Nothing for sender and args; the click handler does not use them.
            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub
End Class
