''' <summary>
''' MD5 digests.
''' </summary>
Public Class ClsMD5
    Public Function DigestStrToByteArray(data As String) As Byte()
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return md5.ComputeHash(System.Text.Encoding.Default.GetBytes(data))
        End Using
    End Function
End Class
