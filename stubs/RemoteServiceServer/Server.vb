' Stand-in for the remote service server (not the real server): the users and diallers of a plain
' data file, the key exchange, log-in, search and upload/download sessions of RemoteServiceConn.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class Server
    Public Class Dialler
        Public Account As String
        Public Group As Short
        Public Description As String
        Public Polling As Boolean
        Public SecondsToPoll As Integer
    End Class

    Private Users As New Dictionary(Of String, String())
    Private Diallers As New List(Of Dialler)
    Private InSession As New HashSet(Of String)
    Private Arrived As New Dictionary(Of String, Socket)
    Private ClientListener As TcpListener
    Private DiallerListener As TcpListener
    Private ReadOnly Rsa As New System.Security.Cryptography.RSACryptoServiceProvider(1024)

    ''' <summary>
    ''' Lines "user,name,password[,code]" and "dialler,account,group,description,yes|no,seconds"; # starts a comment.
    ''' </summary>
    Public Sub New(dataLines As IEnumerable(Of String))
        For Each line As String In dataLines
            Dim f As String() = line.Split(","c)
            If line.StartsWith("#") OrElse f.Length < 3 Then Continue For
            If f(0) = "user" Then
                Users(f(1)) = f
            ElseIf f(0) = "dialler" AndAlso f.Length >= 6 Then
                Diallers.Add(New Dialler With {.Account = f(1), .Group = CShort(f(2)), .Description = f(3),
                                              .Polling = (f(4) = "yes"), .SecondsToPoll = CInt(f(5))})
            End If
        Next
    End Sub

    Public Sub Start(clientPort As Integer, diallerPort As Integer)
        ClientListener = New TcpListener(IPAddress.Loopback, clientPort)
        DiallerListener = New TcpListener(IPAddress.Loopback, diallerPort)
        ClientListener.Start()
        DiallerListener.Start()
        RunThread(Sub() AcceptLoop(ClientListener, AddressOf ServeClient))
        RunThread(Sub() AcceptLoop(DiallerListener, AddressOf ServeDialler))
    End Sub

    Public Sub [Stop]()
        ClientListener.Stop()
        DiallerListener.Stop()
    End Sub

    Private Shared Sub RunThread(work As ThreadStart)
        Dim t As New Thread(work)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub AcceptLoop(listener As TcpListener, serve As Action(Of Socket))
        Try
            Do
                Dim s As Socket = listener.AcceptSocket()
                s.NoDelay = True
                RunThread(Sub() serve(s))
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>
    ''' A dialler sends one line "account,group" and then carries the session's bytes.
    ''' </summary>
    Private Sub ServeDialler(s As Socket)
        Dim line As New Text.StringBuilder
        Dim one(0) As Byte
        While s.Receive(one) = 1 AndAlso one(0) <> 10
            If one(0) <> 13 Then line.Append(ChrW(one(0)))
        End While
        SyncLock Arrived
            Arrived(line.ToString().Split(","c)(0).Trim()) = s
        End SyncLock
        Console.WriteLine("Dialler arrived: " & line.ToString())
    End Sub

    Private Class Link
        Public Sock As Socket
        Public Rx As ClsRC4
        Public Tx As ClsRC4

        Public Function Read(count As Integer) As Byte()
            Dim data(count - 1) As Byte
            Dim got As Integer = 0
            While got < count
                Dim n As Integer = Sock.Receive(data, got, count - got, SocketFlags.None)
                If n = 0 Then Throw New SocketException(CInt(SocketError.ConnectionReset))
                got += n
            End While
            Return If(Rx Is Nothing, data, Rx.RC4Cipher(data))
        End Function

        Public Function ReadElement() As ClsInformationElement
            Dim head As Byte() = Read(2)
            Dim msg(head(1) + 1) As Byte
            Array.Copy(head, msg, 2)
            If head(1) > 0 Then Array.Copy(Read(head(1)), 0, msg, 2, head(1))
            Return New ClsInformationElement(msg)
        End Function

        Public Sub Send(data As Byte())
            SyncLock Me
                Sock.Send(If(Tx Is Nothing, data, Tx.RC4Cipher(data)))
            End SyncLock
        End Sub

        Public Sub Send(type As EnumInformationElementTypes, payload As Byte())
            Send(New ClsInformationElement(type, payload).GetMessage())
        End Sub
    End Class

    Private Sub ServeClient(s As Socket)
        Dim link As New Link With {.Sock = s}
        Try
            Dim ie As ClsInformationElement
            Do
                ie = link.ReadElement()
            Loop Until ie.Type = EnumInformationElementTypes.UMID

            link.Send(EnumInformationElementTypes.PublicKey, Text.Encoding.ASCII.GetBytes(Rsa.ToXmlString(False)))
            ie = link.ReadElement()
            If ie.Type <> EnumInformationElementTypes.EncriptionKey Then Exit Try
            Dim key As Byte()
            SyncLock Rsa
                key = Rsa.Decrypt(ie.Payload, True)
            End SyncLock
            link.Rx = New ClsRC4(key)
            link.Tx = New ClsRC4(key)

            Dim userName As String = "", user As String() = Nothing
            Dim authenticated As Boolean = False
            Do
                ie = link.ReadElement()
                Select Case ie.Type
                    Case EnumInformationElementTypes.UserName
                        userName = Text.Encoding.ASCII.GetString(ie.Payload)
                    Case EnumInformationElementTypes.Password
                        Dim password As String = Text.Encoding.ASCII.GetString(ie.Payload)
                        If Not Users.TryGetValue(userName, user) OrElse user(2) <> password Then
                            link.Send(EnumInformationElementTypes.AuthenticationResult, {1})
                            Exit Try
                        End If
                        authenticated = (user.Length < 4 OrElse user(3) = "")
                        link.Send(EnumInformationElementTypes.AuthenticationResult, {If(authenticated, 0, 2)})
                    Case EnumInformationElementTypes.AuthenticatorCode
                        authenticated = user IsNot Nothing AndAlso user.Length > 3 AndAlso
                                        user(3) = Text.Encoding.ASCII.GetString(ie.Payload)
                        link.Send(EnumInformationElementTypes.AuthenticationResult, {If(authenticated, 0, 1)})
                        If Not authenticated Then Exit Try
                    Case EnumInformationElementTypes.SearchString
                        If Not authenticated Then Exit Try
                        Search(link, Text.Encoding.ASCII.GetString(ie.Payload))
                    Case EnumInformationElementTypes.DesiredAccountandGroup
                        If Not authenticated Then Exit Try
                        Session(link, ie.Payload)
                        Exit Try
                End Select
            Loop
        Catch ex As Exception
            Console.WriteLine("Client closed: " & ex.Message)
        Finally
            s.Close()
        End Try
    End Sub

    Private Sub Search(link As Link, searchText As String)
        Dim reply As New IO.MemoryStream
        For Each d As Dialler In Diallers
            If d.Account.Contains(searchText) Then
                Dim payload As New List(Of Byte)(Text.Encoding.ASCII.GetBytes(d.Account))
                payload.AddRange(BitConverter.GetBytes(d.Group))
                Dim msg As Byte() = New ClsInformationElement(EnumInformationElementTypes.SearchResult, payload.ToArray()).GetMessage()
                reply.Write(msg, 0, msg.Length)
            End If
        Next
        Dim last As Byte() = New ClsInformationElement(EnumInformationElementTypes.SearchResult, New Byte() {}).GetMessage()
        reply.Write(last, 0, last.Length)
        link.Send(reply.ToArray())
    End Sub

    ''' <summary>
    ''' Answers a DesiredAccountandGroup request, then waits for the dialler and relays the session's bytes.
    ''' </summary>
    Private Sub Session(link As Link, request As Byte())
        Dim account As String = Text.Encoding.ASCII.GetString(request, 0, 32).TrimEnd(Chr(0), " "c)
        ' Matched on the account alone: a dial at a port (ATD<account>) asks for group 0.
        Dim d As Dialler = Diallers.Find(Function(x) x.Account = account)
        If d Is Nothing Then
            link.Send(EnumInformationElementTypes.AccessDenied, {0})
            Return
        End If
        SyncLock InSession
            If InSession.Contains(account) Then
                link.Send(EnumInformationElementTypes.AccountInUse, {0})
                Return
            End If
            If d.Polling Then InSession.Add(account)
        End SyncLock
        If Not d.Polling Then
            link.Send(EnumInformationElementTypes.PollState, {0})
            Return
        End If
        Try
            Dim reply As New List(Of Byte)(New ClsInformationElement(EnumInformationElementTypes.PollState, {1}).GetMessage())
            reply.AddRange(New ClsInformationElement(EnumInformationElementTypes.LastPoll, {0}).GetMessage())
            link.Send(reply.ToArray())
            ' From here the client reads each received block as one message: the pauses keep writes apart.
            Thread.Sleep(200)

            Dim dialler As Socket = Nothing
            Dim remaining As Integer = d.SecondsToPoll
            Do
                SyncLock Arrived
                    If Arrived.TryGetValue(account, dialler) Then Arrived.Remove(account)
                End SyncLock
                If dialler IsNot Nothing Then Exit Do
                If remaining >= 0 Then link.Send(EnumInformationElementTypes.Waiting, BitConverter.GetBytes(remaining))
                remaining -= 1
                If link.Sock.Poll(0, SelectMode.SelectRead) AndAlso link.Sock.Available = 0 Then Return
                Thread.Sleep(1000)
            Loop
            link.Send(EnumInformationElementTypes.Connect, {0})
            Thread.Sleep(200)
            Console.WriteLine("Session started: " & account)
            Relay(link, dialler)
        Finally
            SyncLock InSession
                InSession.Remove(account)
            End SyncLock
        End Try
    End Sub

    Private Shared Sub Relay(link As Link, dialler As Socket)
        Dim toClient As New Thread(
            Sub()
                Dim buf(2047) As Byte
                Try
                    Do
                        Dim n As Integer = dialler.Receive(buf)
                        If n = 0 Then Exit Do
                        Dim data(n - 1) As Byte
                        Array.Copy(buf, data, n)
                        link.Send(data)
                    Loop
                Catch ex As Exception
                End Try
                link.Sock.Close()
            End Sub)
        toClient.IsBackground = True
        toClient.Start()
        Dim b(2047) As Byte
        Try
            Do
                Dim n As Integer = link.Sock.Receive(b)
                If n = 0 Then Exit Do
                Dim data(n - 1) As Byte
                Array.Copy(b, data, n)
                dialler.Send(link.Rx.RC4Cipher(data))
            Loop
        Catch ex As Exception
        End Try
        dialler.Close()
        toClient.Join()
    End Sub
End Class
