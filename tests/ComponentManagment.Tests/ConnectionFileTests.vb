Imports System.IO

''' <summary>The protected connection files beside the program: Encrypt, NConnction_DB and Check_Connect_DB.</summary>
Public Class ConnectionFileTests
    Implements IDisposable

    ''' <summary>
    ''' Builds the same StartupPath-relative path as Encrypt's File_Path, so the tests read and
    ''' write the very files the classes under test use.
    ''' </summary>
    Private Shared Function FilePath(ByVal name As String) As String
        Return Path.Combine(Application.StartupPath, name & ".txt")
    End Function

    ''' <summary>Writes a connection file as an installer would: plain text, then protected.</summary>
    Private Shared Sub WriteProtected(ByVal name As String, ByVal text As String)
        File.WriteAllText(FilePath(name), text)
        ' The file has no marker yet, so ah replaces the plain text with Marker plus the protected
        ' Base64, as the installer leaves it.
        Call New Encrypt().ah(name)
    End Sub

    ''' <summary>A login to the server that LocalSqlPath.xml names, with the given password.</summary>
    Private Shared Function Login(ByVal password As String) As String
        Dim c As New Conction_DB
        Return "Server=" & c.PC_Name_Local & "\" & c.Server_Name & ";Database=master;User ID=" & c.User_Name & ";Password=" & password & ";Connect Timeout=5"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The repeating check keeps going while Is_Run is set, so clearing it here lets a loop
        ' started by a test stop afterwards.
        Check_Connect_DB.Is_Run = False
        ' Removes every file these tests write; File.Delete does not throw for a file that is
        ' already gone.
        For Each n In {"Connction_txt", "Beakup_Connction", "Probe_Connction"}
            File.Delete(FilePath(n))
        Next
    End Sub

    <Fact>
    Public Sub Encrypt_Protects_And_Restores_The_File()
        Dim enc As New Encrypt
        Dim text = "first line" & vbCrLf & "Server=x;Password=secret"
        WriteProtected("Probe_Connction", text)
        Dim hidden = File.ReadAllText(FilePath("Probe_Connction"))
        Assert.DoesNotContain("secret", hidden)
        ' A second ah sees the marker and returns, so the protected file must stay byte for byte
        ' the same.
        enc.ah("Probe_Connction")
        Assert.Equal(hidden, File.ReadAllText(FilePath("Probe_Connction")))
        enc.Decrypt("Probe_Connction")
        Assert.Equal(text, File.ReadAllText(FilePath("Probe_Connction")))
        ' Decrypt on a plain file finds no marker and returns, so decrypting twice leaves the text
        ' unchanged.
        enc.Decrypt("Probe_Connction")
        Assert.Equal(text, File.ReadAllText(FilePath("Probe_Connction")))
    End Sub

    <Fact>
    Public Sub NConnction_DB_Reads_The_Last_Line_And_Leaves_The_File_Protected()
        WriteProtected("Connction_txt", "Server=old;Database=a" & vbLf & "Server=new;Database=b")
        Dim n As New NConnction_DB
        ' Of the two lines, only the one after the line feed becomes the connection string.
        Assert.Equal("Server=new;Database=b", n.path)
        Assert.Equal(n.path, n.con.ConnectionString)
        ' Reading the file must not leave it in plain text: afterwards the new server name is no
        ' longer readable in it.
        Assert.DoesNotContain("Server=new", File.ReadAllText(FilePath("Connction_txt")))
    End Sub

    <Fact>
    Public Sub One_Shot_Check_Keeps_Only_Connections_That_Open()
        WriteProtected("Connction_txt", Login(New Conction_DB().Passowrd))
        WriteProtected("Beakup_Connction", Login("wrong-password"))
        ' One pass tries both files: the main login opens and is kept, while the wrong password
        ' empties Bkuppath.
        Check_Connect_DB.Onse_Run_Chk_Conction_DB()
        Assert.Equal(Login(New Conction_DB().Passowrd), Check_Connect_DB.path)
        Assert.Equal("", Check_Connect_DB.Bkuppath)
        Assert.DoesNotContain("Password", File.ReadAllText(FilePath("Connction_txt")))

        ' With the main file gone, the same one-shot check leaves path empty.
        File.Delete(FilePath("Connction_txt"))
        Check_Connect_DB.Onse_Run_Chk_Conction_DB()
        Assert.Equal("", Check_Connect_DB.path)
    End Sub

    <Fact>
    Public Sub Running_Check_Repeats_While_Is_Run_Is_Set()
        WriteProtected("Connction_txt", Login(New Conction_DB().Passowrd))
        ' Emptying path first means the wait below ends only when the running check itself sets
        ' it.
        Check_Connect_DB.path = ""
        Check_Connect_DB.Is_Run = True
        Check_Connect_DB.Run_Chk_Conction_DB()
        ' One 20-second deadline covers both waits, so a check that never repeats fails the test
        ' instead of hanging.
        Dim until = Now.AddSeconds(20)
        While Check_Connect_DB.path = "" AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        Assert.NotEqual("", Check_Connect_DB.path)
        ' A bad password written while the loop runs must make a later pass clear path, which
        ' shows the check repeats.
        WriteProtected("Connction_txt", Login("wrong-password"))
        While Check_Connect_DB.path <> "" AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        ' The loop is stopped before the assert, so a failing assert cannot leave it running into
        ' other tests.
        Check_Connect_DB.Is_Run = False
        Assert.Equal("", Check_Connect_DB.path)
    End Sub
End Class
