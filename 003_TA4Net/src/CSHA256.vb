''' <summary>
''' SHA-256 of a text, as upper-case hexadecimal (64 characters). Used by the licence check.
''' </summary>
Public Class CSHA256
    Public Function SHA256Str(ByVal Text As String) As String
        Using Sha As New System.Security.Cryptography.SHA256Managed
            Return BitConverter.ToString(Sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Text))).Replace("-", "")
        End Using
    End Function
End Class
