Imports Common.Logging

Public Class RemoteServiceConn

#Region "Public Properties"
    ''' <summary>
    ''' Reports the failure most recently recorded by connecting, authenticating or polling; each
    ''' connect attempt resets it to NONE.
    ''' </summary>
    Public ReadOnly Property LastError() As LastError
        Get
            Return MyLastError
        End Get
    End Property

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' Socket of the current session; DoConnect closes and replaces it, and the BeginConnect
    ''' overloads replace it with a new socket.
    ''' </summary>
    Private ProxySocket As System.Net.Sockets.Socket
    ''' <summary>
    ''' Its buffer receives the blocking reads in ReceiveInformation, kept apart from the public
    ''' buffer that the asynchronous receive loop fills.
    ''' </summary>
    Private ReceiveState As New ClsStateObject
    Private ProxyEP As System.Net.IPEndPoint
    Private MyLastError As LastError
    ''' <summary>
    ''' Set only after the shared key for a PublicKey element has been sent; SendData and DecodeData
    ''' apply RC4 only while it is True.
    ''' </summary>
    Private LinkEncrypted As Boolean
    ''' <summary>
    ''' Starts as Fail and changes only when an AuthenticationResult element is decoded, so a
    ''' blocking call that reads no such element returns the previous value.
    ''' </summary>
    Private AuthenticatedState As EnumAuthenticationResults
    Private oMD5 As ClsMD5
    ''' <summary>
    ''' Both ciphers are replaced with keyed instances when a PublicKey element arrives; until then
    ''' they go unused because LinkEncrypted is False.
    ''' </summary>
    Private oRxRC4 As ClsRC4
    Private oTxRC4 As ClsRC4
    ''' <summary>
    ''' Type of the last element parsed, which StartUploadDownloadSession switches on; when one
    ''' block holds several elements only the final type is kept.
    ''' </summary>
    Private LastResponse As Byte
    Private DesiredAccount As String
    Private DesiredGroup As Int16
    ''' <summary>
    ''' Set from the first payload byte of a PollState element: nonzero means the dialler is
    ''' polling.
    ''' </summary>
    Private PollOK As Boolean
    ''' <summary>
    ''' Synchronized list filled by SearchResult elements; the same instance is returned to callers
    ''' and passed with SearchResponse, so later decodes keep adding to what a caller holds until
    ''' the next search clears it.
    ''' </summary>
    Private SearchResultList As ArrayList
    Private UserName As String
    Private Password As String
    ''' <summary>
    ''' Moves from WaitingForConnectionData to WaitingForDialler on LastPoll and to Data on a
    ''' Connect element; only a new connect sets it back.
    ''' </summary>
    Private ClientState As ClientState
    ''' <summary>
    ''' Unparsed tail of the previous block when an element was split across reads; prepended to the
    ''' next block in ProcessWaitingForConnectionData.
    ''' </summary>
    Private MessageRemainder As Byte()
    Private logger As ILog = LogManager.GetLogger("Remote Service App API")

    ''' <summary>
    ''' Largest number of bytes one read can return, in both the blocking and the asynchronous path.
    ''' </summary>
    Public Const BufferSize As Integer = 2056
    ''' <summary>
    ''' Filled only by the asynchronous receive loop; ReceiveCallback copies out the bytes read
    ''' before decoding, so the next BeginReceive can reuse it.
    ''' </summary>
    Public buffer(BufferSize - 1) As Byte
#End Region

#Region "Contructors/Destructors"
    Public Sub New()
        ' Prepares a disconnected session: unkeyed RC4 placeholders, no encryption, no remainder,
        ' authentication failed and the first client state.
        MyLastError = LastError.NONE
        LinkEncrypted = False
        oMD5 = New ClsMD5
        oTxRC4 = New ClsRC4
        oRxRC4 = New ClsRC4
        DesiredAccount = ""
        DesiredGroup = 0
        PollOK = False
        AuthenticatedState = EnumAuthenticationResults.Fail
        SearchResultList = ArrayList.Synchronized(New ArrayList)
        ClientState = ClientState.WaitingForConnectionData
        MessageRemainder = Nothing
    End Sub

#End Region

#Region "Public Methods"

    '   RemoteServiceAppAPI.Connect
    '   Abstract:
    '       Establish connection and wait for send encrption key to be provided
    '   Parameters:
    '       HostName  - Name of remote server
    '       Port      - port number of server
    '   Returns:
    '       If successful returns TRUE otherwise FALSE
    '
    Public Function Connect(HostName As String, Optional port As Integer = 10001) As Boolean
        ' A literal address is used as is; otherwise DNS is queried and its first address taken,
        ' whose AddressFamily later picks IPv4 or IPv6 for the socket. A lookup failure is thrown
        ' to the caller, since no Try surrounds it.
        Dim IP As Net.IPAddress = Nothing
        If Not Net.IPAddress.TryParse(HostName, IP) Then
            IP = System.Net.Dns.GetHostEntry(HostName).AddressList(0)
        End If

        Return DoConnect(IP, port)
    End Function

    ''' <summary>
    ''' Blocking connect plus encryption handshake; returns True only when the server's reply set up
    ''' RC4, and LastError then tells CONNECTION_FAILED from ENCRYPTION_FAILED.
    ''' </summary>
    Public Function Connect(IP As System.Net.IPAddress, Optional port As Integer = 10001) As Boolean
        Return DoConnect(IP, port)
    End Function
    '   RemoteServiceAppAPI.BeginConnect
    '   Abstract:
    '       Attempt to establish  connection asynchronously.  Calls "ConnectCallback"
    '       after connection attempt is complete
    '   Parameters:
    '       HostName  - Name of remote server
    '       Port      - port number of server
    '   Returns:
    '       No return parameter.  However calls ConnectCallback upon completion.
    '   ConnectCallback
    '   Abstract:
    '       Routine to complete connection process.  Call the ConnectionResponse
    '       Event(s) with either the either the failed or connection state
    '   Parameters:
    '       An object containing the handle to the current connection.
    '   Returns:
    '       No result.  However call the ConnectionResponse with the result as a parameter 
    Public Sub BeginConnect(HostName As String, Optional port As Integer = 10001)
        ' Resolves the host as Connect does; the state reset below mirrors DoConnect, so a reused
        ' instance starts the handshake from the first stage.
        Dim IP As Net.IPAddress = Nothing
        If Not Net.IPAddress.TryParse(HostName, IP) Then
            IP = System.Net.Dns.GetHostEntry(HostName).AddressList(0)

        End If


        MyLastError = LastError.NONE
        LinkEncrypted = False
        ClientState = ClientState.WaitingForConnectionData
        ProxyEP = New System.Net.IPEndPoint(IP, port)
        ProxySocket = New System.Net.Sockets.Socket(IP.AddressFamily, System.Net.Sockets.SocketType.Stream, _
                                         System.Net.Sockets.ProtocolType.Tcp)
        ' Me is passed as the async state because ConnectCallback is Shared and reaches this
        ' instance only through it; the outcome comes through ConnectionResponse.
        ProxySocket.BeginConnect(ProxyEP, AddressOf ConnectCallback, Me)


    End Sub

    Public Sub BeginConnect(IP As System.Net.IPAddress, Optional port As Integer = 10001)

        MyLastError = LastError.NONE
        LinkEncrypted = False
        ClientState = ClientState.WaitingForConnectionData
        ProxyEP = New System.Net.IPEndPoint(IP, port)
        ProxySocket = New System.Net.Sockets.Socket(IP.AddressFamily, System.Net.Sockets.SocketType.Stream, _
                                         System.Net.Sockets.ProtocolType.Tcp)
        ProxySocket.BeginConnect(ProxyEP, AddressOf ConnectCallback, Me)


    End Sub
    '   RemoteServiceAppAPI.Disconnect
    '   Abstract:
    '       Close connection to remote server if connected
    '   Parameters:
    '       No Parameters
    '   Returns:
    '       No Return parameters
    '
    Public Sub Disconnect()
        ' Acts only on a connected socket, so repeated calls, or a call after the peer closed the
        ' link, raise ConnectionDissconnected at most once; socket exceptions are swallowed.
        Try
            If ProxySocket IsNot Nothing AndAlso ProxySocket.Connected Then
                ProxySocket.Shutdown(Net.Sockets.SocketShutdown.Both)
                ProxySocket.Disconnect(False)
                ' Close waits up to 100 seconds for queued data to be sent before releasing the
                ' socket.
                ProxySocket.Close(100)
                RaiseDissconnect()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Function AuthenticateBasic(UserName As String, Password As String) As EnumAuthenticationResults
        ' One blocking read follows the send; if the AuthenticationResult element is not in that
        ' read, the previous AuthenticatedState is returned. AuthCodeRequired means
        ' AuthenticateAdvanced must follow with the code.
        SendAuthenticationBasic(UserName, Password)
        ReceiveInformation()
        Return AuthenticatedState
    End Function

    Public Sub BeginAuthenticateBasic(UserName As String, Password As String)
        ' The reply is decoded by the ReceiveCallback loop, which raises AuthenticationResponse,
        ' so this relies on a connection made by BeginConnect.
        SendAuthenticationBasic(UserName, Password)

    End Sub

    Public Function AuthenticateAdvanced(AuthenticatorResponce As String) As EnumAuthenticationResults
        Dim AuthElements As ArrayList = ArrayList.Synchronized(New ArrayList)
        ' The code goes out as its ASCII bytes in one AuthenticatorCode element, and the reply is
        ' handled like the basic step's AuthenticationResult.
        Dim AuthCodeElement As ClsInformationElement = New ClsInformationElement(EnumInformationElementTypes.AuthenticatorCode, System.Text.Encoding.ASCII.GetBytes(AuthenticatorResponce))
        AuthElements.Add(AuthCodeElement)

        Dim msg As Byte() = CreateTransmitBuffer(AuthElements)

        SendInformation(msg)

        ReceiveInformation()
        Return AuthenticatedState

    End Function

    Public Sub BeginAuthenticateAdvanced(AuthenticatorResponce As String)
        Dim AuthElements As ArrayList = ArrayList.Synchronized(New ArrayList)
        Dim AuthCodeElement As ClsInformationElement = New ClsInformationElement(EnumInformationElementTypes.AuthenticatorCode, System.Text.Encoding.ASCII.GetBytes(AuthenticatorResponce))
        AuthElements.Add(AuthCodeElement)

        Dim msg As Byte() = CreateTransmitBuffer(AuthElements)
        SendInformation(msg)

    End Sub

    Public Function SearchForDialler(SearchString As String) As ArrayList
        ' Cleared before the request so the list holds only this reply's results; each
        ' SearchResult element with a payload adds one DiallerInfo, and empty ones add nothing.
        SearchResultList.Clear()
        Dim SearchCriteria As Byte() = System.Text.Encoding.ASCII.GetBytes(SearchString)
        Dim SearchElement As ClsInformationElement = _
                New ClsInformationElement(EnumInformationElementTypes.SearchString, SearchCriteria)
        ' The single element is sent straight from GetMessage, the same bytes CreateTransmitBuffer
        ' would produce for a one-item list.
        SendInformation(SearchElement.GetMessage())
        ReceiveInformation()
        Return SearchResultList
    End Function

    Public Sub BeginSearchForDialler(SearchString As String)
        ' Results arrive through ReceiveCallback, which raises SearchResponse with the shared list
        ' after every decoded block.
        SearchResultList.Clear()
        Dim SearchCriteria As Byte() = System.Text.Encoding.ASCII.GetBytes(SearchString)
        Dim SearchElement As ClsInformationElement = _
                   New ClsInformationElement(EnumInformationElementTypes.SearchString, SearchCriteria)
        SendInformation(SearchElement.GetMessage())

    End Sub

    Public Function StartUploadDownloadSession(AccountName As String, GroupNumber As Int16) As StartUdlResponses
        ' ERROR_UNKNOWN stays the result if no listed case sets another.
        Dim Result As StartUdlResponses = StartUdlResponses.ERROR_UNKNOWN
        SendStartUdlRequest(AccountName, GroupNumber)

        Dim Stay As Boolean = True
        ' Keeps reading while the server reports PollState with polling active, so several
        ' progress replies can come before LastPoll; any other reply ends the loop after one pass.
        While Stay
            Stay = False
            ReceiveInformation()
            Select Case LastResponse
                Case EnumInformationElementTypes.PollState ' dialler is running....poll database 
                    If PollOK = True Then
                        Stay = True
                    Else
                        ' DecodeData has already disconnected on a zero poll byte, so this call
                        ' finds the socket closed and does nothing more.
                        Disconnect()
                        Result = StartUdlResponses.ERROR_DIALLER_NOT_POLLING
                    End If

                Case EnumInformationElementTypes.LastPoll ' database now open for exclusive access - wait for the dialler to connect
                    Result = StartUdlResponses.SUCCESS_WAITING_FOR_CONNECTION
                    ' By LastPoll, DecodeData has switched ClientState to WaitingForDialler, and
                    ' from here the asynchronous loop does the reading, delivering dialler status
                    ' and then data through events.
                    ProxySocket.BeginReceive(buffer, 0, BufferSize, 0, AddressOf ReceiveCallback, ProxySocket)

                Case EnumInformationElementTypes.AccessDenied
                    Disconnect()
                    Result = StartUdlResponses.ERROR_ACCESS_DENIED
                Case EnumInformationElementTypes.AccountInUse
                    Disconnect()
                    Result = StartUdlResponses.ERROR_DIALLER_IN_USE
                Case Else
                    Disconnect()
                    Result = StartUdlResponses.ERROR_UNKNOWN
            End Select


        End While


        Return Result

    End Function

    Public Sub BeginStartUploadDownloadSession(AccountName As String, GroupNumber As Int16)
        ' Replies are decoded by the ReceiveCallback loop, which moves ClientState the same way as
        ' the blocking path.
        SendStartUdlRequest(AccountName, GroupNumber)
    End Sub
    Public Sub SendData(data As Byte())
        Try
            ' Every internal send passes through here, so RC4 is applied in one place; raw payload
            ' for the Data stage also uses it. Failures, including a missing socket, are swallowed
            ' and not reported.
            If LinkEncrypted Then
                data = oTxRC4.RC4Cipher(data)
            End If
            ProxySocket.Send(data)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Events (Async Functions)"

    ''' <summary>
    ''' Raised from ConnectCallback, so handlers run on the thread that completed the asynchronous
    ''' connect, not the caller's.
    ''' </summary>
    Public Event ConnectionResponse(ConnectionSuccessful As Boolean)

    Private Sub ConnectionSuccessful()
        RaiseEvent ConnectionResponse(True)
    End Sub

    Private Sub ConnectionUnsuccessful()
        RaiseEvent ConnectionResponse(False)
    End Sub
    Public Event AuthenticationResponse(AuthenticationResponse As EnumAuthenticationResults)

    Private Sub RaiseAuthResponse()
        RaiseEvent AuthenticationResponse(AuthenticatedState)
    End Sub

    Public Event SearchResponse(items As ArrayList)

    Private Sub RaiseSearchResponse()
        RaiseEvent SearchResponse(SearchResultList)
    End Sub
    Public Event StartUploadDownloadResponse(res As StartUdlResponses)
    Private Sub RaiseStartUdlResponse(res As StartUdlResponses)
        RaiseEvent StartUploadDownloadResponse(res)
    End Sub

    ''' <summary>
    ''' TimeRemaining carries the server's wait estimate only for ARIVAL_TIME_UPDATE; the other
    ''' statuses pass a zero TimeSpan.
    ''' </summary>
    Public Event DiallerConnectionStatusUpdate(status As ConnectionStatus, TimeRemaining As TimeSpan)

    Private Sub RaiseDiallerConnectionStatusUpdate(status As ConnectionStatus, TimeRemaining As TimeSpan)
        RaiseEvent DiallerConnectionStatusUpdate(status, TimeRemaining)
    End Sub

    ''' <summary>
    ''' Raised with deciphered bytes once ClientState is Data; each receive block is delivered
    ''' whole, with no element parsing.
    ''' </summary>
    Public Event DataReceived(data As Byte())
    Private Sub RaiseDataReceived(data As Byte())
        RaiseEvent DataReceived(data)
    End Sub

    Public Event ConnectionDissconnected()
    Private Sub RaiseDissconnect()
        RaiseEvent ConnectionDissconnected()
    End Sub
#End Region

#Region "Private Methods"

    Private Shared Sub ConnectCallback(ar As IAsyncResult)

        ' The instance comes from the async state set by BeginConnect, because this method is
        ' Shared.
        Dim Me_obj As RemoteServiceConn = CType(ar.AsyncState, RemoteServiceConn)
        Try
            Me_obj.ProxySocket.EndConnect(ar)
            ' send client type and software version to server
            Dim SendMessage As ArrayList = ArrayList.Synchronized(New ArrayList)
            ' Sends the same hello as DoConnect: software type, application version string in
            ' ASCII, and a UMID whose payload is one zero byte.
            Dim iElement As ClsInformationElement = New ClsInformationElement(EnumSoftwareType.InterfacorClient)
            SendMessage.Add(iElement)
            iElement = New ClsInformationElement(EnumInformationElementTypes.Version, _
                                                 System.Text.Encoding.ASCII.GetBytes(My.Application.Info.Version.ToString))
            SendMessage.Add(iElement)
            Dim NullbyteArray(0) As Byte
            iElement = New ClsInformationElement(EnumInformationElementTypes.UMID, NullbyteArray)
            SendMessage.Add(iElement)

            '   Now send the message
            Dim TransmitBuffer As Byte() = Me_obj.CreateTransmitBuffer(SendMessage)
            Me_obj.SendInformation(TransmitBuffer)

            '   Now wait for reply from server to enable encryption
            Me_obj.ReceiveInformation()
            ' ReceiveInformation above blocks this completion thread for the reply; the receive
            ' loop starts only after that read, so ReceiveCallback cannot take the handshake reply
            ' instead.
            If Me_obj.LinkEncrypted Then
                Me_obj.ProxySocket.BeginReceive(Me_obj.buffer, 0, BufferSize, 0, AddressOf Me_obj.ReceiveCallback, Me_obj.ProxySocket)
                Me_obj.ConnectionSuccessful()
            Else
                Me_obj.Disconnect()
                Me_obj.MyLastError = LastError.ENCRYPTION_FAILED
                Me_obj.ConnectionUnsuccessful()
            End If

        Catch ex As Exception
            ' Any failure in connecting, sending or decoding ends here and is reported as an
            ' unsuccessful connection.
            Me_obj.ConnectionUnsuccessful()
            MsgBox("Connection to remote service server failed - connection could not be established.")
            Console.WriteLine(ex.ToString())

        End Try


    End Sub

    '   RemoteServiceApp.ReceiveCallback()
    '
    '   Note: This function is called as an result of an asynchronous function.  When IO is completed
    '   at the stream, this function is invoked.  However, the function is not invoked on the original
    '   thread.  Depending or the completion of the IO, the call back may actually be executed on
    '   several different threads.
    '
    Private Sub ReceiveCallback(ar As IAsyncResult)
        ' retrieve the state object and the handler socket
        'from the asynchronous state object.
        ' The state is the socket the receive was begun on: after a reconnect ProxySocket is
        ' another socket, which the old receive's completion must not touch.
        Dim handler As Net.Sockets.Socket = CType(ar.AsyncState, Net.Sockets.Socket)
        ' Stays zero when the socket is no longer connected or EndReceive throws, which stops the
        ' loop in Finally.
        Dim ReadCount As Integer = 0
        Try
            ' get the bytes read from the client

            If handler.Connected Then
                ReadCount = handler.EndReceive(ar)
                If ReadCount > 0 Then
                    Dim Data(ReadCount - 1) As Byte
                    ' Only the bytes read are copied out, because buffer is reused by the next
                    ' BeginReceive.
                    Array.ConstrainedCopy(buffer, 0, Data, 0, ReadCount)
                    DecodeData(Data)
                    ' SearchResponse is raised after every decoded block whatever its content,
                    ' which is how BeginSearchForDialler callers get their list.
                    RaiseSearchResponse() 'hack
                Else
                    ' A zero-byte read means the peer closed the connection, so the socket is shut
                    ' down and ConnectionDissconnected raised.
                    handler.Shutdown(Net.Sockets.SocketShutdown.Both)
                    handler.Disconnect(False)
                    handler.Close()
                    RaiseDissconnect()
                End If
            End If

        Catch e As Exception
            logger.Error(e)
        Finally
            ' start a new asynchronous read for the next block
            If handler.Connected AndAlso ReadCount Then
                ' ReadCount converts to Boolean, so another read is queued only when this one
                ' returned data and the socket is still connected: 17 bytes gives True, 0 gives
                ' False.
                handler.BeginReceive(buffer, 0, BufferSize, 0, AddressOf ReceiveCallback, handler)
            End If
        End Try

    End Sub

    Private Function DoConnect(IP As System.Net.IPAddress, Port As Integer) As Boolean
        ' Resets the session state before connecting so a reused instance parses the new server's
        ' reply from the first stage.
        LinkEncrypted = False

        MyLastError = LastError.NONE
        ClientState = ClientState.WaitingForConnectionData
        ProxyEP = New System.Net.IPEndPoint(IP, Port)
        ' Any earlier socket is closed first so a repeated Connect leaves no old connection open.
        If ProxySocket IsNot Nothing Then ProxySocket.Close()
        ProxySocket = New System.Net.Sockets.Socket(IP.AddressFamily, System.Net.Sockets.SocketType.Stream, _
                                         Net.Sockets.ProtocolType.Tcp)

        Try
            ProxySocket.Connect(ProxyEP)
        Catch ex As Exception
            ProxySocket.Close()
            MyLastError = LastError.CONNECTION_FAILED ' unable to connect.....dialler may be dead?
            Return False
        End Try

        ' send client type and software version to server
        Dim SendMessage As ArrayList = ArrayList.Synchronized(New ArrayList)
        ' Hello message: software type element, the running application's version string in ASCII,
        ' and a UMID whose payload is one zero byte.
        Dim iElement As ClsInformationElement = New ClsInformationElement(EnumSoftwareType.InterfacorClient)
        SendMessage.Add(iElement)
        iElement = New ClsInformationElement(EnumInformationElementTypes.Version, _
                                             System.Text.Encoding.ASCII.GetBytes(My.Application.Info.Version.ToString))
        SendMessage.Add(iElement)
        Dim NullbyteArray(0) As Byte
        iElement = New ClsInformationElement(EnumInformationElementTypes.UMID, NullbyteArray)
        SendMessage.Add(iElement)

        '   Now send the message
        Dim TransmitBuffer As Byte() = CreateTransmitBuffer(SendMessage)
        SendInformation(TransmitBuffer)

        '   Now wait for reply from server to enable encryption
        ReceiveInformation()
        ' Only a PublicKey element sets LinkEncrypted, so a reply without one, or an empty read,
        ' fails the connect.
        If LinkEncrypted Then
            Return True
        Else
            Disconnect()
            MyLastError = LastError.ENCRYPTION_FAILED
            Return False
        End If

    End Function
    '   SendAuthenticationBasic
    '   Abstract:
    '       Send basic user name and password authentication
    '   Parameters:
    '       UserName    - username
    '       Password    - Password
    '   Returns:
    '       No return value
    Private Sub SendAuthenticationBasic(UserName As String, Password As String)


        ' Builds UserName then Password elements from ASCII bytes and sends both in one buffer.
        Dim AuthElements As ArrayList = ArrayList.Synchronized(New ArrayList)
        ' Encode username and password


        Dim buffer As Byte() = System.Text.Encoding.ASCII.GetBytes(UserName)

        Dim iElement As New ClsInformationElement(EnumInformationElementTypes.UserName, buffer)
        AuthElements.Add(iElement)

        buffer = System.Text.Encoding.ASCII.GetBytes(Password)
        iElement = New ClsInformationElement(EnumInformationElementTypes.Password, buffer)
        AuthElements.Add(iElement)

        Dim msg As Byte() = CreateTransmitBuffer(AuthElements)

        ' False keeps the credential bytes out of the trace file; only a placeholder is logged.
        SendInformation(msg, False)


    End Sub

    '   CreateTransmitBuffer
    '   Abstract:
    '       Encode ArrayList of Numeric Information Element in TLV format
    '   Parameters:
    '       Elements    - ArrayList of ClsInformationElements
    '   Returns:
    '       Encoded Byte Array
    Private Function CreateTransmitBuffer(Elements As ArrayList) As Byte()
        ' Concatenates each element's GetMessage bytes in list order; elements of 3 and 5 bytes
        ' give an 8-byte result. An empty list gives an empty array, and any exception returns
        ' Nothing.
        Try

            Dim msgstream As System.IO.MemoryStream = New System.IO.MemoryStream()
            For Each Element As ClsInformationElement In Elements
                Dim buffer As Byte() = Element.GetMessage()
                For Each ElementByte As Byte In buffer
                    msgstream.WriteByte(ElementByte)
                Next
            Next
            ' Sized to exactly the bytes written, which are read back after rewinding the stream.
            Dim value(msgstream.Length - 1) As Byte ' hold temp message
            msgstream.Seek(0, System.IO.SeekOrigin.Begin)
            msgstream.Read(value, 0, msgstream.Length) 'read msgstream into msg buffer
            Return value
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    '   SendInformation
    '   Abstract:
    '       Send the Encoded Message
    '   Parameters:
    '       Message         - Encoded Byte Array
    '       TraceContent    - write the message bytes to the trace file
    '   Returns:
    '       No return value

    Private Sub SendInformation(Message As Byte(), Optional TraceContent As Boolean = True)
        ' Nothing is sent or traced unless the socket is connected, and exceptions are swallowed.
        Try
            If ProxySocket.Connected Then
                SendData(Message)
                Dim s As String = "Send "
                If TraceContent Then
                    For i As Integer = 0 To Message.Length - 1
                        ' Each byte is written in lowercase hex without padding, so 0x0A shows as
                        ' a and 0xFF as ff.
                        s = s & Message(i).ToString("x") & " "
                    Next
                Else
                    s = s & "(credentials omitted)"
                End If
                TraceMessage(s)

            End If

        Catch e As Exception
        End Try
    End Sub

    Private Sub ReceiveInformation()
        ' Blocks until the server sends something; a zero read, as when the peer closes, yields an
        ' empty array and so decodes nothing.
        Dim ReadCount As Integer = ProxySocket.Receive(ReceiveState.buffer, 0, BufferSize, System.Net.Sockets.SocketFlags.None)
        Dim Data(ReadCount - 1) As Byte
        Array.Copy(ReceiveState.buffer, Data, ReadCount)
        DecodeData(Data)
    End Sub

    Private Sub DecodeData(data As Byte())
        ' Deciphering comes before tracing and dispatch, so the trace and every parser see plain
        ' bytes.
        If LinkEncrypted Then
            data = oRxRC4.RC4Cipher(data)
        End If

        Dim T As String = "Receive "
        For count As Int32 = 0 To data.Length - 1
            T &= data(count).ToString("x") & " "
        Next
        TraceMessage(T)


        ' The state decides how the whole block is read: as elements, as one dialler status
        ' element, or as raw data.
        Select Case ClientState
            Case ClientState.WaitingForConnectionData
                ProcessWaitingForConnectionData(data)
            Case ClientState.WaitingForDialler
                ProcessWaitingForDialler(data)
            Case ClientState.Data
                RaiseDataReceived(data)
        End Select
    End Sub

    Private Sub ProcessWaitingForConnectionData(Data As Byte())
        ' transfer the remainder to troublesome message into the start of the new message
        If MessageRemainder IsNot Nothing Then
            ' Sized for remainder plus new data: a 3-byte remainder and 10 new bytes give 13,
            ' remainder first.
            Dim temp((Data.Length - 1) + MessageRemainder.Length) As Byte
            Array.Copy(MessageRemainder, temp, MessageRemainder.Length)
            Array.Copy(Data, 0, temp, MessageRemainder.Length, Data.Length)
            Data = temp
            MessageRemainder = Nothing
        End If

        '   now process untill all data parsed
        For count As Int32 = 0 To Data.Length - 1
            ' Each element is a type byte, a length byte and that many payload bytes. When the
            ' type byte is the block's last byte, the length is taken as 0 and the check below
            ' sends it to the remainder.
            Dim PayloadLength As Byte = If(count + 1 < Data.Length, Data(count + 1), 0)
            Dim TempBuffer(PayloadLength + 1) As Byte
            ' Parses only when the whole element is present: at count 4 in a 10-byte block with
            ' length 5, 10 - 4 = 6 is below 7, so those six bytes wait for the next read.
            If count + 1 < Data.Length AndAlso (Data.Length - count) >= PayloadLength + 2 Then
                Array.Copy(Data, count, TempBuffer, 0, PayloadLength + 2)
                Dim ie As ClsInformationElement = New ClsInformationElement(TempBuffer)
                LastResponse = ie.Type
                Select Case ie.Type
                    Case EnumInformationElementTypes.PublicKey ' try to decrypt and set the encrption key
                        ' The payload is the server's RSA public key as XML. The first 16 of a
                        ' GUID's 32 hyphen-free hex digits become the shared key, and both ciphers
                        ' get it, so sending and receiving use one key.
                        Dim csp As New Security.Cryptography.RSACryptoServiceProvider()
                        csp.FromXmlString(System.Text.Encoding.ASCII.GetString(ie.Payload))
                        Dim sharedkey As Byte()

                        sharedkey = System.Text.Encoding.ASCII.GetBytes(Left(Guid.NewGuid().ToString("N"), 16))
                        oRxRC4 = New ClsRC4(sharedkey)
                        oTxRC4 = New ClsRC4(sharedkey)

                        ' True selects OAEP padding for the RSA encryption.
                        Dim encrypteddata As Byte() = csp.Encrypt(sharedkey, True) ' encrypt the shared key prior sending
                        ' send the encryption to remote server
                        Dim element As New ClsInformationElement(EnumInformationElementTypes.EncriptionKey, encrypteddata)
                        ' Sent while LinkEncrypted is still False, so the key goes out under RSA
                        ' only; setting the flag first would RC4-cipher this element with the very
                        ' key the server has not yet received.
                        SendInformation(element.GetMessage)

                        LinkEncrypted = True

                    Case EnumInformationElementTypes.AuthenticationResult
                        ' Only the first payload byte is read; a value matching no case leaves
                        ' AuthenticatedState unchanged, but AuthenticationResponse is still
                        ' raised.
                        Select Case ie.Payload(0)
                            Case EnumAuthenticationResults.Pass
                                AuthenticatedState = EnumAuthenticationResults.Pass
                            Case EnumAuthenticationResults.AuthCodeRequired 'pass once - No more processing - authentication code required.
                                AuthenticatedState = EnumAuthenticationResults.AuthCodeRequired
                            Case EnumAuthenticationResults.Fail
                                ' On Fail the socket is closed and LinkEncrypted cleared, so this
                                ' instance no longer ciphers sends.
                                Disconnect()
                                LinkEncrypted = False
                                AuthenticatedState = EnumAuthenticationResults.Fail
                                MyLastError = LastError.AUTHENTICATION_FAILED
                        End Select
                        RaiseAuthResponse()
                    Case EnumInformationElementTypes.SearchResult
                        If ie.Payload.Length > 0 Then ' a dialler has joined the service
                            Dim info As New DiallerInfo()
                            ' The name comes from the payload bytes before offset ie.Length - 2,
                            ' and the group number from the two bytes at that offset, read by
                            ' BitConverter in machine byte order, matching the layout
                            ' SendStartUdlRequest sends.
                            info.AccountName = Trim(System.Text.Encoding.ASCII.GetString(ie.Payload, 0, ie.Length - 2))
                            info.GroupNumber = BitConverter.ToInt16(ie.Payload, ie.Length - 2)
                            SearchResultList.Add(info)
                        End If
                    Case EnumInformationElementTypes.PollState
                        ' A zero byte ends the session here, which StartUploadDownloadSession then
                        ' reports as ERROR_DIALLER_NOT_POLLING.
                        PollOK = ie.Payload(0) <> 0
                        If (PollOK = False) Then
                            MyLastError = LastError.DIALLER_NOT_POLLING
                            Disconnect()
                        End If
                    Case EnumInformationElementTypes.LastPoll
                        ' Later blocks go to ProcessWaitingForDialler; elements after this one in
                        ' the same block are still parsed here.
                        ClientState = ClientState.WaitingForDialler
                    Case EnumInformationElementTypes.AccountInUse
                        MyLastError = LastError.ACCOUNT_IS_IN_USE
                    ' Fail and any unrecognised type end the session and drop the rest of the
                    ' block.
                    Case EnumInformationElementTypes.Fail
                        Disconnect()
                        Exit Sub
                    Case Else
                        Disconnect()
                        Exit Sub
                End Select
                ' With the loop's own step this advances PayloadLength + 2, from 0 to 5 past a
                ' 3-byte payload, onto the next type byte.
                count = count + PayloadLength + 1 'skip though data
            Else
                ' payload is broken into several bits....must wait for the second part of the messsage
                ReDim MessageRemainder(Data.Length - count - 1)
                ' The partial element from count to the end is kept, and the next block is
                ' appended to it before parsing resumes.
                Array.Copy(Data, count, MessageRemainder, 0, Data.Length - count)
                Exit Sub
            End If
        Next

    End Sub

    Private Sub ProcessWaitingForDialler(data As Byte())
        ' Only the type byte of the block's first element is examined; the rest of the block is
        ' ignored.
        If data(0) = EnumInformationElementTypes.Connect Then
            ' From here DecodeData hands each block to DataReceived unparsed.
            ClientState = ClientState.Data
            RaiseDiallerConnectionStatusUpdate(ConnectionStatus.CONNECTED, New TimeSpan)
        ElseIf data(0) = EnumInformationElementTypes.Waiting Then
            ' Seconds to arrival are an Int32 at offset 2, after the type and length bytes;
            ' payload bytes 3C 00 00 00 give 60 seconds on a little-endian machine.
            Dim ts As TimeSpan = New TimeSpan(0, 0, BitConverter.ToInt32(data, 2))
            RaiseDiallerConnectionStatusUpdate(ConnectionStatus.ARIVAL_TIME_UPDATE, ts)
        ElseIf data(0) = EnumInformationElementTypes.WaitingForDbUpdate Then
            RaiseDiallerConnectionStatusUpdate(ConnectionStatus.DATABASE_UPDATE, New TimeSpan)
        End If
    End Sub

    Private Sub SendStartUdlRequest(AccountName As String, GroupNumber As Int16)
        ' Get a buffer to send the account and group name.
        Dim AccountBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(AccountName)
        Dim GroupBytes As Byte() = BitConverter.GetBytes(GroupNumber)
        ' Fixed 34-byte layout: account name in bytes 0 to 31, zero-padded or cut at 32, then the
        ' Int16 group number in bytes 32 and 33 in machine byte order.
        Dim Request As Byte() = New Byte(33) {}
        Array.Copy(AccountBytes, 0, Request, 0, Math.Min(AccountBytes.Length, 32))
        Array.Copy(GroupBytes, 0, Request, 32, 2)
        Dim tx As New ClsInformationElement(EnumInformationElementTypes.DesiredAccountandGroup, Request)

        SendInformation(tx.GetMessage())

    End Sub

    Private Sub TraceMessage(Message As String)
        Dim Assy As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Directory of the executing assembly with its trailing backslash: for C:\app\lib.dll
        ' InStrRev gives 7 and Substring keeps C:\app\.
        Dim Path As String = Assy.Location.Substring(0, InStrRev(Assy.Location, "\"))
        Try
            If IO.Directory.Exists(Path & "Trace") Then
            Else
                IO.Directory.CreateDirectory(Path & "Trace")
            End If
            ' One file per day, named from the current date and opened for appending; the writer
            ' is opened and closed for each message so each line is written out at once. I/O
            ' failures inside the Try are ignored, so tracing does not interrupt a send or
            ' receive.
            Dim sw As IO.StreamWriter = New IO.StreamWriter(Path & "Trace\" & Date.Today.ToString("dd_MM_yyyy") & "_Trace.txt", True)
            sw.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss.ff") & ": " & Message)
            sw.Close()
            sw.Dispose()
        Catch ex As Exception

        End Try

    End Sub
#End Region


End Class
