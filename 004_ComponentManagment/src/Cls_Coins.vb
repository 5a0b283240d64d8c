Imports System.Data.SqlClient
''' <summary>
''' Holds one coin record as public fields; each field starts at an empty string, zero or False
''' until a caller assigns it.
''' </summary>
Public Class Cls_Coins
    Public Coin_no As Integer = 0
    Public Coin_Name As String = ""
    Public Coin_EName As String = ""
    Public Coin_Char As String = ""
    Public Coin_Rate As Decimal = 0
    Public Sub_Coin_Name As String = ""
    Public is_Coin_System As Boolean = False
    Public State As Boolean = False

End Class
