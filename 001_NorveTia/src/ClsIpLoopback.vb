' Listens on TCP port 10001 and turns each connection made to a 127.x.y.z address into a session
' request on the main Form1. The last three octets of the address the client connected to become
' the account number, and the form is shown and switched to IP loopback mode. Connections to any
' other address are closed. Each accept callback re-arms the next accept, and SendData writes to
' the most recently accepted connection.
Imports System.IO
Imports System.Net.Sockets
Imports System.Net

Public Class ClsIpLoopback
    Public LoopBackSocket As Socket
    ' The last accepted loopback connection, which SendData writes to.
    Private Shared ClientSocket As Socket

    ''' <summary>
    ''' Binds an IPv4 listener on all interfaces with a backlog of 10, and the accept loop then
    ''' continues in DoAcceptSocketCallback.
    ''' </summary>
    Public Sub start()
        Dim ipEndPoint As IPEndPoint
        Dim TcpPort As Integer
        TcpPort = 10001
        ipEndPoint = New IPEndPoint(IPAddress.Any, TcpPort)
        LoopBackSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        LoopBackSocket.Bind(ipEndPoint)
        LoopBackSocket.Listen(10)
        LoopBackSocket.BeginAccept(New AsyncCallback(AddressOf DoAcceptSocketCallback), LoopBackSocket)
    End Sub

    Public Shared Sub DoAcceptSocketCallback(ByVal ar As IAsyncResult)
        Dim listener As Socket = DirectCast(ar.AsyncState, Socket)
        'End the current async operation and get the associated socket
        Dim myClient As Socket = listener.EndAccept(ar)
        Dim IpOctet() As String = myClient.LocalEndPoint.ToString.Split(":"c)(0).Split("."c)

        If IpOctet(0) = "127" Then
            ClientSocket = myClient
            ' Each octet is padded to two digits, so 3, 15 and 7 give the account "031507", while
            ' an octet above 99 adds three digits.
            Dim account As String = CType(IpOctet(1), Integer).ToString("d2") & CType(IpOctet(2), Integer).ToString("d2") & CType(IpOctet(3), Integer).ToString("d2")

            'Search instance of Form1
            Dim mainForm As Form1 = Application.OpenForms.OfType(Of Form1)().LastOrDefault(Function(f) Not f.IsDisposed)

            If mainForm.Visible = False Then
                mainForm.ThreadSafeShowWindow()
            End If

            mainForm.DesiredAccount = account
            mainForm.DesiredGroup = 0

            mainForm.CurrentConnectionMode = Form1.ConnectionMode.IpLoopBack

            ' A session starts here only while the GUI is at its Search step; at any other step
            ' only the desired account and group are stored.
            If mainForm.GuiStep = EnumGuiSteps.Search Then
                mainForm.ThreadSafeStartULDSession(account, 0)
            End If

            Dim state = New StateObject()
            state.workSocket = myClient
            ' Starts a receive loop on the new connection, using a StateObject buffer of its own.
            myClient.BeginReceive(state.buffer, 0, state.BufferSize, 0, New AsyncCallback(AddressOf readCallback), state)
        Else
            myClient.Close()
        End If
        'Begin the accept operation again
        listener.BeginAccept(New AsyncCallback(AddressOf DoAcceptSocketCallback), listener)
    End Sub

    Public Shared Sub readCallback(ByVal ar As IAsyncResult)
        Dim state As StateObject = CType(ar.AsyncState, StateObject)
        Dim s As Socket = state.workSocket
        Dim read As Integer = s.EndReceive(ar)

        ' A zero-byte read means the peer has closed, so the socket is closed and the loop ends;
        ' otherwise the next receive reuses the same buffer.
        If read > 0 Then
            s.BeginReceive(state.buffer, 0, state.BufferSize, 0, New AsyncCallback(AddressOf readCallback), state)
        Else
            s.Close()
        End If
    End Sub

    Public Sub SendData(ByVal data() As Byte)
        ' Data goes only to the latest accepted loopback connection, and nothing is sent before
        ' the first accept or after that connection drops.
        If ClientSocket IsNot Nothing AndAlso ClientSocket.Connected Then
            ClientSocket.Send(data)
        End If
    End Sub
End Class
