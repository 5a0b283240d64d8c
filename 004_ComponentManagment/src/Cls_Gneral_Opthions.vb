' Runs SQL statements on a Conction_DB connection and writes timestamped database backups:
' BackUp_DB builds a file path from the current time and the configured folder, then passes a
' BACKUP DATABASE statement to RunNunQuary, which opens, executes and closes the connection,
' returning False on any error.
Imports System.Data.SqlClient

Public Class Cls_Gneral_Opthions

    Private Conction_DB As Conction_DB = New Conction_DB
    Private Name_BackUP_DB As String = String.Empty
    Private Path_BackUP_DB As String = String.Empty
    Private cmd As New SqlCommand
    Public Sub SetCommand(ByVal stmt As String)
        cmd.Connection = Conction_DB.con
        cmd.CommandText = stmt
    End Sub
    Public Function RunNunQuary(ByVal stmt As String) As Boolean
        Try
            SetCommand(stmt)
            Conction_DB.con.Open()
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        Finally
            Conction_DB.con.Close()
        End Try
    End Function
    Public Function BackUp_DB() As Boolean
        Try
            Dim today_now As String = Now.ToString("dd-MM-yyyy-hh-mm-ss")
            Name_BackUP_DB = "BackUp_Project_Store_" & today_now & ""
            ' A folder path of length 0 or 1 skips the backup and returns False.
            If Cls_Initialization.Path_BackUp.Length > 1 Then
                Path_BackUP_DB = Cls_Initialization.Path_BackUp & "\" & Name_BackUP_DB & ".back"
                ' Doubling single quotes keeps the whole path inside one SQL string literal.
                Return RunNunQuary("backup database [StockDB-Callebex] To Disk='" & Path_BackUP_DB.Replace("'", "''") & "'")
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
