' A user control for picking one row of the SendingParty table. Tag holds the chosen id, and the
' shadowed Text holds the matching name shown in TxtSearch. A browse starts from the button, or
' from F1 in the text box. It queries the table with an optional extra condition, shows the rows
' in a FrmSearch dialog, then writes the picked row back into Tag and the text. Setting Tag from
' outside runs the reverse path and looks up the name by id. BeforeBrowsed and AfterBrowsed
' surround each browse, and AfterBrowsed is raised on the error path too.
Imports DevComponents.DotNetBar.Controls
Imports Component_Managment
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DevComponents.DotNetBar

Public Class TxtSendingParty
    ''' <summary>
    ''' Holds the rows fetched for the picked id; only BtnSearch_Click fills it.
    ''' </summary>
    Dim dt As DataTable
    Dim _ShowCheckAll As Boolean = True
    ''' <summary>
    ''' Backing value for the shadowed Text, separate from the base control's Text, so callers read
    ''' the same name that TxtSearch shows.
    ''' </summary>
    Dim _Text As String
    Public Event AfterBrowsed(ByVal sender As Object)
    Public _Allow_F1 As Boolean = True
    ''' <summary>
    ''' SQL fragment added after And to the browse query; an empty or whitespace value adds nothing.
    ''' </summary>
    Public p_SendingPartycondition As String = String.Empty
    Public Event BeforeBrowsed(ByVal sender As Object)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("SendingParty"), System.ComponentModel.Description(" ")>
    Public Shadows Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("SendingParty"), System.ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            Me.Chk_All.Visible = _ShowCheckAll
        End Set
    End Property
    ''' <summary>
    ''' Setting Tag also refreshes the displayed name from the database, so assigning an id is
    ''' enough to show its name.
    ''' </summary>
    Public Shadows Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            ' Set the value in the base class property called Tag 
            MyBase.Tag = value
            SetSendingPartyerName()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("SendingParty"), System.ComponentModel.Description("Ex: S.active='0' ")>
    Public Property SendingParty_Conditions() As String
        Get
            Return p_SendingPartycondition
        End Get
        Set(ByVal value As String)
            p_SendingPartycondition = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("_Allow_F1"), System.ComponentModel.Description("Preas F1 To Search")>
    Public Property Allow_F1() As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(ByVal value As Boolean)
            _Allow_F1 = value
        End Set
    End Property

    Private Sub Chk_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_All.CheckedChanged
        ' Checking the box only disables manual searching; Tag and Text keep their current values.
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked

    End Sub
    Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Try
            Dim Conn As New Conction_DB
            Dim colum1SendingParty As String = "رقم الجهات المرسلة"
            Dim Colum2SendingParty As String = "إسم الجهات المرسلة"
            Me.Cursor = Cursors.WaitCursor
            '*********************************
            RaiseEvent BeforeBrowsed(Me)
            '*********************************
            Dim Frm As New FrmSearch
            Frm.bs = New BindingSource
            ' Joins id, name and mobile as text into one column named serch, which Frm.search
            ' later points the dialog at.
            Dim serch As String = "(convert(nvarchar,id) + name+convert(nvarchar,mobile) ) serch"
            colum1SendingParty = "رقم الجهة المرسلة"
            Colum2SendingParty = "إسم الجهة المرسلة"

            Dim Cmd As String
            ' where 1=1 lets the optional condition be added with a plain And whether or not one
            ' is present.
            Cmd = "select distinct  id ,name name ,mobile," & serch & "  from SendingParty where 1=1     "
            'لاية شرط تريد ان  تكتبو  في تعبير حتي ويأتي من دون شرط 
            If Not String.IsNullOrWhiteSpace(p_SendingPartycondition) Then
                Cmd += " And " & p_SendingPartycondition & " "
            End If

            Frm.bs.DataSource = Conn.Fill_DataTable_1(Cmd)
            Frm.DGV_Serch.DataSource = Frm.bs
            ' With no rows the dialog is never shown and Tag keeps its old value, but AfterBrowsed
            ' still fires.
            If (Frm.DGV_Serch.Rows.Count > 0) Then
                Frm.Cell_Probrty(0, colum1SendingParty, "id", "GWid", False, DataGridViewAutoSizeColumnMode.Fill)
                Frm.Cell_Probrty(1, Colum2SendingParty, "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                Frm.Cell_Probrty(2, "موبايل", "mobile", "GWmobile", True, DataGridViewAutoSizeColumnMode.Fill)
                Frm.Cell_Probrty(3, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
                Frm.search = "serch"
                Frm.ShowDialog()
                ' The picked value is used as an id and the row is read again. MyBase.Tag is set
                ' directly so the shadowed setter does not run a second name lookup.
                If Functions.Is_ValueHave(Frm.Search_Cood) Then
                    dt = New DataTable
                    Cmd = "select *  from SendingParty  c where c.id=" & Frm.Search_Cood & "  "
                    dt = Conn.Fill_DataTable_1(Cmd)
                    For Each dr As DataRow In dt.Rows
                        MyBase.Tag = dr("id")
                        _Text = Convert.ToString(dr("name"))
                        Me.TxtSearch.Text = _Text
                    Next
                End If
            End If
            Frm.Dispose()
            Me.Cursor = Cursors.Default
            '*********************************
            RaiseEvent AfterBrowsed(Me)
            '*********************************
        Catch ex As Exception
            ' On any failure the cursor is restored and the message shown, and AfterBrowsed is
            ' still raised so listeners see both events.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            RaiseEvent AfterBrowsed(Me)
        End Try
    End Sub

    Sub SetSendingPartyerName()
        Try

            Dim Conn As New Conction_DB
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Me.Tag)) Then
                ' Tag is placed inside id in(...), so it may hold one id or a comma-separated
                ' list. Any error leaves Text and the box unchanged, because the catch is empty.
                _Text = Conn.Get_Colum_One_Val("name", "SendingParty", " id in(" & Convert.ToString(Me.Tag) & ") ", Nothing, Nothing)
                Me.TxtSearch.Text = _Text
            Else
                _Text = ""
                Me.TxtSearch.Text = ""
            End If

        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Sub ResetText()
        On Error Resume Next
        MyBase.ResetText()
        ' This goes through the shadowed setter, which blanks _Text, so the last line writes an
        ' empty box. On Error Resume Next lets later steps run if one fails.
        Me.Tag = ""
        MyBase.Text = String.Empty
        Me.TxtSearch.Text = _Text
    End Sub
    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        ' F1 runs the same browse as the button unless Allow_F1 is off; the handler gets Nothing
        ' for sender and args, which it never reads.
        If _Allow_F1 And e.KeyCode = Keys.F1 Then
            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub
End Class
