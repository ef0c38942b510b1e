' Stand-in for the maker's RenleTro.Utility library: Security.EncryptStringSHA256, the hash the
' administrator's password is stored as (AppConfig.InstalledResourceCode).
Namespace RenleTro.Utility
    Public NotInheritable Class Security
        ''' <summary>The SHA-256 of the text's UTF-8 bytes, as lower-case hex.</summary>
        Public Shared Function EncryptStringSHA256(text As String) As String
            Using sha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
                Dim hash As Byte() = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text))
                Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant()
            End Using
        End Function
    End Class
End Namespace
