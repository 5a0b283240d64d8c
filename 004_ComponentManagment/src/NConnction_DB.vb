' Builds the SqlConnection in con from a connection string kept in Connction_txt.txt in the
' startup folder, calling cc.Decrypt before reading the file and cc.ah after.
Imports System.Data.SqlClient
Imports System.IO

Public Class NConnction_DB
    Public path As String = ""
    Public con As New SqlConnection()
    Public da As New SqlDataAdapter
    Public DataTable As New DataTable
    Public cmd As New SqlCommand
    Public dr As SqlDataReader
    Private cc As New Encrypt
    Sub New()
        cc.Decrypt("Connction_txt")
        Dim filePath As String = Application.StartupPath & "\Connction_txt.txt"
        Dim textFile As StreamReader = New StreamReader(filePath)
        Dim line As String
        line = textFile.ReadLine
        ' Each line overwrites path, so only the file's last line is kept.
        Do Until line Is Nothing
            path = line
            line = textFile.ReadLine
        Loop
        textFile.Close()
        con = New SqlConnection(path)
        cc.ah("Connction_txt")
    End Sub
End Class
