Imports DevComponents.DotNetBar
Imports Component_Managment

''' <summary>
''' A lookup control for picking a stock record. The search is limited to stocks linked to the
''' current employee (MainClass.EmpNo) through Stock_Emps. A stock can be chosen three ways: through
''' the F1 or button search dialog, by assigning Tag (a stock id), or by assigning Sub_no. Each way
''' runs a lookup that copies the row's id into MyBase.Tag, its name into _Text and TxtSearch, and
''' its sub_no into _Sub_no. Get_AccInfo then fills Acc_Code and Acc_Parent for that id. Callers can
''' watch a dialog search through the BeforeBrowsed and AfterBrowsed events.
''' </summary>
Public Class TxtUStocks
    ''' <summary>
    ''' Holds the result of the most recent stock lookup; each lookup method replaces it.
    ''' </summary>
    Dim dt As DataTable
#Region "Properties"
    Private _ShowCheckAll As Boolean = True
    Private _Text As String = String.Empty
    Private _Sub_no As String = String.Empty
    Private _Acc_Code As String = String.Empty
    Private _Acc_Parent As String = String.Empty

#Region "Events"
    Public Event AfterBrowsed(sender As Object)
    ''' <summary>
    ''' Checked in TxtSearch_KeyDown; when False, F1 no longer opens the search dialog.
    ''' </summary>
    Public _Allow_F1 As Boolean = True
    ''' <summary>
    ''' A raw SQL fragment that BtnSearch_Click appends after " And ". For example, "S.active='0'"
    ''' gives "...emp_id=5 And S.active='0'".
    ''' </summary>
    Public p_customcondition As String = String.Empty
    Public Event BeforeBrowsed(sender As Object)
#End Region
    <ComponentModel.Browsable(True), ComponentModel.Category("Custom"), ComponentModel.Description(" ")>
    Public Overloads Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
        End Set
    End Property
    Public Property Acc_Code As String
        Get
            Return _Acc_Code
        End Get
        Set(value As String)
            _Acc_Code = value
        End Set
    End Property
    Public Property Acc_Parent As String
        Get
            Return _Acc_Parent
        End Get
        Set(value As String)
            _Acc_Parent = value
        End Set
    End Property

    <ComponentModel.Browsable(True),
    ComponentModel.Category("Custom"),
    ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(value As Boolean)
            _ShowCheckAll = value
            ' Hides or shows the select-all box at once, as well as storing the flag.
            Chk_All.Visible = _ShowCheckAll
        End Set
    End Property
    Public Overloads Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
            ' Setting Tag starts a database lookup by id, which fills the name, Sub_no and account
            ' fields.
            SetStudentName()
        End Set
    End Property
    <ComponentModel.Browsable(True),
   ComponentModel.Category("Custom"),
   ComponentModel.Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(value As String)
            p_customcondition = value
        End Set
    End Property

    <ComponentModel.Browsable(True),
     ComponentModel.Category("_Allow_F1"),
     ComponentModel.Description("Preas F1 To Search")>
    Public Property Allow_F1 As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(value As Boolean)
            _Allow_F1 = value
        End Set
    End Property
    Public Property Sub_no As String
        Get
            Return _Sub_no
        End Get
        Set(value As String)
            _Sub_no = value
            ' Setting Sub_no starts a lookup, so the stored value may be replaced by the sub_no
            ' read back from the matching row.
            SetStudentName_BySub_no()
        End Set
    End Property
#End Region
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' While select-all is checked, the search box and button are disabled, so no single stock
        ' can be picked.
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Try
            Dim conn As New Conction_DB
            Me.Cursor = Cursors.WaitCursor
            ' Raised before the query runs, so handlers can set Custom_Conditions first.
            RaiseEvent BeforeBrowsed(Me)
            Dim F As New FrmSearch
            F.bs = New BindingSource()

            ' A hidden column joining sub_no and name into one value, which is handed to the
            ' dialog through F.search.
            Dim txt_serch As String = "(convert(nvarchar,s.sub_no) + s.name ) serch"
            Dim str As String = "select distinct s.sub_no id,s.name," & txt_serch & " from Stocks s,Stock_Emps se where se.stock_id=s.id and emp_id=" & MainClass.EmpNo & "  "

            If Not String.IsNullOrWhiteSpace(p_customcondition) Then
                str += " And " + p_customcondition + " "
            End If
            F.bs.DataSource = conn.Fill_DataTable_1(str)
            F.DGV_Serch.DataSource = F.bs

            ' With no matching rows the dialog is not shown, but AfterBrowsed is still raised
            ' below.
            If F.DGV_Serch.Rows.Count > 0 Then
                F.Cell_Probrty(0, "رقم الخزنة", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                F.Cell_Probrty(1, "اسم الخزنة", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                F.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)

                F.search = "serch"
                F.ShowDialog()
                ' The dialog returns the chosen sub_no, which is re-queried with the same employee
                ' filter.
                If Functions.Is_ValueHave(F.Search_Cood) Then
                    dt = New DataTable
                    dt = conn.Fill_DataTable_1("select sub_no,id,name from Stocks s,Stock_Emps se where se.stock_id=s.id and emp_id=" & MainClass.EmpNo & " and s.sub_no=" & F.Search_Cood)
                    For Each dr As DataRow In dt.Rows
                        ' MyBase.Tag is written directly so that the overridden Tag setter does
                        ' not start SetStudentName again.
                        MyBase.Tag = dr("id")
                        _Text = Convert.ToString(dr("name"))
                        _Sub_no = Convert.ToString(dr("sub_no"))
                        TxtSearch.Text = _Text
                        Get_AccInfo()
                    Next
                End If
            End If
            F.Dispose()
            Me.Cursor = Cursors.Default
            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            ' AfterBrowsed is raised on failure as well, so each BeforeBrowsed is followed by an
            ' AfterBrowsed.
            RaiseEvent AfterBrowsed(Me)
        End Try
    End Sub

    Public Sub SetStudentName()
        Try
            Dim d As New Conction_DB
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                dt = New DataTable
                ' Tag is placed inside in(...), so a list of ids separated by commas is accepted.
                ' When several rows match, the last row read sets every field.
                dt = d.Fill_DataTable_1("select sub_no,id,name from Stocks s,Stock_Emps se where se.stock_id=s.id and emp_id=" & MainClass.EmpNo & " and  s.id in(" + Convert.ToString(Tag) + ")")
                For Each dr As DataRow In dt.Rows
                    MyBase.Tag = dr("id")
                    _Text = Convert.ToString(dr("name"))
                    _Sub_no = Convert.ToString(dr("sub_no"))
                    TxtSearch.Text = _Text
                    Get_AccInfo()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub SetStudentName_BySub_no()
        Try
            Dim d As New Conction_DB
            If Not String.IsNullOrWhiteSpace(_Sub_no) Then
                dt = New DataTable
                ' Same lookup as SetStudentName, but matched on sub_no values.
                dt = d.Fill_DataTable_1("select sub_no,id,name from Stocks s,Stock_Emps se where se.stock_id=s.id and emp_id=" & MainClass.EmpNo & " and  s.Sub_no in(" + _Sub_no + ")")
                For Each dr As DataRow In dt.Rows
                    MyBase.Tag = dr("id")
                    _Text = Convert.ToString(dr("name"))
                    _Sub_no = Convert.ToString(dr("sub_no"))
                    TxtSearch.Text = _Text
                    Get_AccInfo()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Get_AccInfo()
        Try
            Dim conn As New Conction_DB
            ' Uses the Tag getter, which returns MyBase.Tag, so it reads the id just stored by the
            ' caller's loop.
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                Dim str As String = "select acc.Code ,acc.ParentCode " &
                            "from Accounts_Index acc,Stocks  s " &
                            "where acc.code=s.Acc_no   " &
                            "and   s.id=" & Convert.ToString(Tag)
                Dim dtAcc As New DataTable
                dtAcc = conn.Fill_DataTable_1(str)
                If dtAcc.Rows.Count > 0 Then
                    ' Val makes the code numeric before turning it back into a string, so a value
                    ' such as "0105" becomes "105".
                    _Acc_Code = Convert.ToString(Val(dtAcc.Rows(0)("Code")))
                    _Acc_Parent = Convert.ToString(Val(dtAcc.Rows(0)("ParentCode")))
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Overrides Sub ResetText()
        On Error Resume Next
        MyBase.ResetText()
        ' Assigning Tag through the property calls SetStudentName, which does nothing because the
        ' value is blank.
        Tag = ""
        Text = String.Empty
        _Sub_no = String.Empty
        _Acc_Code = String.Empty
        _Acc_Parent = String.Empty
        ' _Text is now empty, so this clears the visible search box.
        TxtSearch.Text = _Text
    End Sub
    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        If _Allow_F1 And e.KeyCode = Keys.F1 Then
            ' Calls the click handler directly; its sender and event arguments are not used.
            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub

End Class
