Imports System.IO
Imports System.Threading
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
    Public Shared Sub Run_Chk_Conction_DB()

    End Sub

    Public Shared Sub Onse_Run_Chk_Conction_DB()

    End Sub

End Class
