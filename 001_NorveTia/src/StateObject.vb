Imports System.Net.Sockets

''' <summary>
''' Field initialisers run in order, so buffer is sized from BufferSize's initial value.
''' </summary>
Public Class StateObject
    ' Client  socket.
    Public workSocket As Socket = Nothing
    ' Size of receive buffer.
    Public BufferSize As Integer = 128
    ' Receive buffer.
    Public buffer(BufferSize) As Byte
End Class
