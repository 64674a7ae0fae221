' Pairs a socket with a fixed 2056-byte buffer.
Imports System.Net.Sockets

Public Class ClsStateObject
    Public workSocket As Socket = Nothing
    Public Const BufferSize As Integer = 2056
    ''' <summary>
    ''' Upper bound BufferSize - 1 yields exactly BufferSize elements.
    ''' </summary>
    Public buffer(BufferSize - 1) As Byte
End Class
