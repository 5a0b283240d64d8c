' A composite control lets the user pick one employee and then exposes that employee's name,
' account numbers, fingerprint id, shift, salary figures and total working hours. An employee can
' be chosen in two ways: BtnSearch_Click (or F1 in the text box) opens FrmSearch over a filtered
' employee list, or a caller assigns an id to Tag, which runs SetStudentName. Both paths read the
' full Employees row and then call Get_salary and Get_Working_Hours, which fill the amount fields.
' The read-only properties only return whatever the last lookup stored, so their values are stale
' until a lookup runs. Callers can react to a search through the BeforeBrowsed and AfterBrowsed
' events.
Imports Component_Managment
Imports CustomMessageBox

Public Class TxtEmpeloys
    Dim dt As DataTable
    Dim _ShowCheckAll As Boolean = True
    ''' <summary>
    ''' Active, ISsalesMane and isMint_Technician are written into the search SQL as the VB strings
    ''' "True" or "False", so each one filters as an exact match and not as an optional filter.
    ''' </summary>
    Dim _Active As Boolean = False
    Dim _ISsalesMane As Boolean = False
    Dim _isMint_Technician As Boolean = False
    ''' <summary>
    ''' This is separate from the base Text, so setting Text alone does not change what TxtSearch
    ''' shows. Only the lookups and ResetText copy _Text into the box.
    ''' </summary>
    Dim _Text As String

    Public Event AfterBrowsed(ByVal sender As Object)
    Public _Allow_F1 As Boolean = True
    ''' <summary>
    ''' This is raw SQL that the search appends after " And ", so it must be a complete boolean
    ''' expression that uses the Employees column names.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    Public Event BeforeBrowsed(ByVal sender As Object)
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public p_Acc_no As String = String.Empty
    Public p_Acc_no_Assignment As String = String.Empty
    Public p_Acc_no_Advances As String = String.Empty
    Public p_Acc_no_Covenant As String = String.Empty

    Public P_Amount_Allowance As Decimal = 0
    Public P_Basic_Salary As Decimal = 0
    Public P_Total_salary As Decimal = 0

    Public P_Count_Working_Hours As Decimal = 0
    Private _Branch_no As Integer
    Private P_FP_ID As Integer
    Private _Shift_no As Integer

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description(" ")>
    Public Shadows Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            ' The box's visibility is set only here, so the default of True is applied to Chk_All
            ' only when this setter runs.
            Chk_All.Visible = _ShowCheckAll
        End Set
    End Property

    ''' <summary>
    ''' Assigning an employee id here starts a database lookup through SetStudentName. That method
    ''' writes MyBase.Tag directly, so the lookup does not call itself again.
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

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions() As String
        Get
            Return p_customcondition
        End Get
        Set(ByVal value As String)
            p_customcondition = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("_Allow_F1")>
    <System.ComponentModel.Description("Preas F1 To Search")>
    Public Property Allow_F1() As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(ByVal value As Boolean)
            _Allow_F1 = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal value As Boolean)
            _Active = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property ISsalesMane() As Boolean
        Get
            Return _ISsalesMane
        End Get
        Set(ByVal value As Boolean)
            _ISsalesMane = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property isMint_Technician() As Boolean
        Get
            Return _isMint_Technician
        End Get
        Set(ByVal value As Boolean)
            _isMint_Technician = value
        End Set
    End Property

    ''' <summary>
    ''' This and the other read-only amount and account properties return fields that are filled
    ''' only by BtnSearch_Click and SetStudentName.
    ''' </summary>
    Public ReadOnly Property Acc_no() As String
        Get
            Return p_Acc_no
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public ReadOnly Property Acc_no_Assignment() As String
        Get
            Return p_Acc_no_Assignment
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public ReadOnly Property Acc_no_Advances() As String
        Get
            Return p_Acc_no_Advances
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public ReadOnly Property Acc_no_Covenant() As String
        Get
            Return p_Acc_no_Covenant
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public ReadOnly Property Amount_Allowance() As Decimal
        Get
            Return P_Amount_Allowance
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public ReadOnly Property Basic_Salary() As Decimal
        Get
            Return P_Basic_Salary
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public ReadOnly Property Total_salary() As Decimal
        Get
            Return P_Total_salary
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex:  P_Count_Working_Hours='0' ")>
    Public ReadOnly Property Count_Working_Hours() As Decimal
        Get
            Return P_Count_Working_Hours
        End Get
    End Property

    Public Property Branch_no() As Integer
        Get
            Return _Branch_no
        End Get
        Set(ByVal value As Integer)
            _Branch_no = value
        End Set
    End Property

    Public Property FP_ID() As Integer
        Get
            Return P_FP_ID
        End Get
        Set(ByVal value As Integer)
            P_FP_ID = value
        End Set
    End Property

    Public ReadOnly Property Shift_no() As Integer
        Get
            Return _Shift_no
        End Get
    End Property

    Private Sub Chk_All_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_All.CheckedChanged
        ' The first = assigns and the second compares, so each control is enabled exactly when
        ' Chk_All is unchecked.
        TxtSearch.Enabled = Chk_All.Checked = False
        BtnSearch.Enabled = Chk_All.Checked = False
    End Sub
    Public Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Try
            Dim Objdb As New Conction_DB
            Cursor = Cursors.WaitCursor
            RaiseEvent BeforeBrowsed(Me)

            Dim FrmSearch As New FrmSearch
            FrmSearch.bs = New BindingSource
            Dim serch As String
            ' This column joins the id text and the name, for example id 12 with name Ali gives
            ' "12Ali". FrmSearch filters on it through its search setting, so typing either the
            ' number or the name finds the row.
            serch = "(convert(nvarchar,id) + name ) serch"
            Dim Sql As String = "SELECT  id,name ," & serch & "  FROM Employees  where Active= '" & _Active & "'  and ISsalesMane= '" & _ISsalesMane & "' and isMint_Technician= '" & _isMint_Technician & "' "
            If String.IsNullOrWhiteSpace(p_customcondition) = False Then
                Sql &= " And " & p_customcondition & " "
            End If
            ' A Branch_no of 0 means no branch filter is added. Any other value limits the list to
            ' that branch.
            If Branch_no <> 0 Then
                Sql &= " And branch_no= " & _Branch_no
            End If
            FrmSearch.bs.DataSource = Objdb.Fill_DataTable_1(Sql)
            FrmSearch.DGV_Serch.DataSource = FrmSearch.bs
            ' With an empty result the dialog is never shown, no field changes, and AfterBrowsed
            ' still fires below.
            If FrmSearch.DGV_Serch.Rows.Count > 0 Then
                FrmSearch.Cell_Probrty(0, " الرقم ", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                FrmSearch.Cell_Probrty(1, "الإسم", "name", "GWname", True, DataGridViewAutoSizeColumnMode.Fill)
                FrmSearch.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
                FrmSearch.search = "serch"
                FrmSearch.ShowDialog()
                ' Nothing is updated unless the dialog returned a code. Closing FrmSearch without
                ' picking keeps the previous employee.
                If Functions.Is_ValueHave(FrmSearch.Search_Cood) Then
                    dt = New DataTable
                    dt = Objdb.Fill_DataTable_1("select c.*  from Employees c where c.id=" & CLng(FrmSearch.Search_Cood))
                    For Each row As DataRow In dt.Rows
                        MyBase.Tag = row.Item("id")
                        _Text = Convert.ToString(row.Item("name"))
                        TxtSearch.Text = _Text
                        p_Acc_no = Convert.ToString(row.Item("Acc_no"))

                        p_Acc_no_Assignment = Convert.ToString(row.Item("Acc_no_Assignment"))
                        p_Acc_no_Advances = Convert.ToString(row.Item("Acc_no_Advances"))
                        p_Acc_no_Covenant = Convert.ToString(row.Item("Acc_no_Covenant"))
                        ' A null FP_ID or Shift_no reads as 0.
                        P_FP_ID = Val(Convert.ToString(row.Item("FP_ID")))
                        _Shift_no = Val(Convert.ToString(row.Item("Shift_no")))
                        ' Here the salary and hours lookups run inside the row loop, whereas
                        ' SetStudentName runs them once after its loop.
                        Get_salary(CInt(MyBase.Tag))
                        Get_Working_Hours(CInt(MyBase.Tag))
                    Next

                End If
            End If
            FrmSearch.Dispose()
            Cursor = Cursors.Default
            ' AfterBrowsed is raised on both the success path and the error path, so a handler
            ' runs even when the search fails.
            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            RaiseEvent AfterBrowsed(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Tag must convert to a whole number through CLng; otherwise the exception is swallowed and
    ''' the fields already assigned stay as they are.
    ''' </summary>
    Public Sub SetStudentName()
        Try
            Dim Objdb As New Conction_DB
            If (String.IsNullOrWhiteSpace(Convert.ToString(Tag)) = False) Then
                dt = New DataTable
                dt = Objdb.Fill_DataTable_1("select c.*  from Employees c where c.id=" & CLng(Convert.ToString(Tag)))
                For Each row As DataRow In dt.Rows
                    MyBase.Tag = row.Item("id")
                    _Text = Convert.ToString(row.Item("name"))
                    TxtSearch.Text = _Text

                    p_Acc_no = Convert.ToString(row.Item("Acc_no"))
                    p_Acc_no_Assignment = Convert.ToString(row.Item("Acc_no_Assignment"))
                    p_Acc_no_Advances = Convert.ToString(row.Item("Acc_no_Advances"))
                    p_Acc_no_Covenant = Convert.ToString(row.Item("Acc_no_Covenant"))
                    P_FP_ID = Val(Convert.ToString(row.Item("FP_ID")))
                    _Shift_no = Val(Convert.ToString(row.Item("Shift_no")))
                Next
                ' These calls run even if no row matched, using the id still held in Tag. Their
                ' aggregate queries still return one row of zeros, so the amounts are reset to 0.
                Get_salary(CInt(MyBase.Tag))
                Get_Working_Hours(CInt(MyBase.Tag))
            Else
                ' An empty Tag clears the name and the four account numbers only. FP_ID, Shift_no,
                ' the salary figures and the working hours keep their last values.
                _Text = ""
                TxtSearch.Text = _Text
                p_Acc_no = ""
                p_Acc_no_Assignment = ""
                p_Acc_no_Advances = ""
                p_Acc_no_Covenant = ""
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Errors from any line are skipped. MyBase.Tag avoids the shadowed setter, so no lookup runs;
    ''' Text clears _Text, so the box is emptied.
    ''' </summary>
    Public Overrides Sub ResetText()
        On Error Resume Next
        MyBase.ResetText()
        MyBase.Tag = ""
        Text = String.Empty
        TxtSearch.Text = _Text
    End Sub
    ''' <summary>
    ''' F1 reuses the button handler with Nothing arguments, which works because BtnSearch_Click
    ''' never reads sender or e.
    ''' </summary>
    Private Sub TxtSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        If _Allow_F1 = True And e.KeyCode = Keys.F1 Then
            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The left join repeats the employee row once for each allowance row. So Amount is summed
    ''' while salary_basic is taken with max, which keeps the single basic value. For example, a
    ''' basic of 3000 with allowances of 200 and 150 gives 350, 3000 and a total of 3350. With no
    ''' allowances, Amount is null, ISNULL makes it 0, and the total equals the basic salary.
    ''' </summary>
    Public Sub Get_salary(Emp_id As Integer)
        Dim Objdb As New Conction_DB
        Dim Sql As String = "SELECT ISNULL(sum(Amount),0) Amount_Allowance,ISNULL( max(e.salary_basic),0) salary_basic, ISNULL(sum(Amount),0)+ISNULL( max(e.salary_basic),0) Total_salary FROM Employees e left join HR_Emp_Allowance ea on ea.Emp_no=e.id where e.id=" & Emp_id & " "
        Dim dt_salry As New DataTable
        dt_salry = Objdb.Fill_DataTable_1(Sql)
        ' An aggregate without GROUP BY always returns exactly one row, so Rows(0) exists even for
        ' an unknown id. The Object values are converted implicitly to Decimal.
        P_Amount_Allowance = dt_salry.Rows(0).Item("Amount_Allowance")
        P_Basic_Salary = dt_salry.Rows(0).Item("salary_basic")
        P_Total_salary = dt_salry.Rows(0).Item("Total_salary")
    End Sub

    ''' <summary>
    ''' The query sums Count_Working_Hours over every period linked to the employee in
    ''' HR_Emp_Periods. For example, periods of 8 and 4 hours give 12, and an employee with no
    ''' periods gets 0 through ISNULL.
    ''' </summary>
    Public Sub Get_Working_Hours(Emp_id As Integer)
        Dim Objdb As New Conction_DB
        Dim Sql As String = " select ISNULL(sum(p.Count_Working_Hours),0)  Count_Working_Hours from HR_Emp_Periods he,HR_Periods p where he.Emp_id=" & Emp_id & " and he.Periods_no=p.Periods_no "
        Dim dt_hours As New DataTable
        dt_hours = Objdb.Fill_DataTable_1(Sql)
        P_Count_Working_Hours = dt_hours.Rows(0).Item("Count_Working_Hours")

    End Sub
End Class
