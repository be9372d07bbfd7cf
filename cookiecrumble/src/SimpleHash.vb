Public Class SimpleHash

    ''' <summary>
    ''' The digest of the text's UTF-8 bytes by the named algorithm ("SHA1", "MD5", ...), as
    ''' hexadecimal digits, which pass unchanged in a form post.
    ''' </summary>
    Public Shared Function ComputeHash(ByVal plainText As String, ByVal hashAlgorithm As String) As String
        Using hasher As Security.Cryptography.HashAlgorithm = Security.Cryptography.HashAlgorithm.Create(hashAlgorithm)
            Return BitConverter.ToString(hasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(plainText))).Replace("-", "")
        End Using
    End Function

End Class
