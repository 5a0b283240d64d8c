Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Component_Managment

''' <summary>
''' A user control for picking a record from the units table. Clicking the search button raises
''' BeforeBrowsed, shows the units in a FrmSearch dialog, and if a row is chosen, stores its id in
''' Tag and its name in Text and the search box; it then raises AfterBrowsed. Assigning Tag from
''' outside instead looks up the name for that id. Checking Chk_All disables the search box and
''' button.
''' </summary>
Public Class TxtUnits
    Dim dt As DataTable
    ''' <summary>
    ''' Appended after "where 1=1" with a leading "And", so it must be a bare SQL condition with no
    ''' WHERE keyword.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    Public Event BeforeBrowsed(ByVal sender As Object)
    Public Event AfterBrowsed(ByVal sender As Object)

    Public is_DesignMode As Boolean = True

    Private _ShowCheckAll As Boolean = True
    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("Custom")>
    <ComponentModel.Description(" ")>
    Public Property Text As String
    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("Custom")>
    <ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(value As Boolean)
            _ShowCheckAll = value
            ' Hiding the checkbox leaves its Checked state as it was.
            Chk_All.Visible = _ShowCheckAll
        End Set
    End Property

    ''' <summary>
    ''' The setter runs a name lookup, so BtnSearch_Click writes MyBase.Tag directly to avoid a
    ''' second query.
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
    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("Custom")>
    <ComponentModel.Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(value As String)
            p_customcondition = value
        End Set
    End Property
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub
    Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        ' Keeps the designer from opening the database.
        If Me.DesignMode Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        RaiseEvent BeforeBrowsed(Me)
        Dim db As New Conction_DB
        With New FrmSearch
            .bs = New BindingSource
            ' The serch column joins id and name so that one text search can match either; for
            ' example, id 5 and name Box give "5Box".
            Dim s As String = "select id,name ,(convert(nvarchar,id) + name ) serch from units where 1=1 "
            If Not String.IsNullOrWhiteSpace(p_customcondition) Then
                s &= "  And " & p_customcondition & " "
            End If
            .bs.DataSource = db.Fill_DataTable_1(s)
            .DGV_Serch.DataSource = .bs
            ' With no rows, no dialog is shown and AfterBrowsed is not raised, but the form is
            ' still disposed.
            If .DGV_Serch.Rows.Count > 0 Then
                .Cell_Probrty(0, "رقم الوحدة", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                .Cell_Probrty(1, "اسم الوحدة", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                .Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
                .search = "serch"
                .ShowDialog()
                If Functions.Is_ValueHave(.Search_Cood) Then
                    dt = New DataTable
                    ' The chosen row is re-read by id; if several rows came back, the last one
                    ' would win.
                    dt = db.Fill_DataTable_1("select id,name from units where id=" & .Search_Cood)
                    For Each r As DataRow In dt.Rows
                        MyBase.Tag = r("id")
                        _Text = Convert.ToString(r("name"))
                        TxtSearch.Text = _Text
                    Next
                End If
                RaiseEvent AfterBrowsed(Me)
            End If
            .Dispose()
        End With
        Me.Cursor = Cursors.Default
    End Sub

    Sub SetStudentName()
        Try
            If Me.DesignMode Then Exit Sub
            Dim db As New Conction_DB
            ' An empty Tag clears the displayed name.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                ' Tag's text is placed inside an IN list.
                _Text = db.Get_Colum_One_Val("name", "units", " id in(" & Convert.ToString(Tag) & ")", Nothing, Nothing)
                TxtSearch.Text = _Text
            Else
                _Text = ""
                TxtSearch.Text = ""
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
