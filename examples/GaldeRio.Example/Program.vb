Imports System.Data.SqlClient

''' <summary>
''' A form hosting each GaldeRio control against the database LocalSqlPath.xml (in the current
''' directory) names. The database is made through 002's UpdateDB when missing, and each table the
''' pickers read gets a row with key 1 when it lacks one; each picker's Tag is then 1.
''' </summary>
Module Program
    Sub Main()
        Application.EnableVisualStyles()
        Try
            Call New Conction_DB().Fill_DataTable_1("select count(*) from units")
        Catch ex As Exception
            Call New DLLSetting_Server.UpdateDB().DatabaseCreateed()
            ' The pool keeps the failed open above for a while; the next open must reach the new database.
            SqlConnection.ClearAllPools()
        End Try
        Seed("units", "id,name", 1, "حبة")
        Seed("groups", "id,name", 1, "مشروبات")
        Seed("Acts", "id,name", 1, "تجارة")
        Seed("Areas", "id,name", 1, "العليا")
        Seed("Cities", "id,name", 1, "الرياض")
        Seed("Countries", "id,name", 1, "السعودية")
        Seed("salesmen", "id,name", 1, "سالم")
        Seed("Branches", "id,name,Active", 1, "الفرع الرئيسي", False)
        Seed("Departments_inv", "Dept_id,Dept_Name", 1, "المبيعات")
        Seed("Costs_Center", "Cost_id,Cost_Name", 1, "الإدارة")
        Seed("SendingParty", "id,name,mobile", 1, "الجمارك", "0500000001")
        Seed("Safes", "id,name,branch,status", 1, "الصندوق", 1, 0)
        Seed("Safe_Emps", "safe_id,emp_id", 1, 1)
        Seed("Stocks", "id,sub_no,name", 1, 1, "المستودع")
        Seed("Stock_Emps", "stock_id,emp_id", 1, 1)
        Seed("Ops_Code", "Ops_Id,Ops_Name,Branch_no", 1, "نقطة البيع", 1)
        Seed("Currencies", "id,symbol,barcode", 1, "عصير", "6281000000011")
        Seed("Inv_Types", "Type_Id,Type_Name,is_Cash,Is_Credit,Is_Network", 1, "نقدي", True, False, False)
        Seed("T_Vat_Types", "ID_Vat,Des_Vat,Vat,Symbol", 1, "خاضع", 15D, "S")
        Seed("Fiscal_Year", "Fin_no,Fin_FromDate,Fin_ToDate,Is_Closed", 1, #1/1/2026#, #12/31/2026#, False)
        Seed("Employees", "id,name,Active,ISsalesMane,isMint_Technician", 1, "أحمد", False, False, False)
        MainClass.EmpNo = 1

        Dim frm As New Form With {.Text = "GaldeRio", .Size = New Size(1000, 720), .RightToLeft = RightToLeft.Yes}
        Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .AutoScroll = True}
        frm.Controls.Add(flow)
        Dim pickers As Object() = {New TxtUnits, New TxtUgroups, New TxtUActs, New TxtUAreas, New TxtUCities, New TxtUCountries,
            New TxtUSalesMen, New TxtUBranches, New TxtDepartments_Inv, New TxtCosts_Center, New TxtSendingParty, New TxUtSafes,
            New TxtUStocks, New TxtU_POS, New TxtUCurrencies, New TxtInv_Types, New TxtVat_Types, New TxtFiscal_Year, New TxtEmpeloys}
        For Each p In pickers
            p.Tag = 1
            Add(flow, p)
        Next
        Add(flow, New TxtFroms_Project)
        Add(flow, New UCBTypeInvoiec)
        Add(flow, New TxtUControls)
        Application.Run(frm)
    End Sub

    Private Sub Add(flow As FlowLayoutPanel, ctl As Control)
        flow.Controls.Add(New Label With {.Text = ctl.GetType().Name, .AutoSize = True})
        flow.Controls.Add(ctl)
    End Sub

    ''' <summary>Puts the row into table unless a row with its key (the first column) is there.</summary>
    Private Sub Seed(table As String, columns As String, ParamArray values() As Object)
        Dim db As New Conction_DB
        Dim key = columns.Split(","c)(0)
        Using cmd As New SqlCommand("if not exists (select * from " & table & " where " & key & "=@p0) insert into " & table & " (" & columns & ") values (" & String.Join(",", values.Select(Function(v, i) "@p" & i)) & ")", db.con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            db.con.Open()
            cmd.ExecuteNonQuery()
            db.con.Close()
        End Using
    End Sub
End Module
