' A user control for choosing one salesman. The search button, or F1 in the text box, queries the
' salesmen table, applying any custom condition. It shows the rows in a FrmSearch dialog and loads
' the chosen id into Tag and its name into the text box. Setting Tag from outside looks the name
' up instead. BeforeBrowsed and AfterBrowsed surround each browse.
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports Component_Managment

Public Class TxtUSalesMen
    Public Event AfterBrowsed(sender As Object)
    Public _Allow_F1 As Boolean = True
    ''' <summary>
    ''' Raw SQL fragment appended after " And " to the search query's where clause; blank means no
    ''' filter.
    ''' </summary>
    Public p_customcondition As String = String.Empty

    ''' <summary>
    ''' Holds the rows of the last lookup by the chosen id.
    ''' </summary>
    Private dt As DataTable

    Public Event BeforeBrowsed(sender As Object)

#Region " Get Titels "
    <Browsable(True),
Category("Custom"),
Description(" ")>
    Public Property Text As String
#End Region

#Region "Show CheckBox Column For Select All"
    Private _ShowCheckAll As Boolean = True
    <Browsable(True),
           Category("Custom"),
           Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll() As Boolean
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            Chk_All.Visible = _ShowCheckAll
            If ShowCheckAll = False Then
            Else
            End If

        End Set
        Get
            Return _ShowCheckAll
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Setting Tag through this property triggers a database lookup of the name, so internal code
    ''' writes MyBase.Tag directly when it already has the name.
    ''' </summary>
    Public Overloads Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property

    <Browsable(True),
   Category("Custom"),
   Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(ByVal value As String)
            p_customcondition = value
        End Set
    End Property


    <Browsable(True),
 Category("_Allow_F1"),
 Description("Preas F1 To Search")>
    Public Property Allow_F1 As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(ByVal value As Boolean)
            _Allow_F1 = value
        End Set
    End Property

    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' When "all" is checked, picking a single salesman is disabled.
        TxtSearch.Enabled = Not Chk_All.Checked
        Me.BtnSearch.Enabled = Not Chk_All.Checked

    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Try
            Dim conn As New Conction_DB
            Cursor = Cursors.WaitCursor
            RaiseEvent BeforeBrowsed(Me)
            Dim frm As New FrmSearch
            frm.bs = New BindingSource
            ' Concatenates id and name into one column, e.g. id 7 and name Ali give "7Ali", so one
            ' filter matches either.
            Dim QeryCoulmn As String = "(convert(nvarchar,id) + name ) serch"
            ' "1=1" lets the optional condition always be joined with " And ".
            Dim que As String = "select id ,name," & QeryCoulmn & "  from salesmen where 1=1 "
            If Not String.IsNullOrWhiteSpace(p_customcondition) Then
                que &= " And " & p_customcondition & " "

            End If
            frm.bs.DataSource = conn.Fill_DataTable_1(que)
            frm.DGV_Serch.DataSource = frm.bs

            ' With no matching rows, no dialog is shown and the selection stays unchanged.
            If frm.DGV_Serch.Rows.Count > 0 Then
                frm.Cell_Probrty(0, "رقم المندوب", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                frm.Cell_Probrty(1, "اسم المندوب", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                frm.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
                frm.search = "serch"
                frm.ShowDialog()

                ' Re-reads the row by the returned id; if several rows came back, the last one
                ' would win.
                If Functions.Is_ValueHave(frm.Search_Cood) Then
                    dt = New DataTable()
                    dt = conn.Fill_DataTable_1("select c.id ,c.name  from salesmen c where c.id=" & frm.Search_Cood)
                    For Each dRow As DataRow In dt.Rows
                        ' Writes the base Tag to skip the second lookup the overloaded setter
                        ' would run.
                        MyBase.Tag = dRow("id")
                        _Text = Convert.ToString(dRow("name"))
                        TxtSearch.Text = _Text
                    Next
                End If
            End If
            frm.Dispose()
            Cursor = Cursors.Default
            ' AfterBrowsed is raised whether or not anything was chosen.
            RaiseEvent AfterBrowsed(Me)

        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            RaiseEvent AfterBrowsed(Me)
        End Try
    End Sub

#Region " Get Titels At Run Time "

    Public Sub SetStudentName()
        Try

            Dim con As New Conction_DB
            ' An empty Tag leaves the current text untouched; lookup errors are swallowed, keeping
            ' the old text.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then

                ' The Tag text goes inside an in(...) clause.
                _Text = con.Get_Colum_One_Val("name", "salesmen", " id in(" & Convert.ToString(Tag) & ") ", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub ResetText()
        On Error Resume Next
        MyBase.ResetText()
        ' Clears the base Tag directly so no lookup runs, then empties _Text and the box.
        MyBase.Tag = ""
        Text = String.Empty
        TxtSearch.Text = _Text
    End Sub

    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        If _Allow_F1 And e.KeyCode = Keys.F1 Then

            ' Reuses the button handler, which ignores its arguments.
            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

End Class
