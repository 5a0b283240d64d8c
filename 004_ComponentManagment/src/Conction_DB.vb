Imports System.Data.SqlClient
Imports System.Xml

''' <summary>
''' Reads connection settings from an XML file once, builds one connection string and opens four
''' separate connections from it; the helper methods run SQL text either on one of those connections
''' or on a connection and transaction the caller passes in. The command, reader, adapter and table
''' fields are shared by every call on an instance, so each call replaces the objects a previous
''' call left there.
''' </summary>
Public Class Conction_DB
    Public Connction_String As String = ""
    Public con As New SqlConnection
    Public da As New SqlDataAdapter
    Public DataTable As New DataTable
    Public cmd As New SqlCommand
    Public dr As SqlDataReader
    ''' <summary>
    ''' The con1 set is used by OprationDB, the single-argument Fill_DataTable, Max_ID, Min_ID,
    ''' Max_Next_ID, Get_Colum_One_Val, Get_Colum_Sum and the fallback path of Fun_Get_on.
    ''' </summary>
    Public con1 As New SqlConnection
    Public da1 As New SqlDataAdapter
    Public DataTable1 As New DataTable
    Public cmd1 As New SqlCommand
    Public dr1 As SqlDataReader
    ''' <summary>
    ''' The con2 set is used only by Fill_DataTable_1, which the count helpers call when no
    ''' connection is passed.
    ''' </summary>
    Public con2 As New SqlConnection
    Public da2 As New SqlDataAdapter
    Public DataTable2 As New DataTable
    Public cmd2 As New SqlCommand
    Public dr2 As SqlDataReader
    ''' <summary>
    ''' The con_syn set is used only by Fill_DataTable_Syn.
    ''' </summary>
    Public con_syn As New SqlConnection
    Public da_syn As New SqlDataAdapter
    Public DataTable_syn As New DataTable
    Public cmd_syn As New SqlCommand
    Public dr_syn As SqlDataReader
    Public c As SqlConnection

    Public Bak_path As String = ""
    Public Bak_Con As New SqlConnection

    Dim cc As New Encrypt()
    ''' <summary>
    ''' Filled by the constructor from matching child elements of the XML file; an element that is
    ''' absent leaves the default.
    ''' </summary>
    Public PC_Name_Local As String = ""
    Public Server_Name As String = ""
    Public DB_Name As String = ""
    Public User_Name As String = ""
    Public Passowrd As String = ""
    Public islocaldb As Boolean = False
    Public localdb As String = ""

    ''' <summary>
    ''' LocalSqlPath.xml is a relative path, so it resolves against the process's current directory;
    ''' FileShare.ReadWrite lets another process keep the file open for writing while it is read. A
    ''' missing file throws, and so does a file without a /SharedSV element, because the empty node
    ''' list yields Nothing at index 0.
    ''' </summary>
    Sub New()
        Dim doc As New XmlDocument
        Dim nodes As XmlNodeList = Nothing
        Using fs As New System.IO.FileStream("LocalSqlPath.xml", System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)

            doc.Load(fs)
        End Using
        nodes = doc.SelectNodes("/SharedSV")(0).ChildNodes
        ' Unknown element names are ignored; if a name repeats, the last one read wins.
        For i = 0 To nodes.Count - 1
            If nodes(i).Name = "PC_Name" Then
                PC_Name_Local = nodes(i).InnerText

            ElseIf nodes(i).Name = "Server_Name" Then
                Server_Name = nodes(i).InnerText
            ElseIf nodes(i).Name = "DB_Name" Then
                DB_Name = nodes(i).InnerText
            ElseIf nodes(i).Name = "User_Name" Then
                User_Name = nodes(i).InnerText
            ElseIf nodes(i).Name = "Passowrd" Then
                Passowrd = nodes(i).InnerText

            ElseIf nodes(i).Name = "islocaldb" Then
                ' The text must parse as an integer or this throws; the integer is turned back
                ' into text and then implicitly into a Boolean, so "0" gives False and "1" (or any
                ' other integer) gives True.
                islocaldb = Convert.ToString(Convert.ToInt32(nodes(i).InnerText))
            ElseIf nodes(i).Name = "localdb" Then
                localdb = nodes(i).InnerText
            End If

        Next

        ' SQL Server authentication against the instance PC_Name_Local\Server_Name; for example
        ' PC1 and SQLEXPRESS give server=PC1\SQLEXPRESS. The values are concatenated without
        ' escaping.
        If Not islocaldb Then
            Connction_String = "server=" & PC_Name_Local & "\" & Server_Name & " ;database=" & DB_Name & "  ;trusted_connection=False ; User ID = " & User_Name + "  ;Password= " & Passowrd + " "

        Else
            ' LocalDB attaches the database file named by localdb from the application's startup
            ' folder and uses Windows authentication.
            Connction_String = "Data Source=(LocalDB)\MSSQLLocalDB;AttachDbFilename=" + Application.StartupPath + "\" + localdb + ";Integrated Security=True;Connect Timeout=30"


        End If

        ' Each connection is a separate object on the same string, so the helper families that use
        ' them do not disturb each other's open state.
        con = New SqlConnection(Connction_String)
        con1 = New SqlConnection(Connction_String)
        con2 = New SqlConnection(Connction_String)
        con_syn = New SqlConnection(Connction_String)

    End Sub

    ''' <summary>
    ''' With db_con the command runs on it as given: it is neither opened nor closed, so the caller
    ''' must open it, and tr must belong to it. Without db_con, con1 is closed if open, reopened and
    ''' closed again; if ExecuteNonQuery throws, con1 stays open until the next call closes it
    ''' first.
    ''' </summary>
    Public Sub OprationDB(ByVal sql As String, Optional ByRef db_con As SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing)
        If Not IsNothing(db_con) Then
            cmd1 = New SqlCommand(sql, db_con, tr)
            cmd1.ExecuteNonQuery()
        Else
            If con1.State = ConnectionState.Open Then con1.Close()
            con1.Open()
            cmd1 = New SqlCommand(sql, con1, tr)
            cmd1.ExecuteNonQuery()
            con1.Close()
        End If


    End Sub
    ''' <summary>
    ''' Opens con1 only when it is Closed; on any error it closes con1 and rethrows the original
    ''' exception. The returned table is also kept in DataTable1, which the next call replaces.
    ''' </summary>
    Public Function Fill_DataTable(ByVal sql As String) As DataTable
        da1 = New SqlDataAdapter(sql, con1)
        DataTable1 = New DataTable
        Try
            If con1.State = ConnectionState.Closed Then con1.Open()
            da1.Fill(DataTable1)
            con1.Close()
            da1.Dispose()
        Catch ex As Exception
            con1.Close()
            Throw
        End Try

        Return DataTable1
    End Function
    ''' <summary>
    ''' Uses its own connection, disposed by the Using blocks, and touches no shared field; an error
    ''' is rethrown as a new Exception whose message is prefixed and whose InnerException is the
    ''' original.
    ''' </summary>
    Public Function Fill_DataTable(ByVal Sql_Query As String, ByVal P_ConnectionString As String) As DataTable
        Dim dt As New DataTable()


        Using c As New SqlConnection(P_ConnectionString)
            Using cmd As New SqlCommand(Sql_Query, c)

                Try
                    c.Open()
                    Using da As New SqlDataAdapter(cmd)

                        da.Fill(dt)

                    End Using
                Catch ex As Exception

                    Throw New Exception("Failed to fill DataTable: " & ex.Message, ex)
                Finally

                End Try

            End Using

        End Using

        Return dt
    End Function

    ''' <summary>
    ''' An Open failure is swallowed, but SqlDataAdapter.Fill opens a closed connection itself, so
    ''' the same error resurfaces from Fill. If Fill throws after a successful Open, con2 stays open
    ''' until the next call closes it at the start.
    ''' </summary>
    Public Function Fill_DataTable_1(ByVal sql As String) As DataTable

        If con2.State = ConnectionState.Open Then con2.Close()
        Try
            con2.Open()
        Catch ex As Exception

        End Try
        da2 = New SqlDataAdapter(sql, con2)
        DataTable2 = New DataTable
        da2.Fill(DataTable2)
        con2.Close()
        da2.Dispose()
        Return DataTable2
    End Function
    ''' <summary>
    ''' Works the same way as Fill_DataTable_1, but on con_syn and its own fields.
    ''' </summary>
    Public Function Fill_DataTable_Syn(ByVal sql As String) As DataTable


        If con_syn.State = ConnectionState.Open Then con_syn.Close()
        Try
            con_syn.Open()
        Catch ex As Exception

        End Try
        da_syn = New SqlDataAdapter(sql, con_syn)
        DataTable_syn = New DataTable
        da_syn.Fill(DataTable_syn)
        con_syn.Close()
        da_syn.Dispose()
        Return DataTable_syn
    End Function
    ''' <summary>
    ''' Rcon is always closed and reopened first and is closed at the end, even if the caller had it
    ''' open. Closing a connection rolls back a pending transaction on it, so Rcon must not be a
    ''' connection in the middle of a transaction.
    ''' </summary>
    Public Function Fill_DataTable(ByVal sql As String, ByVal Rcon As SqlConnection) As DataTable
        If Rcon.State = ConnectionState.Open Then Rcon.Close()
        Rcon.Open()
        da1.Dispose()
        da1 = New SqlDataAdapter(sql, Rcon)
        DataTable1 = New DataTable
        da1.Fill(DataTable1)
        Rcon.Close()
        Return DataTable1
    End Function
    ''' <summary>
    ''' db_con is used in whatever state it is in: Fill opens a closed connection and closes it
    ''' again, and leaves an open one open. tr is attached only when it is supplied.
    ''' </summary>
    Public Function Fill_DataTable_Transction(ByVal SQL As String, ByRef db_con As SqlConnection, Optional ByRef tr As SqlTransaction = Nothing) As DataTable


        Dim dt As DataTable = New DataTable()

        Try
            Using cmd As SqlCommand = New SqlCommand()
                cmd.Connection = db_con
                cmd.CommandText = SQL
                If Not IsNothing(tr) Then
                    cmd.Transaction = tr
                End If
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            Throw
        End Try

        Return dt

    End Function
    ''' <summary>
    ''' Cond is appended after "where 1=1", so it must start with " and ". Returns the maximum
    ''' itself, not the next value; with no rows MAX is NULL, which converts to an empty string, so
    ''' the default 1 is returned. For example, a maximum of 41 returns 41.
    ''' </summary>
    Function Max_ID(ByVal Cull As String, ByVal Table_Name As String, Optional ByRef Cond As String = " ", Optional ByRef db_con As SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing) As Integer
        Dim maxValue As Integer = 1
        If Not IsNothing(db_con) Then

            Try
                ' A connection allows only one open reader at a time, so any previous reader is
                ' closed; the empty Catch covers the first call, when dr1 is still Nothing.
                If dr1.IsClosed = False Then dr1.Close()
            Catch ex As Exception

            End Try
            cmd1 = New SqlCommand("select max(" & Cull & ") " & Cull & " from " & Table_Name & " where 1=1 " & Cond, db_con, tr)
            dr1 = cmd1.ExecuteReader
            If dr1.Read Then

                If Convert.ToString(dr1(Cull)).Length > 0 Then maxValue = Convert.ToInt32(dr1(Cull))
            End If
        Else
            ' On this path con1 is reopened but left open after the reader closes; the next caller
            ' that checks its state closes it.
            If con1.State = ConnectionState.Open Then con1.Close()
            con1.Open()
            cmd1 = New SqlCommand("select max(" & Cull & ") " & Cull & " from " & Table_Name & " where 1=1 " & Cond, con1)
            dr1 = cmd1.ExecuteReader
            If dr1.Read Then
                If Convert.ToString(dr1(Cull)).Length > 0 Then maxValue = Convert.ToInt32(dr1(Cull))
            End If
        End If
        dr1.Close()
        Return maxValue


    End Function
    ''' <summary>
    ''' Unlike Max_ID, Cond follows the table name directly, so it must carry its own "where". A
    ''' NULL minimum leaves the function's default of 0.
    ''' </summary>
    Function Min_ID(ByVal Cull As String, ByVal Table_Name As String, Optional ByRef Cond As String = " ", Optional ByRef db_con As SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing) As Integer
        If Not IsNothing(db_con) Then
            cmd1 = New SqlCommand("select min(" & Cull & ") " & Cull & " from " & Table_Name & " " & Cond, db_con, tr)
            dr1 = cmd1.ExecuteReader
            If dr1.Read AndAlso Not IsDBNull(dr1(Cull)) Then
                Min_ID = Convert.ToInt32(dr1(Cull))
            End If
        Else
            If con1.State = ConnectionState.Open Then con1.Close()
            con1.Open()
            cmd1 = New SqlCommand("select min(" & Cull & ") " & Cull & " from " & Table_Name & " " & Cond, con1)
            dr1 = cmd1.ExecuteReader
            If dr1.Read AndAlso Not IsDBNull(dr1(Cull)) Then
                Min_ID = Convert.ToInt32(dr1(Cull))
            End If
        End If
        dr1.Close()
        Return Min_ID


    End Function
    ''' <summary>
    ''' No return type is declared, so the Long is returned as an Object. MAX without GROUP BY
    ''' always yields one row: a maximum of 41 returns 42, and NULL (an empty table) returns 1.
    ''' </summary>
    Function Max_Next_ID(ByVal Cull As String, ByVal Table_Name As String, Optional ByRef Cond As String = " ", Optional ByRef db_con As SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing)
        Dim nextId As Long
        If Not IsNothing(db_con) Then
            cmd1 = New SqlCommand("select max(" & Cull & ") " & Cull & " from " & Table_Name & " where 1=1 " & Cond, db_con, tr)
            dr1 = cmd1.ExecuteReader
            If dr1.Read Then
                If Not IsDBNull(dr1(Cull & "")) Then

                    nextId = dr1(Cull & "") + 1
                Else
                    nextId = 1
                End If
            End If
        Else
            If con1.State = ConnectionState.Open Then con1.Close()
            con1.Open()
            cmd1 = New SqlCommand("select max( " & Cull & " ) " & Cull & " from " & Table_Name & " where 1=1 " & Cond, con1)
            dr1 = cmd1.ExecuteReader
            If dr1.Read Then
                If Not IsDBNull(dr1(Cull)) Then

                    nextId = dr1(Cull) + 1
                Else
                    nextId = 1

                End If
            End If
        End If
        dr1.Close()
        Return nextId
    End Function

    ''' <summary>
    ''' A condition that does not already begin with AND gets " and " prefixed, so "x=1" becomes "
    ''' and x=1" and "and x=1" is kept. The check reads the first three characters, so a trimmed
    ''' condition shorter than three characters throws from Substring. The query goes through
    ''' Fill_DataTable_Transction when a connection is passed, or through con2 otherwise.
    ''' </summary>
    Public Function Get_Colum_Count(ByVal Cull As String, ByVal Table_Name As String, Optional condations As String = "", Optional ByRef db_con As SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing) As Integer
        If Functions.Is_ValueHave(condations.Trim()) Then
            If condations.Trim().Substring(0, 3).ToUpper().Trim() <> "AND" Then condations = " and " & condations
        End If
        DataTable = New DataTable
        If Not IsNothing(db_con) Then
            DataTable = Fill_DataTable_Transction("select count(  " & Cull & ") " & Cull & " from " & Table_Name & " where 1=1 " & condations, db_con, tr)

        Else
            DataTable = Fill_DataTable_1("select count(  " & Cull & ") " & Cull & " from " & Table_Name & " where 1=1 " & condations)

        End If
        If DataTable.Rows.Count > 0 Then
            Return Convert.ToInt32(DataTable.Rows(0)(0))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' The count is read by position, so the literal alias Cull in the query does not matter.
    ''' </summary>
    Public Function Get_Colum_Count_distinct(ByVal Cull As String, ByVal Table_Name As String, Optional condations As String = "", Optional ByRef db_con As SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing) As Integer
        If Functions.Is_ValueHave(condations.Trim()) Then
            If condations.Trim().Substring(0, 3).ToUpper().Trim() <> "AND" Then condations = " and " & condations
        End If
        DataTable = New DataTable
        If Not IsNothing(db_con) Then
            DataTable = Fill_DataTable_Transction("select count(distinct " & Cull & ")   Cull   from " & Table_Name & " where 1=1 " & condations, db_con, tr)

        Else
            DataTable = Fill_DataTable_1("select count(distinct " & Cull & ")   Cull   from " & Table_Name & " where 1=1 " & condations)

        End If
        If DataTable.Rows.Count > 0 Then
            Return Convert.ToInt32(DataTable.Rows(0)(0))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Unlike the count helpers, " and " is always prefixed here. ExecuteScalar returns the first
    ''' column of the first row; any exception, including a NULL that CStr cannot convert, returns
    ''' "". con1 is opened if needed and left open.
    ''' </summary>
    Public Function Get_Colum_One_Val(Cull As String, Table_Name As String, Optional condations As String = "", Optional ByRef db_con As SqlConnection = Nothing, Optional ByVal tr As SqlTransaction = Nothing) As String
        If Functions.Is_ValueHave(condations) Then
            condations = " and " & condations
        End If
        Dim sql As String = "select " & Cull & " from " & Table_Name & " where 1=1 " & condations

        Dim ret As String
        Try
            If db_con Is Nothing Then
                cmd1 = New SqlCommand(sql, con1)
                If con1.State = ConnectionState.Closed Then con1.Open()
                ret = CStr(cmd1.ExecuteScalar)
            Else

                cmd1 = New SqlCommand(sql, db_con, tr)

                ret = CStr(cmd1.ExecuteScalar)


            End If



        Catch ex As Exception
            ret = ""
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' The query selects Cull as written, so a sum is returned only when Cull is itself an
    ''' aggregate such as sum(Amount); otherwise the first row's value is returned. A NULL value or
    ''' any error gives 0.
    ''' </summary>
    Public Function Get_Colum_Sum(ByVal Cull As String, ByVal Table_Name As String, Optional condations As String = "", Optional ByRef db_con As SqlConnection = Nothing, Optional ByVal tr As SqlTransaction = Nothing) As Decimal

        If Functions.Is_ValueHave(condations) Then

            condations = " and " & condations
        End If

        Dim sql As String = "select " & Cull & " from " & Table_Name & " where 1=1 " & condations

        Dim ret As Decimal
        Try
            If db_con Is Nothing Then
                cmd1 = New SqlCommand(sql, con1)
                If con1.State = ConnectionState.Closed Then con1.Open()
                ret = cmd1.ExecuteScalar

            Else
                cmd1 = New SqlCommand(sql, db_con, tr)
                ret = cmd1.ExecuteScalar

            End If



        Catch ex As Exception
            ret = 0
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' row(Cull) looks the result column up by name, so Cull must be one column name. Rows holding
    ''' 3, 7 and 9 build ",3,7,9", and the leading comma is dropped to give "3,7,9"; a NULL gives an
    ''' empty entry, as in "3,,9", and no rows gives "".
    ''' </summary>
    Public Function Get_Colums_AS_String_1(ByVal Cull As String, ByVal Table_Name As String, Optional condations As String = "") As String
        Dim buff As String = String.Empty
        If Functions.Is_ValueHave(condations) Then
            condations = " and " & condations
        End If
        DataTable = New DataTable
        DataTable = Fill_DataTable("select " & Cull & " from " & Table_Name & " where 1=1 " & condations)
        For Each row As DataRow In DataTable.Rows
            buff = buff & "," & (Convert.ToString(row(Cull)))

        Next
        If buff.Length > 0 Then buff = buff.Substring(1, buff.Length - 1)
        If DataTable.Rows.Count > 0 Then
            Return buff
        End If
        Return ""
    End Function

    ''' <summary>
    ''' condations is appended unchanged, so it needs its own leading "and". db_con is ByRef, so a
    ''' caller that passed a Nothing variable gets con1 back in it. The connection is closed at the
    ''' end even if the caller supplied it open; a NULL value or no row returns "".
    ''' </summary>
    Public Function Fun_Get_on(ByVal Cull As String, ByVal Table_Name As String, Optional condations As String = "", Optional ByRef db_con As SqlConnection = Nothing) As String

        Dim sql As String = "select " & Cull & "  from " & Table_Name & " where 1=1 " & condations
        Dim ret As Object = Nothing
        Try
            If dr1.IsClosed = False Then dr1.Close()
        Catch ex As Exception

        End Try
        If IsNothing(db_con) Then db_con = con1
        If db_con.State = ConnectionState.Closed Then db_con.Open()
        cmd1 = New SqlCommand(sql, db_con)
        dr1 = cmd1.ExecuteReader
        If dr1.Read Then
            If Not IsDBNull(dr1(0)) Then ret = dr1(0) Else ret = ""
        End If
        dr1.Close()
        db_con.Close()
        Return Convert.ToString(ret)
    End Function

End Class
