Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Cls_SyncData against the SQL Server stand-in: the local database of LocalSqlPath.xml, and two
''' more databases on the same server standing for the main server and a branch server.
''' </summary>
Public Class SyncTests
    Implements IDisposable

    ''' <summary>
    ''' Name of the database that stands for the main server. Login plus this name connects to it,
    ''' and the protected backup file points the sync at it.
    ''' </summary>
    Private Const MainDb As String = "SyncMain"
    Private Const BranchDb As String = "SyncBranch"
    ''' <summary>
    ''' Connection prefix that ends in "Database=", so appending a database name gives a full
    ''' connection string. For example, Login &amp; "master" is used to create the two target
    ''' databases.
    ''' </summary>
    Private Const Login As String = "Server=127.0.0.1\SQLEXPRESS;User ID=sa;Password=Callebex2026;Database="
    ''' <summary>
    ''' Connection string of the local database. It is read once for the whole test class and used
    ''' by every local insert, delete and query.
    ''' </summary>
    Private Shared ReadOnly Local As String = New Conction_DB().Connction_String
    ''' <summary>
    ''' File in the startup folder that holds the main server's connection string. The constructor
    ''' writes it in plain text and then protects it; Dispose deletes it.
    ''' </summary>
    Private Shared ReadOnly BakFile As String = Path.Combine(Application.StartupPath, "Beakup_Connction.txt")
    ''' <summary>
    ''' Shared so that the database creation runs once per process, although xUnit builds a new
    ''' instance of the class for each test.
    ''' </summary>
    Private Shared Ready As Boolean

    Public Sub New()
        If Not Ready Then
            ' The same script is copied into the startup folder before UpdateDB runs, and is also
            ' split and run on both target databases, so the targets get their schema from this
            ' one script.
            Dim script As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db_script.sql"))
            File.WriteAllText(Path.Combine(Application.StartupPath, "db_script.sql"), script)
            ' Both UpdateDB calls run inside a Dialogs scope, the same wrapper the tests use to
            ' collect message texts. The database must be created before its tables.
            Using New Dialogs
                Call New DLLSetting_Server.UpdateDB().DatabaseCreateed()
                Call New DLLSetting_Server.UpdateDB().Create_Tables()
            End Using
            For Each db In {MainDb, BranchDb}
                Try
                    ' SQL Server error 1801 means the database already exists. That database is
                    ' skipped without rerunning the script, so a database left by an earlier run
                    ' keeps its schema and is only emptied below.
                    Exec(Login & "master", "CREATE DATABASE [" & db & "]")
                Catch ex As SqlException When ex.Number = 1801
                    Continue For
                End Try
                ' GO is a batch separator of the client tools, not T-SQL, so the script is cut at
                ' lines that hold only GO, in any case. For example, "create table A", then a GO
                ' line, then "create table B" becomes two batches. Blank pieces are dropped.
                For Each batch In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    If batch.Trim() <> "" Then Exec(Login & db, batch)
                Next
            Next
            ' Set only after every database step has succeeded, so a failure leaves the flag false
            ' and the next test's constructor tries again.
            Ready = True
        End If
        ' Reset done before every test: every local table a test may fill is emptied, so no rows
        ' or queue entries carry from one test into the next.
        For Each t In {"Inv", "Inv_Sub", "Inv_Temp", "Mains_proc_id", "Restrictions", "Restrictions_Sub", "Branches", "Branches_Addresses", "POS_Adress", "Banks", "System_Initialization"}
            Exec(Local, "delete from " & t)
        Next
        ' Only the tables that the sync writes are emptied on the two targets. Branches there is
        ' left as it is.
        For Each db In {MainDb, BranchDb}
            For Each t In {"Inv", "Inv_Sub", "Restrictions", "Restrictions_Sub", "Banks"}
                Exec(Login & db, "delete from " & t)
            Next
        Next
        ' The single settings row starts with an empty Path_BackUp; the backup test fills it.
        Exec(Local, "insert into System_Initialization(Path_BackUp,Time_Syn_Data) values(@p0,0.05)", "")
        ' The main server's connection string is written in plain text and then protected in place
        ' by Encrypt.ah, which gets the file name without its extension. The first test checks
        ' that MainDb can no longer be read in the file.
        File.WriteAllText(BakFile, "Server=127.0.0.1\SQLEXPRESS;Database=" & MainDb & ";User ID=sa;Password=Callebex2026")
        Call New Encrypt().ah("Beakup_Connction")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(BakFile)
        ' Mono keeps the last tray balloon in its theme; the finalizer of the icon that showed it
        ' closes it again when the test domain unloads, and that fails and times the unload out.
        Dim theme As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.ThemeEngine").GetProperty("Current", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        ' GetField answers Nothing when the theme type has no such field, and then nothing is
        ' cleared.
        Dim balloon = theme.GetType().GetField("balloon_window", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If balloon IsNot Nothing Then balloon.SetValue(theme, Nothing)
    End Sub

    Friend Shared Sub Exec(ByVal cs As String, ByVal sql As String, ParamArray ps() As Object)
        Using con As New SqlConnection(cs), cmd As New SqlCommand(sql, con)
            For i = 0 To ps.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, ps(i))
            Next
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Same parameter naming as Exec. SqlDataAdapter opens and closes the connection itself during
    ''' Fill.
    ''' </summary>
    Private Shared Function Table(ByVal cs As String, ByVal sql As String, ParamArray ps() As Object) As DataTable
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(sql, cs)
            For i = 0 To ps.Length - 1
                da.SelectCommand.Parameters.AddWithValue("@p" & i, ps(i))
            Next
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>A sale (Doc_No 1) of branch 2 with one line and its two-line entry; returns its proc_id. Branch 3's
    ''' entry 7 is here too, and its entry 1 on both targets, as entry ids are numbered per branch.</summary>
    Private Shared Function Add_Invoice() As Integer
        ' proc_id is left out of the insert and read back as the largest value. Because the table
        ' was emptied for this test, that value is this row. sale_rest_id 7 ties the invoice to
        ' branch 2's entry 7.
        Exec(Local, "insert into Inv(proc_type,id,date,branch,tot_net,Doc_No,Doc_Code,Doc_Date,purch_rest_id,sale_rest_id) values(1,1,@p0,2,115.5,1,1,@p0,0,7)", New Date(2026, 12, 1))
        Dim p As Integer = CInt(Table(Local, "select max(proc_id) from Inv").Rows(0)(0))
        ' The line values (2.5, 12.75, 4.78) and the expiry date have fractions and a date part
        ' that Assert_Invoice_On checks to see they survive the transfer.
        Exec(Local, "insert into Inv_Sub(proc_id,proc_type,currency_from,unit,val,val1,exchange_price,expire_date,taxperc,taxval,discount,New_Sal_price,P_Tax2_Rate) values(@p0,1,10,1,2.5,0.75,12.75,@p1,15,4.78,0.5,13.25,0)", p, New Date(2027, 3, 31))
        ' Entry 7 of branch 2 balances: 115.5 debit on account 101 against 115.5 credit on account
        ' 401, the same as the invoice's tot_net.
        Exec(Local, "insert into Restrictions(id,date,doc_no,type,state,notes,branch) values(7,@p0,1,1,1,N'sale',2)", New Date(2026, 12, 1))
        Exec(Local, "insert into Restrictions_Sub(res_id,dept,credit,acc_no,notes,branch) values(7,115.5,0,101,N'cash',2)")
        Exec(Local, "insert into Restrictions_Sub(res_id,dept,credit,acc_no,notes,branch) values(7,0,115.5,401,N'sales',2)")
        ' Branch 3 also has a local entry 7, with a debit of 9. The checks expect only branch 3's
        ' debit of 8 on the target, so this entry must not travel with the invoice.
        Exec(Local, "insert into Restrictions(id,date,doc_no,type,state,notes,branch) values(7,@p0,1,1,1,N'other',3)", New Date(2026, 12, 1))
        Exec(Local, "insert into Restrictions_Sub(res_id,dept,credit,acc_no,notes,branch) values(7,9,0,101,N'other',3)")
        For Each db In {MainDb, BranchDb}
            ' Entry 1 of branch 3, with a debit of 8, already exists on each target. It must
            ' survive a push and a delete of the branch-2 invoice.
            Exec(Login & db, "insert into Restrictions(id,date,doc_no,type,state,notes,branch) values(1,@p0,1,1,1,N'other',3)", New Date(2026, 12, 1))
            Exec(Login & db, "insert into Restrictions_Sub(res_id,dept,credit,acc_no,notes,branch) values(1,8,0,101,N'other',3)")
        Next
        Return p
    End Function

    ''' <summary>Runs a job that loops for ever on a background thread until done() holds, at most the given seconds.</summary>
    Private Shared Function Run_Until(ByVal job As Action, ByVal done As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        ' Every exception from the job is swallowed, including the one raised by the abort below.
        ' A failure inside the loop therefore shows only as done() never holding.
        Dim t As New Thread(Sub()
                                Try
                                    job()
                                Catch ex As Exception
                                End Try
                            End Sub) With {.IsBackground = True}
        t.Start()
        Dim ok As Boolean = False
        Dim limit As Date = Now.AddSeconds(seconds)
        ' Polls every 500 ms, and only after the first sleep. A limit of 60 seconds allows about
        ' 120 polls.
        While Not ok AndAlso Now < limit
            Thread.Sleep(500)
            ok = done()
        End While
        ' The jobs loop for ever, so the thread is aborted, with up to 5 s for it to end. The
        ' thread is a background thread, so if it hangs it cannot keep the process alive.
        t.Abort()
        t.Join(5000)
        ' The result says whether done() held before the limit, not whether the job ended.
        Return ok
    End Function

    ''' <summary>The pushed invoice on the target: one Inv row, its line with decimals and expiry date, and its entry
    ''' beside branch 3's entry.</summary>
    Private Shared Sub Assert_Invoice_On(ByVal db As String)
        Dim inv As DataTable = Table(Login & db, "select * from Inv")
        ' Exactly one row, so an insert followed by an update of the same invoice must not leave
        ' two copies.
        Assert.Equal(1, inv.Rows.Count)
        Assert.Equal(115.5, CDbl(inv.Rows(0)("tot_net")))
        ' The line is found through the target's own proc_id, which can differ from the local one.
        ' The Mains_proc_id check in the push test ties the two together.
        Dim subs As DataTable = Table(Login & db, "select * from Inv_Sub where proc_id=@p0", inv.Rows(0)("proc_id"))
        Assert.Equal(1, subs.Rows.Count)
        Assert.Equal(2.5, CDbl(subs.Rows(0)("val")))
        Assert.Equal(12.75, CDbl(subs.Rows(0)("exchange_price")))
        Assert.Equal(4.78, CDbl(subs.Rows(0)("taxval")))
        Assert.Equal(New Date(2027, 3, 31), CDate(subs.Rows(0)("expire_date")))
        ' Ordering by acc_no puts account 101 (debit) in row 0 and account 401 (credit) in row 1.
        Dim lines As DataTable = Table(Login & db, "select * from Restrictions_Sub where res_id=@p0 and branch=2 order by acc_no", inv.Rows(0)("sale_rest_id"))
        Assert.Equal(2, lines.Rows.Count)
        Assert.Equal(115.5, CDbl(lines.Rows(0)("dept")))
        Assert.Equal(115.5, CDbl(lines.Rows(1)("credit")))
        ' Two entries: branch 2's pushed entry 7 and branch 3's entry 1 that was already there.
        ' Branch 3's local entry 7 was not copied.
        Assert.Equal(2, Table(Login & db, "select * from Restrictions").Rows.Count)
        ' Only a debit of 8 for branch 3. The local 9 was not copied, and the target's existing
        ' line was not removed.
        Assert.Equal({8.0}, Table(Login & db, "select dept from Restrictions_Sub where branch=3").Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub New_Reads_The_Main_Server_From_The_Protected_File_And_Protects_It_Again()
        ' The file is already protected before Cls_SyncData is built. The constructor exposes the
        ' plain connection string in Bakpath and leaves the file protected.
        Assert.DoesNotContain(MainDb, File.ReadAllText(BakFile))
        Dim sync As New Cls_SyncData()
        Assert.Equal("Server=127.0.0.1\SQLEXPRESS;Database=" & MainDb & ";User ID=sa;Password=Callebex2026", Cls_SyncData.Bakpath)
        Assert.DoesNotContain(MainDb, File.ReadAllText(BakFile))
    End Sub

    <Fact>
    Public Sub Master_Tables_Replace_Those_Of_A_Reachable_Branch_And_An_Unreachable_Address_Is_Skipped()
        Exec(Local, "insert into Branches(id,name,IsMain) values(1,N'Main',1)")
        Exec(Local, "insert into Branches(id,name,IsMain) values(2,N'Branch',0)")
        Exec(Local, "insert into Banks(id,name,notes) values(1,N'Bank one',N'x')")
        Exec(Local, "insert into Banks(id,name,notes) values(2,N'Bank two',N'y')")
        ' Branch 2's address reaches BranchDb on the local server. The POS address of branch 3 is,
        ' as the test name says, one that cannot be reached and must be skipped.
        Exec(Local, "insert into Branches_Addresses(Branch_No,Address,Server_Name,User_Name,Password,DB_Name) values(2,'127.0.0.1','SQLEXPRESS','sa','Callebex2026',@p0)", BranchDb)
        Exec(Local, "insert into POS_Adress(Branch_No,Address,Server_Name,User_Name,Password,DB_Name) values(3,'127.0.0.2','SQLEXPRESS','sa','Callebex2026',@p0)", BranchDb)
        ' A bank that exists only on the branch. After the sync, the branch's Banks must equal the
        ' two local rows, so this row is replaced rather than kept.
        Exec(Login & BranchDb, "insert into Banks(id,name) values(9,N'Old bank')")
        Dim sync As New Cls_SyncData()
        Using d As New Dialogs
            Dim ok As Boolean = Cls_SyncData.Syn_Besac_Data()
            ' Exactly one message, the success text. The list of texts is also passed as the
            ' failure message of the next check, so a failure shows what was displayed.
            Assert.Equal({"تمت المزامنة بنجاح"}, d.Texts.ToArray())
            Assert.True(ok, String.Join("|", d.Texts))
        End Using
        Assert.Equal({"Bank one", "Bank two"}, Table(Login & BranchDb, "select name from Banks order by id").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
        ' Branches is copied as well: both local rows arrive.
        Assert.Equal(2, Table(Login & BranchDb, "select * from Branches").Rows.Count)
    End Sub

    <Fact>
    Public Sub Syn_Inv_Pushes_An_Insert_And_An_Update_To_The_Main_Server_In_One_Pass()
        Exec(Local, "insert into Branches(id,name,IsMain) values(2,N'Branch',0)")
        ' BranchNo must match the branch of the invoice and of its queue rows.
        MainClass.BranchNo = 2
        Dim p As Integer = Add_Invoice()
        ' An insert and an update of the same invoice are queued together. One pass has to handle
        ' both and leave the queue empty.
        Exec(Local, "insert into Inv_Temp(proc_id,UpdateProcess,Branch_no) values(@p0,'i',2)", p)
        Exec(Local, "insert into Inv_Temp(proc_id,UpdateProcess,Branch_no) values(@p0,'u',2)", p)
        Dim sync As New Cls_SyncData()
        ' Syn_Inv never returns, so it runs through Run_Until. The push counts as done when the
        ' local queue is empty.
        Assert.True(Run_Until(Sub() Cls_SyncData.Syn_Inv(), Function() Table(Local, "select * from Inv_Temp").Rows.Count = 0, 60))
        Assert_Invoice_On(MainDb)
        ' Mains_proc_id maps the local proc_id to the proc_id the main server gave the invoice.
        Assert.Equal(CInt(Table(Login & MainDb, "select proc_id from Inv").Rows(0)(0)), CInt(Table(Local, "select Main_proc_id from Mains_proc_id where proc_id=@p0", p).Rows(0)(0)))
        ' The local invoice is removed before the delete is queued, so the delete cannot rely on
        ' local Inv rows.
        Exec(Local, "delete from Inv")
        Exec(Local, "insert into Inv_Temp(proc_id,UpdateProcess,Branch_no) values(@p0,'d',2)", p)
        Assert.True(Run_Until(Sub() Cls_SyncData.Syn_Inv(), Function() Table(Local, "select * from Inv_Temp").Rows.Count = 0, 60))
        Assert.Equal(0, Table(Login & MainDb, "select * from Inv").Rows.Count)
        ' After the delete, only branch 3's existing line is left on main. The invoice's branch-2
        ' entry lines went with it.
        Assert.Equal({"3"}, Table(Login & MainDb, "select branch from Restrictions_Sub").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub Syn_Inv_Keeps_The_Queue_Rows_That_The_Branch_Check_Skips_For_The_Next_Pass()
        ' No Branches row exists at first, so the branch check skips the queued row on the first
        ' pass.
        MainClass.BranchNo = 2
        Exec(Local, "insert into Inv_Temp(proc_id,UpdateProcess,Branch_no) values(@p0,'i',2)", Add_Invoice())
        Dim sync As New Cls_SyncData()
        ' Once the first pass has counted the missing Branches row, the row is added for the next pass.
        Cls_SyncData.dt_Count = New DataTable
        ' The wait condition also acts as the trigger. When dt_Count has rows and Branches is
        ' still empty, branch 2 is added. The condition holds once main has the invoice, which
        ' needs the queue row to have been kept through the skipped pass.
        Dim pushed As Func(Of Boolean) = Function()
                                             If Cls_SyncData.dt_Count.Rows.Count > 0 AndAlso Table(Local, "select * from Branches").Rows.Count = 0 Then Exec(Local, "insert into Branches(id,name,IsMain) values(2,N'Branch',0)")
                                             Return Table(Login & MainDb, "select * from Inv").Rows.Count = 1
                                         End Function
        Assert.True(Run_Until(Sub() Cls_SyncData.Syn_Inv(), pushed, 30))
    End Sub

    <Fact>
    Public Sub Syn_Besac_Data_Answers_False_With_The_Error_When_A_Server_Answers_Ping_But_Not_Sql()
        ' An address that, as the test name says, answers ping but serves no SQL Server.
        Exec(Local, "insert into Branches_Addresses(Branch_No,Address,Server_Name,User_Name,Password,DB_Name) values(2,'127.0.0.3','SQLEXPRESS','sa','Callebex2026',@p0)", BranchDb)
        Dim sync As New Cls_SyncData()
        Using d As New Dialogs
            Assert.False(Cls_SyncData.Syn_Besac_Data())
            ' Exactly one message, the error, alongside the False result.
            Assert.Single(d.Texts)
        End Using
    End Sub

    ''' <summary>The loop waits five minutes before its first pass, so this test takes that long. The branch's first
    ''' address does not answer; its failure must not end the loop before the second.</summary>
    <Fact>
    Public Sub Syn_Inv_To_Branches_Pushes_The_Branch_Queue_And_An_Unmapped_Delete_Does_Not_Stop_It()
        Exec(Local, "insert into Branches(id,name,IsMain) values(1,N'Main',1)")
        Exec(Local, "insert into Branches(id,name,IsMain) values(2,N'Branch',0)")
        ' Two addresses for branch 2: the first does not answer and the second reaches BranchDb on
        ' the local server.
        Exec(Local, "insert into Branches_Addresses(Branch_No,Address,Server_Name,User_Name,Password,DB_Name) values(2,'127.0.0.2','SQLEXPRESS','sa','Callebex2026',@p0)", BranchDb)
        Exec(Local, "insert into Branches_Addresses(Branch_No,Address,Server_Name,User_Name,Password,DB_Name) values(2,'127.0.0.1','SQLEXPRESS','sa','Callebex2026',@p0)", BranchDb)
        MainClass.BranchNo = 2
        Dim p As Integer = Add_Invoice()
        Exec(Local, "insert into Inv_Temp(proc_id,UpdateProcess,Branch_no) values(@p0,'i',2)", p)
        Exec(Local, "insert into Inv_Temp(proc_id,UpdateProcess,Branch_no) values(@p0,'u',2)", p)
        ' A delete for a proc_id with no invoice and no mapping. For example, p = 5 queues 1005.
        ' The queue must still empty.
        Exec(Local, "insert into Inv_Temp(proc_id,UpdateProcess,Branch_no) values(@p0,'d',2)", p + 1000)
        Dim sync As New Cls_SyncData()
        ' 420 s is seven minutes: the five-minute wait before the first pass plus room for the
        ' passes themselves.
        Assert.True(Run_Until(Sub() Cls_SyncData.Syn_Inv_To_Branches(), Function() Table(Local, "select * from Inv_Temp").Rows.Count = 0, 420))
        Assert_Invoice_On(BranchDb)
    End Sub

    <Fact>
    Public Sub BackUp_DB_Writes_The_Backup_Of_MainClass_Database_Into_Path_BackUp()
        ' A new folder for each run. The GUID in "N" format is 32 hex digits with no hyphens.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "SyncBackUp-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' Path_BackUp is stored with a trailing separator, and the backup file is then looked for
        ' inside dir.
        Exec(Local, "update System_Initialization set Path_BackUp=@p0", dir & Path.DirectorySeparatorChar)
        ' The local database's name in brackets, taken from the Initial Catalog of Local.
        MainClass.Database = "[" & New SqlConnectionStringBuilder(Local).InitialCatalog & "]"
        Cls_SyncData.BackUp_DB()
        ' Exactly one backup file with this name pattern.
        Assert.Single(Directory.GetFiles(dir, "BackUp_Project_Store_*.back"))
        ' Mono shows the tray balloon as a form of its own.
        Assert.Contains("تم انشاء النسخة الاحتياطية قبل عملية المزامنة", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Text))
        ' Recursive delete, because the folder still holds the backup file.
        Directory.Delete(dir, True)
    End Sub
End Class
