Public Module Utilities

    ''' <summary>
    ''' The MD5 of the text's UTF-8 bytes as lowercase hexadecimal digits: the form in which the
    ''' administrator password is stored.
    ''' </summary>
    Public Function MD5Hash2(ByVal text As String) As String
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Dim hash() As Byte = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text))
            Return BitConverter.ToString(hash).Replace("-", "").ToLower()
        End Using
    End Function
End Module
