Imports Component_Managment
Public Class TxtUCities
    ''' <summary>
    ''' Rebuilt each time the search dialog returns a code; holds the city row used to fill Tag and
    ''' the text.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Starts as True, so the select-all checkbox shows until the property is turned off.
    ''' </summary>
    Private _ShowCheckAll As Boolean = True
    ''' <summary>
    ''' Backing field for Text; lookups and ResetText set it and then copy it into TxtSearch.
    ''' </summary>
    Private _Text As String
    Public Event AfterBrowsed(ByVal sender As Object)
    ''' <summary>
    ''' Appended word for word after " And " in the browse query, so it must be a valid SQL
    ''' predicate on the Cities columns.
    ''' </summary>
    Public p_customcondition As String = String.Empty

    Public Event BeforeBrowsed(ByVal sender As Object)

    <System.ComponentModel.Browsable(True)> _
  <System.ComponentModel.Category("Custom")> _
  <System.ComponentModel.Description(" ")> _
Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
   <System.ComponentModel.Category("Custom")> _
   <System.ComponentModel.Description("Show CheckBox Column For Select All")> _
   Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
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
        Set(ByVal Value As Object)
            MyBase.Tag = Value
            ' Setting Tag runs a name lookup, so assigning a city id fills the textbox.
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


    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' While select-all is checked, typing and browsing are both turned off.
        TxtSearch.Enabled = (Not Chk_All.Checked)
        Me.BtnSearch.Enabled = (Not Chk_All.Checked)
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Try
            Dim cls As New Component_Managment.Conction_DB
            Me.Cursor = Cursors.WaitCursor

            ' BeforeBrowsed is raised before the query, and AfterBrowsed is raised on both the
            ' success and the error path, so handlers always get the pair.
            RaiseEvent BeforeBrowsed(Me)
            Dim serching As New Component_Managment.FrmSearch
            serching.bs = New BindingSource
            ' Joins the id text and the name into one column, e.g. id 5 with name "Rome" gives
            ' "5Rome", so the dialog's single search column covers both.
            Dim search As String = "(convert(nvarchar,id) + name ) serch"
            ' "where 1=1" lets the optional condition be added with " And " without checking for
            ' an earlier clause.
            Dim sql As String = "select id,name," + search + " from Cities where 1=1"

            If Not String.IsNullOrWhiteSpace(p_customcondition) Then sql += " And " & p_customcondition & " "

            serching.bs.DataSource = cls.Fill_DataTable_1(sql)
            serching.DGV_Serch.DataSource = serching.bs
            ' With no rows, the dialog is never shown and Tag and the text keep their old values.
            If serching.DGV_Serch.Rows.Count > 0 Then
                serching.Cell_Probrty(0, "الرقم", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                serching.Cell_Probrty(1, "الدولة", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                ' The combined search column is set up with False, unlike the visible id and name
                ' columns.
                serching.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)

                serching.search = "serch"
                serching.ShowDialog()

                If Functions.Is_ValueHave(serching.Search_Cood) Then
                    dt = New DataTable
                    dt = cls.Fill_DataTable_1("select id,name from  Cities where id=" & serching.Search_Cood)
                    ' Every returned row overwrites Tag and the text, so if several rows come
                    ' back, the last one wins.
                    For Each r As DataRow In dt.Rows
                        ' Writes MyBase.Tag directly to skip the Tag setter, so SetStudentName
                        ' does not run a second query.
                        MyBase.Tag = r("id")
                        _Text = Convert.ToString(r("name"))
                        TxtSearch.Text = _Text
                    Next
                End If

            End If
            serching.Dispose()
            Me.Cursor = Cursors.Default

            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            ' The cursor is reset here too, because an exception skips the reset after the dialog.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            RaiseEvent AfterBrowsed(Me)
        End Try

    End Sub
    Public Sub SetStudentName()
        Try
            Dim cls As New Component_Managment.Conction_DB
            ' An empty or Nothing Tag skips the lookup and leaves the text unchanged.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                ' The Tag text is placed inside an in(...) list on id.
                _Text = cls.Get_Colum_One_Val("name", "Cities", " id in(" & Convert.ToString(Tag) & ")", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If
        Catch ex As Exception

        End Try
    End Sub


    Public Overrides Sub ResetText()
        ' Each step still runs if an earlier one fails, so the clearing finishes.
        On Error Resume Next
        MyBase.ResetText()
        ' Clears through MyBase so the Tag setter's lookup is not triggered.
        MyBase.Tag = ""
        Text = String.Empty
        TxtSearch.Text = _Text
    End Sub
End Class
