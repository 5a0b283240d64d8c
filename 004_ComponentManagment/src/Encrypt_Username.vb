Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' One-way text digest used to build the activation code: the SHA-256 of the text's UTF-8 bytes as
''' 64 upper-case hexadecimal characters. The same text always gives the same result.
''' </summary>
Public Class Encrypt_Username
    Public Function Encrypt_pass(ByVal s As String) As String
        Using sha As SHA256 = SHA256.Create()
            Dim hash As Byte() = sha.ComputeHash(Encoding.UTF8.GetBytes(s))
            Return BitConverter.ToString(hash).Replace("-", "")
        End Using
    End Function
End Class
