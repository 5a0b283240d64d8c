' Lets a user pick one of the running program's forms, keeping the chosen type name in Tag and
' showing its display name in the search box. On the first browse, the search button builds a
' table from the Form types found by reflection in the entry assembly, leaving out any already
' named in the Forms database table. It shows that table in FrmSearch and stores the picked row.
' Setting Tag directly instead reads the name from the Forms table through SetStudentName.
' BeforeBrowsed and AfterBrowsed bracket each browse, and ResetText clears the selection.
Imports System.ComponentModel
Imports System.Reflection
Imports Component_Managment
Public Class TxtFroms_Project
    ''' <summary>
    ''' This is built on the first browse and reused afterwards, so forms registered in the database
    ''' later stay listed until the control is recreated.
    ''' </summary>
    Private dt_frm As DataTable
    Private Conction_DB As Conction_DB

    Private _ShowCheckAll As Boolean = True
    Private _Text As String
    Public Event AfterBrowsed(ByVal sender As Object)
    Public Event BeforeBrowsed(ByVal sender As Object)

    Public p_customcondition As String = String.Empty
    ''' <summary>
    ''' Checking the box turns off manual searching through both the text box and the button.
    ''' </summary>
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked

    End Sub
    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Me.Cursor = Cursors.WaitCursor

        ' This is raised before any work, so handlers run even when the list turns out empty.
        RaiseEvent BeforeBrowsed(Me)
        Dim db As New Conction_DB
        Dim frm As New FrmSearch
        frm.bs = New BindingSource
        ' Type names already in the Forms table go here, and those types are left out of the list.
        Dim formNames As New HashSet(Of String)
        If dt_frm Is Nothing Then
            dt_frm = New DataTable

            dt_frm.Columns.Add("From_EName", GetType(String))
            dt_frm.Columns.Add("From_AName", GetType(String))
            dt_frm.Columns.Add("From_Name", GetType(String))
            ' serch joins the caption and the type name, for example "Orders FrmOrders", so a
            ' search on either one matches.
            dt_frm.Columns.Add("serch", GetType(String))


            Try
                ' If the query fails, the set stays empty and every form type is offered.
                Dim dtb As DataTable = db.Fill_DataTable_1("SELECT FormName FROM Forms")
                For Each row As DataRow In dtb.Rows
                    formNames.Add(row("FormName").ToString())
                Next
            Catch ex As Exception
            End Try


            Try


                Dim Allfrm = myAssembly.GetTypes()
                ' Only direct subclasses of Form qualify, so a form that derives from another
                ' custom form is skipped.
                Dim validTypes = Allfrm.Where(Function(t) t.BaseType Is GetType(Form)).ToArray()

                For Each frmType In validTypes
                    If formNames.Contains(frmType.Name) Then

                    Else
                        Try
                            ' Each candidate is created only to read its Text caption and is
                            ' disposed at once. Types that throw here, for example those without a
                            ' parameterless constructor, are skipped with no message.
                            Using Frm_Data As Form = CType(Activator.CreateInstance(frmType), Form)
                                Dim AName = Frm_Data.Text
                                dt_frm.Rows.Add(frmType.Name, AName, frmType.Name, $"{AName} {frmType.Name}")
                            End Using

                        Catch ex As Exception
                        End Try
                    End If
                Next
            Catch ex As Exception

            End Try

        End If
        frm.bs.DataSource = dt_frm
        frm.DGV_Serch.DataSource = frm.bs

        ' The dialog opens only when at least one row exists; otherwise the method just restores
        ' the cursor.
        If frm.DGV_Serch.Rows.Count > 0 Then
            ' Columns 0 and 1 are shown with captions, while columns 2 and 3 are hidden, and the
            ' dialog searches column 3.
            frm.Cell_Probrty(1, "اسم الشاشة عربي", "From_AName", "GWFrom_AName", True, DataGridViewAutoSizeColumnMode.Fill)
            frm.Cell_Probrty(0, "اسم الشاشة انجليزي", "From_EName", "GWFrom_EName", True, DataGridViewAutoSizeColumnMode.Fill)
            frm.Cell_Probrty(2, "From_Name", "From_Name", "GWFrom_Name", False, DataGridViewAutoSizeColumnMode.Fill)
            frm.Cell_Probrty(3, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
            frm.search = "serch"
            frm.ShowDialog()
            If Functions.Is_ValueHave(frm.Search_Cood) Then
                ' The code returned by the dialog is matched against From_EName, which holds the
                ' type name.
                Dim row As Data.DataRow = dt_frm.AsEnumerable().FirstOrDefault(Function(r) r.Field(Of String)("From_EName") = frm.Search_Cood)

                If row IsNot Nothing Then

                    ' Writing MyBase.Tag bypasses the Tag setter and its database lookup, so the
                    ' caption comes from the cached row instead.
                    MyBase.Tag = row("From_EName")
                    _Text = Convert.ToString(row("From_AName"))
                    TxtSearch.Text = _Text


                End If

            End If


        End If
        frm.Dispose()
        Me.Cursor = Cursors.Default
        ' This is raised whether or not a row was picked.
        RaiseEvent AfterBrowsed(Me)



    End Sub

    ''' <summary>
    ''' Reads the Name of the form stored in Tag from the Forms table and shows it. An empty or
    ''' whitespace Tag leaves the text unchanged, and any error is ignored.
    ''' </summary>
    Public Sub SetStudentName()
        Try
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                Dim db As New Conction_DB
                Using cmd As New SqlClient.SqlCommand("select Name from Forms where FormName=@FormName", db.con1)
                    cmd.Parameters.AddWithValue("@FormName", Convert.ToString(Tag))
                    db.con1.Open()
                    ' When no row matches, ExecuteScalar gives Nothing, which Convert.ToString
                    ' turns into an empty string.
                    _Text = Convert.ToString(cmd.ExecuteScalar)
                    db.con1.Close()
                End Using

                TxtSearch.Text = _Text
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clearing Tag calls SetStudentName, which does nothing for an empty value. Text is then
    ''' emptied so the search box is cleared too.
    ''' </summary>
    Overrides Sub ResetText()
        On Error Resume Next
        MyBase.ResetText()
        Tag = ""

        Text = String.Empty
        TxtSearch.Text = _Text

    End Sub
    ''' <summary>
    ''' The running program's forms are listed.
    ''' </summary>
    Dim myAssembly As Assembly = Assembly.GetEntryAssembly()

    ''' <summary>
    ''' This shadows the base Tag, so each assignment through it also refreshes the shown name from
    ''' the database.
    ''' </summary>
    Property Tag As Object
        Get
            Return MyBase.Tag
        End Get

        Set(value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property


    Dim Th As Task = Nothing
    <Browsable(True)>
    <Category("Custom")>
    <Description(" ")>
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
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
    ''' Keeps Text in step with whatever is typed into or set in the box.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(sender As Object, e As EventArgs) Handles TxtSearch.TextChanged
        Me.Text = TxtSearch.Text
    End Sub

    <Browsable(True)>
    <Category("Custom")>
    <Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(value As Boolean)
            _ShowCheckAll = value
            ' Hiding the check box leaves its Checked state, and so the enabled state of the
            ' search controls, unchanged.
            Chk_All.Visible = _ShowCheckAll


            If Not Me.ShowCheckAll Then
            Else
            End If

        End Set
    End Property
End Class
