''' <summary>
''' RC4 stream cipher; the keystream carries on from one call to the next.
''' </summary>
Public Class ClsRC4
    Private S(255) As Byte
    Private I As Integer
    Private J As Integer

    Public Sub New()
        RC4Initialise(New Byte() {0})
    End Sub

    Public Sub New(key As Byte())
        RC4Initialise(key)
    End Sub

    ''' <summary>
    ''' Takes each character's ANSI code as a key byte.
    ''' </summary>
    Public Sub RC4InitialiseWithKeyString(key As String)
        Dim keyBytes(Len(key) - 1) As Byte
        For n As Integer = 0 To keyBytes.Length - 1
            keyBytes(n) = CByte(Asc(key(n)))
        Next
        RC4Initialise(If(keyBytes.Length > 0, keyBytes, New Byte() {0}))
    End Sub

    Private Sub RC4Initialise(key As Byte())
        For n As Integer = 0 To 255
            S(n) = CByte(n)
        Next
        J = 0
        For n As Integer = 0 To 255
            J = (J + S(n) + key(n Mod key.Length)) And &HFF
            Swap(n, J)
        Next
        I = 0
        J = 0
    End Sub

    Private Sub Swap(a As Integer, b As Integer)
        Dim t As Byte = S(a)
        S(a) = S(b)
        S(b) = t
    End Sub

    Private Function NextByte() As Byte
        I = (I + 1) And &HFF
        J = (J + S(I)) And &HFF
        Swap(I, J)
        Return S((CInt(S(I)) + S(J)) And &HFF)
    End Function

    Public Function RC4Cipher(data As Byte()) As Byte()
        Dim result(data.Length - 1) As Byte
        For n As Integer = 0 To data.Length - 1
            result(n) = data(n) Xor NextByte()
        Next
        Return result
    End Function

    ''' <summary>
    ''' Ciphers each character's ANSI code; applying it again with the same key restores the string.
    ''' </summary>
    Public Function RC4CipherString(data As String) As String
        Dim result As New System.Text.StringBuilder(Len(data))
        For n As Integer = 0 To Len(data) - 1
            result.Append(Chr(Asc(data(n)) Xor NextByte()))
        Next
        Return result.ToString()
    End Function
End Class
