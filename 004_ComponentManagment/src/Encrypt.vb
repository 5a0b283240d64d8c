Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Protects the connection files beside the program (&lt;StartupPath&gt;\&lt;name&gt;.txt). A protected
''' file holds one line: Marker followed by the Base64 of the text protected for the current user
''' (ProtectedData). Decrypt leaves the file as plain text for the reader; ah protects it again.
''' </summary>
Public Class Encrypt
    Private Const Marker As String = "#Encrypt:"

    Private Shared Function File_Path(ByVal name As String) As String
        Return Path.Combine(Application.StartupPath, name & ".txt")
    End Function

    ''' <summary>Turns a protected file back into plain text; a plain or missing file is left as it is.</summary>
    Public Sub Decrypt(ByVal name As String)
        Dim p As String = File_Path(name)
        If Not File.Exists(p) Then Return
        Dim text As String = File.ReadAllText(p).Trim()
        If Not text.StartsWith(Marker) Then Return
        Dim data As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(text.Substring(Marker.Length)), Nothing, DataProtectionScope.CurrentUser)
        File.WriteAllBytes(p, data)
    End Sub

    ''' <summary>Puts the file back into its protected form; a protected or missing file is left as it is.</summary>
    Public Sub ah(ByVal name As String)
        Dim p As String = File_Path(name)
        If Not File.Exists(p) Then Return
        Dim data As Byte() = File.ReadAllBytes(p)
        If Encoding.UTF8.GetString(data).StartsWith(Marker) Then Return
        File.WriteAllText(p, Marker & Convert.ToBase64String(ProtectedData.Protect(data, Nothing, DataProtectionScope.CurrentUser)))
    End Sub
End Class
