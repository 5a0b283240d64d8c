Imports System.Data.SqlClient
Imports System.IO
Imports DLLSetting_Server

''' <summary>
''' The database jobs on the SQL Server stand-in named in LocalSqlPath.xml, with the schema made by
''' 002's UpdateDB. Each test clears and fills the tables it reads.
''' </summary>
Public Class DatabaseJobsTests
    ''' <summary>
    ''' Created once for the whole class on first use, so every test shares one database and must
    ''' clear the tables it relies on.
    ''' </summary>
    Private Shared ReadOnly Db As Conction_DB = MakeDatabase()

    Private Shared Function MakeDatabase() As Conction_DB
        ' Create_Tables reads db_script.sql beside the running program, here the test runner.
        File.Copy("db_script.sql", Path.Combine(Application.StartupPath, "db_script.sql"), True)
        Using d As New Dialogs
            Call New UpdateDB().DatabaseCreateed()
        End Using
        ' Also for a database that exists without its tables; objects already there stay.
        Call New UpdateDB().Create_Tables()
        ' The returned object is made only after the database and its tables exist.
        Return New Conction_DB
    End Function

    ''' <summary>
    ''' Runs the statements in order; the first one that fails throws, and the rest are not run.
    ''' </summary>
    Private Shared Sub Exec(ByVal ParamArray sql() As String)
        For Each s In sql
            Db.OprationDB(s)
        Next
    End Sub

    ''' <summary>
    ''' Reads the first cell of the first row; a query that returns no rows throws here.
    ''' </summary>
    Private Shared Function Num(ByVal sql As String) As Decimal
        Return Convert.ToDecimal(Db.Fill_DataTable_1(sql).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Item 1 is the scale item (is_mezan=1) with purchase 2 and sale 3; its unit 2 holds 12
    ''' pieces, so 24 and 36 are 2×12 and 3×12.
    ''' </summary>
    Private Shared Sub Items()
        Exec("delete from Currencies", "delete from curr_units",
             "insert into Currencies(id,symbol,barcode,unit,purch_price,sale_price,is_mezan,Is_Serveces) values(1,N'جبن','2000010',1,2,3,1,0)",
             "insert into Currencies(id,symbol,barcode,unit,purch_price,sale_price,is_mezan,Is_Serveces,Active) values(2,N'ماء','6281000000017',1,1,2,0,0,1)",
             "insert into curr_units(curr,unit,perc,purch,sale,barcode) values(1,2,12,24,36,'2000012')")
        ' Reloads the item cache, so lookups see the rows just written rather than those of an
        ' earlier test.
        ClsFunctions.Get_Currencies_All()
    End Sub

    <Fact>
    Public Sub Conction_DB_Reads_And_Writes_On_Its_Own_Connections()
        ' Ids 2, 3 and 5 give max 5, min 2, next 6, sum 10 and two ids above 2.
        Exec("delete from units", "insert into units(id,name) values(2,N'b')", "insert into units(id,name) values(3,N'c')",
             "insert into units(id,name) values(5,N'e')")
        ' Each Fill variant, with its own connection or a given string or connection, must see the
        ' same three rows.
        Assert.Equal(3, Db.Fill_DataTable("select * from units").Rows.Count)
        Assert.Equal(3, Db.Fill_DataTable("select * from units", Db.Connction_String).Rows.Count)
        Assert.Equal(3, Db.Fill_DataTable("select * from units", New SqlConnection(Db.Connction_String)).Rows.Count)
        Assert.Equal(3, Db.Fill_DataTable_1("select * from units").Rows.Count)
        Assert.Equal(3, Db.Fill_DataTable_Syn("select * from units").Rows.Count)
        Assert.Equal(5, Db.Max_ID("id", "units"))
        Assert.Equal(2, Db.Min_ID("id", "units"))
        Assert.Equal(6L, CLng(Db.Max_Next_ID("id", "units")))
        Assert.Equal(2, Db.Get_Colum_Count("id", "units", "id>2"))
        Assert.Equal(3, Db.Get_Colum_Count_distinct("name", "units"))
        Assert.Equal("c", Db.Get_Colum_One_Val("name", "units", "id=3"))
        Assert.Equal(10D, Db.Get_Colum_Sum("sum(id)", "units"))
        ' The names come back as one comma-joined string in row order.
        Assert.Equal("b,c,e", Db.Get_Colums_AS_String_1("name", "units"))
        ' Unlike Get_Colum_One_Val's bare condition, Fun_Get_on takes its condition with a leading
        ' " and ".
        Assert.Equal("e", Db.Fun_Get_on("name", "units", " and id=5"))
    End Sub

    <Fact>
    Public Sub Conction_DB_Works_Inside_A_Callers_Transaction()
        Exec("delete from units", "insert into units(id,name) values(1,N'a')")
        Dim con As New SqlConnection(Db.Connction_String)
        con.Open()
        Dim tr As SqlTransaction = con.BeginTransaction()
        ' The insert runs inside the caller's transaction, so the reads below see id 4 before any
        ' commit.
        Db.OprationDB("insert into units(id,name) values(4,N'd')", con, tr)
        Assert.Equal(4, Db.Max_ID("id", "units", " and id<10", con, tr))
        Assert.Equal(1, Db.Min_ID("id", "units", " ", con, tr))
        ' Max_Next_ID is the largest id plus one: 4 + 1 = 5; the sum is 1 + 4 = 5.
        Assert.Equal(5L, CLng(Db.Max_Next_ID("id", "units", " ", con, tr)))
        Assert.Equal("d", Db.Get_Colum_One_Val("name", "units", "id=4", con, tr))
        Assert.Equal(5D, Db.Get_Colum_Sum("sum(id)", "units", "", con, tr))
        Assert.Equal(2, Db.Get_Colum_Count("id", "units", "", con, tr))
        Assert.Equal(2, Db.Get_Colum_Count_distinct("name", "units", "", con, tr))
        Assert.Equal(2, Db.Fill_DataTable_Transction("select * from units", con, tr).Rows.Count)
        tr.Rollback()
        con.Close()
        ' After the rollback, a read on a fresh connection finds only the row with id 1.
        Assert.Equal(1, Db.Get_Colum_Count("id", "units"))
    End Sub

    <Fact>
    Public Sub Conction_DB_Answers_Empty_Matches_And_Shows_Failed_Queries()
        Exec("delete from units", "insert into units(id,name) values(2,N'b')", "insert into units(id,name) values(3,N'c')")
        ' Max_ID's condition begins with " and "; of ids 2 and 3, only 2 is below 3.
        Assert.Equal(2, Db.Max_ID("id", "units", " and id<3"))
        ' Min_ID takes its own " where " clause; no id above 9 gives 0 rather than an error.
        Assert.Equal(0, Db.Min_ID("id", "units", " where id>9"))
        ' A bad query must reach the caller as a SqlException instead of being swallowed.
        Assert.ThrowsAny(Of SqlException)(Function() Db.Fill_DataTable("select * from no_such_table"))
        Using con As New SqlConnection(Db.Connction_String)
            con.Open()
            ' Called with a connection but no transaction, the failure must still surface.
            Assert.ThrowsAny(Of SqlException)(Function() Db.Fill_DataTable_Transction("select * from no_such_table", con))
        End Using
    End Sub

    <Fact>
    Public Sub Login_Returns_The_Employee_And_Records_The_Session_Until_Exit()
        Exec("delete from Users", "delete from User_Lging", "insert into Users(id,emp,username,pwd) values(5,12,N'سارة','pw1')")
        ' log returns the employee number (12), not the Users id (5), and writes a session row
        ' keyed by that id.
        Assert.Equal("12", New Login_User().log("سارة", "pw1"))
        Assert.Equal("سارة", Db.Get_Colum_One_Val("Username", "User_Lging", "User_id=5"))
        ' Eixt_User returns True and removes the session row, leaving User_Lging empty.
        Assert.True(Login_User.Eixt_User("5"))
        Assert.Equal(0, Db.Get_Colum_Count("User_id", "User_Lging"))
    End Sub

    <Fact>
    Public Sub Login_Is_Refused_For_A_Wrong_Password_An_Unknown_User_Or_An_Empty_Field()
        Exec("delete from Users", "delete from User_Lging", "insert into Users(id,emp,username,pwd) values(5,12,'ali','pw1')")
        Dim l As New Login_User
        ' The password match is case-sensitive; an unknown user and an empty password are also
        ' refused, and none of the three writes a session row.
        Assert.Equal("", l.log("ali", "PW1"))
        Assert.Equal("", l.log("omar", "pw1"))
        Assert.Equal("", l.log("ali", ""))
        Assert.Equal(0, Db.Get_Colum_Count("User_id", "User_Lging"))
    End Sub

    <Fact>
    Public Sub Settings_Read_Their_Columns()
        ' Each column gets a different value, so a property reading the wrong column would fail
        ' its assert.
        Exec("delete from System_Initialization", "delete from CFG_INVOICES", "delete from Foundation",
             "insert into System_Initialization(PosRet,Path_BackUp,Acc_Pay,Acc_Level,Time_Syn_Data,Defult_Cust) values(1,N'D:\bk','1101',3,2.5,'7')",
             "insert into CFG_INVOICES(IsTax,PriceWithTax,Inv_Types_Sale,Mints_Auto_Syn) values(1,0,4,15)",
             "insert into Foundation(id,tax_no2,Exchangeval) values(1,'300',3.75)")
        Assert.True(Cls_Initialization.PosRet)
        Assert.Equal("D:\bk", Cls_Initialization.Path_BackUp)
        Assert.Equal("1101", Cls_Initialization.Acc_Pay)
        Assert.Equal("7", Cls_Initialization.P_Defult_Cust)
        Assert.Equal(3, Cls_Initialization.P_Acc_Level)
        Assert.Equal(2.5D, Cls_Initialization.Time_Syn_Data)
        Assert.Equal("300", Cls_Initialization.tax_no2)
        Assert.Equal(3.75D, Convert.ToDecimal(Cls_Initialization.Exchangeval))
        Assert.True(Cls_CFG_INVOICES.IsTax)
        Assert.False(Cls_CFG_INVOICES.PriceWithTax)
        Assert.Equal(4, Cls_CFG_INVOICES.Inv_Types_Sale)
        Assert.Equal(15, Cls_CFG_INVOICES.Mints_Auto_Syn)
    End Sub

    <Fact>
    Public Sub Settings_Default_On_Empty_Tables()
        ' With no row at all, each setting falls back to False, an empty path or zero instead of
        ' throwing.
        Exec("delete from System_Initialization", "delete from CFG_INVOICES")
        Assert.False(Cls_Initialization.PosRet)
        Assert.False(Cls_Initialization.BackUp_Open)
        Assert.True(String.IsNullOrEmpty(Cls_Initialization.Path_BackUp))
        Assert.Equal(0, Cls_Initialization.P_Acc_Level)
        Assert.Equal(0D, Cls_Initialization.Time_Syn_Data)
        Assert.False(Cls_CFG_INVOICES.IsTax)
        Assert.Equal(0, Cls_CFG_INVOICES.Inv_Types_Sale)
    End Sub

    <Fact>
    Public Sub Branch_Currency_And_Company_Come_From_Their_Tables()
        Exec("delete from Branches", "delete from Coins", "delete from Foundation",
             "insert into Branches(id,name,IsMain) values(1,N'الرئيسي',1)", "insert into Branches(id,name,IsMain) values(2,N'فرع',0)",
             "insert into Coins(Coin_no,Coin_Name,Coin_Rate,is_Coin_System) values(1,N'ريال',1,1)",
             "insert into Foundation(id,nameA,tax_no) values(1,N'الشركة','300111')", "insert into Foundation(id,nameA) values(2,N'أخرى')")
        ' The branch and company data are cached, so they are reloaded after the rows change.
        MainClass.RefreshCaches()
        MainClass.BranchNo = 1
        Assert.True(MainClass.IsBranch_Main)
        MainClass.BranchNo = 2
        Assert.False(MainClass.IsBranch_Main)
        ' BranchNo is set back to 0 so later tests do not run as branch 2.
        MainClass.BranchNo = 0

        Dim c = MainClass.LocalCoins
        Assert.Equal("ريال", c.Coin_Name)
        c.Coin_Name = "x"
        Exec("update Coins set Coin_Name=N'دينار'")
        ' Neither editing the returned object nor updating the table changes what LocalCoins gives
        ' until RefreshLocalCoinsCache reloads it.
        Assert.Equal("ريال", MainClass.LocalCoins.Coin_Name)
        MainClass.RefreshLocalCoinsCache()
        Assert.Equal("دينار", MainClass.LocalCoins.Coin_Name)

        ' Clearing Foundation makes GetFoundationInfo load it again; with two rows, the name comes
        ' from the row with id 1.
        MainClass.Foundation = Nothing
        MainClass.GetFoundationInfo()
        Assert.Equal("الشركة", MainClass.Foundation.NameA)
        Assert.Equal("300111", MainClass.FoundationDAL.GetFoundationById(1).Tax_No)
        Assert.Equal(2, MainClass.FoundationDAL.GetAllFoundations().Count)
    End Sub

    <Fact>
    Public Sub User_Setting_Is_Applied_To_The_Form()
        Exec("delete from UserSetting")
        ' The colours go in as ARGB integers through parameters; this StyleName is the one the
        ' asserts expect to give a bold font.
        SyncTests.Exec(Db.Connction_String, "insert into UserSetting(FontName,FontSize,StyleName,ForeColor,BackColor,user_id,ActiveSett) values('Tahoma',12,N'عريض',@p0,@p1,1,1)",
                       Color.Red.ToArgb(), Color.Yellow.ToArgb())
        MainClass.UserID = 1
        MainClass.RefreshUserSettingCache()
        Using f As New Form, p As New Panel, b As New Button
            p.Controls.Add(b)
            f.Controls.Add(p)
            ' The setting reaches nested controls: the button inside the panel gets the font and
            ' fore colour, and the panel gets the back colour.
            MainClass.DoApplyUserSett(f)
            Assert.Equal(12.0F, b.Font.Size)
            Assert.True(b.Font.Bold)
            Assert.Equal(Color.Red.ToArgb(), b.ForeColor.ToArgb())
            Assert.Equal(Color.Yellow.ToArgb(), p.BackColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Permissions_Disable_Only_What_The_Users_Row_Denies()
        ' frmItems denies New, Delete and Print and allows Save and Search; frmReport denies only
        ' Search.
        Exec("delete from Forms", "delete from User_Permissions",
             "insert into Forms(id,FormName) values(3,'frmItems')", "insert into Forms(id,FormName) values(4,'frmReport')",
             "insert into User_Permissions(user_id,Form_id,IS_New,IS_Save,IS_Delete,IS_Search,IS_Print) values(1,3,0,1,0,1,0)",
             "insert into User_Permissions(user_id,Form_id,IS_New,IS_Save,IS_Delete,IS_Search,IS_Print) values(1,4,1,1,1,0,1)")
        MainClass.UserID = 1
        MainClass.RefreshPermissionCache()
        Dim names = {"btnNew", "btnSave", "btnDelete", "btnFirst", "btnPrint"}
        Using f As New Form With {.Name = "frmItems"}, ts As New ToolStrip With {.Name = "toolStrip1"}
            For Each n In names
                ts.Items.Add(New ToolStripButton(n) With {.Name = n})
            Next
            f.Controls.Add(ts)
            MainClass.ApplyPermissionToForm(f)
            ' Each button follows its flag, with btnFirst under IS_Search: New false, Save true,
            ' Delete false, First true, Print false.
            Assert.Equal({False, True, False, True, False}, names.Select(Function(n) ts.Items(n).Enabled).ToArray())
        End Using
        Using f As New Form With {.Name = "frmReport"}
            f.Controls.Add(New Button With {.Name = "btnShow"})
            f.Controls.Add(New Button With {.Name = "btnPrint"})
            MainClass.ApplyPermissionToForm(f)
            ' On frmReport, btnShow follows the denied IS_Search and btnPrint the allowed
            ' IS_Print.
            Assert.False(f.Controls("btnShow").Enabled)
            Assert.True(f.Controls("btnPrint").Enabled)
        End Using
        ' With the table gone, no permission can be read and btnPrint ends up disabled; Finally
        ' rebuilds the table for the other tests.
        Exec("drop table User_Permissions")
        MainClass.RefreshPermissionCache()
        Try
            Using f As New Form With {.Name = "frmReport"}
                f.Controls.Add(New Button With {.Name = "btnPrint"})
                MainClass.ApplyPermissionToForm(f)
                Assert.False(f.Controls("btnPrint").Enabled)
            End Using
        Finally
            Call New UpdateDB().Create_Tables()
        End Try
    End Sub

    <Fact>
    Public Sub GenerateCode_Follows_The_Last_Child_Or_Starts_At_0001()
        Exec("delete from Accounts_Index", "insert into Accounts_Index(Code,AName,ParentCode) values(1010001,N'أ',101)",
             "insert into Accounts_Index(Code,AName,ParentCode) values(1010002,N'ب',101)")
        ' The last child of 101 is 1010002, so the next is 1010003; 102 has no children, so it
        ' starts at 102 followed by 0001.
        Assert.Equal("1010003", MainClass.GenerateCode(101))
        Assert.Equal("1020001", MainClass.GenerateCode(102))
    End Sub

    <Fact>
    Public Sub Item_Lookups_Find_Active_Items_By_Barcode_Unit_And_Id()
        Items()
        Assert.Equal(2, ClsFunctions.P_Currencies_All.Rows.Count)
        ' The barcode 2000012 belongs to item 1's unit 2, so the lookup reports unit 2.
        Assert.Equal("2", ClsFunctions.Get_Currencies_By_Barcode("2000012")("id_Unit").ToString())
        ' With the cache cleared, the lookup by item and unit still finds the row.
        ClsFunctions.P_Currencies_All = Nothing
        Assert.Equal("2000012", ClsFunctions.Get_Currencies_By_item_id("1", "2")("barcode").ToString())
        ' Item 2's barcode returns Nothing.
        Assert.Null(ClsFunctions.Get_Currencies_By_Barcode("6281000000017"))
    End Sub

    <Fact>
    Public Sub Scale_Barcode_Gives_Item_And_Weight_Plain_Barcode_Stays()
        Items()
        Dim code As String = "", count As Decimal
        ' The 13-digit code starts with item 1's scale barcode 2000010 and gives that code and a
        ' weight of 1.25.
        Assert.True(ClsFunctions.Barcode_Mezan("2000010012505", code, count))
        Assert.Equal("2000010", code)
        Assert.Equal(1.25D, count)
        Assert.True(ClsFunctions.IS_Barcode_Mezan("2000010"))
        Assert.Equal(1.25D, ClsFunctions.GetCount_Barcode_Mezan("2000010012505"))
        ' A barcode that is not a scale code returns False, keeps the code as given and sets the
        ' count to 1.
        Assert.False(ClsFunctions.Barcode_Mezan("6281000000017", code, count))
        Assert.Equal("6281000000017", code)
        Assert.Equal(1D, count)
        Assert.False(ClsFunctions.IS_Barcode_Mezan("6281000000017"))
        ' A code too short to be a scale code is also returned unchanged.
        Assert.False(ClsFunctions.Barcode_Mezan("12345", code, count))
        Assert.Equal("12345", code)
    End Sub

    <Fact>
    Public Sub Price_Update_Spreads_From_The_Base_Unit_Or_Another_Unit()
        Items()
        Exec("insert into curr_units(curr,unit,perc,purch,sale,barcode) values(1,3,6,12,18,'2000013')")
        ' Base unit prices of 10 and 12 spread to unit 2 (×12): purchase 120 and sale 144.
        Assert.True(ClsFunctions.Update_New_Price_Items("1", "1", 10, 12))
        Assert.Equal(10D, ClsFunctions.Get_Prace_Purch_By_Id("1"))
        Assert.Equal(120D, Num("select purch from curr_units where curr=1 and unit=2"))
        Assert.Equal(144D, Num("select sale from curr_units where curr=1 and unit=2"))
        ' Prices given for unit 2 go back to the base unit: 24/12 = 2 and 36/12 = 3; unit 3 (×6)
        ' then gets 2×6 = 12.
        Assert.True(ClsFunctions.Update_New_Price_Items("1", "2", 24, 36))
        Assert.Equal(2D, ClsFunctions.Get_Prace_Purch_By_Id("1"))
        Assert.Equal(3D, Num("select sale_price from Currencies where id=1"))
        Assert.Equal(24D, Num("select purch from curr_units where curr=1 and unit=2"))
        Assert.Equal(12D, Num("select purch from curr_units where curr=1 and unit=3"))
    End Sub

    <Fact>
    Public Sub Employee_Defaults_And_Combos_Come_From_The_Users_Rows()
        Exec("delete from Users", "delete from Employees", "delete from Safe_Emps", "delete from Stock_Emps", "delete from Stocks",
             "delete from Banks", "delete from Bank_User", "delete from Documents", "delete from Inv_Types",
             "insert into Users(id,emp,username,pwd) values(1,1,'u','p')", "insert into Employees(id,name,branch_no) values(1,N'م',1)",
             "insert into Safe_Emps(safe_id,emp_id) values(4,1)", "insert into Stock_Emps(stock_id,emp_id) values(6,1)",
             "insert into Stocks(id,name,sub_no) values(6,N'صندوق',601)", "insert into Banks(id,name,sub_no) values(3,N'بنك',301)",
             "insert into Bank_User(Bank_no,User_no) values(3,1)",
             "insert into Documents(Doc_No,Doc_Name,active) values(2,N'بيع',0)", "insert into Documents(Doc_No,Doc_Name,active) values(1,N'قديم',1)",
             "insert into Inv_Types(Type_Id,Type_Name) values(1,N'نقدي')")
        MainClass.UserID = 1
        MainClass.BranchNo = 1
        Using d As New Dialogs
            ' Safe and stock come from the user's link rows (4 and 6), Box_Emp from stock 6's
            ' sub_no 601, and Bank_Emp from bank 3's sub_no 301 through Bank_User.
            Assert.Equal("4", ClsFunctions.Safe_Emp)
            Assert.Equal("6", ClsFunctions.Stock_Emp)
            Assert.Equal("601", ClsFunctions.Box_Emp)
            Assert.Equal("301", ClsFunctions.Bank_Emp)
        End Using
        MainClass.BranchNo = 0
        Using cb As New ComboBox
            ClsFunctions.Fill_Doc(cb)
            Dim docs = DirectCast(cb.DataSource, DataTable)
            ' Of the two documents, only the one with active 0 is listed.
            Assert.Equal(1, docs.Rows.Count)
            Assert.Equal("بيع", docs.Rows(0)("Doc_Name"))
            ClsFunctions.Fill_inv_types(cb)
            Assert.Equal("نقدي", DirectCast(cb.DataSource, DataTable).Rows(0)("Type_Name"))
        End Using
    End Sub

    <Fact>
    Public Sub Stock_Balance_Adds_Purchases_And_Takes_Sales_Up_To_The_Date()
        Items()
        Exec("delete from Inv", "delete from Inv_Sub", "insert into Inv(IS_Buy,safe,date) values(1,1,'20260110')")
        Exec("insert into Inv_Sub(proc_id,currency_from,val) values((select max(proc_id) from Inv),1,10)",
             "insert into Inv(IS_Buy,safe,date) values(0,1,'20260112')",
             "insert into Inv_Sub(proc_id,currency_from,val) values((select max(proc_id) from Inv),1,3)")
        Dim t = Cls_Stores_Gard.Get_Stores_Balances("1", #1/31/2026#)
        ' Purchase 10 minus sale 3 gives 7; Sum_Cust 14 is 7 at item 1's purchase price of 2.
        Assert.Equal(7D, Convert.ToDecimal(t.Rows(0)("balanc")))
        Assert.Equal(14D, Convert.ToDecimal(t.Rows(0)("Sum_Cust")))
        ' On Jan 11 only the purchase of Jan 10 counts, so the balance is 10.
        Assert.Equal(10D, Convert.ToDecimal(Cls_Stores_Gard.Get_Stores_Balances("1", #1/11/2026#).Rows(0)("balanc")))
        Exec("insert into Inv(IS_Buy,safe,date) values(0,1,'20260111 15:00')",
             "insert into Inv_Sub(proc_id,currency_from,val) values((select max(proc_id) from Inv),1,1)")
        ' A sale at 15:00 on Jan 11 still counts for that date, so the whole day is included: 10 −
        ' 1 = 9.
        Assert.Equal(9D, Convert.ToDecimal(Cls_Stores_Gard.Get_Stores_Balances("1", #1/11/2026#).Rows(0)("balanc")))
        ' With no date, every movement counts: 10 − 3 − 1 = 6.
        Assert.Equal(6D, Convert.ToDecimal(Cls_Stores_Gard.Get_Stores_Balances().Rows(0)("balanc")))
    End Sub

    <Fact>
    Public Sub Invoice_Header_Is_Saved_In_The_Callers_Transaction()
        Exec("delete from Invoic_H")
        MainClass.EmpNo = 7
        Dim con As New SqlConnection(Db.Connction_String)
        con.Open()
        ' The header is saved twice in one open connection, rolled back once and committed once,
        ' so exactly one row must remain.
        For Each keep In {False, True}
            Dim tr As SqlTransaction = con.BeginTransaction()
            Assert.True(ClsInvoic.Save_Invoiec(1, 3, 15, #1/5/2026#, 2, 1, 0, 1, 115D, 0, 115D, 0, 0D, False, 0D, 15D, 0, 0, 0, 0, True,
                                               "", "", "", Now, 1, 0, tr))
            If keep Then tr.Commit() Else tr.Rollback()
        Next
        con.Close()
        ' EmpNo is reset after the save, so later tests do not write as employee 7.
        MainClass.EmpNo = -1
        Assert.Equal(1, Db.Get_Colum_Count("id", "Invoic_H"))
        ' User_no is taken from MainClass.EmpNo (7), not from an argument.
        Assert.Equal("7", Db.Get_Colum_One_Val("User_no", "Invoic_H", "Doc_Code=15"))
    End Sub

    <Fact>
    Public Sub Entry_Lines_Are_Merged_Saved_And_Shown_With_Their_Balance()
        Exec("delete from Restrictions", "delete from Accounts_Index", "delete from Coins",
             "insert into Accounts_Index(Code,AName) values(1101,N'الصندوق')", "insert into Accounts_Index(Code,AName) values(4101,N'المبيعات')",
             "insert into Coins(Coin_no,Coin_Name,is_Coin_System) values(1,N'ريال',1)")
        Dim line = Function(acc As Integer, debit As Decimal, credit As Decimal) New P_Restrictions With {
            ._inv_no = 9, ._doc_no = 1, ._Date = #1/5/2026#, ._acc_no = acc, ._Coins_no = 1, ._Coins_rate = 1, ._Notes = "", ._Refrence = "",
            ._Debit_Amount = debit, ._Credit_Amount = credit, ._Debit_Equl = debit, ._Credit_Equl = credit}
        ' The two debit lines on account 1101 (60 + 40) are merged, so three lines are saved as
        ' two rows.
        Restrictions.Creat_Restrictions(New List(Of P_Restrictions) From {line(1101, 60, 0), line(1101, 40, 0), line(4101, 0, 100)})
        Assert.Equal(2, Db.Get_Colum_Count("acc_no", "Restrictions", "inv_no=9"))
        For Each balanced In {True, False}
            ' A further credit of 50 on the same invoice leaves credit at 150 against a debit of
            ' 100.
            If Not balanced Then Restrictions.Creat_Restrictions(New List(Of P_Restrictions) From {line(4101, 0, 50)})
            Using f As New FrmShowRestrict(9, 1)
                f.Show()
                ' Lets the form's load work run before its text boxes are read.
                Application.DoEvents()
                Assert.Equal("100", Dialogs.Find(f, "TextBox1").Text)
                Assert.Equal(If(balanced, "100", "150"), Dialogs.Find(f, "TextBox2").Text)
                Assert.Equal(If(balanced, "القيد متزن", "القيد غير متزن"), Dialogs.Find(f, "Label4").Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Backup_Writes_The_File_Into_Path_BackUp()
        ' A new folder for each run means the file count below sees only this backup.
        Dim dir = Path.Combine(Path.GetTempPath(), "bk" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Exec("delete from System_Initialization")
        SyncTests.Exec(Db.Connction_String, "insert into System_Initialization(Path_BackUp) values(@p0)", dir)
        Dim g As New Cls_Gneral_Opthions
        Assert.True(g.BackUp_DB())
        Assert.Single(Directory.GetFiles(dir, "BackUp_Project_Store_*.back"))
        ' RunNunQuary reports a failure by returning False instead of throwing.
        Assert.True(g.RunNunQuary("update units set name=name"))
        Assert.False(g.RunNunQuary("update no_such_table set x=1"))
        Directory.Delete(dir, True)
    End Sub
End Class
