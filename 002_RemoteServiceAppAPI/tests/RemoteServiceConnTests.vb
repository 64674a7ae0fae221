Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class RemoteServiceConnTests
    Private Const ClientPort As Integer = 21001
    Private Const DiallerPort As Integer = 21002
    ''' <summary>
    ''' One server is shared by the tests and started on first use. The assertions show three
    ''' things: user twofactor must give the code 123456, the last dialler field 30 comes back as a
    ''' 30-second arrival time, and 000009, marked no, is refused as not polling and searches as
    ''' group 2.
    ''' </summary>
    Private Shared ReadOnly ServerStarted As New Lazy(Of RemoteServiceServer.Server)(
        Function()
            Dim srv As New RemoteServiceServer.Server({
                "user,engineer,secret",
                "user,twofactor,secret,123456",
                "dialler,000001,1,Warehouse,yes,30",
                "dialler,000002,1,Shop,yes,30",
                "dialler,000004,1,Depot,yes,30",
                "dialler,000009,2,Closed,no,0"})
            srv.Start(ClientPort, DiallerPort)
            Return srv
        End Function)

    ''' <summary>
    ''' Starts the shared server if needed, then connects and logs in, failing the calling test at
    ''' once if either step fails.
    ''' </summary>
    Private Shared Function LoggedIn(Optional user As String = "engineer") As RemoteServiceConn
        Dim unused = ServerStarted.Value
        Dim conn As New RemoteServiceConn
        Assert.True(conn.Connect("127.0.0.1", ClientPort))
        Assert.Equal(EnumAuthenticationResults.Pass, conn.AuthenticateBasic(user, "secret"))
        Return conn
    End Function

    ''' <summary>
    ''' Acts as a dialler reaching the server: it connects to the dialler port and sends its account
    ''' and a 1, ending with a line feed.
    ''' </summary>
    Private Shared Function DiallerArrives(account As String) As TcpClient
        Dim dialler As New TcpClient("127.0.0.1", DiallerPort)
        Dim line As Byte() = Text.Encoding.ASCII.GetBytes(account & ",1" & vbLf)
        dialler.GetStream().Write(line, 0, line.Length)
        Return dialler
    End Function

    <Fact>
    Public Sub ConnectRefusedSetsConnectionFailed()
        Dim conn As New RemoteServiceConn
        ' Nothing listens on 21009, so Connect returns False and records the reason in LastError.
        Assert.False(conn.Connect("127.0.0.1", 21009))
        Assert.Equal(LastError.CONNECTION_FAILED, conn.LastError)
    End Sub

    <Fact>
    Public Sub ConnectReachesAServerOnIPv6()
        Dim listener As New TcpListener(IPAddress.IPv6Loopback, 21004)
        listener.Start()
        ' A bare listener completes the handshake by hand. It reads the client's first message,
        ' answers with an RSA public key as XML in a PublicKey element, then reads the next
        ' message, and that is enough for Connect to return True over IPv6.
        Tasks.Task.Run(
            Sub()
                Using s As Socket = listener.AcceptSocket(), rsa As New System.Security.Cryptography.RSACryptoServiceProvider(1024)
                    s.Receive(New Byte(1023) {})
                    s.Send(New ClsInformationElement(EnumInformationElementTypes.PublicKey, Text.Encoding.ASCII.GetBytes(rsa.ToXmlString(False))).GetMessage())
                    s.Receive(New Byte(1023) {})
                End Using
            End Sub)
        Dim conn As New RemoteServiceConn
        Assert.True(conn.Connect("::1", 21004))
        conn.Disconnect()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub WrongPasswordFailsAndSetsLastError()
        Dim unused = ServerStarted.Value
        Dim conn As New RemoteServiceConn
        Assert.True(conn.Connect("127.0.0.1", ClientPort))
        Assert.Equal(EnumAuthenticationResults.Fail, conn.AuthenticateBasic("engineer", "wrong"))
        ' A wrong password returns Fail rather than throwing, and LastError gives the reason.
        Assert.Equal(LastError.AUTHENTICATION_FAILED, conn.LastError)
    End Sub

    <Fact>
    Public Sub AuthenticatorCodeIsAskedForAndAccepted()
        Dim unused = ServerStarted.Value
        Dim conn As New RemoteServiceConn
        Assert.True(conn.Connect("127.0.0.1", ClientPort))
        Assert.Equal(EnumAuthenticationResults.AuthCodeRequired, conn.AuthenticateBasic("twofactor", "secret"))
        Assert.Equal(EnumAuthenticationResults.Pass, conn.AuthenticateAdvanced("123456"))
    End Sub

    <Fact>
    Public Sub SearchListsMatchingDiallers()
        Dim conn As RemoteServiceConn = LoggedIn()
        ' Matching is by part of the account name: only 000009 contains 0009, and its group comes
        ' back as a Short.
        Dim found As ArrayList = conn.SearchForDialler("0009")
        Assert.Single(found)
        Assert.Equal("000009", CType(found(0), DiallerInfo).AccountName)
        Assert.Equal(2S, CType(found(0), DiallerInfo).GroupNumber)
        ' No match gives an empty list, not Nothing.
        Assert.Empty(conn.SearchForDialler("nothing"))
    End Sub

    <Fact>
    Public Sub SessionWaitsForDiallerThenCarriesBytesBothWays()
        Dim conn As RemoteServiceConn = LoggedIn()
        Dim updates As New Concurrent.BlockingCollection(Of Tuple(Of ConnectionStatus, TimeSpan))
        Dim received As New Concurrent.BlockingCollection(Of String)
        AddHandler conn.DiallerConnectionStatusUpdate, Sub(st, t) updates.Add(Tuple.Create(st, t))
        AddHandler conn.DataReceived, Sub(d) received.Add(Text.Encoding.ASCII.GetString(d))

        Assert.Equal(StartUdlResponses.SUCCESS_WAITING_FOR_CONNECTION, conn.StartUploadDownloadSession("000001", 1))
        Dim update As Tuple(Of ConnectionStatus, TimeSpan) = Nothing
        ' Before any dialler arrives, the session reports its expected arrival time, here the 30
        ' seconds configured for 000001.
        Assert.True(updates.TryTake(update, 5000))
        Assert.Equal(ConnectionStatus.ARIVAL_TIME_UPDATE, update.Item1)
        Assert.Equal(TimeSpan.FromSeconds(30), update.Item2)

        Using dialler As TcpClient = DiallerArrives("000001")
            ' Further time updates can come before CONNECTED, so they are skipped.
            Do
                Assert.True(updates.TryTake(update, 5000))
            Loop Until update.Item1 = ConnectionStatus.CONNECTED
            Dim hello As Byte() = Text.Encoding.ASCII.GetBytes("from dialler")
            ' Bytes the dialler writes arrive through DataReceived and are read here as ASCII.
            dialler.GetStream().Write(hello, 0, hello.Length)
            Dim got As String = Nothing
            Assert.True(received.TryTake(got, 5000))
            Assert.Equal("from dialler", got)

            ' Bytes sent on the session reach the dialler's socket unchanged.
            conn.SendData(Text.Encoding.ASCII.GetBytes("to dialler"))
            Dim buf(63) As Byte
            Dim n As Integer = dialler.GetStream().Read(buf, 0, buf.Length)
            Assert.Equal("to dialler", Text.Encoding.ASCII.GetString(buf, 0, n))
            conn.Disconnect()
            ' Disconnecting the client closes the dialler's side as well: its next read returns
            ' zero bytes.
            Assert.Equal(0, dialler.GetStream().Read(buf, 0, buf.Length))
        End Using
    End Sub

    <Fact>
    Public Sub SessionRefusals()
        Dim unknown As RemoteServiceConn = LoggedIn()
        ' Each refusal is checked on its own connection. The in-use case needs a first session
        ' still waiting on 000002 when the second one asks.
        Assert.Equal(StartUdlResponses.ERROR_ACCESS_DENIED, unknown.StartUploadDownloadSession("999999", 1))

        Dim notPolling As RemoteServiceConn = LoggedIn()
        Assert.Equal(StartUdlResponses.ERROR_DIALLER_NOT_POLLING, notPolling.StartUploadDownloadSession("000009", 2))
        Assert.Equal(LastError.DIALLER_NOT_POLLING, notPolling.LastError)

        Dim first As RemoteServiceConn = LoggedIn()
        Assert.Equal(StartUdlResponses.SUCCESS_WAITING_FOR_CONNECTION, first.StartUploadDownloadSession("000002", 1))
        Dim second As RemoteServiceConn = LoggedIn()
        Assert.Equal(StartUdlResponses.ERROR_DIALLER_IN_USE, second.StartUploadDownloadSession("000002", 1))
        Assert.Equal(LastError.ACCOUNT_IS_IN_USE, second.LastError)
        first.Disconnect()
    End Sub

    <Fact>
    Public Sub AsyncConnectLoginSearchAndSession()
        Dim unused = ServerStarted.Value
        Dim conn As New RemoteServiceConn
        Dim events As New Concurrent.BlockingCollection(Of String)
        ' The Begin methods return at once and report only through these events, so each step
        ' waits for its event before the next one starts.
        AddHandler conn.ConnectionResponse, Sub(ok) events.Add("connect " & ok)
        AddHandler conn.AuthenticationResponse, Sub(r) events.Add("auth " & r.ToString())
        AddHandler conn.SearchResponse, Sub(items) If items.Count > 0 Then events.Add("found " & CType(items(0), DiallerInfo).AccountName)
        AddHandler conn.DiallerConnectionStatusUpdate, Sub(st, t) events.Add("status " & st.ToString())

        Dim ev As String = Nothing
        conn.BeginConnect(IPAddress.Loopback, ClientPort)
        Assert.True(events.TryTake(ev, 5000)) : Assert.Equal("connect True", ev)
        conn.BeginAuthenticateBasic("engineer", "secret")
        Assert.True(events.TryTake(ev, 5000)) : Assert.Equal("auth Pass", ev)
        conn.BeginSearchForDialler("0004")
        Assert.True(events.TryTake(ev, 5000)) : Assert.Equal("found 000004", ev)
        Using dialler As TcpClient = DiallerArrives("000004")
            ' Here the dialler is already connected when the session is asked for. The pause gives
            ' the server time to read the dialler's line first.
            Thread.Sleep(200)
            conn.BeginStartUploadDownloadSession("000004", 1)
            Do
                Assert.True(events.TryTake(ev, 5000))
            Loop Until ev = "status CONNECTED"
        End Using
        conn.Disconnect()

        ' Connecting again after that encrypted session makes a new key exchange.
        conn.BeginConnect(IPAddress.Loopback, ClientPort)
        ' Status events left over from the session just ended may still be queued, so they are
        ' skipped until the connect result arrives.
        Do
            Assert.True(events.TryTake(ev, 5000))
        Loop Until ev.StartsWith("connect")
        Assert.Equal("connect True", ev)
        conn.BeginAuthenticateBasic("engineer", "secret")
        ' Likewise skips anything queued ahead of the login result.
        Do
            Assert.True(events.TryTake(ev, 5000))
        Loop Until ev.StartsWith("auth")
        Assert.Equal("auth Pass", ev)
        conn.Disconnect()
    End Sub

    ''' <summary>
    ''' A server in the test that splits the authentication result after its length byte.
    ''' </summary>
    <Fact>
    Public Sub MessageSplitOverTwoReceivesIsJoined()
        Dim listener As New TcpListener(IPAddress.Loopback, 21003)
        listener.Start()
        Dim conn As New RemoteServiceConn
        Dim results As New Concurrent.BlockingCollection(Of EnumAuthenticationResults)
        AddHandler conn.AuthenticationResponse, Sub(r) results.Add(r)
        conn.BeginConnect(IPAddress.Loopback, 21003)
        Using s As Socket = listener.AcceptSocket()
            Dim buf(1023) As Byte
            s.Receive(buf)
            Using rsa As New System.Security.Cryptography.RSACryptoServiceProvider(1024)
                s.Send(New ClsInformationElement(EnumInformationElementTypes.PublicKey, Text.Encoding.ASCII.GetBytes(rsa.ToXmlString(False))).GetMessage())
                Dim n As Integer = s.Receive(buf)
                Dim element(n - 1) As Byte
                Array.Copy(buf, element, n)
                ' The client's second message carries the RC4 key encrypted with the public key.
                ' Decrypt with True uses OAEP padding to recover it.
                Dim key As Byte() = rsa.Decrypt(New ClsInformationElement(element).Payload, True)
                ' The reply is a three-byte element (type, length 1 and payload 0) ciphered with
                ' that key. The assertion below shows that the client reports payload 0 as Pass.
                Dim reply As Byte() = New ClsRC4(key).RC4Cipher(New ClsInformationElement(EnumInformationElementTypes.AuthenticationResult, {0}).GetMessage())
                ' The type and length bytes go first and the payload byte 300 ms later, so the
                ' client must hold the partial element until its last byte arrives.
                s.Send(reply, 0, 2, SocketFlags.None)
                Thread.Sleep(300)
                s.Send(reply, 2, 1, SocketFlags.None)
            End Using
            Dim result As EnumAuthenticationResults
            Assert.True(results.TryTake(result, 5000))
            Assert.Equal(EnumAuthenticationResults.Pass, result)
        End Using
        listener.Stop()
    End Sub
End Class
