''' <summary>
''' MD5 digests.
''' </summary>
Public Class ClsMD5
    ''' <summary>
    ''' Nothing digests as the empty string, as VB treats it.
    ''' </summary>
    Public Function DigestStrToByteArray(data As String) As Byte()
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return md5.ComputeHash(System.Text.Encoding.Default.GetBytes(If(data, "")))
        End Using
    End Function
End Class
