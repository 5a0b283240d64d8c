Imports System.IO
Imports System.Threading
''' <summary>
''' Keeps two shared connection strings, path and Bkuppath, filled from the last line of a primary
''' and a backup text file beside the executable. Each is kept only when a test SqlConnection with
''' it opens, and is set to "" otherwise. Onse_Run_Chk_Conction_DB does one pass, with Read_Conction
''' loading each file and Can_Connect testing it. Run_Chk_Conction_DB repeats that pass on a
''' background thread while Is_Run stays True, so callers set Is_Run before starting it and clear it
''' to stop.
''' </summary>
Public Class Check_Connect_DB
    Private Shared Con As New Conction_DB
    Private Shared cc As New Encrypt
    Private Shared Chk_Conction_DB As Thread
    Private Shared sql_path As String = Application.StartupPath & "\Connction_txt.txt"
    Private Shared sql_Bkup_path As String = Application.StartupPath & "\Beakup_Connction.txt"
    Private Shared objStreamReader As StreamReader
    Private Shared strBkupLine As String = String.Empty
    Private Shared strLine As String = String.Empty
    Private Shared Creat_Beakup_Path As Boolean = False
    Public Shared Bkuppath As String = ""
    Public Shared path As String = ""
    ''' <summary>
    ''' Read by the loop in Run_Chk_Conction_DB after each pass; setting it False through Is_Run
    ''' ends the thread once the current pass finishes.
    ''' </summary>
    Private Shared Run_Thread As Boolean = False

    Public Shared Property Is_Run() As Boolean
        Get
            Return Run_Thread
        End Get
        Set(ByVal value As Boolean)
            Run_Thread = value
        End Set
    End Property
    Public Shared Function IsAvailable_NetWork() As Boolean
        Return My.Computer.Network.IsAvailable
    End Function
    ''' <summary>
    ''' Starts the thread Chk_Conction_DB, which repeats the one-shot check every five seconds while
    ''' Is_Run is set.
    ''' </summary>
    Public Shared Sub Run_Chk_Conction_DB()
        ' Blocks a second checker thread while one is alive; a finished thread is replaced by a
        ' new one.
        If Chk_Conction_DB IsNot Nothing AndAlso Chk_Conction_DB.IsAlive Then Return
        Chk_Conction_DB = New Thread(Sub()
                                         ' Do...Loop While runs one pass even when Is_Run is
                                         ' False, so a call with Is_Run False gives a single
                                         ' asynchronous check.
                                         Do
                                             Onse_Run_Chk_Conction_DB()
                                             If Run_Thread Then Thread.Sleep(5000)
                                         Loop While Run_Thread
                                     End Sub)
        ' As a background thread it does not keep the process alive on exit.
        Chk_Conction_DB.IsBackground = True
        Chk_Conction_DB.Start()
    End Sub

    ''' <summary>
    ''' Reads the connection strings of Connction_txt.txt and Beakup_Connction.txt into path and
    ''' Bkuppath; each is left "" when its file is missing or its server does not accept it.
    ''' </summary>
    Public Shared Sub Onse_Run_Chk_Conction_DB()
        strLine = Read_Conction("Connction_txt", sql_path)
        path = If(Can_Connect(strLine), strLine, "")
        strBkupLine = Read_Conction("Beakup_Connction", sql_Bkup_path)
        ' The backup string is tested separately, so the backup can stay usable when the primary
        ' fails.
        Bkuppath = If(Can_Connect(strBkupLine), strBkupLine, "")
    End Sub

    Private Shared Function Read_Conction(ByVal name As String, ByVal file_path As String) As String
        Dim line As String = ""
        Try
            cc.Decrypt(name)
            objStreamReader = New StreamReader(file_path)
            Dim l As String = objStreamReader.ReadLine
            ' Only the last line survives: a file holding "a" then "b" yields "b", and an empty
            ' file yields "".
            Do Until l Is Nothing
                line = l
                l = objStreamReader.ReadLine
            Loop
            objStreamReader.Close()
            cc.ah(name)
        Catch ex As Exception
            ' Any failure, such as a missing file, gives "", which Can_Connect then rejects.
            line = ""
        End Try
        Return line
    End Function

    Private Shared Function Can_Connect(ByVal con_str As String) As Boolean
        ' Blank strings fail here without a connection attempt.
        If con_str.Trim.Length = 0 Then Return False
        Try
            ' Opening is the test itself: success means the server accepted the string, and Using
            ' closes the connection at once. A malformed string or an unreachable server lands in
            ' the Catch.
            Using c As New SqlClient.SqlConnection(con_str)
                c.Open()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
