' A lookup control for picking a row from the groups table, keeping the chosen id in Tag and
' showing its name in the inner TxtSearch box. The search button, or F1 when allowed, queries
' groups (narrowed by Custom_Conditions if set), lists the rows in a FrmSearch dialog and loads
' the picked id and name. Assigning Tag from outside runs SetStudentName, which looks the name up
' by id. BeforeBrowsed and AfterBrowsed are raised around each browse, including when it fails.
Imports Component_Managment

Public Class TxtUgroups
    Dim dt As DataTable
    Dim _ShowCheckAll As Boolean = True
    Dim _Text As String
    Public _Allow_F1 As Boolean = True
    Public p_customcondition As String = String.Empty
    ''' <summary>
    ''' This property only stores the value; the box shows it only when code copies _Text into
    ''' TxtSearch.Text.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> <System.ComponentModel.Category("Custom")> <System.ComponentModel.Description(" ")> Public Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> <System.ComponentModel.Category("Custom")> <System.ComponentModel.Description("Show CheckBox Column For Select All")> Public Property ShowCheckAll As Boolean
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
    ''' <summary>
    ''' Assigning this Tag triggers a name lookup; internal code writes MyBase.Tag to store an id
    ''' without a second database query.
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
    ''' <summary>
    ''' The text is appended verbatim after "where 1=1 And", so it must be a valid SQL condition for
    ''' the groups query.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> <System.ComponentModel.Category("Custom")> <System.ComponentModel.Description("Ex: S.active='0' ")> Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(value As String)
            p_customcondition = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> <System.ComponentModel.Category("_Allow_F1")> <System.ComponentModel.Description("Preas F1 To Search")> Public Property Allow_F1 As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(value As Boolean)
            _Allow_F1 = value
        End Set
    End Property
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' While check-all is on, both search routes are disabled, so no single group can be
        ' picked.
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Try
            Dim cls As New Conction_DB
            Me.Cursor = Cursors.WaitCursor
            RaiseEvent BeforeBrowsed(Me)

            Dim SEarch As New FrmSearch
            SEarch.bs = New BindingSource
            ' Concatenates the id and the name into one column so one search text can match
            ' either; id 7 with name "Tools" gives "7Tools".
            Dim Head_Seach As String = "(convert(nvarchar,id) + name ) serch"
            ' "where 1=1" lets the optional condition be added with And without checking for an
            ' earlier clause.
            Dim Query As String = "select id,name," & Head_Seach & " from groups where 1=1 "
            If Not String.IsNullOrWhiteSpace(p_customcondition) Then
                Query &= " And " & p_customcondition & " "
            End If
            SEarch.bs.DataSource = cls.Fill_DataTable_1(Query)
            SEarch.DGV_Serch.DataSource = SEarch.bs


            ' With no rows the dialog is never shown and Tag and the text stay unchanged.
            If SEarch.DGV_Serch.Rows.Count > 0 Then


                SEarch.Cell_Probrty(0, "رقم الصنف", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                SEarch.Cell_Probrty(1, "اسم الصنف", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                ' This column is hidden but is the one the dialog searches, as set in the next
                ' step.
                SEarch.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)

                SEarch.search = "serch"
                SEarch.ShowDialog()
                ' The picked id is read again from groups and written through MyBase.Tag, so
                ' SetStudentName does not query a second time.
                If Functions.Is_ValueHave(SEarch.Search_Cood) = True Then
                    dt = New DataTable
                    dt = cls.Fill_DataTable_1("select id,name from groups where id=" & SEarch.Search_Cood)
                    For Each row As DataRow In dt.Rows
                        MyBase.Tag = row("id")
                        Me._Text = Convert.ToString(row("name"))
                        Me.TxtSearch.Text = Me._Text
                    Next
                End If
            End If
            SEarch.Dispose()
            Me.Cursor = Cursors.Default
            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            ' The Catch resets the cursor and raises AfterBrowsed again, so listeners are notified
            ' even when the browse fails.
            RaiseEvent AfterBrowsed(Me)
        End Try
    End Sub
    Public Sub SetStudentName()
        Try
            Dim cls As New Conction_DB
            ' A Tag of 0 or -3 clears the text and stores "" in Tag. A non-numeric Tag makes
            ' Convert.ToInt32 throw, and the empty Catch leaves the text unchanged.
            If String.IsNullOrWhiteSpace(Convert.ToString(Me.Tag)) OrElse Convert.ToInt32(Me.Tag) <= 0 Then
                Me._Text = ""
                MyBase.Tag = ""
                Me.TxtSearch.Text = Me._Text
                Exit Sub
            End If

            If Not String.IsNullOrWhiteSpace(Convert.ToString(Me.Tag)) Then
                ' The Tag value is placed inside an "id in(...)" clause, and the name returned for
                ' it becomes both _Text and the box text.
                Me._Text = cls.Get_Colum_One_Val("name", "groups", " id in(" & Convert.ToString(Me.Tag) & ") ", Nothing, Nothing)
                Me.TxtSearch.Text = Me._Text
            End If

        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Sub ResetText()
        ' Any failing step is skipped and the next one still runs.
        On Error Resume Next
        MyBase.ResetText()
        MyBase.Tag = ""
        ' Clearing Text empties _Text, and the next line copies that empty value into the box.
        Text = String.Empty
        Me.TxtSearch.Text = Me._Text
    End Sub

    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        If _Allow_F1 = True And e.KeyCode = Keys.F1 Then
            ' F1 calls the button handler with Nothing arguments, so it runs exactly the same
            ' browse.
            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub
    Public Event AfterBrowsed(ByVal sender As Object)
    Public Event BeforeBrowsed(ByVal sender As Object)
End Class
