Imports System.Text

Namespace Class_Management
    Public Class Cls_Encodeing
        ''' <summary>Base64 of the text's UTF-8 bytes.</summary>
        Public Shared Function Decode_to_Base64_format(ByVal s As String) As String
            ' Encodes rather than decodes: "ab" gives bytes 61 62 and so "YWI="; Arabic letters
            ' take two bytes each.
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(s))
        End Function
    End Class
End Namespace
