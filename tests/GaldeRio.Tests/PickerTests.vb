Imports System.Reflection

''' <summary>
''' xUnit creates one PickerData before the first test and shares it, so every test reads the same
''' seeded rows.
''' </summary>
Public Class PickerTests
    Implements IClassFixture(Of PickerData)

    ''' <summary>
    ''' This is the text fiscal year 901 shows: both dates of the seeded 2024 row as text, joined by
    ''' an underscore.
    ''' </summary>
    Private Const Fiscal2024 As String = "Jan  1 2024 12:00AM_Dec 31 2024 12:00AM"

    ''' <summary>Each picker, the key its Tag looks up, the name shown, and the first cell of its row in FrmSearch.</summary>
    Private Shared ReadOnly Pickers As (Make As Func(Of Control), Key As Integer, Name As String, Cell As Object)() = {
        (Function() New TxtUnits, 901, "كرتون", 901),
        (Function() New TxtUgroups, 901, "مشروبات", 901),
        (Function() New TxtUActs, 901, "تجارة", 901),
        (Function() New TxtUAreas, 901, "العليا", 901),
        (Function() New TxtUCities, 901, "الرياض", 901),
        (Function() New TxtUCountries, 901, "السعودية", 901),
        (Function() New TxtUSalesMen, 901, "سالم", 901),
        (Function() New TxtUBranches, 901, "الفرع الرئيسي", 901),
        (Function() New TxtDepartments_Inv, 901, "المبيعات", 901),
        (Function() New TxtCosts_Center, 901, "الإدارة", 901),
        (Function() New TxtSendingParty, 901, "الجمارك", 901),
        (Function() New TxUtSafes, 901, "صندوق 1", 901),
        (Function() New TxtUStocks, 901, "المستودع", 51),
        (Function() New TxtU_POS, 901, "نقطة 1", 901),
        (Function() New TxtUCurrencies, 901, "عصير", 901),
        (Function() New TxtInv_Types, 901, "نقدي", 901),
        (Function() New TxtVat_Types, 901, "خاضع", 901),
        (Function() New TxtFiscal_Year, 901, Fiscal2024, 901),
        (Function() New TxtEmpeloys, 901, "أحمد", 901)}

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test runs as employee 901. Safe_Emps
    ''' gives that employee safes 901, 902 and 904, and Stock_Emps gives stock 901.
    ''' </summary>
    Public Sub New()
        MainClass.EmpNo = 901
    End Sub

    ''' <summary>
    ''' Every picker keeps its visible text in a child TextBox named TxtSearch.
    ''' </summary>
    Private Shared Function Box(ctl As Control) As TextBox
        Return CType(ctl.Controls("TxtSearch"), TextBox)
    End Function

    ''' <summary>
    ''' Setting Tag alone must look up the name and show it. Failures are collected over all
    ''' pickers, so one run reports every wrong one.
    ''' </summary>
    <Fact>
    Public Sub Setting_Tag_shows_the_rows_name()
        Dim wrong As New List(Of String)
        For Each p In Pickers
            ' Typing the picker as Object lets late binding reach members that each picker type
            ' declares separately.
            Dim ctl As Object = p.Make()
            ctl.Tag = p.Key
            If Box(ctl).Text <> p.Name Then wrong.Add(ctl.Name & ": " & Box(ctl).Text)
        Next
        Assert.Empty(wrong)
    End Sub

    ''' <summary>
    ''' Each picker is browsed to its seeded row. Tag must then hold the key, both Text and the box
    ''' must show the name, and BeforeBrowsed must come before AfterBrowsed.
    ''' </summary>
    <Fact>
    Public Sub Choosing_a_row_sets_Tag_Text_and_box_and_raises_both_events()
        Dim wrong As New List(Of String)
        For Each p In Pickers
            Dim ctl As Object = p.Make()
            Dim seen = Watch(ctl)
            ' Pickers that expose Allow_F1 are opened with F1 in their box and the rest with their
            ' button, so both paths are covered.
            Dim viaF1 = ctl.GetType().GetProperty("Allow_F1") IsNot Nothing
            ' For stocks, Cell is sub_no 51 while Key is 901, because the dialog's first cell
            ' there holds the sub number.
            Browse(ctl, p.Cell, viaF1:=viaF1)
            If Convert.ToString(ctl.Tag) <> CStr(p.Key) OrElse ctl.Text <> p.Name OrElse Box(ctl).Text <> p.Name OrElse
               String.Join(",", seen) <> "BeforeBrowsed,AfterBrowsed" Then
                wrong.Add(ctl.Name & ": " & Convert.ToString(ctl.Tag) & "/" & ctl.Text & "/" & Box(ctl).Text & "/" & String.Join(",", seen))
            End If
        Next
        Assert.Empty(wrong)
    End Sub

    ''' <summary>
    ''' Checking Chk_All must disable both the box and the button; the name in the message tells
    ''' which picker failed.
    ''' </summary>
    <Fact>
    Public Sub All_box_disables_the_search()
        For Each p In Pickers
            Dim ctl As Object = p.Make()
            ctl.Chk_All.Checked = True
            Assert.False(ctl.TxtSearch.Enabled, ctl.Name)
            Assert.False(ctl.BtnSearch.Enabled, ctl.Name)
        Next
    End Sub

    <Fact>
    Public Sub ResetText_clears_the_shown_name()
        Dim wrong As New List(Of String)
        ' Only pickers that declare their own ResetText are checked; the others keep Control's
        ' version.
        For Each p In Pickers.Where(Function(x) x.Make().GetType().GetMethod("ResetText").DeclaringType IsNot GetType(Control))
            Dim ctl As Object = p.Make()
            ctl.Tag = p.Key
            ctl.ResetText()
            ' Tag must be cleared too. It is read through Convert.ToString, so Nothing and an
            ' empty string pass alike.
            If Box(ctl).Text <> "" OrElse Convert.ToString(ctl.Text) <> "" OrElse Convert.ToString(ctl.Tag) <> "" Then wrong.Add(ctl.Name & ": " & Box(ctl).Text)
        Next
        Assert.Empty(wrong)
    End Sub

    <Fact>
    Public Sub Blank_Tag_clears_groups_and_items()
        ' Tag goes to a valid key first, so the box holds a name that the blank Tag must then
        ' clear.
        For Each ctl As Object In New Control() {New TxtUgroups, New TxtUCurrencies}
            ctl.Tag = 901
            ctl.Tag = ""
            Assert.Equal("", Box(ctl).Text)
        Next
    End Sub

    <Fact>
    Public Sub A_failing_search_shows_the_error_restores_the_cursor_and_ends_the_browse()
        Dim wrong As New List(Of String)
        For Each ctl As Object In New Control() {New TxUtSafes, New TxtEmpeloys, New TxtUCities, New TxtUSalesMen,
                                                 New TxtUgroups, New TxtUCurrencies, New TxtSendingParty}
            ' A condition on an unknown column makes the search's query fail. SendingParty takes
            ' its condition through its own property.
            If TypeOf ctl Is TxtSendingParty Then ctl.SendingParty_Conditions = "no_such_column=1" Else ctl.Custom_Conditions = "no_such_column=1"
            Dim seen = Watch(ctl)
            ' -2 means Browse met a message box. The cursor must not stay WaitCursor, and both
            ' events must still fire.
            If Browse(ctl, Nothing) <> -2 OrElse ctl.Cursor Is Cursors.WaitCursor OrElse seen.Count <> 2 Then wrong.Add(ctl.Name)
        Next
        Assert.Empty(wrong)
    End Sub

    <Fact>
    Public Sub Custom_conditions_narrow_the_list()
        Dim units As New TxtUnits
        ' At least the two seeded units must be listed; other rows may already exist in the
        ' database.
        Assert.True(Browse(units, Nothing) >= 2)
        units.Custom_Conditions = "id=901"
        Assert.Equal(1, Browse(units, Nothing))
        ' These two clear the condition after each browse.
        Dim inv As New TxtInv_Types With {.Custom_Conditions = "Type_Id=901"}
        Assert.Equal(1, Browse(inv, Nothing))
        Dim vat As New TxtVat_Types With {.Custom_Conditions = "ID_Vat=902"}
        Assert.Equal(1, Browse(vat, Nothing))
        Dim party As New TxtSendingParty With {.SendingParty_Conditions = "id=902"}
        Assert.Equal(1, Browse(party, Nothing))
    End Sub

    <Fact>
    Public Sub Typing_in_the_dialog_filters_fiscal_years()
        ' The condition leaves years 901 and 902. Typing 901 into the dialog's search box narrows
        ' the list to one row before it is chosen.
        Dim years As New TxtFiscal_Year With {.Custom_Conditions = "Fin_no in (901,902)"}
        Assert.Equal(1, Browse(years, 901, typed:="901"))
        Assert.Equal("901", Convert.ToString(years.Tag))
    End Sub

    <Fact>
    Public Sub Safes_are_the_employees_open_ones_narrowed_by_exclusion_and_branch()
        Dim safes As New TxUtSafes
        ' Of employee 901's safes 901, 902 and 904, only the two with status 0 are listed.
        Assert.Equal(2, Browse(safes, Nothing))
        safes.Extrnal_Stores = "901"
        ' Excluding safe 901 leaves only safe 902. Key 901 then matches no row, so the dialog is
        ' closed and Tag stays Nothing.
        Assert.Equal(1, Browse(safes, 901))
        Assert.Null(safes.Tag)
        safes.Extrnal_Stores = ""
        safes.Branch_no = 902
        ' With the exclusion emptied, branch 902 leaves only safe 902.
        Assert.Equal(1, Browse(safes, 902))
        Assert.Equal("صندوق 2", safes.Text)
    End Sub

    <Fact>
    Public Sub Stocks_pick_by_sub_no_and_read_the_account()
        Dim stocks As New TxtUStocks
        ' The dialog's first cell is sub_no 51, but Tag becomes stock id 901. Acc_Code and
        ' Acc_Parent come from Accounts_Index row 90101, whose parent is 901.
        Assert.Equal(1, Browse(stocks, 51))
        Assert.Equal(901, stocks.Tag)
        Assert.Equal("51", stocks.Sub_no)
        Assert.Equal("90101", stocks.Acc_Code)
        Assert.Equal("901", stocks.Acc_Parent)
        stocks.ResetText()
        Assert.Equal({"", "", ""}, {stocks.Sub_no, stocks.Acc_Code, stocks.Acc_Parent})
        ' Setting Sub_no alone looks up the stock and fills both Tag and Text.
        Dim bySub As New TxtUStocks With {.Sub_no = "51"}
        Assert.Equal(901, bySub.Tag)
        Assert.Equal("المستودع", bySub.Text)
    End Sub

    <Fact>
    Public Sub Employees_are_filtered_and_bring_accounts_salary_and_hours()
        Dim emp As New TxtEmpeloys With {.Custom_Conditions = "id in (901,902)"}
        ' Without ISsalesMane only employee 901 of the two is listed; with it, only 902 is listed.
        Assert.Equal(1, Browse(emp, 901))
        Assert.Equal("11", emp.Acc_no)
        Assert.Equal("14", emp.Acc_no_Covenant)
        Assert.Equal(7, emp.FP_ID)
        Assert.Equal(2, emp.Shift_no)
        Assert.Equal(1000D, emp.Basic_Salary)
        Assert.Equal(250D, emp.Amount_Allowance)
        ' 1250 is the 1000 basic plus the 250 from HR_Emp_Allowance. The 8 hours come from period
        ' 901 through HR_Emp_Periods.
        Assert.Equal(1250D, emp.Total_salary)
        Assert.Equal(8D, emp.Count_Working_Hours)
        emp.Tag = 902
        Assert.Equal({8, 1}, {emp.FP_ID, emp.Shift_no})
        ' Employee 902 has no allowance row, so the total equals the 900 basic.
        Assert.Equal({900D, 900D}, {emp.Basic_Salary, emp.Total_salary})
        Dim sales As New TxtEmpeloys With {.Custom_Conditions = "id in (901,902)", .ISsalesMane = True}
        Assert.Equal(1, Browse(sales, 902))
        Assert.Equal("مندوب", sales.Text)
    End Sub

    <Fact>
    Public Sub Vat_and_invoice_types_bring_their_values()
        Dim vat As New TxtVat_Types
        ' Setting Tag reads Vat and Symbol without the dialog; browsing to 901 replaces both.
        vat.Tag = 902
        Assert.Equal(0D, vat.Vat)
        Assert.Equal("E", vat.Symbol)
        Browse(vat, 901)
        Assert.Equal(15D, vat.Vat)
        Assert.Equal("S", vat.Symbol)
        Dim inv As New TxtInv_Types
        inv.Tag = 902
        Assert.Equal({False, False, True}, {inv.is_Cash, inv.Is_Credit, inv.Is_Network})
        ' Row 903 was seeded without the three flag columns, and they all read False.
        inv.Tag = 903
        Assert.Equal("آجل", inv.Text)
        Assert.Equal({False, False, False}, {inv.is_Cash, inv.Is_Credit, inv.Is_Network})
        Browse(inv, 901)
        Assert.Equal({True, False, False}, {inv.is_Cash, inv.Is_Credit, inv.Is_Network})
    End Sub

    <Fact>
    Public Sub Branch_cost_point_and_item_filters_and_outputs()
        Dim branches As New TxtUBranches With {.Custom_Conditions = "id in (901,902)"}
        ' The two branches differ in their Active column. The default lists one of them, and
        ' clearing Active_Only lists both.
        Assert.Equal(1, Browse(branches, Nothing))
        branches.Active_Only = False
        Assert.Equal(2, Browse(branches, Nothing))
        ' Acc_Cost 555 matches the Acc_Costs_Center row that links cost centre 901.
        Dim costs As New TxtCosts_Center With {.Acc_Cost = "555"}
        Assert.Equal(1, Browse(costs, 901))
        Dim pos As New TxtU_POS With {.Branch_no = "902"}
        Assert.Equal(1, Browse(pos, 902))
        Assert.Equal("902", Convert.ToString(pos.Branch_no))
        Dim item As New TxtUCurrencies
        Browse(item, 902)
        ' Choosing item 902 copies its barcode column into Barcod.
        Assert.Equal("6281000000028", item.Barcod)
    End Sub

    <Fact>
    Public Sub Forms_picker_offers_the_programs_unregistered_forms_and_names_registered_ones()
        Dim forms As New TxtFroms_Project
        ' Under the test runner there is no entry assembly; this assembly stands for the program.
        GetType(TxtFroms_Project).GetField("myAssembly", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(forms, GetType(FrmSample).Assembly)
        ' FrmSample is absent from the Forms table, so it is offered; its title becomes the
        ' picker's Text.
        Assert.Equal(1, Browse(forms, "FrmSample"))
        Assert.Equal("FrmSample", forms.Tag)
        Assert.Equal("شاشة تجريبية", forms.Text)
        ' FrmRegistered is listed in Forms, so setting Tag shows the name stored there.
        forms.Tag = "FrmRegistered"
        Assert.Equal("شاشة مسجلة", forms.TxtSearch.Text)
    End Sub
End Class

''' <summary>
''' This form is in the assembly handed to the forms picker and absent from the Forms table; the
''' title set in its constructor is what the picker shows.
''' </summary>
Public Class FrmSample
    Inherits Form
    Public Sub New()
        Text = "شاشة تجريبية"
    End Sub
End Class

''' <summary>Listed in the Forms table, so the forms picker leaves it out.</summary>
Public Class FrmRegistered
    Inherits Form
End Class
