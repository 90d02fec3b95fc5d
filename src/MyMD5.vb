''' <summary>The MD5 digest of a text (UTF-8) as 32 hexadecimal digits.</summary>
Public Class MyMD5

    Public Function Key(ByVal Text As String) As String
        Using Hasher As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(Hasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Text))).Replace("-", "")
        End Using
    End Function
End Class
