Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection

''' <summary>
''' Rows the picker tests read, written once into the database LocalSqlPath.xml names (created
''' through 002's UpdateDB when the server lacks it or its tables). Test rows use ids from 901 up.
''' </summary>
Public Class PickerData
    Public Sub New()
        Try
            Call New Conction_DB().Fill_DataTable_1("select count(*) from units")
        Catch ex As SqlException
            ' Create_Tables reads db_script.sql beside the running program, here the test runner.
            File.Copy("db_script.sql", Path.Combine(Application.StartupPath, "db_script.sql"), True)
            If ex.Number = 4060 Then
                Call New DLLSetting_Server.UpdateDB().DatabaseCreateed()
            Else
                Call New DLLSetting_Server.UpdateDB().Create_Tables()
            End If
            ' The pool keeps the failed login to the missing database for a while.
            SqlConnection.ClearAllPools()
        End Try
        Row("units", "id,name", 901, "كرتون", 902, "حبة")
        Row("groups", "id,name", 901, "مشروبات", 902, "حلويات")
        Row("Acts", "id,name", 901, "تجارة", 902, "صناعة")
        Row("Areas", "id,name", 901, "العليا", 902, "الملز")
        Row("Cities", "id,name", 901, "الرياض", 902, "جدة")
        Row("Countries", "id,name", 901, "السعودية", 902, "مصر")
        Row("salesmen", "id,name", 901, "سالم", 902, "خالد")
        Row("Departments_inv", "Dept_id,Dept_Name", 901, "المبيعات", 902, "المخازن")
        Row("Costs_Center", "Cost_id,Cost_Name", 901, "الإدارة", 902, "الإنتاج")
        Row("Acc_Costs_Center", "Cost_id,Acc_no", 901, 555)
        Row("SendingParty", "id,name,mobile", 901, "الجمارك", "0500000001", 902, "البلدية", "0500000002")
        Row("Branches", "id,name,Active", 901, "الفرع الرئيسي", False, 902, "فرع مغلق", True)
        Row("Safes", "id,name,branch,status", 901, "صندوق 1", 901, 0, 902, "صندوق 2", 902, 0, 903, "صندوق موظف آخر", 901, 0, 904, "صندوق موقوف", 901, 2)
        Row("Safe_Emps", "safe_id,emp_id", 901, 901, 902, 901, 903, 902, 904, 901)
        Row("Stocks", "id,sub_no,name,Acc_no", 901, 51, "المستودع", 90101, 902, 52, "مستودع آخر", 90102)
        Row("Stock_Emps", "stock_id,emp_id", 901, 901, 902, 902)
        Row("Accounts_Index", "Code,ParentCode", 90101, 901)
        Row("Ops_Code", "Ops_Id,Ops_Name,Branch_no", 901, "نقطة 1", 901, 902, "نقطة 2", 902)
        Row("Currencies", "id,symbol,barcode", 901, "عصير", "6281000000011", 902, "بسكويت", "6281000000028")
        Row("Inv_Types", "Type_Id,Type_Name,is_Cash,Is_Credit,Is_Network", 901, "نقدي", True, False, False, 902, "شبكة", False, False, True)
        Row("Inv_Types", "Type_Id,Type_Name", 903, "آجل")
        Row("T_Vat_Types", "ID_Vat,Des_Vat,Vat,Symbol", 901, "خاضع", 15D, "S", 902, "معفى", 0D, "E")
        Row("Fiscal_Year", "Fin_no,Fin_FromDate,Fin_ToDate,Is_Closed", 901, #1/1/2024#, #12/31/2024#, False, 902, #1/1/2025#, #12/31/2025#, True)
        Row("Employees", "id,name,Active,ISsalesMane,isMint_Technician,branch_no,Acc_no,Acc_no_Assignment,Acc_no_Advances,Acc_no_Covenant,FP_ID,Shift_no,salary_basic",
            901, "أحمد", False, False, False, 901, 11, 12, 13, 14, 7, 2, 1000D,
            902, "مندوب", False, True, False, 901, 21, 22, 23, 24, 8, 1, 900D)
        Row("HR_Emp_Allowance", "Emp_no,Amount", 901, 250D)
        Row("HR_Periods", "Periods_no,Count_Working_Hours", 901, 8D)
        Row("HR_Emp_Periods", "Emp_id,Periods_no", 901, 901)
        Row("Forms", "id,name,FormName", 901, "شاشة مسجلة", "FrmRegistered")
    End Sub

    ''' <summary>Replaces the rows of table whose first column holds the given keys.</summary>
    Private Shared Sub Row(table As String, columns As String, ParamArray values() As Object)
        Dim cols = columns.Split(","c)
        Dim marks = String.Join(",", cols.Select(Function(c, i) "@p" & i))
        For r = 0 To values.Length - 1 Step cols.Length
            Exec("delete from " & table & " where " & cols(0) & "=@p0", values(r))
            Exec("insert into " & table & " (" & columns & ") values (" & marks & ")", values.Skip(r).Take(cols.Length).ToArray())
        Next
    End Sub

    Private Shared Sub Exec(sql As String, ParamArray values() As Object)
        Dim db As New Conction_DB
        Using cmd As New SqlCommand(sql, db.con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            db.con.Open()
            cmd.ExecuteNonQuery()
            db.con.Close()
        End Using
    End Sub
End Class

''' <summary>Shows pickers on a form and drives FrmSearch from a timer.</summary>
Public Module Picking
    ''' <summary>
    ''' Opens the picker's search (its button, or F1 in its box); once FrmSearch shows, types text
    ''' if given, notes the row count and chooses the row whose first cell is key, or cancels when
    ''' key is Nothing; closes a message box instead. Returns the row count seen (-1: no dialog,
    ''' -2: a message box).
    ''' </summary>
    Public Function Browse(ctl As Control, key As Object, Optional typed As String = Nothing, Optional viaF1 As Boolean = False) As Integer
        Dim rows = -1
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim m = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm")
                               If m IsNot Nothing Then rows = -2 : t.Stop() : m.Close() : Return
                               Dim f = Application.OpenForms.OfType(Of FrmSearch)().FirstOrDefault(Function(x) x.Visible)
                               If f Is Nothing Then Return
                               t.Stop()
                               If typed IsNot Nothing Then f.Txt_search.Text = typed
                               rows = f.DGV_Serch.Rows.Count
                               Dim r = f.DGV_Serch.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(x) key IsNot Nothing AndAlso Convert.ToString(x.Cells(0).Value) = Convert.ToString(key))
                               If r Is Nothing Then
                                   f.Close()
                               Else
                                   f.DGV_Serch.CurrentCell = r.Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
                                   f.Selected_ok()
                               End If
                           End Sub
        t.Start()
        Using host As New Form With {.ShowInTaskbar = False}
            host.Controls.Add(ctl)
            host.Show()
            If viaF1 Then
                Press(CType(ctl.Controls("TxtSearch"), TextBox), Keys.F1)
            Else
                CType(ctl.Controls("BtnSearch"), Button).PerformClick()
            End If
            host.Controls.Remove(ctl)
        End Using
        t.Dispose()
        Return rows
    End Function

    ''' <summary>Delivers a key press to box as the keyboard would.</summary>
    Public Sub Press(box As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Names of the BeforeBrowsed/AfterBrowsed events as ctl raises them.</summary>
    Public Function Watch(ctl As Control) As List(Of String)
        Dim seen As New List(Of String)
        For Each name In {"BeforeBrowsed", "AfterBrowsed"}
            Dim ev = ctl.GetType().GetEvent(name)
            Dim n = name
            Dim h As Action(Of Object) = Sub(s) seen.Add(n)
            ev.AddEventHandler(ctl, [Delegate].CreateDelegate(ev.EventHandlerType, h.Target, h.Method))
        Next
        Return seen
    End Function
End Module
