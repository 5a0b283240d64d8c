Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports System.Threading
Imports System.Threading.Thread
Imports System.Data
''' <summary>
''' Copies master tables from the local database to branch and till servers, pushes queued invoice
''' changes with their accounting entries, and takes database backups. Most state is Shared, so
''' every instance and thread works on the same connections and tables.
''' </summary>
Public Class Cls_SyncData
    '---------------------------------------------------
    Dim ENC As New Encrypt
    ''' <summary>
    ''' Connection string for the server that Syn_Inv pushes invoices to, read from
    ''' Beakup_Connction.txt.
    ''' </summary>
    Public Shared Bakpath As String = ""
    ''' <summary>
    ''' Bakcon only carries the connection string read in New. Syn_Inv and Syn_Inv_To_Branches copy
    ''' Bakcon.ConnectionString into connections of their own, and nothing in this class opens
    ''' Bakcon itself, so its open or closed state has no effect here.
    ''' </summary>
    Public Shared Bakcon As New SqlConnection
    Private cmd As New SqlCommand
    ''' <summary>
    ''' P_con reads master data and Inv_Con reads invoices. Both copy Conction_DB.con's connection
    ''' string but are separate objects, so opening or closing them leaves Conction_DB.con alone.
    ''' </summary>
    Public Shared P_con As New SqlConnection
    Public Shared Inv_Con As New SqlConnection
    ''' <summary>
    ''' Shared result holders for ME_Fill_DataTable and Get_Colum_Count. Two threads calling these
    ''' at once overwrite each other's tables.
    ''' </summary>
    Public Shared da1 As New SqlDataAdapter
    ''' <summary>
    ''' dt_Count receives the table of the most recent count. Get_Colum_Count gives it a new empty
    ''' table before each query, so when db_con is Nothing the field has no rows and the count falls
    ''' through to 0.
    ''' </summary>
    Public Shared dt_Count As New DataTable
    ''' <summary>
    ''' Callers of ME_Fill_DataTable get the object this field points to. Each call that gets past
    ''' opening Inv_Con puts a new table here before filling, so a caller's earlier table is not
    ''' refilled in place. A call that fails before that point returns the previous caller's table
    ''' again.
    ''' </summary>
    Public Shared DataTable1 As New DataTable
    Public Shared Thread_primstion As Thread
    ''' <summary>
    ''' Minutes between passes of the invoice loops.
    ''' </summary>
    Private Shared Time_Syn_Data As Decimal = 0
    ''' <summary>
    ''' Every database helper call in this class goes through this one Shared instance. Its con
    ''' supplies the local connection string that is copied into P_con and Inv_Con, and its Fill and
    ''' OprationDB helpers run the reads and writes.
    ''' </summary>
    Private Shared Conction_DB As New Conction_DB
    ''' <summary>
    ''' The Shared field initializers build this icon when the class is first used, and it stays in
    ''' the tray from then on. BackUp_DB reports through it. Syn_Inv declares a local icon of the
    ''' same name and shows its tips there instead.
    ''' </summary>
    Private Shared NotifyIcon1 As New NotifyIcon With {.Icon = System.Drawing.SystemIcons.Information, .Visible = True}
    ''' <summary>
    ''' Name_BackUP_DB is set on every BackUp_DB call, but Path_BackUP_DB is set only when a backup
    ''' folder is configured. After a call with no folder, the two fields can therefore describe
    ''' different attempts.
    ''' </summary>
    Private Shared Name_BackUP_DB As String = String.Empty
    Private Shared Path_BackUP_DB As String = String.Empty


    ''' <summary>
    ''' Reads the target connection string and resets the Shared connections. Because they are
    ''' Shared, creating another instance replaces them for any code already using them.
    ''' </summary>
    Public Sub New()
        ENC.Decrypt("Beakup_Connction")
        ' The file is looked for in the application's startup folder, not the current directory.
        ' If it is missing, the StreamReader constructor throws FileNotFoundException and New
        ' fails before any Shared connection is replaced.
        Dim Beakup_Connction As String = Application.StartupPath & "\Beakup_Connction.txt"
        Dim reader As New System.IO.StreamReader(Beakup_Connction)
        Dim line As String = reader.ReadLine()

        ' Each line overwrites Bakpath, so only the last line of the file is used. An empty file
        ' leaves Bakpath as it was.
        While Not line Is Nothing

            Bakpath = line

            line = reader.ReadLine()

        End While

        reader.Close()

        ' Bakcon is built from the last line read. A line that SqlConnection cannot parse as a
        ' connection string throws here, which ends New before P_con and Inv_Con are rebuilt.
        Bakcon = New SqlClient.SqlConnection(Bakpath)
        ' P_con and Inv_Con take Conction_DB.con's string as it is at this moment. Syn_Besac_Data
        ' reads each source table through the Shared P_con field, so a New on another thread
        ' during a sync switches its remaining reads to this fresh, unopened object.
        P_con = New SqlClient.SqlConnection(Conction_DB.con.ConnectionString)

        Inv_Con = New SqlClient.SqlConnection(Conction_DB.con.ConnectionString)
        ENC.ah("Beakup_Connction")
        ' Set once only: later instances keep the first non-zero value. A 0 from
        ' Cls_Initialization leaves the field for the next New to try again.
        If Time_Syn_Data = 0 Then
            Time_Syn_Data = Cls_Initialization.Time_Syn_Data
        End If
    End Sub
    ''' <summary>
    ''' The Boolean result of the sync is discarded.
    ''' </summary>
    Public Sub Start_Sync_Data()

        ' Syn_Besac_Data runs on the calling thread and shows a modal message box for each server
        ' it finishes, plus one for an error. This call therefore does not return until the user
        ' has closed all of them.
        Syn_Besac_Data()

    End Sub
    ''' <summary>
    ''' Replaces the master tables on every reachable branch and till server with the local rows.
    ''' Each table is emptied and refilled, so a row removed locally also disappears from the
    ''' targets.
    ''' </summary>
    Public Shared Function Syn_Besac_Data() As Boolean

        ' The command is rebuilt for each table with the current server's Bkcon and tr, so every
        ' insert for a server joins that server's transaction. The object left over from the
        ' previous server is simply replaced.
        Dim cmd_DataBack As New SqlClient.SqlCommand
        ' DT holds one source table at a time. Each Fill_DataTable call assigns its result here,
        ' so the rows of the previous table are no longer reachable once the next table is read.
        Dim DT As New DataTable
        '-----------------------DB BAK---------------------------
        Dim Bkcon As SqlConnection
        ' tr is declared once for all servers. After the first server commits, tr still points at
        ' that finished transaction until the next BeginTransaction. A finished SqlTransaction has
        ' no Connection, so the Catch test on tr.Connection skips Rollback for it when a later
        ' server fails at Open.
        Dim tr As SqlTransaction
        Dim Bk_Bak_DataTable As New DataTable
        ' Servers come from both address tables. DISTINCT drops exact duplicates only, so one
        ' server listed with different credentials or database names is synced once per variant.
        Bk_Bak_DataTable = Conction_DB.Fill_DataTable_1("select distinct  Branch_No,Address,Server_Name,User_Name,Password,DB_Name from ( select Branch_No,Address,Server_Name,User_Name,Password,DB_Name from Branches_Addresses union all SELECT Branch_No,Address,Server_Name,User_Name,Password,DB_Name FROM POS_Adress ) a")

        ' Servers are visited in whatever order the query returns them, since it has no ORDER BY.
        ' Each server is pinged, refilled, committed and acknowledged by the user before the next
        ' one is pinged.
        For Each Bak As DataRow In Bk_Bak_DataTable.Rows
            ' Rows with no Address are skipped.
            If Convert.ToString(Bak("Address")).Length > 0 Then
                ' An unreachable server is skipped without a message and does not change the
                ' return value.
                Dim Res_ping As Boolean = My.Computer.Network.Ping(Bak("Address"))
                ' The ping uses ICMP, so a server that accepts SQL connections but does not answer
                ' ping is treated as unreachable and skipped. The ping runs before the Try and is
                ' outside its error handling.
                If Res_ping Then
                    ' Connects to the named instance Address\Server_Name with the SQL login stored
                    ' in the row.
                    Dim MainconnStr As String = "Server=" & Bak("Address").ToString & "\" & Bak("Server_Name").ToString & ";Database=" & Bak("DB_Name").ToString & ";Integrated Security=false;user id=" & Bak("User_Name").ToString & ";password=" & Bak("Password").ToString & ";"
                    ' For example, Address BR1, Server_Name SQLEXPRESS and DB_Name Shop give
                    ' Server=BR1\SQLEXPRESS;Database=Shop;Integrated Security=false;user
                    ' id=...;password=...;. A fresh connection object is made for each server, so
                    ' no state carries over from the previous one.
                    Bkcon = New SqlConnection(MainconnStr)


                    ' The opens are inside the Try. A connection failure returns False with its
                    ' message, like a failure on a table, and later servers are not tried.
                    Try
                        If Bkcon.State = ConnectionState.Closed Then
                            Bkcon.Open()
                        End If
                        ' Because Bkcon is new, it is open here only if the Open above succeeded.
                        ' Closing it and opening it again on the following line leaves it open.
                        ' After this block the connection is open whichever path ran, and a failed
                        ' Open has already thrown into the Catch.
                        If Bkcon.State = ConnectionState.Open Then

                            Bkcon.Close()

                        End If
                        ' BeginTransaction needs an open connection. Reaching the next statement
                        ' means this Open succeeded.
                        Bkcon.Open()
                        ' One transaction per server covers all the tables below. A failure on any
                        ' table rolls back that server only, and servers already done stay committed.
                        tr = Bkcon.BeginTransaction


                        ' Source rows are read from P_con outside the transaction. The target is
                        ' emptied and refilled inside it, so a target never commits half a table.
                        Dim Sql_Select As String = "SELECT * FROM Banks"
                        ' This method never opens P_con itself, so opening and closing it for each
                        ' source read is left to Fill_DataTable. Because P_con is not in tr, the
                        ' rows read are whatever is committed locally at the moment of each read.
                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Banks", Bkcon, tr)
                        ' Each insert names its target columns, so every listed column must exist
                        ' on the target with a compatible type. A missing or incompatible column
                        ' throws, and the whole server's transaction is rolled back, including
                        ' tables already refilled for that server.
                        cmd_DataBack = New SqlCommand("insert into Banks(id,name,country,city,area,tel,mobile,notes) values (@id,@name,@country,@city,@area,@tel,@mobile,@notes)", Bkcon, tr)
                        ' An empty source table leaves the target table empty, because its delete
                        ' has already run inside the transaction.
                        For Each Ro As DataRow In DT.Rows
                            ' DoEvents lets queued window messages run between rows, so other
                            ' handlers can fire while the transaction is still open.
                            Application.DoEvents()
                            ' The same command is reused for every row. Clearing it first keeps
                            ' each execution to one set of named parameters.
                            cmd_DataBack.Parameters.Clear()
                            ' A DBNull in the source is sent as NULL, so null columns copy across
                            ' unchanged.
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            ' NVarChar parameters are added without a size, so SqlClient sizes
                            ' each one from the value it is given, row by row.
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            ' Values are handed over as they come from the DataRow. SqlClient
                            ' converts them to the declared SqlDbType only when the command
                            ' executes, so a value that does not fit Int fails at ExecuteNonQuery
                            ' and ends this server's sync.
                            cmd_DataBack.Parameters.Add("@country", SqlDbType.Int).Value = Ro("country")
                            cmd_DataBack.Parameters.Add("@city", SqlDbType.Int).Value = Ro("city")
                            cmd_DataBack.Parameters.Add("@area", SqlDbType.Int).Value = Ro("area")
                            cmd_DataBack.Parameters.Add("@tel", SqlDbType.NVarChar).Value = Ro("tel")
                            cmd_DataBack.Parameters.Add("@mobile", SqlDbType.NVarChar).Value = Ro("mobile")
                            cmd_DataBack.Parameters.Add("@notes", SqlDbType.NVarChar).Value = Ro("notes")
                            ' Each row is its own round trip on Bkcon. A source table of 500 rows
                            ' means 500 insert statements for every target server, all held open
                            ' in one transaction until the final commit.
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "SELECT * FROM Branches"
                        DT = New DataTable
                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Branches", Bkcon, tr)
                        ' IsMain is copied as stored, so each target ends with the same
                        ' main-branch flags as the local Branches table.
                        cmd_DataBack = New SqlCommand("insert into Branches(id,name,tel,mobile,fax,email,address,notes,IsMain) values (@id,@name,@tel,@mobile,@fax,@email,@address,@notes,@IsMain)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            cmd_DataBack.Parameters.Add("@tel", SqlDbType.NVarChar).Value = Ro("tel")
                            cmd_DataBack.Parameters.Add("@mobile", SqlDbType.NVarChar).Value = Ro("mobile")
                            cmd_DataBack.Parameters.Add("@fax", SqlDbType.NVarChar).Value = Ro("fax")
                            cmd_DataBack.Parameters.Add("@email", SqlDbType.NVarChar).Value = Ro("email")
                            cmd_DataBack.Parameters.Add("@address", SqlDbType.NVarChar).Value = Ro("address")
                            cmd_DataBack.Parameters.Add("@notes", SqlDbType.NVarChar).Value = Ro("notes")
                            cmd_DataBack.Parameters.Add("@IsMain", SqlDbType.Bit).Value = Ro("IsMain")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "SELECT * FROM EmpBranches"
                        DT = New DataTable
                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM EmpBranches", Bkcon, tr)
                        ' The insert has no key column, so every source row is inserted once,
                        ' duplicates included, and the target's pair count matches the local one
                        ' after the refill.
                        cmd_DataBack = New SqlCommand("insert into EmpBranches(emp,branch) values (@emp,@branch)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@emp", SqlDbType.Int).Value = Ro("emp")
                            cmd_DataBack.Parameters.Add("@branch", SqlDbType.NVarChar).Value = Ro("branch")

                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "SELECT * FROM Employees"
                        DT = New DataTable


                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Employees", Bkcon, tr)
                        cmd_DataBack = New SqlCommand("insert into Employees(id,name,manag,dep,state,job,work_date) values (@id,@name,@manag,@dep,@state,@job,@work_date)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            ' Here id is declared NVarChar, while most tables send id as Int.
                            ' SqlClient sends text, and SQL Server converts it to the target
                            ' column's type on insert.
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.NVarChar).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            cmd_DataBack.Parameters.Add("@manag", SqlDbType.Int).Value = Ro("manag")
                            cmd_DataBack.Parameters.Add("@dep", SqlDbType.Int).Value = Ro("dep")
                            cmd_DataBack.Parameters.Add("@state", SqlDbType.Int).Value = Ro("state")
                            cmd_DataBack.Parameters.Add("@job", SqlDbType.Int).Value = Ro("job")
                            cmd_DataBack.Parameters.Add("@work_date", SqlDbType.DateTime).Value = Ro("work_date")
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "SELECT * FROM Forms"
                        DT = New DataTable
                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Forms", Bkcon, tr)
                        ' Forms is refilled in the same transaction as User_Permissions further
                        ' down, so on a target both tables change together or not at all.
                        cmd_DataBack = New SqlCommand("insert into Forms(id,name,NameEn,FormName,IS_New_Visible,IS_Edit_Visible,IS_Save_Visible,IS_Delete_Visible,IS_Search_Visible,IS_Print_Visible,IS_Parent,Parent_id,Active,Frm_Img,Frm_Img_Name) values(@id,@name,@NameEn,@FormName,@IS_New_Visible,@IS_Edit_Visible,@IS_Save_Visible,@IS_Delete_Visible,@IS_Search_Visible,@IS_Print_Visible,@IS_Parent,@Parent_id,@Active,@Frm_Img,@Frm_Img_Name)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.VarChar).Value = Ro("name")
                            cmd_DataBack.Parameters.Add("@NameEn", SqlDbType.VarChar).Value = Ro("NameEn")
                            cmd_DataBack.Parameters.Add("@FormName", SqlDbType.VarChar).Value = Ro("FormName")
                            cmd_DataBack.Parameters.Add("@IS_New_Visible", SqlDbType.Bit).Value = Ro("IS_New_Visible")
                            cmd_DataBack.Parameters.Add("@IS_Edit_Visible", SqlDbType.Bit).Value = Ro("IS_Edit_Visible")
                            cmd_DataBack.Parameters.Add("@IS_Save_Visible", SqlDbType.Bit).Value = Ro("IS_Save_Visible")
                            cmd_DataBack.Parameters.Add("@IS_Delete_Visible", SqlDbType.Bit).Value = Ro("IS_Delete_Visible")
                            cmd_DataBack.Parameters.Add("@IS_Search_Visible", SqlDbType.Bit).Value = Ro("IS_Search_Visible")
                            cmd_DataBack.Parameters.Add("@IS_Print_Visible", SqlDbType.Bit).Value = Ro("IS_Print_Visible")
                            cmd_DataBack.Parameters.Add("@IS_Parent", SqlDbType.Bit).Value = Ro("IS_Parent")
                            cmd_DataBack.Parameters.Add("@Parent_id", SqlDbType.Int).Value = Ro("Parent_id")
                            cmd_DataBack.Parameters.Add("@Active", SqlDbType.Bit).Value = Ro("Active")
                            ' The Image parameter carries the whole stored picture of each row, so
                            ' every Forms row sends its full binary value to every server on each
                            ' sync.
                            cmd_DataBack.Parameters.Add("@Frm_Img", SqlDbType.Image).Value = Ro("Frm_Img")
                            cmd_DataBack.Parameters.Add("@Frm_Img_Name", SqlDbType.VarChar).Value = Ro("Frm_Img_Name")
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        ' Unlike several tables above, DT is not reset with New DataTable before
                        ' this fill. The assignment replaces it with the helper's result either
                        ' way, so no Forms rows carry over into Foundation.
                        Sql_Select = "SELECT * FROM Foundation"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Foundation", Bkcon, tr)
                        cmd_DataBack = New SqlCommand("insert into Foundation(id,nameA,nameE,FieldA,FieldE,bsn_no,licence_no,Address,Tel,Mobile,Fax,Email,website,Logo,Exchangeval,tax,port,tax_no,tax_no2,finyear_date1,finyear_date2) values (@id,@nameA,@nameE,@FieldA,@FieldE,@bsn_no,@licence_no,@Address,@Tel,@Mobile,@Fax,@Email,@website,@Logo,@Exchangeval,@tax,@port,@tax_no,@tax_no2,@finyear_date1,@finyear_date2)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@nameA", SqlDbType.NVarChar).Value = Ro("nameA")
                            cmd_DataBack.Parameters.Add("@nameE", SqlDbType.NVarChar).Value = Ro("nameE")
                            cmd_DataBack.Parameters.Add("@FieldA", SqlDbType.NVarChar).Value = Ro("FieldA")
                            cmd_DataBack.Parameters.Add("@FieldE", SqlDbType.NVarChar).Value = Ro("FieldE")
                            cmd_DataBack.Parameters.Add("@bsn_no", SqlDbType.NVarChar).Value = Ro("bsn_no")
                            cmd_DataBack.Parameters.Add("@licence_no", SqlDbType.NVarChar).Value = Ro("licence_no")
                            cmd_DataBack.Parameters.Add("@Address", SqlDbType.NVarChar).Value = Ro("Address")
                            cmd_DataBack.Parameters.Add("@Tel", SqlDbType.NVarChar).Value = Ro("Tel")
                            cmd_DataBack.Parameters.Add("@Mobile", SqlDbType.NVarChar).Value = Ro("Mobile")
                            cmd_DataBack.Parameters.Add("@Fax", SqlDbType.NVarChar).Value = Ro("Fax")
                            cmd_DataBack.Parameters.Add("@Email", SqlDbType.NVarChar).Value = Ro("Email")
                            cmd_DataBack.Parameters.Add("@website", SqlDbType.NVarChar).Value = Ro("website")
                            cmd_DataBack.Parameters.Add("@Logo", SqlDbType.Image).Value = Ro("Logo")
                            ' Decimal parameters are added with no precision or scale, so
                            ' SqlClient takes both from each value it is given.
                            cmd_DataBack.Parameters.Add("@Exchangeval", SqlDbType.Decimal).Value = Ro("Exchangeval")
                            cmd_DataBack.Parameters.Add("@tax", SqlDbType.Decimal).Value = Ro("tax")
                            cmd_DataBack.Parameters.Add("@port", SqlDbType.NVarChar).Value = Ro("port")
                            ' tax_no is sent as Decimal and tax_no2 as NVarChar. A source tax_no
                            ' that cannot be converted to a number fails at execution and rolls
                            ' back the whole server.
                            cmd_DataBack.Parameters.Add("@tax_no", SqlDbType.Decimal).Value = Ro("tax_no")
                            cmd_DataBack.Parameters.Add("@tax_no2", SqlDbType.NVarChar).Value = Ro("tax_no2")

                            cmd_DataBack.Parameters.Add("@finyear_date1", SqlDbType.DateTime).Value = Ro("finyear_date1")
                            cmd_DataBack.Parameters.Add("@finyear_date2", SqlDbType.DateTime).Value = Ro("finyear_date2")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "SELECT * FROM groups"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM groups", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into groups(id,name,nameEN,color,printer) values(@id,@name,@nameEN,@color,@printer)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            cmd_DataBack.Parameters.Add("@nameEN", SqlDbType.NVarChar).Value = Ro("nameEN")
                            cmd_DataBack.Parameters.Add("@color", SqlDbType.Int).Value = Ro("color")
                            cmd_DataBack.Parameters.Add("@printer", SqlDbType.NVarChar).Value = Ro("printer")
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "SELECT * FROM Inv_Types"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Inv_Types", Bkcon, tr)
                        cmd_DataBack = New SqlCommand("insert into Inv_Types(Type_Id,Type_Name) values(@Type_Id,@Type_Name)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@Type_Id", SqlDbType.Int).Value = Ro("Type_Id")
                            cmd_DataBack.Parameters.Add("@Type_Name", SqlDbType.NVarChar).Value = Ro("Type_Name")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "SELECT * FROM units"


                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM units", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into units(id,name) values(@id,@name)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        ' System_Initialization is copied whole, so targets take the local values
                        ' of Time_Syn_Data, Path_BackUp and Auto_Syn_Data.
                        Sql_Select = "SELECT * FROM System_Initialization"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM System_Initialization", Bkcon, tr)

                        ' The settings insert has no key column, so after the refill the target
                        ' holds exactly as many System_Initialization rows as the local table,
                        ' each with the local values.
                        cmd_DataBack = New SqlCommand("insert into System_Initialization(Path_BackUp,BackUp_Open,BackUp_Close,Show_Tapg_Prace,Acc_Tax2,Acc_Pay,Acc_Prush, Acc_Tax_Pay,Acc_Tax_Pruch,Acc_First_Balance,Acc_First_Story,Defult_Cust,Defult_Resou,Rpt_With_Tax,Caher_Printer,Auto_Syn_Data,Is_MaregItem_Inv,Time_Syn_Data) " & _
                                                        " VALUES (@Path_BackUp,@BackUp_Open,@BackUp_Close,@Show_Tapg_Prace,@Acc_Tax2,@Acc_Pay,@Acc_Prush,@Acc_Tax_Pay,@Acc_Tax_Pruch,@Acc_First_Balance,@Acc_First_Story,@Defult_Cust,@Defult_Resou,@Rpt_With_Tax,@Caher_Printer,@Auto_Syn_Data,@Is_MaregItem_Inv,@Time_Syn_Data) ", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@Path_BackUp", SqlDbType.NVarChar).Value = Ro("Path_BackUp")
                            cmd_DataBack.Parameters.Add("@BackUp_Open", SqlDbType.Bit).Value = Ro("BackUp_Open")
                            cmd_DataBack.Parameters.Add("@BackUp_Close", SqlDbType.Bit).Value = Ro("BackUp_Close")
                            cmd_DataBack.Parameters.Add("@Show_Tapg_Prace", SqlDbType.Bit).Value = Ro("Show_Tapg_Prace")
                            cmd_DataBack.Parameters.Add("@Acc_Tax2", SqlDbType.NVarChar).Value = Ro("Acc_Tax2")
                            cmd_DataBack.Parameters.Add("@Acc_Pay", SqlDbType.NVarChar).Value = Ro("Acc_Pay")
                            cmd_DataBack.Parameters.Add("@Acc_Prush", SqlDbType.NVarChar).Value = Ro("Acc_Prush")
                            cmd_DataBack.Parameters.Add("@Acc_Tax_Pay", SqlDbType.NVarChar).Value = Ro("Acc_Tax_Pay")
                            cmd_DataBack.Parameters.Add("@Acc_Tax_Pruch", SqlDbType.NVarChar).Value = Ro("Acc_Tax_Pruch")
                            cmd_DataBack.Parameters.Add("@Acc_First_Balance", SqlDbType.NVarChar).Value = Ro("Acc_First_Balance")
                            cmd_DataBack.Parameters.Add("@Acc_First_Story", SqlDbType.NVarChar).Value = Ro("Acc_First_Story")
                            cmd_DataBack.Parameters.Add("@Defult_Cust", SqlDbType.NVarChar).Value = Ro("Defult_Cust")
                            cmd_DataBack.Parameters.Add("@Defult_Resou", SqlDbType.NVarChar).Value = Ro("Defult_Resou")
                            cmd_DataBack.Parameters.Add("@Rpt_With_Tax", SqlDbType.Bit).Value = Ro("Rpt_With_Tax")
                            cmd_DataBack.Parameters.Add("@Caher_Printer", SqlDbType.NVarChar).Value = Ro("Caher_Printer")
                            cmd_DataBack.Parameters.Add("@Auto_Syn_Data", SqlDbType.Bit).Value = Ro("Auto_Syn_Data")
                            cmd_DataBack.Parameters.Add("@Is_MaregItem_Inv", SqlDbType.Bit).Value = Ro("Is_MaregItem_Inv")
                            cmd_DataBack.Parameters.Add("@Time_Syn_Data", SqlDbType.Decimal).Value = Ro("Time_Syn_Data")
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "Select * FROM CFG_INVOICES"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM CFG_INVOICES", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into CFG_INVOICES(PriceWithTax,PriceWithTax_Push,PayOutStored) VALUES (@PriceWithTax,@PriceWithTax_Push,@PayOutStored) ", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@PriceWithTax", SqlDbType.Bit).Value = Ro("PriceWithTax")
                            cmd_DataBack.Parameters.Add("@PriceWithTax_Push", SqlDbType.Bit).Value = Ro("PriceWithTax_Push")
                            cmd_DataBack.Parameters.Add("@PayOutStored", SqlDbType.Bit).Value = Ro("PayOutStored")
                            cmd_DataBack.ExecuteNonQuery()
                        Next


                        Sql_Select = "Select * FROM CFG_OPS"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM CFG_OPS", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into CFG_OPS(Rpt_With_Tax) VALUES (@Rpt_With_Tax) ", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()

                            cmd_DataBack.Parameters.Add("@Rpt_With_Tax", SqlDbType.Bit).Value = Ro("Rpt_With_Tax")

                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "Select * FROM CFG_RPT"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM CFG_RPT", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into CFG_RPT(Header_Rpt,Foater_Rpt1,Foater_Rpt2) VALUES (@Header_Rpt,@Foater_Rpt1,@Foater_Rpt2) ", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()

                            ' Header_Rpt is sent as Image, so the stored report header goes across
                            ' as binary for each CFG_RPT row.
                            cmd_DataBack.Parameters.Add("@Header_Rpt", SqlDbType.Image).Value = Ro("Header_Rpt")
                            cmd_DataBack.Parameters.Add("@Foater_Rpt1", SqlDbType.NVarChar).Value = Ro("Foater_Rpt1")
                            cmd_DataBack.Parameters.Add("@Foater_Rpt2", SqlDbType.NVarChar).Value = Ro("Foater_Rpt2")
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        ' Account totals (Total_Debts, Total_Credits, Account_Value) are copied as
                        ' stored and replace whatever the target held.
                        Sql_Select = "Select * FROM Accounts_Index"

                        DT = New DataTable
                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Accounts_Index", Bkcon, tr)

                        ' Code goes as Int while ParentCode goes as NVarChar. Both end up in the
                        ' target's own column types after SQL Server converts them on insert.
                        cmd_DataBack = New SqlCommand("insert into Accounts_Index(Code,AName,Nature,Type,ParentCode,Date,UserName,IValue,FinalAcc,Total_Debts,Total_Credits,Account_Value,Acc_branch) values (@Code,@AName,@Nature,@Type,@ParentCode,@Date,@UserName,@IValue,@FinalAcc,@Total_Debts,@Total_Credits,@Account_Value,@Acc_branch)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@Code", SqlDbType.Int).Value = Ro("Code")
                            cmd_DataBack.Parameters.Add("@AName", SqlDbType.NVarChar).Value = Ro("AName")
                            cmd_DataBack.Parameters.Add("@Nature", SqlDbType.Int).Value = Ro("Nature")
                            cmd_DataBack.Parameters.Add("@Type", SqlDbType.Int).Value = Ro("Type")
                            cmd_DataBack.Parameters.Add("@ParentCode", SqlDbType.NVarChar).Value = Ro("ParentCode")
                            cmd_DataBack.Parameters.Add("@Date", SqlDbType.DateTime).Value = Ro("Date")
                            cmd_DataBack.Parameters.Add("@UserName", SqlDbType.NVarChar).Value = Ro("UserName")
                            cmd_DataBack.Parameters.Add("@IValue", SqlDbType.Float).Value = Ro("IValue")
                            cmd_DataBack.Parameters.Add("@FinalAcc", SqlDbType.Int).Value = Ro("FinalAcc")
                            ' IValue and the three totals go as Float, so the stored amounts
                            ' travel as double-precision numbers, and a Decimal source value is
                            ' converted on the way.
                            cmd_DataBack.Parameters.Add("@Total_Debts", SqlDbType.Float).Value = Ro("Total_Debts")
                            cmd_DataBack.Parameters.Add("@Total_Credits", SqlDbType.Float).Value = Ro("Total_Credits")
                            cmd_DataBack.Parameters.Add("@Account_Value", SqlDbType.Float).Value = Ro("Account_Value")
                            cmd_DataBack.Parameters.Add("@Acc_branch", SqlDbType.Int).Value = Ro("Acc_branch")
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "Select * FROM Customers"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Customers", Bkcon, tr)

                        ' Customers is refilled after Accounts_Index in the same transaction, so
                        ' its Acc_no and sub_Acc_no values arrive on a target together with the
                        ' account rows copied just before.
                        cmd_DataBack = New SqlCommand("insert into Customers(id,name,country,city,area,act,national_id,tel,mobile,fax,email,notes,maxdepit,type,tax_no,discount_balance,sub_Acc_no,Active,Acc_no) " & _
                                                      " values(@id,@name,@country,@city,@area,@act,@national_id,@tel,@mobile,@fax,@email,@notes,@maxdepit,@type,@tax_no,@discount_balance,@sub_Acc_no,@Active,@Acc_no)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            cmd_DataBack.Parameters.Add("@country", SqlDbType.Int).Value = Ro("country")
                            cmd_DataBack.Parameters.Add("@city", SqlDbType.Int).Value = Ro("city")
                            cmd_DataBack.Parameters.Add("@area", SqlDbType.Int).Value = Ro("area")
                            cmd_DataBack.Parameters.Add("@act", SqlDbType.Int).Value = Ro("act")
                            cmd_DataBack.Parameters.Add("@national_id", SqlDbType.NVarChar).Value = Ro("national_id")
                            cmd_DataBack.Parameters.Add("@tel", SqlDbType.NVarChar).Value = Ro("tel")
                            cmd_DataBack.Parameters.Add("@mobile", SqlDbType.NVarChar).Value = Ro("mobile")
                            cmd_DataBack.Parameters.Add("@fax", SqlDbType.NVarChar).Value = Ro("fax")
                            cmd_DataBack.Parameters.Add("@email", SqlDbType.NVarChar).Value = Ro("email")
                            cmd_DataBack.Parameters.Add("@notes", SqlDbType.NVarChar).Value = Ro("notes")
                            cmd_DataBack.Parameters.Add("@maxdepit", SqlDbType.Float).Value = Ro("maxdepit")
                            cmd_DataBack.Parameters.Add("@type", SqlDbType.Int).Value = Ro("type")
                            cmd_DataBack.Parameters.Add("@tax_no", SqlDbType.NVarChar).Value = Ro("tax_no")
                            cmd_DataBack.Parameters.Add("@discount_balance", SqlDbType.Float).Value = Ro("discount_balance")
                            cmd_DataBack.Parameters.Add("@sub_Acc_no", SqlDbType.NVarChar).Value = Ro("sub_Acc_no")
                            cmd_DataBack.Parameters.Add("@Active", SqlDbType.Bit).Value = Ro("Active")
                            cmd_DataBack.Parameters.Add("@Acc_no", SqlDbType.NVarChar).Value = Ro("Acc_no")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Currencies"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Currencies", Bkcon, tr)

                        ' The two string parts join as ...tax2)values(... with no space between
                        ' them, which SQL Server parses as a normal insert.
                        cmd_DataBack = New SqlCommand("insert into Currencies(id,symbol,nameEN,barcode,is_mezan,group_id,unit,purch_price,sale_price,limit,discount,tax_group,tax,tax2)" & _
                                                      "values(@id,@symbol,@nameEN,@barcode,@is_mezan,@group_id,@unit,@purch_price,@sale_price,@limit,@discount,@tax_group,@tax,@tax2)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@symbol", SqlDbType.VarChar).Value = Ro("symbol")
                            cmd_DataBack.Parameters.Add("@nameEN", SqlDbType.VarChar).Value = Ro("nameEN")
                            cmd_DataBack.Parameters.Add("@barcode", SqlDbType.VarChar).Value = Ro("barcode")
                            cmd_DataBack.Parameters.Add("@is_mezan", SqlDbType.Bit).Value = Ro("is_mezan")
                            cmd_DataBack.Parameters.Add("@group_id", SqlDbType.Int).Value = Ro("group_id")
                            cmd_DataBack.Parameters.Add("@unit", SqlDbType.Int).Value = Ro("unit")
                            cmd_DataBack.Parameters.Add("@purch_price", SqlDbType.Float).Value = Ro("purch_price")
                            cmd_DataBack.Parameters.Add("@sale_price", SqlDbType.Float).Value = Ro("sale_price")
                            cmd_DataBack.Parameters.Add("@limit", SqlDbType.Int).Value = Ro("limit")
                            cmd_DataBack.Parameters.Add("@discount", SqlDbType.Float).Value = Ro("discount")
                            cmd_DataBack.Parameters.Add("@tax_group", SqlDbType.Int).Value = Ro("tax_group")
                            cmd_DataBack.Parameters.Add("@tax", SqlDbType.Float).Value = Ro("tax")
                            cmd_DataBack.Parameters.Add("@tax2", SqlDbType.Float).Value = Ro("tax2")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        ' Here the target rows are deleted before the source is read. The two sit
                        ' on different connections, so this order does not change what is read.
                        cmd_DataBack.Parameters.Clear()
                        Conction_DB.OprationDB("delete from curr_units ", Bkcon, tr)
                        Sql_Select = "Select * FROM curr_units"

                        DT = New DataTable
                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)

                        For Each Ro As DataRow In DT.Rows
                            Application.DoEvents()
                            ' A new command is built for each row, so no Parameters.Clear is
                            ' needed in this loop.
                            cmd_DataBack = New SqlCommand("insert into curr_units(curr,unit,perc,purch,sale,barcode)values(@curr,@unit,@perc,@purch,@sale,@barcode)", Bkcon, tr)
                            cmd_DataBack.Parameters.Add("@curr", SqlDbType.Int).Value = Ro("curr")
                            cmd_DataBack.Parameters.Add("@unit", SqlDbType.Int).Value = Ro("unit")
                            cmd_DataBack.Parameters.Add("@perc", SqlDbType.Int).Value = Ro("perc")
                            cmd_DataBack.Parameters.Add("@purch", SqlDbType.Float).Value = Ro("purch")
                            cmd_DataBack.Parameters.Add("@sale", SqlDbType.Float).Value = Ro("sale")
                            cmd_DataBack.Parameters.Add("@barcode", SqlDbType.NVarChar).Value = Ro("barcode")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Safes"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Safes", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into Safes(id,name,branch,status,IS_Default,notes)values(@id,@name,@branch,@status,@IS_Default,@notes)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            ' Safes and Stocks send id as NVarChar but branch as Int. SQL Server
                            ' converts the text id to the target column's type on insert.
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.NVarChar).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            cmd_DataBack.Parameters.Add("@branch", SqlDbType.Int).Value = Ro("branch")
                            cmd_DataBack.Parameters.Add("@status", SqlDbType.Int).Value = Ro("status")
                            cmd_DataBack.Parameters.Add("@IS_Default", SqlDbType.Bit).Value = Ro("IS_Default")
                            cmd_DataBack.Parameters.Add("@notes", SqlDbType.NVarChar).Value = Ro("notes")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Safe_Emps"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Safe_Emps", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into Safe_Emps(safe_id,emp_id) values(@safe_id,@emp_id)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@safe_id", SqlDbType.Int).Value = Ro("safe_id")
                            cmd_DataBack.Parameters.Add("@emp_id", SqlDbType.Int).Value = Ro("emp_id")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Stocks"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Stocks", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into Stocks(id,name,branch,status,IS_Default,notes,Acc_no)values(@id,@name,@branch,@status,@IS_Default,@notes,@Acc_no)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.NVarChar).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@name", SqlDbType.NVarChar).Value = Ro("name")
                            cmd_DataBack.Parameters.Add("@branch", SqlDbType.Int).Value = Ro("branch")
                            cmd_DataBack.Parameters.Add("@status", SqlDbType.Int).Value = Ro("status")
                            cmd_DataBack.Parameters.Add("@IS_Default", SqlDbType.Bit).Value = Ro("IS_Default")
                            cmd_DataBack.Parameters.Add("@notes", SqlDbType.NVarChar).Value = Ro("notes")
                            cmd_DataBack.Parameters.Add("@Acc_no", SqlDbType.NVarChar).Value = Ro("Acc_no")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Stock_Emps"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Stock_Emps", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into Stock_Emps(stock_id,emp_id) values(@stock_id,@emp_id)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@stock_id", SqlDbType.Int).Value = Ro("stock_id")
                            cmd_DataBack.Parameters.Add("@emp_id", SqlDbType.Int).Value = Ro("emp_id")

                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "Select * FROM User_Permissions"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM User_Permissions", Bkcon, tr)

                        ' The permission flags IS_New to IS_Print go as Int here, while the
                        ' IS_*_Visible flags of Forms go as Bit, so each is converted to its
                        ' target column on insert.
                        cmd_DataBack = New SqlCommand("insert into User_Permissions(user_id,Form_id,IS_New,IS_Edit,IS_Save,IS_Delete,IS_Search,IS_Print) values(@user_id,@Form_id,@IS_New,@IS_Edit,@IS_Save,@IS_Delete,@IS_Search,@IS_Print)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@user_id", SqlDbType.Int).Value = Ro("user_id")
                            cmd_DataBack.Parameters.Add("@Form_id", SqlDbType.NVarChar).Value = Ro("Form_id")
                            cmd_DataBack.Parameters.Add("@IS_New", SqlDbType.Int).Value = Ro("IS_New")
                            cmd_DataBack.Parameters.Add("@IS_Edit", SqlDbType.Int).Value = Ro("IS_Edit")
                            cmd_DataBack.Parameters.Add("@IS_Save", SqlDbType.Int).Value = Ro("IS_Save")
                            cmd_DataBack.Parameters.Add("@IS_Delete", SqlDbType.Int).Value = Ro("IS_Delete")
                            cmd_DataBack.Parameters.Add("@IS_Search", SqlDbType.Int).Value = Ro("IS_Search")
                            cmd_DataBack.Parameters.Add("@IS_Print", SqlDbType.Int).Value = Ro("IS_Print")


                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Users"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Users", Bkcon, tr)

                        ' pwd is copied exactly as stored locally, with no change on the way.
                        cmd_DataBack = New SqlCommand("insert into Users(id,emp,username,pwd)values(@id,@emp,@username,@pwd)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows


                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.Int).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@emp", SqlDbType.Int).Value = Ro("emp")
                            cmd_DataBack.Parameters.Add("@username", SqlDbType.NVarChar).Value = Ro("username")
                            cmd_DataBack.Parameters.Add("@pwd", SqlDbType.NVarChar).Value = Ro("pwd")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM tax_groups"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM tax_groups", Bkcon, tr)

                        cmd_DataBack = New SqlCommand("insert into tax_groups(id,nameAR,nameEN,value) values(@id,@nameAR,@nameEN,@value)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@id", SqlDbType.NVarChar).Value = Ro("id")
                            cmd_DataBack.Parameters.Add("@nameAR", SqlDbType.NVarChar).Value = Ro("nameAR")
                            cmd_DataBack.Parameters.Add("@nameEN", SqlDbType.NVarChar).Value = Ro("nameEN")
                            cmd_DataBack.Parameters.Add("@value", SqlDbType.Float).Value = Ro("value")
                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Ops_Code"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Ops_Code", Bkcon, tr)

                        ' The Ops_Code select has no branch filter, so every target receives every
                        ' branch's codes, not only those with its own Branch_no.
                        cmd_DataBack = New SqlCommand("insert into Ops_Code(Ops_Id,Ops_Name,Ops_Ename,Branch_no) values(@Ops_Id,@Ops_Name,@Ops_Ename,@Branch_no)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@Ops_Id", SqlDbType.Int).Value = Ro("Ops_Id")
                            cmd_DataBack.Parameters.Add("@Ops_Name", SqlDbType.VarChar).Value = Ro("Ops_Name")
                            cmd_DataBack.Parameters.Add("@Ops_Ename", SqlDbType.VarChar).Value = Ro("Ops_Ename")
                            cmd_DataBack.Parameters.Add("@Branch_no", SqlDbType.Int).Value = Ro("Branch_no")

                            cmd_DataBack.ExecuteNonQuery()
                        Next
                        Sql_Select = "Select * FROM Pos_Connction"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Pos_Connction", Bkcon, tr)

                        ' Every till's Computer_Name and MacAddress row goes to every target, not
                        ' only the rows of the target's own branch.
                        cmd_DataBack = New SqlCommand("insert into Pos_Connction(Branch_no,Pos_no,Computer_Name,MacAddress) values(@Branch_no,@Pos_no,@Computer_Name,@MacAddress)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@Branch_no", SqlDbType.Int).Value = Ro("Branch_no")
                            cmd_DataBack.Parameters.Add("@Pos_no", SqlDbType.Int).Value = Ro("Pos_no")
                            cmd_DataBack.Parameters.Add("@Computer_Name", SqlDbType.VarChar).Value = Ro("Computer_Name")
                            cmd_DataBack.Parameters.Add("@MacAddress", SqlDbType.VarChar).Value = Ro("MacAddress")

                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        Sql_Select = "Select * FROM Pos_Sec"

                        DT = Conction_DB.Fill_DataTable(Sql_Select, P_con)
                        Conction_DB.OprationDB("delete FROM Pos_Sec", Bkcon, tr)

                        ' Pos_Sec also copies all branches' rows. It is the last table, so once
                        ' its loop finishes the commit follows straight away.
                        cmd_DataBack = New SqlCommand("insert into Pos_Sec(Branch_no,Pos_no,Emp_no) values(@Branch_no,@Pos_no,@Emp_no)", Bkcon, tr)
                        For Each Ro As DataRow In DT.Rows

                            Application.DoEvents()
                            cmd_DataBack.Parameters.Clear()
                            cmd_DataBack.Parameters.Add("@Branch_no", SqlDbType.Int).Value = Ro("Branch_no")
                            cmd_DataBack.Parameters.Add("@Pos_no", SqlDbType.Int).Value = Ro("Pos_no")
                            cmd_DataBack.Parameters.Add("@Emp_no", SqlDbType.Int).Value = Ro("Emp_no")
                            cmd_DataBack.ExecuteNonQuery()
                        Next

                        ' The commit comes only after every table has been refilled.
                        tr.Commit()
                        ' One message box appears per server, and the next server starts only
                        ' after the user closes it.
                        MessageBox.Show("تمت المزامنة بنجاح")
                    Catch ex As Exception
                        ' Returns False at once, so servers after the failing one are not synced
                        ' in this call. A transaction that was never begun is not rolled back.
                        If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
                        ' Only the exception's message reaches the user. Its type and stack trace
                        ' are dropped.
                        MessageBox.Show(ex.Message)
                        ' The Finally below still runs before the function returns, so the failing
                        ' server's connection is closed.
                        Return False
                    Finally
                        ' Closing a pooled SqlConnection returns it to the pool. Each server has
                        ' its own connection string and therefore its own pool.
                        If Bkcon.State = ConnectionState.Open Then
                            Bkcon.Close()

                        End If
                    End Try

                End If
            End If
        Next


        ' Also returns True when no server was listed or none answered the ping.
        Return True
    End Function
    ''' <summary>
    ''' Fills a table from Inv_Con; Rcon and tr are not used. Inv_Con is closed afterwards, so a
    ''' caller that needs it open must open it again, as Syn_Inv does before each later read.
    ''' </summary>
    Public Shared Function ME_Fill_DataTable(ByVal sql As String, ByVal Rcon As SqlClient.SqlConnection, Optional ByRef tr As SqlClient.SqlTransaction = Nothing) As DataTable
        Try
            ' An open Inv_Con is closed here even if a caller opened it and still expects it open.
            If Inv_Con.State = ConnectionState.Open Then
                Inv_Con.Close()
            End If
            Inv_Con.Open()
            ' The shared adapter from the previous call is disposed before a new one takes its
            ' place. The first call disposes the adapter created by the field initializer.
            da1.Dispose()
            da1 = New SqlClient.SqlDataAdapter(sql, Inv_Con)
            DataTable1 = New DataTable
            ' Fill leaves an already open connection open, so Inv_Con stays open until the Close
            ' on the next line.
            da1.Fill(DataTable1)
            Inv_Con.Close()
        Catch ex As Exception
        End Try
        ' Errors are swallowed. After a failed Fill this is an empty table, but if opening Inv_Con
        ' fails, the table from the previous call is returned.
        Return DataTable1
    End Function
    ''' <summary>
    ''' Returns the count of Cull in Table_Name under the extra conditions. Returns 0 when db_con is
    ''' Nothing.
    ''' </summary>
    Public Shared Function Get_Colum_Count(ByVal Cull As String, ByVal Table_Name As String, Optional ByVal condations As String = "", Optional ByRef db_con As SqlClient.SqlConnection = Nothing, Optional ByRef tr As SqlClient.SqlTransaction = Nothing) As Decimal

        ' When Functions.Is_ValueHave accepts condations, the condition is joined after where 1=1
        ' with And. Otherwise the query ends at where 1=1 and counts over every row of Table_Name.
        ' count(Cull) skips rows where Cull is NULL.
        If Functions.Is_ValueHave(condations) Then
            condations = " And " & condations
        End If
        dt_Count = New DataTable
        If Not IsNothing(db_con) Then
            ' For example, Cull "id", Table_Name "Branches" and condations "IsMain=0 And id=3"
            ' give: Select count(id) id from Branches where 1=1 And IsMain=0 And id=3.
            Dim Sql As String = "Select count(" & Cull & ") " & Cull & " from " & Table_Name & " where 1=1 " & condations

            ' The count always runs on Inv_Con, whatever db_con is, because ME_Fill_DataTable does
            ' not use its connection argument.
            dt_Count = ME_Fill_DataTable(Sql, db_con)
        End If

        ' A count query returns one row. Zero rows here means either db_con was Nothing, or the
        ' fill failed after ME_Fill_DataTable had created its new table.
        If dt_Count.Rows.Count > 0 Then
            If IsNumeric(dt_Count.Rows(0)(0)) Then
                ' The count comes back as an integer value, and CDec turns it into the Decimal
                ' this function returns.
                Return CDec(dt_Count.Rows(0)(0))
            End If
            ' Reached only when the first cell is not numeric; the row count is returned instead.
            Return dt_Count.Rows.Count
        End If

        Return 0
    End Function
    ''' <summary>
    ''' For each queued row, reads the local invoice and writes it to the target with fresh
    ''' target-side numbers (invoice id, Doc_Code and entry id). It then copies the invoice's lines
    ''' and accounting entry under those numbers. For an insert, it records the local-to-target
    ''' proc_id mapping that later updates and deletes rely on. Queue rows are removed only after
    ''' the pass commits.
    ''' </summary>
    Public Shared Function Syn_Inv() As Boolean
        ' P_con and Inv_Con are Shared, so this replaces the connections for every other user of
        ' the class, including Syn_Inv_To_Branches if it runs at the same time.
        P_con = New SqlClient.SqlConnection(Conction_DB.con.ConnectionString)

        Inv_Con = New SqlClient.SqlConnection(Conction_DB.con.ConnectionString)
        Dim cmd_DataBase As New SqlClient.SqlCommand
        Dim cmd_DataBase_Sub As New SqlClient.SqlCommand
        Dim cmd_DataBase_Rest As New SqlClient.SqlCommand
        Dim cmd_DataBase_RestSub As New SqlClient.SqlCommand
        Dim DT_DataBase As New DataTable
        Dim DT_DataBase_Sub As New DataTable
        Dim DT_Rest As New DataTable
        Dim DT_Rest_Sub As New DataTable
        ' Both connections use the server read from Beakup_Connction.txt, so New must have run
        ' before this starts.
        Dim Bkcon1 As New SqlConnection(Bakcon.ConnectionString)
        Dim Bkcon As New SqlConnection(Bakcon.ConnectionString)
        ' As in Syn_Besac_Data, tr outlives each transaction. After a pass commits, tr keeps that
        ' finished transaction until the next BeginTransaction, and the Catch's tr.Connection test
        ' then skips Rollback for it.
        Dim tr As SqlTransaction
        Dim Sql_Select_DataBase As String = String.Empty
        Dim Main_proc_id As Integer = 0
        Dim In_id As Integer = 0
        Dim P_Inv_Rest_id As Decimal = 0
        Dim S_Inv_Rest_id As Decimal = 0
        Dim Inv_Rest_id As Decimal = 0
        Dim DT As New DataTable
        ' Kept as a String. Assigning 0 to it stores "0", and VB converts the text back to a
        ' number wherever it is given to Main_proc_id, to an Int parameter or to SQL text.
        Dim Max_proc_id As String
        ' This local hides the Shared NotifyIcon1 of the same name. BackUp_DB uses the field, not
        ' this icon.
        Dim NotifyIcon1 As NotifyIcon = New NotifyIcon
        NotifyIcon1.Text = "NotifyIcon2"
        ' The icon is made visible at once, so each running Syn_Inv loop adds its own tray icon
        ' for as long as its thread lives.
        NotifyIcon1.Visible = True
        NotifyIcon1.Icon = System.Drawing.SystemIcons.Exclamation

        ' Loops forever and never returns a value, so it must run on its own thread. Each pass
        ' reads the Inv_Temp queue, pushes it to the Bakcon server in one transaction, and then
        ' sleeps.
        While 1
            ' A tip is shown at the start of every pass, including passes that find the queue
            ' empty.
            NotifyIcon1.ShowBalloonTip(2000, " ", "البحث عن الفواتير لمزامنتها", System.Windows.Forms.ToolTipIcon.Info)
            ' Each Inv_Temp row names a proc_id and an UpdateProcess of 'i' (insert), 'u' (update)
            ' or 'd' (delete), as the branches below test.
            DT = Conction_DB.Fill_DataTable("Select * from Inv_Temp", Inv_Con)
            ' An empty queue skips straight to the sleep without opening any connection to the
            ' target.
            If DT.Rows.Count > 0 Then
                ' The opens are inside the Try, so a main server that does not answer ends this
                ' pass only, and its queue rows wait for the next one.
                Try
                    If Bkcon1.State = ConnectionState.Closed Then
                        Bkcon1.Open()
                    End If
                    ' Inv_Con is left closed by ME_Fill_DataTable whenever Get_Colum_Count ran, so
                    ' it is opened here, and again before later reads that need it.
                    If Inv_Con.State = ConnectionState.Closed Then
                        Inv_Con.Open()
                    End If
                    If Bkcon.State = ConnectionState.Closed Then
                        Bkcon.Open()
                    End If


                    ' A single transaction on Bkcon holds every write of this pass, including the
                    ' deletes for 'u' and 'd' rows.
                    tr = Bkcon.BeginTransaction
                    ' Rows that the network or branch check below skips stay in Inv_Temp.
                    Dim Rows_Skipped As New List(Of DataRow)
                    ' Rows go in the order the query returns them, with no ORDER BY. A 'u' or 'd'
                    ' row whose 'i' row for the same proc_id comes later in the same pass finds no
                    ' mapping, because that mapping is written only when the insert is processed.
                    For Each Ro As DataRow In DT.Rows
                        Application.DoEvents()
                        ' 'u' and 'd' rows need the target's proc_id, found through the
                        ' Mains_proc_id mapping written when the invoice was first pushed. max()
                        ' takes the newest mapping if one local proc_id was pushed more than once.
                        ' 'i' rows have no mapping yet.
                        If Not Ro("UpdateProcess") = "i" Then
                            Max_proc_id = Conction_DB.Get_Colum_One_Val("max(Main_proc_id)", "Mains_proc_id", "proc_id=" & Ro("proc_id"))
                            ' No mapping yields an empty value, which becomes 0 here.
                            If Max_proc_id.ToString.Length <= 0 Then
                                Max_proc_id = 0
                            End If
                        Else
                            Max_proc_id = 0
                        End If
                        'إلا كانت جميع الفروع المخزن لها رقم مختلف يعني انه مازال الإتصال موجوده ولا توجد مشكلة بالخطوط

                        If Check_Connect_DB.IsAvailable_NetWork() AndAlso Get_Colum_Count("id", "Branches", " IsMain=0 And id=" & MainClass.BranchNo, Inv_Con) > 0 Then

                            ' Reached only when the network check passes and the local Branches
                            ' table lists MainClass.BranchNo with IsMain=0. On a main branch no
                            ' queued row is pushed.
                            Try
                                ' The invoice is read by its local proc_id. Its own branch and
                                ' Doc_No then decide how its entry and Doc_Code are chosen on the
                                ' target below.
                                Sql_Select_DataBase = "Select * FROM Inv where proc_id=" & Ro("proc_id")
                                DT_DataBase = New DataTable
                                DT_DataBase = Conction_DB.Fill_DataTable(Sql_Select_DataBase, Inv_Con)
                            Catch ex As Exception
                                Throw
                            End Try

                            ' An empty result means the local invoice no longer exists, which is
                            ' the case a 'd' row expects, and deletes are applied only on this
                            ' path. A failed read above ends the pass, which is rolled back.
                            If DT_DataBase.Rows.Count > 0 Then

                                If Ro("UpdateProcess") = "i" Then
                                    ' The insert lists no proc_id, so the target assigns it. That
                                    ' value is unknown until the row exists, which is why it is
                                    ' read back with Max_ID after the insert.
                                    cmd_DataBase = New SqlClient.SqlCommand("INSERT INTO Inv" & vbCrLf & "                                                   (proc_type,id,date,inv_type,safe,stock,cust_id,sales_emp,tot_purch,tot_sale,tot_net,purch_rest_id,sale_rest_id,InvId_Return,branch,IS_Buy,minus,paid,salesman,tax,pay_type,bank,tax_ats,disc,refno,cust_disc,custdiscadd,rest_type,tawla,delivery,reserv_custname,reserv_custtel,reserv_custtel2,reserv_custadd,reserv_date,reserv_notes,mobapp_id,fees,client_type,client_name,client_mobile,Details,Inv_Resours_ID,Inv_Tax_No,Is_PraceWithTax,Is_CashNet,Doc_No,Doc_Code,Doc_Date,User_No,is_Inv_Desc,Pos_no) " & _
                                " VALUES  (@proc_type,@id,@date,@inv_type,@safe,@stock,@cust_id,@sales_emp,@tot_purch,@tot_sale,@tot_net,@purch_rest_id,@sale_rest_id,@InvId_Return,@branch,@IS_Buy,@minus,@paid,@salesman,@tax,@pay_type,@bank,@tax_ats,@disc,@refno,@cust_disc,@custdiscadd,@rest_type,@tawla,@delivery,@reserv_custname,@reserv_custtel,@reserv_custtel2,@reserv_custadd,@reserv_date,@reserv_notes,@mobapp_id,@fees,@client_type,@client_name,@client_mobile,@Details,@Inv_Resours_ID,@Inv_Tax_No,@Is_PraceWithTax,@Is_CashNet,@Doc_No,@Doc_Code,@Doc_Date,@User_No,@is_Inv_Desc,@Pos_no)", Bkcon, tr)
                                ElseIf Ro("UpdateProcess") = "u" Then
                                    ' The update also sets id and Doc_Code to newly computed next
                                    ' numbers, so every update renumbers the invoice on the
                                    ' target. Columns missing from the SET list, such as
                                    ' InvId_Return, refno, tax_ats, the reservation and client
                                    ' fields and Is_CashNet, keep their earlier target values,
                                    ' although their parameters are still added.
                                    cmd_DataBase = New SqlClient.SqlCommand("update Inv set  " &
                                            "proc_type = @proc_type, " &
                                            "id = @id, " &
                                            "date = @date, " &
                                            "inv_type = @inv_type, " &
                                            "safe = @safe, " &
                                            "stock = @stock, " &
                                            "cust_id = @cust_id, " &
                                            "sales_emp = @sales_emp, " &
                                            "tot_purch = @tot_purch, " &
                                            "tot_sale = @tot_sale, " &
                                            "tot_net = @tot_net, " &
                                            "paid = @paid, " &
                                            "minus = @minus, " &
                                            "purch_rest_id = @purch_rest_id, " &
                                            "sale_rest_id = @sale_rest_id, " &
                                            "branch = @branch, " &
                                            "IS_Buy = @IS_Buy, " &
                                            "salesman = @salesman, " &
                                            "tax = @tax, " &
                                            "pay_type = @pay_type, " &
                                            "bank = @bank, " &
                                            "Details = @Details, " &
                                            "Inv_Resours_ID = @Inv_Resours_ID, " &
                                            "Inv_Tax_No = @Inv_Tax_No, " &
                                            "Is_PraceWithTax = @Is_PraceWithTax, " &
                                            "Doc_No=@Doc_No, " &
                                            "Doc_Code=@Doc_Code, " &
                                            "Doc_Date=@Doc_Date , " &
                                            "User_No=@User_No, " &
                                            "disc=@disc, " &
                                            "is_Inv_Desc=@is_Inv_Desc, " &
                                            "Pos_no=@Pos_no " &
                                            "where proc_id=@proc_id ",
                                       Bkcon, tr)
                                    ' For an update, the Inv_Sub lines stored under the mapped
                                    ' proc_id and the entry that invoice points to, in its branch,
                                    ' are cleared first, so re-inserting them below does not add
                                    ' to them.
                                    Conction_DB.OprationDB("delete Restrictions_Sub where res_id in (select case when purch_rest_id>0 then purch_rest_id else sale_rest_id end from inv where proc_id=" & Max_proc_id & ") and branch in (select branch from inv where proc_id=" & Max_proc_id & ");" &
                                        "delete Restrictions where id in (select case when purch_rest_id>0 then purch_rest_id else sale_rest_id end from inv where proc_id=" & Max_proc_id & ") and branch in (select branch from inv where proc_id=" & Max_proc_id & ");delete Inv_Sub where proc_id=" & Max_proc_id & ";  ", Bkcon, tr)


                                End If
                                ' These three commands are built once per queue row, bound to
                                ' Bkcon and tr, and reused for every line and entry of that row,
                                ' with their parameters cleared before each use.
                                cmd_DataBase_Sub = New SqlClient.SqlCommand("INSERT INTO Inv_Sub (proc_id,proc_type,currency_from,unit,val,val1,exchange_price,expire_date,taxperc,taxval,discount,New_Sal_price,P_Tax2_Rate) " &
               " VALUES  (@proc_id,@proc_type,@currency_from,@unit,@val,@val1,@exchange_price,@expire_date,@taxperc,@taxval,@discount,@New_Sal_price,@P_Tax2_Rate)",
                                   Bkcon, tr)
                                cmd_DataBase_Rest = New SqlClient.SqlCommand("insert into Restrictions(id,date,doc_no,type,state,notes,branch)values(@id,@date,@doc_no,@type,@state,@notes,@branch)", Bkcon, tr)

                                cmd_DataBase_RestSub = New SqlClient.SqlCommand("insert into Restrictions_Sub(res_id,dept,credit,acc_no,notes,branch)values(@res_id,@dept,@credit,@acc_no,@notes,@branch)", Bkcon, tr)
                                ' Inv is read by proc_id, so this loop normally runs once. Any row
                                ' it returns gets its own new id, Doc_Code and entry id.
                                For Each DataBase_Ro As DataRow In DT_DataBase.Rows
                                    Application.DoEvents()
                                    cmd_DataBase.Parameters.Clear()

                                    ' Max_Next_ID runs on Bkcon inside tr, so it sees invoices
                                    ' already written earlier in this pass. Its range is the local
                                    ' MainClass.BranchNo.
                                    In_id = Convert.ToInt32(Conction_DB.Max_Next_ID("Id", "inv", " and branch=" & MainClass.BranchNo, Bkcon, tr))

                                    ' Assigning Nothing to a Decimal gives 0, so the entry column
                                    ' not chosen below is written as 0, not NULL. The delete SQL
                                    ' for 'd' rows tells the two columns apart by purch_rest_id >
                                    ' 0.
                                    S_Inv_Rest_id = Nothing
                                    P_Inv_Rest_id = Nothing
                                    ' Doc_No 3 and 5 put the new entry id in purch_rest_id, and
                                    ' every other Doc_No uses sale_rest_id. The same split picks
                                    ' the source entry further down, so the two tests must stay
                                    ' identical.
                                    If Convert.ToInt32(DataBase_Ro("Doc_No")) = 3 Or Convert.ToInt32(DataBase_Ro("Doc_No")) = 5 Then

                                        P_Inv_Rest_id = Convert.ToInt32(Conction_DB.Max_Next_ID("id", "Restrictions", " AND branch=" & MainClass.BranchNo, Bkcon, tr))
                                        Inv_Rest_id = P_Inv_Rest_id
                                    Else

                                        S_Inv_Rest_id = Convert.ToInt32(Conction_DB.Max_Next_ID("id", "Restrictions", " AND branch=" & MainClass.BranchNo, Bkcon, tr))
                                        Inv_Rest_id = S_Inv_Rest_id
                                    End If

                                    ' Only the update text has @proc_id and the insert text has
                                    ' none, so this parameter is added for 'u' only.
                                    If Ro("UpdateProcess") = "u" Then cmd_DataBase.Parameters.Add("@proc_id", SqlDbType.Int).Value = Max_proc_id
                                    cmd_DataBase.Parameters.Add("@proc_type", SqlDbType.Int).Value = DataBase_Ro("proc_type")
                                    ' The target invoice gets the new In_id, not the local id, for
                                    ' both inserts and updates.
                                    cmd_DataBase.Parameters.Add("@id", SqlDbType.Int).Value = In_id
                                    cmd_DataBase.Parameters.Add("@date", SqlDbType.DateTime).Value = DataBase_Ro("date")
                                    cmd_DataBase.Parameters.Add("@inv_type", SqlDbType.Int).Value = DataBase_Ro("inv_type")
                                    cmd_DataBase.Parameters.Add("@safe", SqlDbType.Int).Value = DataBase_Ro("safe")
                                    cmd_DataBase.Parameters.Add("@stock", SqlDbType.Int).Value = DataBase_Ro("stock")
                                    cmd_DataBase.Parameters.Add("@cust_id", SqlDbType.Int).Value = DataBase_Ro("cust_id")
                                    cmd_DataBase.Parameters.Add("@sales_emp", SqlDbType.Int).Value = DataBase_Ro("sales_emp")
                                    cmd_DataBase.Parameters.Add("@tot_purch", SqlDbType.Float).Value = DataBase_Ro("tot_purch")
                                    cmd_DataBase.Parameters.Add("@tot_sale", SqlDbType.Float).Value = DataBase_Ro("tot_sale")
                                    cmd_DataBase.Parameters.Add("@tot_net", SqlDbType.Float).Value = DataBase_Ro("tot_net")
                                    cmd_DataBase.Parameters.Add("@purch_rest_id", SqlDbType.Int).Value = P_Inv_Rest_id
                                    cmd_DataBase.Parameters.Add("@sale_rest_id", SqlDbType.Int).Value = S_Inv_Rest_id
                                    cmd_DataBase.Parameters.Add("@InvId_Return", SqlDbType.Int).Value = DataBase_Ro("InvId_Return")
                                    ' branch is copied from the local invoice, while id, Doc_Code
                                    ' and entry ids are numbered within MainClass.BranchNo. The
                                    ' two agree only when the invoice belongs to the local branch.
                                    cmd_DataBase.Parameters.Add("@branch", SqlDbType.Int).Value = DataBase_Ro("branch")
                                    cmd_DataBase.Parameters.Add("@IS_Buy", SqlDbType.Bit).Value = DataBase_Ro("IS_Buy")
                                    cmd_DataBase.Parameters.Add("@minus", SqlDbType.Float).Value = DataBase_Ro("minus")
                                    cmd_DataBase.Parameters.Add("@paid", SqlDbType.Float).Value = DataBase_Ro("paid")
                                    cmd_DataBase.Parameters.Add("@salesman", SqlDbType.Int).Value = DataBase_Ro("salesman")
                                    cmd_DataBase.Parameters.Add("@tax", SqlDbType.Float).Value = DataBase_Ro("tax")
                                    cmd_DataBase.Parameters.Add("@pay_type", SqlDbType.Int).Value = DataBase_Ro("pay_type")
                                    cmd_DataBase.Parameters.Add("@bank", SqlDbType.Int).Value = DataBase_Ro("bank")
                                    cmd_DataBase.Parameters.Add("@tax_ats", SqlDbType.Float).Value = DataBase_Ro("tax_ats")
                                    cmd_DataBase.Parameters.Add("@disc", SqlDbType.Float).Value = DataBase_Ro("disc")
                                    cmd_DataBase.Parameters.Add("@refno", SqlDbType.NVarChar).Value = DataBase_Ro("refno")
                                    cmd_DataBase.Parameters.Add("@cust_disc", SqlDbType.Float).Value = DataBase_Ro("cust_disc")
                                    cmd_DataBase.Parameters.Add("@custdiscadd", SqlDbType.Float).Value = DataBase_Ro("custdiscadd")
                                    cmd_DataBase.Parameters.Add("@rest_type", SqlDbType.Int).Value = DataBase_Ro("rest_type")
                                    cmd_DataBase.Parameters.Add("@tawla", SqlDbType.Int).Value = DataBase_Ro("tawla")
                                    cmd_DataBase.Parameters.Add("@delivery", SqlDbType.Int).Value = DataBase_Ro("delivery")
                                    cmd_DataBase.Parameters.Add("@reserv_custname", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custname")
                                    cmd_DataBase.Parameters.Add("@reserv_custtel", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custtel")
                                    cmd_DataBase.Parameters.Add("@reserv_custtel2", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custtel2")
                                    cmd_DataBase.Parameters.Add("@reserv_custadd", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custadd")
                                    cmd_DataBase.Parameters.Add("@reserv_date", SqlDbType.DateTime).Value = DataBase_Ro("reserv_date")
                                    cmd_DataBase.Parameters.Add("@reserv_notes", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_notes")
                                    cmd_DataBase.Parameters.Add("@mobapp_id", SqlDbType.Int).Value = DataBase_Ro("mobapp_id")
                                    cmd_DataBase.Parameters.Add("@fees", SqlDbType.Float).Value = DataBase_Ro("fees")
                                    cmd_DataBase.Parameters.Add("@client_type", SqlDbType.Int).Value = DataBase_Ro("client_type")
                                    cmd_DataBase.Parameters.Add("@client_name", SqlDbType.NVarChar).Value = DataBase_Ro("client_name")
                                    cmd_DataBase.Parameters.Add("@client_mobile", SqlDbType.NVarChar).Value = DataBase_Ro("client_mobile")
                                    cmd_DataBase.Parameters.Add("@Details", SqlDbType.NVarChar).Value = DataBase_Ro("Details")
                                    cmd_DataBase.Parameters.Add("@Inv_Resours_ID", SqlDbType.NVarChar).Value = DataBase_Ro("Inv_Resours_ID")
                                    cmd_DataBase.Parameters.Add("@Inv_Tax_No", SqlDbType.NVarChar).Value = DataBase_Ro("Inv_Tax_No")
                                    cmd_DataBase.Parameters.Add("@Is_PraceWithTax", SqlDbType.Bit).Value = DataBase_Ro("Is_PraceWithTax")
                                    cmd_DataBase.Parameters.Add("@Is_CashNet", SqlDbType.Bit).Value = DataBase_Ro("Is_CashNet")
                                    cmd_DataBase.Parameters.Add("@Doc_No", SqlDbType.Int).Value = DataBase_Ro("Doc_No")
                                    ' Doc_Code is the next number for this branch and Doc_No on
                                    ' the target, read inside tr so it counts invoices written
                                    ' earlier in this pass.
                                    cmd_DataBase.Parameters.Add("@Doc_Code", SqlDbType.Int).Value = Convert.ToString(Conction_DB.Max_Next_ID("Doc_Code", "inv", " and branch=" & MainClass.BranchNo & " AND doc_no=" & DataBase_Ro("Doc_No"), Bkcon, tr))


                                    cmd_DataBase.Parameters.Add("@Doc_Date", SqlDbType.DateTime).Value = DataBase_Ro("Doc_Date")
                                    cmd_DataBase.Parameters.Add("@User_No", SqlDbType.Int).Value = DataBase_Ro("User_No")
                                    cmd_DataBase.Parameters.Add("@is_Inv_Desc", SqlDbType.Bit).Value = DataBase_Ro("is_Inv_Desc")
                                    cmd_DataBase.Parameters.Add("@Pos_no", SqlDbType.Int).Value = DataBase_Ro("Pos_no")


                                    ' For 'u', an update whose proc_id matches no target row
                                    ' changes nothing and raises no error. The lines and entry
                                    ' below are still inserted under that proc_id.
                                    cmd_DataBase.ExecuteNonQuery()

                                    If Ro("UpdateProcess") = "i" Then
                                        ' The new proc_id is read back on Bkcon inside tr straight
                                        ' after the insert. It relies on the new row holding the
                                        ' highest proc_id for this branch and Doc_No.
                                        Main_proc_id = Convert.ToInt32(Conction_DB.Max_ID("proc_id", "Inv", " AND branch=" & MainClass.BranchNo & " AND doc_no=" & DataBase_Ro("Doc_No"), Bkcon, tr))
                                        ' This insert is not given Bkcon or tr, so it is not part
                                        ' of the transaction and a later rollback does not remove
                                        ' it. Later 'u' and 'd' rows for the same local proc_id
                                        ' look up this mapping.
                                        Conction_DB.OprationDB("insert into Mains_proc_id(proc_id,Main_proc_id) values(" & DataBase_Ro("proc_id") & "," & Main_proc_id & ")")

                                    ElseIf Ro("UpdateProcess") = "u" Then
                                        ' For 'u', the target proc_id is the mapped one found at
                                        ' the top of this queue row, so the re-inserted lines
                                        ' attach to the existing target invoice.
                                        Main_proc_id = Max_proc_id
                                    End If
                                    ' Lines and entries are read from Inv_Con under the local ids.
                                    ' Inv_Con is opened again if closed, because Get_Colum_Count
                                    ' leaves it closed.
                                    Sql_Select_DataBase = "SELECT * FROM Inv_Sub where proc_id=" & Convert.ToString(DataBase_Ro("proc_id"))
                                    DT_DataBase_Sub = New DataTable
                                    If Inv_Con.State = ConnectionState.Closed Then
                                        Inv_Con.Open()
                                    End If
                                    ' The read uses Inv_Con only, so it is not part of tr and sees
                                    ' the local lines as they are committed at this moment.
                                    DT_DataBase_Sub = Conction_DB.Fill_DataTable_Transction(Sql_Select_DataBase, Inv_Con)


                                    ' A local invoice with no lines still gets its header written
                                    ' on the target, with no Inv_Sub rows under it.
                                    For Each DataBase_Ro_Sub As DataRow In DT_DataBase_Sub.Rows
                                        Application.DoEvents()
                                        cmd_DataBase_Sub.Parameters.Clear()
                                        ' Lines are read under the local proc_id but written under
                                        ' the target's proc_id, and the two values differ between
                                        ' the servers.
                                        cmd_DataBase_Sub.Parameters.Add("@proc_id", SqlDbType.Int).Value = Main_proc_id
                                        cmd_DataBase_Sub.Parameters.Add("@proc_type", SqlDbType.Int).Value = DataBase_Ro_Sub("proc_type")
                                        cmd_DataBase_Sub.Parameters.Add("@currency_from", SqlDbType.Int).Value = DataBase_Ro_Sub("currency_from")
                                        cmd_DataBase_Sub.Parameters.Add("@unit", SqlDbType.Int).Value = DataBase_Ro_Sub("unit")
                                        cmd_DataBase_Sub.Parameters.Add("@Val", SqlDbType.Float).Value = DataBase_Ro_Sub("Val")
                                        cmd_DataBase_Sub.Parameters.Add("@val1", SqlDbType.Float).Value = DataBase_Ro_Sub("val1")
                                        cmd_DataBase_Sub.Parameters.Add("@exchange_price", SqlDbType.Float).Value = DataBase_Ro_Sub("exchange_price")
                                        cmd_DataBase_Sub.Parameters.Add("@expire_date", SqlDbType.DateTime).Value = DataBase_Ro_Sub("expire_date")
                                        cmd_DataBase_Sub.Parameters.Add("@taxperc", SqlDbType.Float).Value = DataBase_Ro_Sub("taxperc")
                                        cmd_DataBase_Sub.Parameters.Add("@taxval", SqlDbType.Float).Value = DataBase_Ro_Sub("taxval")
                                        cmd_DataBase_Sub.Parameters.Add("@discount", SqlDbType.Float).Value = DataBase_Ro_Sub("discount")
                                        cmd_DataBase_Sub.Parameters.Add("@New_Sal_price", SqlDbType.Float).Value = DataBase_Ro_Sub("New_Sal_price")
                                        cmd_DataBase_Sub.Parameters.Add("@P_Tax2_Rate", SqlDbType.Float).Value = DataBase_Ro_Sub("P_Tax2_Rate")
                                        cmd_DataBase_Sub.ExecuteNonQuery()
                                    Next
                                    Dim Res_id As Integer = 0
                                    If Convert.ToInt32(DataBase_Ro("Doc_No")) = 3 Or Convert.ToInt32(DataBase_Ro("Doc_No")) = 5 Then
                                        ' The DataRow value is assigned to an Integer, so a DBNull
                                        ' in purch_rest_id or sale_rest_id throws here and fails
                                        ' the whole pass.
                                        Res_id = DataBase_Ro("purch_rest_id")
                                    Else
                                        Res_id = DataBase_Ro("sale_rest_id")
                                    End If
                                    ' Entry ids are numbered per branch, so the entry is read in the
                                    ' invoice's branch.
                                    Sql_Select_DataBase = "SELECT * FROM Restrictions where id=" & Convert.ToString(Res_id) & " and branch=" & DataBase_Ro("branch")
                                    If Inv_Con.State = ConnectionState.Closed Then
                                        Inv_Con.Open()
                                    End If
                                    DT_Rest = Conction_DB.Fill_DataTable(Sql_Select_DataBase, Inv_Con)

                                    ' When no entry matches, the target invoice keeps the new
                                    ' entry id in purch_rest_id or sale_rest_id with no
                                    ' Restrictions row behind it.
                                    For Each DT_Rest_Ro As DataRow In DT_Rest.Rows
                                        Application.DoEvents()
                                        cmd_DataBase_Rest.Parameters.Clear()
                                        ' The copied entry takes the id picked above for this
                                        ' invoice, not its local id, so it matches the value just
                                        ' stored in purch_rest_id or sale_rest_id. Its lines get
                                        ' the same id.
                                        cmd_DataBase_Rest.Parameters.Add("@id", SqlDbType.Int).Value = Inv_Rest_id
                                        cmd_DataBase_Rest.Parameters.Add("@date", SqlDbType.DateTime).Value = DT_Rest_Ro("date")
                                        cmd_DataBase_Rest.Parameters.Add("@doc_no", SqlDbType.Int).Value = DT_Rest_Ro("doc_no")
                                        cmd_DataBase_Rest.Parameters.Add("@type", SqlDbType.Int).Value = DT_Rest_Ro("type")
                                        cmd_DataBase_Rest.Parameters.Add("@state", SqlDbType.Int).Value = DT_Rest_Ro("state")
                                        cmd_DataBase_Rest.Parameters.Add("@notes", SqlDbType.NVarChar).Value = DT_Rest_Ro("notes")
                                        ' branch comes from the local entry, while Inv_Rest_id was
                                        ' chosen among the target's entries of MainClass.BranchNo.
                                        ' The two agree only when the entry belongs to the local
                                        ' branch.
                                        cmd_DataBase_Rest.Parameters.Add("@branch", SqlDbType.Int).Value = DT_Rest_Ro("branch")
                                        cmd_DataBase_Rest.ExecuteNonQuery()

                                        ' Entry ids are numbered per branch, so the same res_id
                                        ' can exist in several branches. Filtering by the header's
                                        ' branch keeps another branch's lines out.
                                        Sql_Select_DataBase = "SELECT * FROM Restrictions_Sub where res_id=" & Convert.ToString(Res_id) & " and branch=" & DT_Rest_Ro("branch")
                                        If Inv_Con.State = ConnectionState.Closed Then
                                            Inv_Con.Open()
                                        End If
                                        DT_Rest_Sub = Conction_DB.Fill_DataTable(Sql_Select_DataBase, Inv_Con)
                                        For Each DT_Rest_Sub_Ro As DataRow In DT_Rest_Sub.Rows
                                            Application.DoEvents()
                                            cmd_DataBase_RestSub.Parameters.Clear()
                                            cmd_DataBase_RestSub.Parameters.Add("@res_id", SqlDbType.Int).Value = Convert.ToInt32(Inv_Rest_id)
                                            ' Convert.ToDecimal and Convert.ToInt32 throw on
                                            ' DBNull. A line with a null amount, account or branch
                                            ' therefore fails the whole pass, and the pass is
                                            ' rolled back.
                                            cmd_DataBase_RestSub.Parameters.Add("@dept", SqlDbType.Float).Value = Convert.ToDecimal(DT_Rest_Sub_Ro("dept"))
                                            cmd_DataBase_RestSub.Parameters.Add("@credit", SqlDbType.Float).Value = Convert.ToDecimal(DT_Rest_Sub_Ro("credit"))
                                            cmd_DataBase_RestSub.Parameters.Add("@acc_no", SqlDbType.Int).Value = Convert.ToInt32(DT_Rest_Sub_Ro("acc_no"))
                                            cmd_DataBase_RestSub.Parameters.Add("@notes", SqlDbType.NVarChar).Value = DT_Rest_Sub_Ro("notes")
                                            cmd_DataBase_RestSub.Parameters.Add("@branch", SqlDbType.Int).Value = Convert.ToInt32(DT_Rest_Sub_Ro("branch"))
                                            cmd_DataBase_RestSub.ExecuteNonQuery()
                                        Next
                                    Next
                                Next
                            Else
                                ' This branch runs only when the local invoice is gone. An 'i' or
                                ' 'u' row whose invoice is missing locally writes nothing, yet it
                                ' is not marked as skipped, so it is still removed from the queue
                                ' after the commit.
                                If Ro("UpdateProcess") = "d" Then
                                    ' An invoice holds its entry id in purch_rest_id when that is
                                    ' above 0, otherwise in sale_rest_id. The push step fills only
                                    ' one of the two and writes 0 in the other, which is what this
                                    ' CASE depends on. Entry ids are numbered per branch, so only
                                    ' the entry of the invoice's branch is deleted.
                                    Dim sql_restsub As String = "delete Restrictions_Sub   " &
                                    " where  res_id in (select (case when i.purch_rest_id>0   " &
                                    " then i.purch_rest_id   " &
                                    "else i.sale_rest_id end)   " &
                                    "from inv i  " &
                                    "where i.proc_id=" & Max_proc_id & "  ) " &
                                    " and branch in (select branch from inv where proc_id=" & Max_proc_id & ") "
                                    Dim sql_rest As String = "delete Restrictions   " &
                                    " where  id In (Select (Case When i.purch_rest_id>0  " &
                                    " then i.purch_rest_id  " &
                                    " Else i.sale_rest_id end)  " &
                                    " from inv i " &
                                    " where i.proc_id=" & Max_proc_id & "  ) " &
                                    " and branch in (select branch from inv where proc_id=" & Max_proc_id & ") "
                                    ' The four deletes run in this order because the first two
                                    ' find the entry ids through the inv row. If inv were deleted
                                    ' first, their subqueries would return nothing and the entries
                                    ' would stay on the target.
                                    Conction_DB.OprationDB(sql_restsub & ";" & sql_rest & ";delete Inv_Sub where proc_id=" & Max_proc_id & "; delete inv where proc_id=" & Max_proc_id & "  ;", Bkcon, tr)
                                End If
                            End If
                        Else
                            ' A skipped row stays in Inv_Temp and is read again on every later
                            ' pass until both checks pass.
                            Rows_Skipped.Add(Ro)
                        End If
                    Next
                    ' One commit covers every queued row of this pass. If an exception comes
                    ' before it, nothing from the pass reaches the target.
                    tr.Commit()
                    ' Removal comes after the commit, so if the process stops between the two,
                    ' committed rows stay queued and the next pass sends them again. Deleting by
                    ' proc_id also removes any row queued for the same proc_id after this pass
                    ' read the queue, even though that row was not pushed.
                    For Each Ro As DataRow In DT.Rows

                        ' Every queue row read at the start of the pass is removed, except rows
                        ' the network or branch check skipped. Removal is by proc_id and is not
                        ' part of tr.
                        If Not Rows_Skipped.Contains(Ro) Then Conction_DB.OprationDB("delete From Inv_Temp where proc_id=" & Ro("proc_id"))
                    Next
                    ' The success tip appears on every pass that reaches the commit, even when
                    ' every queued row was skipped.
                    NotifyIcon1.ShowBalloonTip(2000, "عملية المزامنة", "تمت عميلة مزامنة فواتير الى الرئيسي ", System.Windows.Forms.ToolTipIcon.Info)

                Catch ex As Exception
                    ' The error is dropped and the loop goes on to its sleep. When the failure
                    ' comes before the commit, the queue rows stay and are read again on the next
                    ' pass. A transaction that was committed, or never begun, is not rolled back.
                    If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
                Finally
                    ' Only Bkcon1 is closed here. Bkcon stays open into the next pass, where its
                    ' Closed test skips the Open.
                    If Bkcon1.State = ConnectionState.Open Then
                        Bkcon1.Close()

                    End If
                End Try
            End If
            ' Time_Syn_Data is in minutes: 5 gives 5 * 60 * 1000 = 300000 ms. The Decimal result
            ' is converted to Integer, so values above 35791 minutes overflow and throw, and 0
            ' starts the next pass with no wait.
            Thread.Sleep(Time_Syn_Data * 60 * 1000)
        End While
    End Function
    ''' <summary>
    ''' Writes a full backup into Cls_Initialization.Path_BackUp. Any error is swallowed without a
    ''' message.
    ''' </summary>
    Public Shared Sub BackUp_DB()
        Try
            ' The folder is read from Cls_Initialization on each call, so a changed setting
            ' applies to the next backup.
            Dim Path_BackUp As String = Cls_Initialization.Path_BackUp
            ' hh is the 12-hour clock and there is no AM/PM part, so backups taken at 01:15:00 and
            ' 13:15:00 on the same day get the same name.
            Dim D_Time As String = Now.ToString("dd-MM-yyyy-hh-mm-ss")
            ' At 14:05:09 the time part of the name is 02-05-09, the same as at 02:05:09 on that
            ' day.
            Name_BackUP_DB = "BackUp_Project_Store_" & D_Time & ""
            ' When no path is set, no backup is taken and no message appears.
            If Path_BackUp.Length > 0 Then
                ' Folder and name are joined with no separator, so Path_BackUp must end in a
                ' backslash. For example, D:\Bak\ gives D:\Bak\BackUp_Project_Store_<time>.back.
                ' SQL Server resolves the path on its own machine.
                Path_BackUP_DB = Path_BackUp & Name_BackUP_DB & ".back"
                If RunNunQuary("backup database " & MainClass.Database & " To Disk='" & Path_BackUP_DB & "'") Then
                    ' The 12 ms timeout is passed to ShowBalloonTip. Windows applies its own
                    ' minimum display time, so the tip stays up longer than that.
                    NotifyIcon1.ShowBalloonTip(12, "النسخ الاحتياطي", "تم انشاء النسخة الاحتياطية قبل عملية المزامنة", System.Windows.Forms.ToolTipIcon.Info)
                Else
                    NotifyIcon1.ShowBalloonTip(12, "النسخ الاحتياطي", "خطاء في انشاء النسخة الاحتياطية ", System.Windows.Forms.ToolTipIcon.Info)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns True if the statement ran and False on any exception.
    ''' </summary>
    Public Shared Function RunNunQuary(ByVal stmt As String) As Boolean
        Try
            ' No connection or transaction is passed, so the statement runs through OprationDB's
            ' default path, which the Finally then ends by closing Conction_DB.con.
            Conction_DB.OprationDB(stmt)
            Return True
        Catch
            Return False
        Finally

            ' Conction_DB.con is always closed afterwards, even if it was open before the call.
            Conction_DB.con.Close()
        End Try
    End Function
    ''' <summary>
    ''' Pushes queued invoice changes to each non-main branch server, one server and one transaction
    ''' at a time, using only the queue rows marked with that branch. Like Syn_Inv, it loops
    ''' forever.
    ''' </summary>
    Public Shared Function Syn_Inv_To_Branches() As Boolean
        ' As in Syn_Inv, the Shared connections are replaced when the loop starts, so starting
        ' either loop swaps them out from under the other.
        P_con = New SqlClient.SqlConnection(Conction_DB.con.ConnectionString)

        Inv_Con = New SqlClient.SqlConnection(Conction_DB.con.ConnectionString)
        Dim cmd_DataBase As New SqlClient.SqlCommand
        Dim cmd_DataBase_Sub As New SqlClient.SqlCommand
        Dim cmd_DataBase_Rest As New SqlClient.SqlCommand
        Dim cmd_DataBase_RestSub As New SqlClient.SqlCommand
        Dim DT_DataBase As New DataTable
        Dim DT_DataBase_Sub As New DataTable
        Dim DT_Rest As New DataTable
        Dim DT_Rest_Sub As New DataTable
        ' These first objects use the Bakcon server but are replaced for each branch before any
        ' command runs, so this loop never writes to the Bakcon server.
        Dim Bkcon1 As New SqlConnection(Bakcon.ConnectionString)
        Dim Bkcon As New SqlConnection(Bakcon.ConnectionString)
        Dim tr As SqlTransaction
        Dim Sql_Select_DataBase As String = String.Empty
        Dim Main_proc_id As Integer = 0
        Dim In_id As Integer = 0
        Dim P_Inv_Rest_id As Decimal = 0
        Dim S_Inv_Rest_id As Decimal = 0
        Dim Inv_Rest_id As Decimal = 0
        Dim DT As DataTable
        Dim DT_Branches As New DataTable
        Dim Max_proc_id As String
        While 1
            ' A fixed 300000 ms (5 minutes) wait comes before each pass, on top of the
            ' Time_Syn_Data wait at the end. Time_Syn_Data = 10 therefore gives about 15 minutes
            ' between passes.
            System.Threading.Thread.Sleep(300000)
            DT_Branches = New DataTable
            ' Only branches whose Branches row has IsMain <> 1 are listed. A NULL IsMain fails
            ' that test, so such a branch is left out.
            DT_Branches = Conction_DB.Fill_DataTable_Syn("select BA.* from Branches_Addresses BA,Branches b where BA.Branch_No=b.id and b.IsMain <> 1")
            ' Branches are handled one after another within a pass. A slow or unreachable branch
            ' delays the rest of the pass until its Open times out.
            For Each Branches As DataRow In DT_Branches.Rows


                ' Rows with no Address are skipped. There is no ping here, and an unreachable
                ' server fails at Open, inside the Try, so only this branch waits for the next pass.
                If Convert.ToString(Branches("Address")).Length > 0 Then

                    Dim MainconnStr As String = "Server=" & Branches("Address").ToString & "\" & Branches("Server_Name").ToString & ";Database=" & Branches("DB_Name").ToString & ";Integrated Security=false;user id=" & Branches("User_Name").ToString & ";password=" & Branches("Password").ToString & ";"
                    ' Bkcon and Bkcon1 are both rebuilt for each branch. The previous branch's
                    ' pair was already closed by its Finally.
                    Bkcon = New SqlConnection(MainconnStr)

                    Bkcon1 = New SqlConnection(MainconnStr)
                    ' Each branch reads only its own queue rows. Rows whose Branch_no matches no
                    ' listed branch are never read and stay in Inv_Temp.
                    DT = Conction_DB.Fill_DataTable("select * from Inv_Temp where Branch_no=" & Branches("Branch_No"), Inv_Con)
                    ' A branch with no queued rows is passed over without opening any connection
                    ' to it.
                    If DT.Rows.Count > 0 Then
                        Try
                            If Bkcon.State = ConnectionState.Closed Then
                                Bkcon.Open()
                            End If
                            If Inv_Con.State = ConnectionState.Closed Then
                                Inv_Con.Open()
                            End If
                            If Bkcon1.State = ConnectionState.Closed Then
                                Bkcon1.Open()
                            End If

                            ' This method sends its commands on Bkcon1. A failure rolls back this
                            ' branch only; branches handled earlier in the pass stay committed.
                            tr = Bkcon1.BeginTransaction
                            Dim Rows_Skipped As New List(Of DataRow)
                            For Each Ro As DataRow In DT.Rows
                                If Not Ro("UpdateProcess") = "i" Then
                                    ' Mains_proc_id has no branch column, so this max() can return
                                    ' a target proc_id that was recorded for the Bakcon server by
                                    ' Syn_Inv, or for another branch.
                                    Max_proc_id = Conction_DB.Get_Colum_One_Val("max(Main_proc_id)", "Mains_proc_id", "proc_id=" & Ro("proc_id"))
                                    If Max_proc_id.ToString.Length <= 0 Then Max_proc_id = 0

                                Else
                                    Max_proc_id = 0
                                End If
                                'إلا كانت جميع الفروع المخزن لها رقم مختلف يعني انه مازال الإتصال موجوده ولا توجد مشكلة بالخطوط

                                If Check_Connect_DB.IsAvailable_NetWork() AndAlso Get_Colum_Count("id", "Branches", " IsMain=0 And id=" & MainClass.BranchNo, Inv_Con) > 0 Then
                                    ' This check is the same as in Syn_Inv: the local branch must
                                    ' be listed with IsMain=0, otherwise the row is skipped and
                                    ' stays in Inv_Temp.
                                    Sql_Select_DataBase = "SELECT * FROM Inv where proc_id=" & Ro("proc_id")
                                    DT_DataBase = New DataTable
                                    DT_DataBase = Conction_DB.Fill_DataTable(Sql_Select_DataBase, Inv_Con)


                                    ' As in Syn_Inv, an empty result leads to the 'd' path, and an
                                    ' 'i' or 'u' row whose invoice is gone locally writes nothing
                                    ' but is still removed from the queue.
                                    If DT_DataBase.Rows.Count > 0 Then
                                        If Ro("UpdateProcess") = "i" Then
                                            cmd_DataBase = New SqlClient.SqlCommand("INSERT INTO Inv" & vbCrLf & "                                                   (proc_type,id,date,inv_type,safe,stock,cust_id,sales_emp,tot_purch,tot_sale,tot_net,purch_rest_id,sale_rest_id,InvId_Return,branch,IS_Buy,minus,paid,salesman,tax,pay_type,bank,tax_ats,disc,refno,cust_disc,custdiscadd,rest_type,tawla,delivery,reserv_custname,reserv_custtel,reserv_custtel2,reserv_custadd,reserv_date,reserv_notes,mobapp_id,fees,client_type,client_name,client_mobile,Details,Inv_Resours_ID,Inv_Tax_No,Is_PraceWithTax,Is_CashNet,Doc_No,Doc_Code,Doc_Date,User_No,is_Inv_Desc,Pos_no) " & _
                                        " VALUES  (@proc_type,@id,@date,@inv_type,@safe,@stock,@cust_id,@sales_emp,@tot_purch,@tot_sale,@tot_net,@purch_rest_id,@sale_rest_id,@InvId_Return,@branch,@IS_Buy,@minus,@paid,@salesman,@tax,@pay_type,@bank,@tax_ats,@disc,@refno,@cust_disc,@custdiscadd,@rest_type,@tawla,@delivery,@reserv_custname,@reserv_custtel,@reserv_custtel2,@reserv_custadd,@reserv_date,@reserv_notes,@mobapp_id,@fees,@client_type,@client_name,@client_mobile,@Details,@Inv_Resours_ID,@Inv_Tax_No,@Is_PraceWithTax,@Is_CashNet,@Doc_No,@Doc_Code,@Doc_Date,@User_No,@is_Inv_Desc,@Pos_no)", Bkcon1, tr)
                                        ElseIf Ro("UpdateProcess") = "u" Then

                                            cmd_DataBase = New SqlClient.SqlCommand("update Inv set  " & _
                                                    "proc_type = @proc_type, " & _
                                                    "id = @id, " & _
                                                    "date = @date, " & _
                                                    "inv_type = @inv_type, " & _
                                                    "safe = @safe, " & _
                                                    "stock = @stock, " & _
                                                    "cust_id = @cust_id, " & _
                                                    "sales_emp = @sales_emp, " & _
                                                    "tot_purch = @tot_purch, " & _
                                                    "tot_sale = @tot_sale, " & _
                                                    "tot_net = @tot_net, " & _
                                                    "paid = @paid, " & _
                                                    "minus = @minus, " & _
                                                    "purch_rest_id = @purch_rest_id, " & _
                                                    "sale_rest_id = @sale_rest_id, " & _
                                                    "branch = @branch, " & _
                                                    "IS_Buy = @IS_Buy, " & _
                                                    "salesman = @salesman, " & _
                                                    "tax = @tax, " & _
                                                    "pay_type = @pay_type, " & _
                                                    "bank = @bank, " & _
                                                    "Details = @Details, " & _
                                                    "Inv_Resours_ID = @Inv_Resours_ID, " & _
                                                    "Inv_Tax_No = @Inv_Tax_No, " & _
                                                    "Is_PraceWithTax = @Is_PraceWithTax, " & _
                                                    "Doc_No=@Doc_No, " & _
                                                    "Doc_Code=@Doc_Code, " & _
                                                    "Doc_Date=@Doc_Date , " & _
                                                    "User_No=@User_No, " & _
                                                    "disc=@disc, " & _
                                                    "is_Inv_Desc=@is_Inv_Desc, " & _
                                                    "Pos_no=@Pos_no " & _
                                                    "where proc_id=@proc_id ", _
                                               Bkcon1, tr)
                                            ' The target's lines and entry for the mapped proc_id
                                            ' are cleared on the branch server inside this
                                            ' branch's transaction, before the fresh copies are
                                            ' inserted below.
                                            Conction_DB.OprationDB("delete Restrictions_Sub where res_id in (select case when purch_rest_id>0 then purch_rest_id else sale_rest_id end from inv where proc_id=" & Max_proc_id & ") and branch in (select branch from inv where proc_id=" & Max_proc_id & ");" & _
                                                "delete Restrictions where id in (select case when purch_rest_id>0 then purch_rest_id else sale_rest_id end from inv where proc_id=" & Max_proc_id & ") and branch in (select branch from inv where proc_id=" & Max_proc_id & ");delete Inv_Sub where proc_id=" & Max_proc_id & ";  ", Bkcon1, tr)

                                        End If
                                        cmd_DataBase_Sub = New SqlClient.SqlCommand("INSERT INTO Inv_Sub (proc_id,proc_type,currency_from,unit,val,val1,exchange_price,expire_date,taxperc,taxval,discount,New_Sal_price,P_Tax2_Rate) " & _
                                            " VALUES  (@proc_id,@proc_type,@currency_from,@unit,@val,@val1,@exchange_price,@expire_date,@taxperc,@taxval,@discount,@New_Sal_price,@P_Tax2_Rate)", _
                                               Bkcon1, tr)
                                        cmd_DataBase_Rest = New SqlClient.SqlCommand("insert into Restrictions(id,date,doc_no,type,state,notes,branch)values(@id,@date,@doc_no,@type,@state,@notes,@branch)", Bkcon1, tr)

                                        cmd_DataBase_RestSub = New SqlClient.SqlCommand("insert into Restrictions_Sub(res_id,dept,credit,acc_no,notes,branch)values(@res_id,@dept,@credit,@acc_no,@notes,@branch)", Bkcon1, tr)
                                        For Each DataBase_Ro As DataRow In DT_DataBase.Rows
                                            Application.DoEvents()
                                            cmd_DataBase.Parameters.Clear()

                                            ' Invoice, Doc_Code and entry numbers are scoped by
                                            ' the local MainClass.BranchNo, not by the target's
                                            ' Branches("Branch_No").
                                            In_id = Convert.ToInt32(Conction_DB.Max_Next_ID("Id", "inv", " and branch=" & MainClass.BranchNo, Bkcon1, tr))

                                            S_Inv_Rest_id = Nothing
                                            P_Inv_Rest_id = Nothing
                                            If Convert.ToInt32(DataBase_Ro("Doc_No")) = 3 Or Convert.ToInt32(DataBase_Ro("Doc_No")) = 5 Then

                                                P_Inv_Rest_id = Convert.ToInt32(Conction_DB.Max_Next_ID("id", "Restrictions", " AND branch=" & MainClass.BranchNo, Bkcon1, tr))
                                                Inv_Rest_id = P_Inv_Rest_id
                                            Else

                                                S_Inv_Rest_id = Convert.ToInt32(Conction_DB.Max_Next_ID("id", "Restrictions", " AND branch=" & MainClass.BranchNo, Bkcon1, tr))
                                                Inv_Rest_id = S_Inv_Rest_id
                                            End If

                                            If Ro("UpdateProcess") = "u" Then cmd_DataBase.Parameters.Add("@proc_id", SqlDbType.Int).Value = Max_proc_id
                                            cmd_DataBase.Parameters.Add("@proc_type", SqlDbType.Int).Value = DataBase_Ro("proc_type")
                                            cmd_DataBase.Parameters.Add("@id", SqlDbType.Int).Value = In_id
                                            cmd_DataBase.Parameters.Add("@date", SqlDbType.DateTime).Value = DataBase_Ro("date")
                                            cmd_DataBase.Parameters.Add("@inv_type", SqlDbType.Int).Value = DataBase_Ro("inv_type")
                                            cmd_DataBase.Parameters.Add("@safe", SqlDbType.Int).Value = DataBase_Ro("safe")
                                            cmd_DataBase.Parameters.Add("@stock", SqlDbType.Int).Value = DataBase_Ro("stock")
                                            cmd_DataBase.Parameters.Add("@cust_id", SqlDbType.Int).Value = DataBase_Ro("cust_id")
                                            cmd_DataBase.Parameters.Add("@sales_emp", SqlDbType.Int).Value = DataBase_Ro("sales_emp")
                                            cmd_DataBase.Parameters.Add("@tot_purch", SqlDbType.Float).Value = DataBase_Ro("tot_purch")
                                            cmd_DataBase.Parameters.Add("@tot_sale", SqlDbType.Float).Value = DataBase_Ro("tot_sale")
                                            cmd_DataBase.Parameters.Add("@tot_net", SqlDbType.Float).Value = DataBase_Ro("tot_net")
                                            cmd_DataBase.Parameters.Add("@purch_rest_id", SqlDbType.Int).Value = P_Inv_Rest_id
                                            cmd_DataBase.Parameters.Add("@sale_rest_id", SqlDbType.Int).Value = S_Inv_Rest_id
                                            cmd_DataBase.Parameters.Add("@InvId_Return", SqlDbType.Int).Value = DataBase_Ro("InvId_Return")
                                            cmd_DataBase.Parameters.Add("@branch", SqlDbType.Int).Value = DataBase_Ro("branch")
                                            cmd_DataBase.Parameters.Add("@IS_Buy", SqlDbType.Bit).Value = DataBase_Ro("IS_Buy")
                                            cmd_DataBase.Parameters.Add("@minus", SqlDbType.Float).Value = DataBase_Ro("minus")
                                            cmd_DataBase.Parameters.Add("@paid", SqlDbType.Float).Value = DataBase_Ro("paid")
                                            cmd_DataBase.Parameters.Add("@salesman", SqlDbType.Int).Value = DataBase_Ro("salesman")
                                            cmd_DataBase.Parameters.Add("@tax", SqlDbType.Float).Value = DataBase_Ro("tax")
                                            cmd_DataBase.Parameters.Add("@pay_type", SqlDbType.Int).Value = DataBase_Ro("pay_type")
                                            cmd_DataBase.Parameters.Add("@bank", SqlDbType.Int).Value = DataBase_Ro("bank")
                                            cmd_DataBase.Parameters.Add("@tax_ats", SqlDbType.Float).Value = DataBase_Ro("tax_ats")
                                            cmd_DataBase.Parameters.Add("@disc", SqlDbType.Float).Value = DataBase_Ro("disc")
                                            cmd_DataBase.Parameters.Add("@refno", SqlDbType.NVarChar).Value = DataBase_Ro("refno")
                                            cmd_DataBase.Parameters.Add("@cust_disc", SqlDbType.Float).Value = DataBase_Ro("cust_disc")
                                            cmd_DataBase.Parameters.Add("@custdiscadd", SqlDbType.Float).Value = DataBase_Ro("custdiscadd")
                                            cmd_DataBase.Parameters.Add("@rest_type", SqlDbType.Int).Value = DataBase_Ro("rest_type")
                                            cmd_DataBase.Parameters.Add("@tawla", SqlDbType.Int).Value = DataBase_Ro("tawla")
                                            cmd_DataBase.Parameters.Add("@delivery", SqlDbType.Int).Value = DataBase_Ro("delivery")
                                            cmd_DataBase.Parameters.Add("@reserv_custname", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custname")
                                            cmd_DataBase.Parameters.Add("@reserv_custtel", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custtel")
                                            cmd_DataBase.Parameters.Add("@reserv_custtel2", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custtel2")
                                            cmd_DataBase.Parameters.Add("@reserv_custadd", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_custadd")
                                            cmd_DataBase.Parameters.Add("@reserv_date", SqlDbType.DateTime).Value = DataBase_Ro("reserv_date")
                                            cmd_DataBase.Parameters.Add("@reserv_notes", SqlDbType.NVarChar).Value = DataBase_Ro("reserv_notes")
                                            cmd_DataBase.Parameters.Add("@mobapp_id", SqlDbType.Int).Value = DataBase_Ro("mobapp_id")
                                            cmd_DataBase.Parameters.Add("@fees", SqlDbType.Float).Value = DataBase_Ro("fees")
                                            cmd_DataBase.Parameters.Add("@client_type", SqlDbType.Int).Value = DataBase_Ro("client_type")
                                            cmd_DataBase.Parameters.Add("@client_name", SqlDbType.NVarChar).Value = DataBase_Ro("client_name")
                                            cmd_DataBase.Parameters.Add("@client_mobile", SqlDbType.NVarChar).Value = DataBase_Ro("client_mobile")
                                            cmd_DataBase.Parameters.Add("@Details", SqlDbType.NVarChar).Value = DataBase_Ro("Details")
                                            cmd_DataBase.Parameters.Add("@Inv_Resours_ID", SqlDbType.NVarChar).Value = DataBase_Ro("Inv_Resours_ID")
                                            cmd_DataBase.Parameters.Add("@Inv_Tax_No", SqlDbType.NVarChar).Value = DataBase_Ro("Inv_Tax_No")
                                            cmd_DataBase.Parameters.Add("@Is_PraceWithTax", SqlDbType.Bit).Value = DataBase_Ro("Is_PraceWithTax")
                                            cmd_DataBase.Parameters.Add("@Is_CashNet", SqlDbType.Bit).Value = DataBase_Ro("Is_CashNet")
                                            cmd_DataBase.Parameters.Add("@Doc_No", SqlDbType.Int).Value = DataBase_Ro("Doc_No")
                                            cmd_DataBase.Parameters.Add("@Doc_Code", SqlDbType.Int).Value = Convert.ToString(Conction_DB.Max_Next_ID("Doc_Code", "inv", " and branch=" & MainClass.BranchNo & " AND doc_no=" & DataBase_Ro("Doc_No"), Bkcon1, tr))


                                            cmd_DataBase.Parameters.Add("@Doc_Date", SqlDbType.DateTime).Value = DataBase_Ro("Doc_Date")
                                            cmd_DataBase.Parameters.Add("@User_No", SqlDbType.Int).Value = DataBase_Ro("User_No")
                                            cmd_DataBase.Parameters.Add("@is_Inv_Desc", SqlDbType.Bit).Value = DataBase_Ro("is_Inv_Desc")
                                            cmd_DataBase.Parameters.Add("@Pos_no", SqlDbType.Int).Value = DataBase_Ro("Pos_no")

                                            cmd_DataBase.ExecuteNonQuery()

                                            If Ro("UpdateProcess") = "i" Then
                                                ' The new proc_id is read back on Bkcon1 inside tr,
                                                ' so it sees the row just inserted in this branch's
                                                ' uncommitted transaction.
                                                Main_proc_id = Convert.ToInt32(Conction_DB.Max_ID("proc_id", "Inv", " AND branch=" & MainClass.BranchNo & " AND doc_no=" & DataBase_Ro("Doc_No"), Bkcon1, tr))
                                                ' As in Syn_Inv, this mapping is written outside tr,
                                                ' so a rollback of this branch does not undo it.
                                                Conction_DB.OprationDB("insert into Mains_proc_id(proc_id,Main_proc_id) values(" & DataBase_Ro("proc_id") & "," & Main_proc_id & ")")

                                            ElseIf Ro("UpdateProcess") = "u" Then
                                                Main_proc_id = Max_proc_id
                                            End If
                                            Sql_Select_DataBase = "SELECT * FROM Inv_Sub where proc_id=" & Convert.ToString(DataBase_Ro("proc_id"))
                                            DT_DataBase_Sub = New DataTable
                                            If Inv_Con.State = ConnectionState.Closed Then
                                                Inv_Con.Open()
                                            End If
                                            ' The lines are read from the local database through
                                            ' Inv_Con, outside tr, under the local proc_id.
                                            DT_DataBase_Sub = Conction_DB.Fill_DataTable_Transction(Sql_Select_DataBase, Inv_Con)


                                            For Each DataBase_Ro_Sub As DataRow In DT_DataBase_Sub.Rows
                                                Application.DoEvents()
                                                cmd_DataBase_Sub.Parameters.Clear()
                                                cmd_DataBase_Sub.Parameters.Add("@proc_id", SqlDbType.Int).Value = Main_proc_id
                                                cmd_DataBase_Sub.Parameters.Add("@proc_type", SqlDbType.Int).Value = DataBase_Ro_Sub("proc_type")
                                                cmd_DataBase_Sub.Parameters.Add("@currency_from", SqlDbType.Int).Value = DataBase_Ro_Sub("currency_from")
                                                cmd_DataBase_Sub.Parameters.Add("@unit", SqlDbType.Int).Value = DataBase_Ro_Sub("unit")
                                                cmd_DataBase_Sub.Parameters.Add("@Val", SqlDbType.Float).Value = DataBase_Ro_Sub("Val")
                                                cmd_DataBase_Sub.Parameters.Add("@val1", SqlDbType.Float).Value = DataBase_Ro_Sub("val1")
                                                cmd_DataBase_Sub.Parameters.Add("@exchange_price", SqlDbType.Float).Value = DataBase_Ro_Sub("exchange_price")
                                                cmd_DataBase_Sub.Parameters.Add("@expire_date", SqlDbType.DateTime).Value = DataBase_Ro_Sub("expire_date")
                                                cmd_DataBase_Sub.Parameters.Add("@taxperc", SqlDbType.Float).Value = DataBase_Ro_Sub("taxperc")
                                                cmd_DataBase_Sub.Parameters.Add("@taxval", SqlDbType.Float).Value = DataBase_Ro_Sub("taxval")
                                                cmd_DataBase_Sub.Parameters.Add("@discount", SqlDbType.Float).Value = DataBase_Ro_Sub("discount")
                                                cmd_DataBase_Sub.Parameters.Add("@New_Sal_price", SqlDbType.Float).Value = DataBase_Ro_Sub("New_Sal_price")
                                                cmd_DataBase_Sub.Parameters.Add("@P_Tax2_Rate", SqlDbType.Float).Value = DataBase_Ro_Sub("P_Tax2_Rate")
                                                cmd_DataBase_Sub.ExecuteNonQuery()
                                            Next
                                            Dim Res_id As Integer = 0
                                            If Convert.ToInt32(DataBase_Ro("Doc_No")) = 3 Or Convert.ToInt32(DataBase_Ro("Doc_No")) = 5 Then
                                                Res_id = DataBase_Ro("purch_rest_id")
                                            Else
                                                Res_id = DataBase_Ro("sale_rest_id")
                                            End If
                                            Sql_Select_DataBase = "SELECT * FROM Restrictions where id=" & Convert.ToString(Res_id) & " and branch=" & DataBase_Ro("branch")
                                            If Inv_Con.State = ConnectionState.Closed Then
                                                Inv_Con.Open()
                                            End If
                                            ' The local entry is found through the invoice's own
                                            ' branch, and the copy is written under Inv_Rest_id,
                                            ' as in Syn_Inv.
                                            DT_Rest = Conction_DB.Fill_DataTable(Sql_Select_DataBase, Inv_Con)

                                            For Each DT_Rest_Ro As DataRow In DT_Rest.Rows
                                                Application.DoEvents()
                                                cmd_DataBase_Rest.Parameters.Clear()
                                                cmd_DataBase_Rest.Parameters.Add("@id", SqlDbType.Int).Value = Inv_Rest_id
                                                cmd_DataBase_Rest.Parameters.Add("@date", SqlDbType.DateTime).Value = DT_Rest_Ro("date")
                                                cmd_DataBase_Rest.Parameters.Add("@doc_no", SqlDbType.Int).Value = DT_Rest_Ro("doc_no")
                                                cmd_DataBase_Rest.Parameters.Add("@type", SqlDbType.Int).Value = DT_Rest_Ro("type")
                                                cmd_DataBase_Rest.Parameters.Add("@state", SqlDbType.Int).Value = DT_Rest_Ro("state")
                                                cmd_DataBase_Rest.Parameters.Add("@notes", SqlDbType.NVarChar).Value = DT_Rest_Ro("notes")
                                                cmd_DataBase_Rest.Parameters.Add("@branch", SqlDbType.Int).Value = DT_Rest_Ro("branch")
                                                cmd_DataBase_Rest.ExecuteNonQuery()

                                                Sql_Select_DataBase = "SELECT * FROM Restrictions_Sub where res_id=" & Convert.ToString(Res_id) & " and branch=" & DT_Rest_Ro("branch")
                                                If Inv_Con.State = ConnectionState.Closed Then
                                                    Inv_Con.Open()
                                                End If
                                                DT_Rest_Sub = Conction_DB.Fill_DataTable(Sql_Select_DataBase, Inv_Con)
                                                For Each DT_Rest_Sub_Ro As DataRow In DT_Rest_Sub.Rows
                                                    Application.DoEvents()
                                                    cmd_DataBase_RestSub.Parameters.Clear()
                                                    cmd_DataBase_RestSub.Parameters.Add("@res_id", SqlDbType.Int).Value = Convert.ToInt32(Inv_Rest_id)
                                                    cmd_DataBase_RestSub.Parameters.Add("@dept", SqlDbType.Float).Value = Convert.ToDecimal(DT_Rest_Sub_Ro("dept"))
                                                    cmd_DataBase_RestSub.Parameters.Add("@credit", SqlDbType.Float).Value = Convert.ToDecimal(DT_Rest_Sub_Ro("credit"))
                                                    cmd_DataBase_RestSub.Parameters.Add("@acc_no", SqlDbType.Int).Value = Convert.ToInt32(DT_Rest_Sub_Ro("acc_no"))
                                                    cmd_DataBase_RestSub.Parameters.Add("@notes", SqlDbType.NVarChar).Value = DT_Rest_Sub_Ro("notes")
                                                    cmd_DataBase_RestSub.Parameters.Add("@branch", SqlDbType.Int).Value = Convert.ToInt32(DT_Rest_Sub_Ro("branch"))
                                                    cmd_DataBase_RestSub.ExecuteNonQuery()
                                                Next
                                            Next

                                        Next
                                    Else
                                        If Ro("UpdateProcess") = "d" Then
                                            Dim sql_restsub As String = "delete Restrictions_Sub   " & _
                                            " where  res_id in (select (case when i.purch_rest_id>0   " & _
                                            " then i.purch_rest_id   " & _
                                            "else i.sale_rest_id end)   " & _
                                            "from inv i  " & _
                                            "where i.proc_id=" & Max_proc_id & "  ) " & _
                                            " and branch in (select branch from inv where proc_id=" & Max_proc_id & ") "
                                            Dim sql_rest As String = "delete Restrictions   " & _
                                            " where  id In (Select (Case When i.purch_rest_id>0  " & _
                                            " then i.purch_rest_id  " & _
                                            " Else i.sale_rest_id end)  " & _
                                            " from inv i " & _
                                            " where i.proc_id=" & Max_proc_id & "  ) " & _
                                            " and branch in (select branch from inv where proc_id=" & Max_proc_id & ") "
                                            Conction_DB.OprationDB(sql_restsub & ";" & sql_rest & ";delete Inv_Sub where proc_id=" & Max_proc_id & "; delete inv where proc_id=" & Max_proc_id & "  ;", Bkcon1, tr)
                                        End If
                                    End If
                                Else
                                    ' Rows skipped for this branch stay in Inv_Temp and are
                                    ' offered again to the same branch on the next pass.
                                    Rows_Skipped.Add(Ro)
                                End If
                            Next
                            tr.Commit()
                            ' Removes only this branch's queue rows that were pushed, and only
                            ' after this branch's commit.
                            For Each Ro As DataRow In DT.Rows

                                ' Deletion is by proc_id through OprationDB's default path,
                                ' outside tr, and covers only rows read for this branch in this
                                ' pass.
                                If Not Rows_Skipped.Contains(Ro) Then Conction_DB.OprationDB("delete From Inv_Temp where proc_id=" & Ro("proc_id"))
                            Next
                        Catch ex As Exception
                            ' The error is dropped with no message or tip, and the loop moves on
                            ' to the next branch in the same pass.
                            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
                        Finally
                            ' Both connections are closed for every branch, unlike Syn_Inv, which
                            ' keeps Bkcon open between passes.
                            If Bkcon.State = ConnectionState.Open Then
                                Bkcon.Close()

                            End If
                            If Bkcon1.State = ConnectionState.Open Then
                                Bkcon1.Close()
                            End If
                        End Try

                    End If
                End If
            Next
            ' This wait is in minutes, with the same Integer limit as in Syn_Inv, and it adds to
            ' the fixed wait at the top of the loop.
            System.Threading.Thread.Sleep(Time_Syn_Data * 60 * 1000)
        End While
    End Function

End Class
