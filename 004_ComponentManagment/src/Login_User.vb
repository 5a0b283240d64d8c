Option Strict On
Option Explicit On

Imports Component_Managment.Conction_DB
Imports System.Data.SqlClient

Public Class Login_User
    ''' <summary>
    ''' A single shared Conction_DB instance serves every Login_User object and the shared
    ''' Eixt_User. All methods here therefore open and close the same con, closing it before each
    ''' open and again in Finally.
    ''' </summary>
    Private Shared ReadOnly Conction_DB As New Conction_DB

    ''' <summary>
    ''' Returns the emp value of the matching user row, or an empty string for blank input, no row,
    ''' a password mismatch or any exception. On success it records the login through
    ''' InsertUserLogin before returning.
    ''' </summary>
    Public Function log(user As String, pass As String) As String
        If String.IsNullOrWhiteSpace(user) OrElse String.IsNullOrWhiteSpace(pass) Then
            Return String.Empty
        End If

        Try
            Using cmd As New SqlCommand("Login_Users", Conction_DB.con)
                cmd.CommandType = CommandType.StoredProcedure
                ' Only the username is trimmed. The password is compared exactly as supplied.
                cmd.Parameters.Add("@username", SqlDbType.VarChar).Value = user.Trim()

                EnsureConnectionClosed()
                Conction_DB.con.Open()

                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If Not dr.Read() Then
                        Return String.Empty
                    End If

                    Dim storedPwd As String = ReadString(dr, "pwd")
                    If pass <> storedPwd Then
                        Return String.Empty
                    End If

                    Dim id As Integer = ReadInt(dr, "id")
                    Dim UserName As String = ReadString(dr, "username")
                    Dim emp As String = ReadString(dr, "emp")
                    ' The reader must be closed here because InsertUserLogin closes and reopens
                    ' the same shared connection.
                    dr.Close()

                    ' InsertUserLogin swallows its own errors, so a failed insert still lets the
                    ' login return emp.
                    InsertUserLogin(id, UserName)

                    Return emp
                End Using
            End Using

        Catch ex As Exception
            Return String.Empty
        Finally
            EnsureConnectionClosed()
        End Try
    End Function

    ''' <summary>
    ''' Removes the User_Lging rows for the given id. Returns False for a blank id, a non-integer id
    ''' or a database error. Returns True otherwise, even when no row matched.
    ''' </summary>
    Public Shared Function Eixt_User(Id_user As String) As Boolean
        If String.IsNullOrWhiteSpace(Id_user) Then Return False
        Dim idUser As Integer
        If Not Integer.TryParse(Id_user, idUser) Then Return False

        Try
            EnsureConnectionClosed()

            Using cmd As New SqlCommand("DELETE FROM User_Lging WHERE User_id = @User_id", Conction_DB.con)
                cmd.Parameters.Add("@User_id", SqlDbType.Int).Value = idUser
                Conction_DB.con.Open()
                cmd.ExecuteNonQuery()
            End Using

            Return True

        Catch ex As Exception
            Return False
        Finally
            EnsureConnectionClosed()
        End Try
    End Function


#Region "Private"

    ''' <summary>
    ''' Errors are swallowed so that the login result does not depend on this record being written.
    ''' </summary>
    Private Sub InsertUserLogin(userId As Integer, userName As String)
        Try
            EnsureConnectionClosed()
            Using cmdIns As New SqlCommand("INSERT INTO User_Lging (User_id, Username) VALUES (@User_id, @Username)", Conction_DB.con)
                cmdIns.Parameters.Add("@User_id", SqlDbType.Int).Value = userId
                cmdIns.Parameters.Add("@Username", SqlDbType.VarChar).Value = userName
                Conction_DB.con.Open()
                cmdIns.ExecuteNonQuery()
            End Using
        Catch ex As Exception
        Finally
            EnsureConnectionClosed()
        End Try
    End Sub

    ''' <summary>
    ''' Errors from Close are ignored so that cleanup in Finally blocks cannot replace a method's
    ''' return value.
    ''' </summary>
    Private Shared Sub EnsureConnectionClosed()
        Try
            If Conction_DB.con IsNot Nothing AndAlso Conction_DB.con.State <> ConnectionState.Closed Then
                Conction_DB.con.Close()
            End If
        Catch
        End Try
    End Sub

    Private Function ReadString(dr As SqlDataReader, columnName As String) As String
        If dr Is Nothing Then Return String.Empty
        ' A DBNull column yields an empty string. An unknown column name throws, which log's
        ' handler turns into an empty result.
        If IsDBNull(dr(columnName)) Then Return String.Empty
        Return Convert.ToString(dr(columnName))
    End Function

    Private Function ReadInt(dr As SqlDataReader, columnName As String) As Integer
        If dr Is Nothing Then Return 0
        ' A DBNull column yields 0.
        If IsDBNull(dr(columnName)) Then Return 0
        Return Convert.ToInt32(dr(columnName))
    End Function

#End Region

End Class
