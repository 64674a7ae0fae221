''' <summary>
''' Emulates an AT-command modem for a terminal on a serial port. Terminal bytes enter through
''' ParseAtCmds, which in command state echoes and buffers them until a carriage return, then passes
''' each AT-prefixed line to ProcessAtCommand for dispatch to the at_ handlers. Replies, echoes and
''' relay data all leave through RaiseDataToSend as the DataToSend event. A dial either raises
''' RsaDial or DirectIpDial for the owner to act on, or routes to a physical outbound modem; relay
''' status, data and disconnect events then drive AtSendConnect and the failure paths that move
''' AtState between IDLE, DIALLING and DATA. In DATA state terminal bytes are forwarded until a +++
''' escape, and a hang-up, relay disconnect or DTR drop timed by DTRSignalTimer returns the state to
''' IDLE.
''' </summary>
Public Class AT

#Region "Enums"
    ''' <summary>
    ''' Numeric result codes; these values are what AtSendResult prints when V is off, so CONN_9600
    ''' goes out as 12. They do not rise with speed, for example CONN_57600 is 18 and CONN_38400 is
    ''' 28.
    ''' </summary>
    Public Enum AT_RESULT As Integer
        OK = 0
        CONNECT = 1
        RING = 2
        NO_CARRIER = 3
        [ERROR_] = 4
        NO_DIALTONE = 6
        BUSY = 7
        CONN_1200 = 5
        CONN_2400 = 10
        CONN_4800 = 11
        CONN_9600 = 12
        CONN_19200 = 14
        CONN_57600 = 18
        CONN_38400 = 28
        CONN_115200 = 31
        CONN_230400 = 65
    End Enum

    ''' <summary>
    ''' IDLE accepts commands and sends results, DIALLING waits for the relay and treats a carriage
    ''' return as an abort, DATA forwards bytes instead of parsing them.
    ''' </summary>
    Public Enum AT_STATE As Integer
        IDLE = 0
        DIALLING = 1
        DATA = 2
    End Enum

#End Region

#Region "Declarations"
    ''' <summary>
    ''' String forms of the same codes held in AT_RESULT, digit for digit.
    ''' </summary>
    Const AT_RC_OK As String = "0"
    Const AT_RC_CONNECT As String = "1"
    Const AT_RC_RING As String = "2"
    Const AT_RC_NO_CARRIER As String = "3"
    Const AT_RC_ERROR As String = "4"
    Const AT_RC_NO_DIALTONE As String = "6"
    Const AT_RC_BUSY As String = "7"
    Const AT_RC_CONN_1200 As String = "5"
    Const AT_RC_CONN_2400 As String = "10"
    Const AT_RC_CONN_4800 As String = "11"
    Const AT_RC_CONN_9600 As String = "12"
    Const AT_RC_CONN_19200 As String = "14"
    Const AT_RC_CONN_57600 As String = "18"
    Const AT_RC_CONN_38400 As String = "28"
    Const AT_RC_CONN_115200 As String = "31"
    Const AT_RC_CONN_230400 As String = "65"

    ''' <summary>
    ''' Characters typed since the last carriage return; ProcessAtCommand consumes it from the front
    ''' as each command is handled.
    ''' </summary>
    Private CommandBuffer As String = ""
    ''' <summary>
    ''' Last three characters seen in relay data mode, oldest in LastChar3; they persist across
    ''' calls so a +++ split over several packets is still caught.
    ''' </summary>
    Private LastChar1 As Char = Chr(0)
    Private LastChar2 As Char = Chr(0)
    Private LastChar3 As Char = Chr(0)
    ''' <summary>
    ''' True when data mode goes to a physical outbound modem instead of the relay; set only in at_D
    ''' and cleared by a relay or direct IP dial.
    ''' </summary>
    Private ModemDial As Boolean = False

    Public AtResult As AT_RESULT
    Public AtState As AT_STATE
    Public PortFriendlyName As String
    Public PortIdx As Byte
    ''' <summary>
    ''' Relay connection; its status, data and disconnect events are wired to this instance in
    ''' InitAtForSingleMode and AtRsaDial.
    ''' </summary>
    Public RsaComms As RemoteServiceAppAPI.RemoteServiceConn
    ''' <summary>
    ''' Baud rate reported in CONNECT messages; 0 means unknown and is turned into 300 by
    ''' AtSendConnect.
    ''' </summary>
    Public PortBaudRate As Integer = 0
    Public RSAConnectionStatus As String = ""
    Public AccountNameRequested As String = ""
    ''' <summary>
    ''' Index into the outbound driver's modem list used while ModemDial is True; -1 means none, and
    ''' RaiseDissconnect sets it back to -1.
    ''' </summary>
    Public OutboundModemIdx As Integer = -1

    ''' <summary>
    ''' Counts bytes raised through DataToSend; read and zeroed by GetBytesSent.
    ''' </summary>
    Private BytesRx As UInt32 = 0

    ''' <summary>
    ''' Counts bytes forwarded to the relay in data mode; read and zeroed by GetBytesTransmittied.
    ''' </summary>
    Private BytesTx As UInt32 = 0

    ''' <summary>
    ''' One-shot two-second timer started when DTR drops; ResetAtSettings creates a new one each
    ''' time it runs.
    ''' </summary>
    Private DTRSignalTimer As Timers.Timer

    ''' <summary>
    ''' Settings read elsewhere: E gates echo in ParseAtCmds, V picks word or numeric results and Q
    ''' must be 0 for any result in AtSendResult, X above 1 enables speed reports, andD above 0
    ''' enables DTR handling.
    ''' </summary>
    Private E As Boolean
    Private V As Boolean
    Private Q As Int16
    Private X As Int16
    Private andD As Int16

    ''' <summary>
    ''' Register array with 256 entries, S(0) to S(255), written and read by at_S; defaults come
    ''' from ResetAtSettings.
    ''' </summary>
    Private S(255) As Int16

    ''' <summary>
    ''' Every byte sent back toward the terminal goes out through this event via RaiseDataToSend.
    ''' </summary>
    Public Event DataToSend(ByVal PortIdx As Byte, ByVal Data() As Byte)
    Public Event RsaDial(ByVal PortIdx As Byte, ByVal AccountName As String, ByVal GroupNumber As Integer)
    Public Event DirectIpDial(ByVal PortIdx As Byte, ByVal IP As Net.IPAddress, ByVal Port As Integer)
    Public Event Dissconnect(ByVal PortIdx As Byte)
    Public Event DTRChangedState(ByVal Asserted As Boolean)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the bytes raised through DataToSend since the previous read and zeroes the counter,
    ''' so each read gives a delta; after 40 echoed bytes a read returns 40 and an immediate second
    ''' read returns 0.
    ''' </summary>
    Public ReadOnly Property GetBytesSent() As UInt32
        Get
            Dim ret As UInt32 = BytesRx

            BytesRx = 0

            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Same read-and-zero pattern, for bytes forwarded to the relay.
    ''' </summary>
    Public ReadOnly Property GetBytesTransmittied() As UInt32
        Get
            Dim ret As UInt32 = BytesTx

            BytesTx = 0

            Return ret
        End Get
    End Property
#End Region

#Region "Event raisers"
    ''' <summary>
    ''' Single exit for all output, so BytesRx covers echoes, result texts and relay data alike.
    ''' </summary>
    Private Sub RaiseDataToSend(ByVal data() As Byte)
        BytesRx += data.Length
        RaiseEvent DataToSend(PortIdx, data)
    End Sub

    ''' <summary>
    ''' A relay dial, or a direct IP dial, always clears ModemDial so data mode goes to the relay.
    ''' </summary>
    Private Sub RaiseRsaDial(ByVal AccountName As String, ByVal GroupNumber As Integer)
        ModemDial = False
        RaiseEvent RsaDial(PortIdx, AccountName, GroupNumber)
    End Sub

    ''' <summary>
    ''' The port defaults to 10001 when the caller omits it.
    ''' </summary>
    Private Sub RaiseDirectIpDial(ByVal IP As Net.IPAddress, Optional ByVal Port As Integer = 10001)
        ModemDial = False
        RaiseEvent DirectIpDial(PortIdx, IP, Port)
    End Sub

    ''' <summary>
    ''' OutboundModemIdx is reset before the event is raised, so handlers already see no modem in
    ''' use.
    ''' </summary>
    Private Sub RaiseDissconnect()
        OutboundModemIdx = -1
        RaiseEvent Dissconnect(PortIdx)
    End Sub

    Private Sub RaiseDTRChangedState(ByVal Asserted As Boolean)
        RaiseEvent DTRChangedState(Asserted)
    End Sub
#End Region

#Region "Public procs"
    ''' <summary>
    ''' Starts in command state with default settings and an unknown baud rate.
    ''' </summary>
    Public Sub New()
        ResetAtSettings()
        AtState = AT_STATE.IDLE
        PortBaudRate = 0
    End Sub

    ''' <summary>
    ''' Entry point for bytes from the terminal; the path taken depends on AtState and, in data
    ''' mode, on ModemDial.
    ''' </summary>
    Public Sub ParseAtCmds(ByVal data As Byte())
        If AtState <> AT_STATE.DATA Then
            ' Bytes are decoded as ASCII, so a byte above 127 arrives in the buffer as a question
            ' mark.
            Dim rxString As String = System.Text.Encoding.ASCII.GetString(data)

            For i As Integer = 0 To rxString.Length - 1
                Dim c = rxString.Chars(i)

                ' A carriage return ends a line; any other character is buffered and echoed when E
                ' is set.
                If c = Chr(13) Then
                    'end of command
                    If AtState <> AT_STATE.DIALLING Then
                        ' Scans for an AT or at prefix, dropping leading characters one at a time;
                        ' for 'xxATE1' the xx is dropped, then E1 is upper-cased and processed. A
                        ' single leftover character ends the loop.
                        While CommandBuffer.Length > 1
                            If (CommandBuffer.Chars(0) = "A" Or CommandBuffer.Chars(0) = "a") And (CommandBuffer.Chars(1) = "T" Or CommandBuffer.Chars(1) = "t") Then
                                CommandBuffer = CommandBuffer.Substring(2).ToUpper
                                ClsDebug.ThreadSafeTraceUpdate("Evvofen Client: Process AT CMD> " & CommandBuffer)
                                ProcessAtCommand()
                            Else
                                CommandBuffer = CommandBuffer.Substring(1)
                            End If
                        End While
                    Else 'if were dialing when we receive a <CR> we should just dissconnect everything and go back to an idle state
                        ' A carriage return while DIALLING aborts the call: the disconnect event
                        ' fires and NO CARRIER is reported.
                        RaiseDissconnect()
                        AtState = AT_STATE.IDLE
                        AtResult = AT_RESULT.NO_CARRIER
                        AtSendResult()
                    End If
                    ' Whatever remains, including a single stray character, is dropped at the end
                    ' of each line.
                    CommandBuffer = ""
                Else
                    ' Backspace (character 8) deletes the last buffered character and is still
                    ' echoed, so the terminal can move its cursor back.
                    If c = Chr(8) Then
                        If CommandBuffer.Length > 0 Then
                            CommandBuffer = CommandBuffer.Remove(CommandBuffer.Length - 1)
                        End If
                    Else
                        CommandBuffer += c
                    End If

                    If E Then AtSendString(c)
                End If
            Next
        Else
            ' Relay traffic is checked for the escape sequence, while physical-modem traffic goes
            ' straight to the port.
            If Not ModemDial Then
                Dim rxString As String = System.Text.Encoding.ASCII.GetString(data)

                For i As Integer = 0 To rxString.Length - 1
                    Dim c = rxString.Chars(i)

                    ' Shifts the three-character window; one packet holding '+++' and three
                    ' one-byte packets of '+' both trigger the escape.
                    LastChar3 = LastChar2
                    LastChar2 = LastChar1
                    LastChar1 = c

                    'monitor char stream for +++ if we get + + + this should signal return to AT mode
                    If LastChar1 = "+" And LastChar2 = "+" And LastChar3 = "+" Then
                        'return to at mode
                        AtState = AT_STATE.IDLE
                        ' On escape the whole packet is discarded, including any bytes before the
                        ' +++, and OK is sent; the relay connection itself is not closed here.
                        AtResult = AT_RESULT.OK
                        AtSendResult()

                        Exit Sub
                    End If

                Next

                ' Only packets without an escape reach this point, where they are counted and sent
                ' to the relay unchanged.
                BytesTx += CUInt(data.Length)
                RsaComms.SendData(data)
            Else
                ' Raw bytes go to the COM port of the outbound modem chosen in at_D, with no
                ' escape detection on this path.
                CType(Start.OutboundDriverComms.OutboundModems(OutboundModemIdx), OutboundModem).ComPort.Write(data, 0, data.Length)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the relay connection and hooks its events; AtRsaDial later replaces this connection.
    ''' </summary>
    Public Sub InitAtForSingleMode()
        RsaComms = New RemoteServiceAppAPI.RemoteServiceConn

        AddHandler RsaComms.DiallerConnectionStatusUpdate, AddressOf ConnectionStatusUpdate
        AddHandler RsaComms.DataReceived, AddressOf RSADataReceived
        AddHandler RsaComms.ConnectionDissconnected, AddressOf RsaDissconneced
    End Sub


    ''' <summary>
    ''' Connects, authenticates and starts a session in that order; the first failing step calls
    ''' AtConnectFailed and the rest are skipped. GroupNumber must convert to a Short or CShort
    ''' throws.
    ''' </summary>
    Public Sub AtRsaDial(ByVal AccountName As String, ByVal GroupNumber As String, ByVal UserName As String, ByVal Password As String, ByVal Host As String, Optional ByVal Port As Integer = 10001)

        ' For example account Demo and group 1 give Demo-1.
        AccountNameRequested = AccountName & "-" & GroupNumber.ToString

        ' The previous relay connection is unhooked and closed first.
        If RsaComms IsNot Nothing Then
            ' Handlers are removed before the old connection is dropped, so its later events no
            ' longer reach this instance.
            RemoveHandler RsaComms.DiallerConnectionStatusUpdate, AddressOf ConnectionStatusUpdate
            RemoveHandler RsaComms.DataReceived, AddressOf RSADataReceived
            RemoveHandler RsaComms.ConnectionDissconnected, AddressOf RsaDissconneced
            RsaComms.Disconnect()
        End If
        RsaComms = New RemoteServiceAppAPI.RemoteServiceConn

        AddHandler RsaComms.DiallerConnectionStatusUpdate, AddressOf ConnectionStatusUpdate
        AddHandler RsaComms.DataReceived, AddressOf RSADataReceived
        AddHandler RsaComms.ConnectionDissconnected, AddressOf RsaDissconneced

        If RsaComms.Connect(Host, Port) Then
            If RsaComms.AuthenticateBasic(UserName, Password) = RemoteServiceAppAPI.EnumAuthenticationResults.Pass Then
                ' Only SUCCESS_WAITING_FOR_CONNECTION counts as success; the CONNECT result
                ' arrives later through ConnectionStatusUpdate.
                If RsaComms.StartUploadDownloadSession(AccountName, CShort(GroupNumber)) <> RemoteServiceAppAPI.StartUdlResponses.SUCCESS_WAITING_FOR_CONNECTION Then
                    AtConnectFailed()
                End If
            Else
                AtConnectFailed()
            End If
        Else
            AtConnectFailed()
        End If
    End Sub

    ''' <summary>
    ''' Called on each DTR change, but acts only while andD is above 0, so AT&amp;D0 or a bare
    ''' AT&amp;D, which stores -1, turns DTR handling off.
    ''' </summary>
    Public Sub ProcessDTRChange(ByVal Asserted As Boolean)
        If andD > 0 Then
            RaiseDTRChangedState(Asserted)

            ' Starting the timer only when it is not already running means repeated drop notices
            ' do not restart the two-second window.
            If Not Asserted Then
                If Not DTRSignalTimer.Enabled Then 'for some reason this is getting called more then once for the same event
                    DTRSignalTimer.Start()  'so wait 2 seconds in case the DTR signal reasserts 
                End If
            Else                                'then if it does exit otherwise dissconenct everything.
                DTRSignalTimer.Stop()
            End If
        End If
    End Sub

#End Region

#Region "Private procs"
    ''' <summary>
    ''' Restores power-on defaults: echo off, word results, results on, X set to 4, DTR handling on,
    ''' and every register zero except those listed. ATZ and AT&amp;F also call it.
    ''' </summary>
    Private Sub ResetAtSettings()
        E = False
        V = True
        Q = 0
        X = 4
        andD = 1
        For i As Int16 = 0 To 255
            S(i) = 0
        Next
        S(2) = 43
        S(3) = 13
        S(4) = 10
        S(5) = 8
        S(6) = 2
        S(7) = 50
        S(8) = 2
        S(9) = 6
        S(10) = 14
        S(11) = 95
        S(12) = 50
        S(25) = 5
        S(26) = 10
        S(31) = 17
        S(32) = 19
        S(36) = 7
        S(38) = 20
        S(44) = 3
        S(46) = 2
        S(48) = 7
        S(49) = 8
        S(50) = 16
        S(53) = 3
        S(69) = 15
        S(70) = 10
        S(71) = 20
        S(72) = 30
        S(73) = 5
        S(80) = 1
        S(81) = 18
        S(82) = 1
        S(84) = 129
        S(85) = 129
        S(87) = 14
        S(91) = 10
        S(97) = 30
        S(105) = 8
        S(108) = 1
        S(109) = 4094
        S(141) = 85

        ' AutoReset off makes the timer fire once per Start.
        DTRSignalTimer = New Timers.Timer(2000)
        DTRSignalTimer.AutoReset = False
        AddHandler DTRSignalTimer.Elapsed, AddressOf OnDTRSignalTimerElapsed

    End Sub

    ''' <summary>
    ''' Encodes the text as ASCII, sends it through the counted output path and traces it.
    ''' </summary>
    Private Sub AtSendString(ByVal text As String)
        Dim b() As Byte = System.Text.Encoding.ASCII.GetBytes(text)

        RaiseDataToSend(b)

        ClsDebug.ThreadSafeTraceUpdate("Evvofen Client: At Result> " & text)
    End Sub

    ''' <summary>
    ''' Handles one upper-cased line after the AT prefix. An empty line yields OK; otherwise
    ''' AtResult starts as ERROR, and the loop dispatches on the first character until the buffer is
    ''' empty or an ERROR stops it. For example 'E1V0' runs at_E, then at_V, and ends with OK.
    ''' </summary>
    Private Sub ProcessAtCommand()
        If CommandBuffer.Length = 0 Then
            'process AT with no command return OK
            AtResult = AT_RESULT.OK
        Else
            AtResult = AT_RESULT.ERROR_
        End If
        While CommandBuffer.Length > 0
            ' Many letters are accepted and ignored: the letter and any digits after it are
            ' consumed and OK is set, with no other state changed.
            If CommandBuffer.Chars(0) = "A" Then                ' A<n> Answer
                RemoveFromCommandBuff(1)
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "B" Then			' B<n> Select CCITT o Bell
                RemoveFromCommandBuff(1)
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "C" Then			' C<n> Carrier Control
                RemoveFromCommandBuff(1)
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "D" Then			' D<dial string> Numbers 0-9, *, #, A, B, C, D, P for pause, T for touch tone, W for wait R originate in answer mode
                ' at_D never sets OK itself, so AtResult keeps its earlier value; when D is the
                ' first command it stays ERROR, which clears the rest of the line and ends the
                ' loop.
                at_D()
            ElseIf CommandBuffer.Chars(0) = "E" Then			' Command Buffer.Charo Echo
                at_E()
            ElseIf CommandBuffer.Chars(0) = "F" Then			' F<n>  Half/Full Duplex
                RemoveFromCommandBuff(1)  'ATF removed
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "H" Then			' H Hook Control
                at_H()
            ElseIf CommandBuffer.Chars(0) = "I" Then			' I Identification & checksum
                at_I()
            ElseIf CommandBuffer.Chars(0) = "L" Then			' Speaker Volume
                RemoveFromCommandBuff(1)
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "M" Then			'M<n> Speaker and Carrier Control
                RemoveFromCommandBuff(1)  'ATM removed
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "N" Then			'Auto Modulation Handshake Control
                RemoveFromCommandBuff(1)
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "O" Then			' O<n> Invoke data mode
                RemoveFromCommandBuff(1)  'ATO removed
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "P" Then			' P<n> Select pulse dialling
                RemoveFromCommandBuff(1)
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "Q" Then			' Q Response control
                at_Q()
            ElseIf CommandBuffer.Chars(0) = "S" Then			' S<n> of S<n>=<m> Sets Register
                at_S()
            ElseIf CommandBuffer.Chars(0) = "T" Then			' Selects Tone dialing command Buffer.Chars are pound (#) 0,1,2-11, *, #, A, B, C, D, L, ~
                RemoveFromCommandBuff(1)
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "V" Then			' V Response Mode
                at_V()
            ElseIf CommandBuffer.Chars(0) = "W" Then			' W Negotiation Option
                RemoveFromCommandBuff(1)
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "X" Then			' X Result Code Selection & Call Progress Monitoring Control
                at_X()
            ElseIf CommandBuffer.Chars(0) = "Y" Then			' Y Long Space Disconnect
                RemoveFromCommandBuff(1)
                ReadDecimal()
                AtJustSendOK()
            ElseIf CommandBuffer.Chars(0) = "Z" Then			' Z Soft reset and restore power on configutation
                at_Z()
            ElseIf CommandBuffer.Chars(0) = " " Then
                RemoveFromCommandBuff(1)
            ElseIf CommandBuffer.Length >= 2 Then
                If CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "A" Then		' &A Require departure from normal ant default speed Check CCITT/Bell system, carrier detect control, ect.
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "B" Then		' &B Failing Carrier Option
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "C" Then		' &C<n> Carrier Detect Option
                    at_andC()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "D" Then
                    at_andD()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "F" Then
                    at_andF()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "G" Then		' &G Guard tone control
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "J" Then		' ~J Phone Jack Option
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "K" Then		' &K Flow Control Option
                    at_andK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "L" Then		' &L Dial-up option
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "M" Then		' &M Synchronization option
                    RemoveFromCommandBuff(2)
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "O" Then		' &O Selects Call establishment option
                    RemoveFromCommandBuff(2)  'AT&O removed
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "P" Then		' &P Selects I/O pulse make to break rstio for 10pps
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "Q" Then		' &Q Asynchronous communication option
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "R" Then		' &R Synchonous/Asynchronous option
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "S" Then		' &S Dataset ready (DSR) options
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "T" Then		' &T Tests  See AT FA and AT FL
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "V" Then		' &V Display Current Configuration
                    at_andV()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "U" Then		' &U Trellis Coding Selection
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "W" Then		' &W<n> Store Current Configuration
                    at_andW()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "X" Then		' &X Determines Clock Source
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "Y" Then		' &Y Selects stored profile which will be loaded on hardware reset
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "&" And CommandBuffer.Chars(1) = "Z" Then		' &Z for stored number
                    RemoveFromCommandBuff(2)
                    AtJustSendOK()
                ElseIf CommandBuffer.Chars(0) = "%" And CommandBuffer.Chars(1) = "C" Then		' %C Data Compression
                    RemoveFromCommandBuff(2)
                    ReadDecimal()
                    AtJustSendOK()
                ElseIf CommandBuffer.Length > 3 AndAlso CommandBuffer.Chars(1) = "M" Then
                    If CommandBuffer.Chars(0) = "+" And CommandBuffer.Chars(1) = "M" And CommandBuffer.Chars(2) = "S" And CommandBuffer.Chars(3) = "=" Then
                        RemoveFromCommandBuff(CShort(CommandBuffer.Length))
                        AtJustSendOK()
                    Else
                        AtResult = AT_RESULT.ERROR_
                    End If
                ElseIf CommandBuffer.Length > 6 Then
                    If CommandBuffer.Chars(0) = "+" And _
                       CommandBuffer.Chars(1) = "F" And _
                       CommandBuffer.Chars(2) = "C" And _
                       CommandBuffer.Chars(3) = "L" And _
                       CommandBuffer.Chars(4) = "A" And _
                       CommandBuffer.Chars(5) = "S" And _
                       CommandBuffer.Chars(6) = "S" Then
                        at_PlusFclass()
                    Else
                        AtResult = AT_RESULT.ERROR_
                    End If
                Else
                    AtResult = AT_RESULT.ERROR_
                End If
            End If

            ' Check for command Buffer.Charo AT result and discard command Buffer.Chars if nessassary
            If AtResult = AT_RESULT.ERROR_ Then
                CommandBuffer = ""
                Exit While
            End If
        End While

        ' A result is sent only when the line left the modem idle; a dial that moves to DIALLING
        ' or DATA reports later.
        If AtState = AT_STATE.IDLE Then
            AtSendResult()
        End If

    End Sub

    ''' <summary>
    ''' Nothing is sent while Q is non-zero. With V on the word form goes out between CR LF pairs;
    ''' with V off the numeric code is sent, so CONN_19200 becomes CR LF 14 CR.
    ''' </summary>
    Public Sub AtSendResult()
        If Q = 0 Then
            If V = True Then
                Select Case AtResult
                    Case AT_RESULT.OK
                        AtSendString(vbCrLf & "OK" & vbCrLf)
                    Case AT_RESULT.CONNECT
                        AtSendString(vbCrLf & "CONNECT" & vbCrLf)
                    Case AT_RESULT.RING
                        AtSendString(vbCrLf & "RING" & vbCrLf)
                    Case AT_RESULT.NO_CARRIER
                        AtSendString(vbCrLf & "NO CARRIER" & vbCrLf)
                    Case AT_RESULT.ERROR_
                        AtSendString(vbCrLf & "ERROR" & vbCrLf)
                    Case AT_RESULT.NO_DIALTONE
                        AtSendString(vbCrLf & "NO DIALTONE" & vbCrLf)
                    Case AT_RESULT.BUSY
                        AtSendString(vbCrLf & "BUSY" & vbCrLf)
                    Case AT_RESULT.CONN_1200
                        AtSendString(vbCrLf & "CONNECT 1200" & vbCrLf)
                    Case AT_RESULT.CONN_2400
                        AtSendString(vbCrLf & "CONNECT 2400" & vbCrLf)
                    Case AT_RESULT.CONN_4800
                        AtSendString(vbCrLf & "CONNECT 4800" & vbCrLf)
                    Case AT_RESULT.CONN_9600
                        AtSendString(vbCrLf & "CONNECT 9600" & vbCrLf)
                    Case AT_RESULT.CONN_19200
                        AtSendString(vbCrLf & "CONNECT 19200" & vbCrLf)
                    Case AT_RESULT.CONN_57600
                        AtSendString(vbCrLf & "CONNECT 57600" & vbCrLf)
                    Case AT_RESULT.CONN_38400
                        AtSendString(vbCrLf & "CONNECT 38400" & vbCrLf)
                    Case AT_RESULT.CONN_115200
                        AtSendString(vbCrLf & "CONNECT 115200" & vbCrLf)
                    Case AT_RESULT.CONN_230400
                        AtSendString(vbCrLf & "CONNECT 230400" & vbCrLf)
                End Select
            Else
                AtSendString(vbCrLf & CStr(CInt(AtResult)) & Chr(13))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only sets the result; the text is sent after the whole line has been processed.
    ''' </summary>
    Private Sub AtJustSendOK()
        AtResult = AT_RESULT.OK
    End Sub

    ''' <summary>
    ''' n must not exceed the buffer length, or Substring throws.
    ''' </summary>
    Private Sub RemoveFromCommandBuff(ByVal n As Int16)
        If n = CommandBuffer.Length Then
            CommandBuffer = ""
        Else
            CommandBuffer = CommandBuffer.Substring(n)
        End If
    End Sub

    ''' <summary>
    ''' Consumes leading digits and returns their value, or -1 when there are none; for 'S12=5',
    ''' after the S is removed, it returns 12 and leaves '=5'. Digits too many for an Integer are
    ''' still consumed, and -1 is returned because the conversion failure is caught.
    ''' </summary>
    Private Function ReadDecimal() As Integer
        Dim res As String = ""
        ReadDecimal = -1

        While CommandBuffer.Length > 0
            If IsNumeric(CommandBuffer.Chars(0)) Then
                res += CommandBuffer.Chars(0)
                RemoveFromCommandBuff(1)
            Else
                Exit While
            End If
        End While
        If res.Length > 0 Then
            Try
                ReadDecimal = CInt(res)
            Catch ex As Exception

            End Try
        End If
    End Function

#End Region

#Region "AT Telecom Command Procs"

    ''' <summary>
    ''' Parses the dial string and takes one of three routes: a physical outbound modem, the relay
    ''' by account name, or a direct IP address from *code*value fields.
    ''' </summary>
    Private Sub at_D()   ' D<dial string> Numbers 0-9, *, #, A, B, C, D, P for pause, T for touch tone, W for wait R originate in answer mode
        ' StartPoint counts consumed characters: one for the D, plus one for a T or P prefix.
        Dim StartPoint As Integer = 1 : Dim DialTone As String : Dim DialString As String = CommandBuffer.Substring(1)

        If DialString.Length > 0 Then
            ' R characters are trimmed from both ends, then whitespace; 'DT12345R' leaves tone
            ' mark T and number 12345.
            DialString = DialString.Trim(CChar("R"))
            DialString = DialString.Trim

            DialTone = ""
            If DialString.Length > 0 AndAlso (DialString.Chars(0) = "T" Or DialString.Chars(0) = "P") Then
                DialTone = DialString.Chars(0)
                StartPoint += 1
                DialString = DialString.Substring(1)
            End If

            ' Without control fields the route depends only on length: strings longer than the
            ' ReRouteLength setting go to a free outbound modem with the tone mark put back in
            ' front, and shorter ones go to the relay as an account name with group 0.
            If Not DialString.Contains("*") Then
                'no control info so just dial and let the rs do what it does
                If DialString.Length > My.Settings.ReRouteLength Then 'route according to dial length
                    'find an available modem
                    OutboundModemIdx = Start.OutboundDriverComms.GetNextOurboundModem()

                    ' With no free modem the result is ERROR and the state stays IDLE.
                    If OutboundModemIdx > -1 Then
                        ModemDial = True
                        AtState = AT_STATE.DATA
                        Start.OutboundDriverComms.Dial(OutboundModemIdx, DialTone & DialString)
                    Else
                        AtResult = AT_RESULT.ERROR_
                    End If
                Else
                    ' Stays in DIALLING until the relay reports back; a carriage return meanwhile
                    ' aborts the call.
                    AtState = AT_STATE.DIALLING
                    RaiseRsaDial(DialString, 0)
                End If

            Else
                Dim DestNo As String = "" : Dim AccountName As String = ""
                Dim IP As String = "" : Dim TcpPort As String = ""

                ' Each #-separated part has the form *code*value, and parts with fewer than two
                ' stars are skipped; '*2*192168001010#*3*5000#' gives IP 192168001010 and port
                ' 5000.
                For Each instruction In DialString.Split(CChar("#"))
                    Dim ins As String() = instruction.Split(CChar("*"))
                    If ins.Length > 2 Then
                        Select Case ins(1)
                            Case 0 : DestNo = ins(2)                                        '*0* destination telephone number: *0*045879852#
                            Case 1 : AccountName = ins(2)                                   '*1* brarozo account name adn group number *1*DemoAccount1-1#
                            Case 2 : IP = ins(2)                                            '*2* ip address of destination (ip's are always 12 digits *2*000168002100# = "168.2.100" and TcpPort="1" Brarozo Server
                            Case 3 : TcpPort = ins(2)                                       '*3* ip port of destination
                            Case Else : AtResult = AT_RESULT.ERROR_
                        End Select
                    End If
                Next

                If DestNo <> "" Then                    'dial phone number via modem
                    If AccountName = "" Then AccountName = "0"
                ElseIf IP <> "" Then                    'dial ip address directly
                    If TcpPort = "" Then TcpPort = "10001"  'default brarozo server port

                    ' The IP is read as four three-digit groups, and each is converted to a number
                    ' so leading zeros drop: 192168001010 becomes 192.168.1.10. Any other length
                    ' gives ERROR.
                    If IP.Length = 12 Then  'this should be the case
                        Dim fmtIP As String = ""

                        For i As Int16 = 0 To 11 Step 3
                            Dim u As Int16 = CShort(IP.Chars(i) & IP.Chars(i + 1) & IP.Chars(i + 2))

                            fmtIP &= u.ToString & "."
                        Next

                        ' Removes the trailing dot left by the loop.
                        fmtIP = fmtIP.Trim(CChar("."))

                        AtState = AT_STATE.DIALLING
                        ' TcpPort must be numeric, or CInt throws.
                        RaiseDirectIpDial(Net.IPAddress.Parse(fmtIP), CInt(TcpPort))
                    Else
                        AtResult = AT_RESULT.ERROR_
                    End If
                End If
            End If
        Else
            AtResult = AT_RESULT.ERROR_
        End If

        ' Consumes the D, any tone mark and the length of the trimmed dial string from the buffer.
        RemoveFromCommandBuff(CShort(StartPoint + DialString.Length))

    End Sub

    ''' <summary>
    ''' Digit 0 turns echo off and any other digit turns it on; E without a digit turns it off.
    ''' Every path sets OK.
    ''' </summary>
    Private Sub at_E()   ' Commmand Echo
        If CommandBuffer.Length > 1 Then
            If IsNumeric(CommandBuffer.Chars(1)) Then
                If (CInt(CommandBuffer.Chars(1).ToString) = 0) Then
                    E = False
                Else
                    E = True
                End If
                RemoveFromCommandBuff(2)
            Else
                E = False
                RemoveFromCommandBuff(1)
            End If
        Else
            E = False
            RemoveFromCommandBuff(1)
        End If
        AtResult = AT_RESULT.OK
    End Sub

    ''' <summary>
    ''' Drops the relay connection if there is one, raises the disconnect, consumes H and its digits
    ''' and clears the status texts; the result is OK.
    ''' </summary>
    Private Sub at_H()   ' H Hook Control
        If RsaComms IsNot Nothing Then            'if ringing disconnect first.
            RsaComms.Disconnect()
        End If

        RaiseDissconnect()

        RemoveFromCommandBuff(1)  'ATH removed
        ReadDecimal()
        AtResult = AT_RESULT.OK

        AccountNameRequested = ""
        RSAConnectionStatus = ""
    End Sub

    Private Sub at_I()   ' I Identification & checksum
        If CommandBuffer.Length > 1 Then
            If IsNumeric(CommandBuffer.Chars(1)) Then
                Select Case CommandBuffer.Chars(1).ToString
                    Case 0
                        AtResult = AT_RESULT.OK
                        AtSendString(vbCrLf & 300)

                        RemoveFromCommandBuff(2)
                    Case 1
                        AtResult = AT_RESULT.OK
                        AtSendString(vbCrLf & 0)

                        RemoveFromCommandBuff(2)
                    Case 2
                        AtResult = AT_RESULT.OK
                        RemoveFromCommandBuff(2)
                    Case 3
                        AtResult = AT_RESULT.OK
                        AtSendString(vbCrLf & "NorbeRix Remote Service Port")

                        RemoveFromCommandBuff(2)
                    Case 6
                        AtResult = AT_RESULT.OK
                        AtSendString(vbCrLf & "Port Index:" & PortIdx.ToString & vbCrLf & "Port Name:" & PortFriendlyName)

                        RemoveFromCommandBuff(2)
                    Case Else
                        AtResult = AT_RESULT.ERROR_
                End Select
            Else
                AtResult = AT_RESULT.ERROR_
            End If
        Else
            AtResult = AT_RESULT.ERROR_
        End If
    End Sub

    ''' <summary>
    ''' Stores the digit, so Q1 or any other non-zero digit suppresses every result in AtSendResult;
    ''' Q on its own means 0.
    ''' </summary>
    Private Sub at_Q()   ' Q Response control
        If CommandBuffer.Length > 1 Then
            If IsNumeric(CommandBuffer.Chars(1)) Then
                Q = CInt(CommandBuffer.Chars(1).ToString)
                RemoveFromCommandBuff(2)
            Else
                Q = 0
                RemoveFromCommandBuff(1)
            End If
        Else
            Q = 0
            RemoveFromCommandBuff(1)
        End If
        AtResult = AT_RESULT.OK
    End Sub

    ''' <summary>
    ''' S n = m stores a value and S n ? reads one; S7=30 sets register 7 to 30. An index outside 0
    ''' to 255 is ignored on store but gives ERROR on read, and S7= with no value stores -1.
    ''' </summary>
    Private Sub at_S() '  S<n> or S<n>=<m> Sets Register
        Dim RegisterIdx As Integer = 0

        RemoveFromCommandBuff(1)
        RegisterIdx = ReadDecimal()
        If CommandBuffer.Length > 0 AndAlso CommandBuffer.Chars(0) = "=" Then
            RemoveFromCommandBuff(1)
            Dim RegisterValue As Integer = ReadDecimal()
            If (RegisterIdx >= 0) And (RegisterIdx <= 255) Then
                S(RegisterIdx) = CShort(RegisterValue)
            End If
            AtResult = AT_RESULT.OK
        ElseIf CommandBuffer = "?" Then
            RemoveFromCommandBuff(1)
            If (RegisterIdx >= 0) And (RegisterIdx <= 255) Then
                AtSendString(vbCrLf & S(RegisterIdx).ToString)
                AtResult = AT_RESULT.OK
            Else
                AtResult = AT_RESULT.ERROR_
            End If
        End If
    End Sub

    ''' <summary>
    ''' V1 selects word results and V0 numeric; V on its own also selects numeric.
    ''' </summary>
    Private Sub at_V() ' V Response Mode
        If CommandBuffer.Length > 1 Then
            If IsNumeric(CommandBuffer.Chars(1)) Then
                If (CInt(CommandBuffer.Chars(1).ToString) = 0) Then
                    V = False
                Else
                    V = True
                End If
                RemoveFromCommandBuff(2)
            Else
                V = False
                RemoveFromCommandBuff(1)
            End If
        Else
            V = False
            RemoveFromCommandBuff(1)
        End If
        AtResult = AT_RESULT.OK
    End Sub

    ''' <summary>
    ''' Any digit is stored, and only X above 1 makes AtSendConnect report the baud rate.
    ''' </summary>
    Private Sub at_X() ' X<n> ' Result Code Selection & Call Progress Monitoring Control
        If CommandBuffer.Length > 1 Then
            If IsNumeric(CommandBuffer.Chars(1)) Then
                X = CInt(CommandBuffer.Chars(1).ToString)
                RemoveFromCommandBuff(2)
            Else
                X = 0
                RemoveFromCommandBuff(1)
            End If
        Else
            X = 0
            RemoveFromCommandBuff(1)
        End If
        AtResult = AT_RESULT.OK
    End Sub

    ''' <summary>
    ''' Soft reset restores the defaults, including a new DTR timer.
    ''' </summary>
    Private Sub at_Z() 'z Soft reset and restore power on configutation
        RemoveFromCommandBuff(1)  'ATZ removed
        ReadDecimal()
        ResetAtSettings()
        AtResult = AT_RESULT.OK
    End Sub

    Private Sub at_andC() '&C ' Carrier Detect Option
        RemoveFromCommandBuff(2)  'AT&C removed
        ReadDecimal()
        AtJustSendOK()
    End Sub

    ''' <summary>
    ''' Stores the number as the DTR mode; with no digit ReadDecimal gives -1, which
    ''' ProcessDTRChange treats as off.
    ''' </summary>
    Private Sub at_andD() '&D ' DTR action
        Dim tmps As Integer = 0

        RemoveFromCommandBuff(2)  'AT&D removed

        tmps = ReadDecimal()

        andD = CShort(tmps)

        AtJustSendOK()
    End Sub

    ''' <summary>
    ''' Performs the same reset as ATZ.
    ''' </summary>
    Private Sub at_andF() 'F Reset saved configuration
        RemoveFromCommandBuff(2)
        ReadDecimal()
        ResetAtSettings()
        AtResult = AT_RESULT.OK
    End Sub

    Private Sub at_andK() '&K
        RemoveFromCommandBuff(2)
        ReadDecimal()
        AtJustSendOK()
    End Sub

    ''' <summary>
    ''' Prints a fixed banner, then OK.
    ''' </summary>
    Private Sub at_andV() '&V
        AtSendString(vbCrLf & "|=========================================================|" & vbCrLf _
                            & "|       BRAROZO Remote Service App Virtual Com Port          |" & vbCrLf _
                            & "|---------------------------------------------------------|" & vbCrLf _
                            & "| For use with the NorveTia    |" & vbCrLf _
                            & "| Allows upload download sesstions to remote alarm panels |" & vbCrLf _
                            & "|                                                         |" & vbCrLf _
                            & "| for more information see www.vendor.example             |" & vbCrLf _
                            & "|                                                         |" & vbCrLf _
                            & "|=========================================================|" & vbCrLf)
        AtResult = AT_RESULT.OK
        RemoveFromCommandBuff(2)
    End Sub

    Private Sub at_andW() '&W
        RemoveFromCommandBuff(2)  'AT&W removed
        ReadDecimal()
        AtJustSendOK()
    End Sub

    ''' <summary>
    ''' Handles +FCLASS? (reports class 0), +FCLASS=? (reports the supported list) and +FCLASS=n
    ''' (accepted without storing). When nothing follows +FCLASS the rest of the line is consumed
    ''' and AtResult is left unchanged.
    ''' </summary>
    Private Sub at_PlusFclass() '+FCLASS
        If CommandBuffer.Length > 7 Then
            If CommandBuffer.Chars(7) = "?" Then
                'return modem Class
                AtSendString(vbCrLf & "0" & vbCrLf)
                AtResult = AT_RESULT.OK
                RemoveFromCommandBuff(8)
            ElseIf CommandBuffer.Length > 8 AndAlso CommandBuffer.Chars(7) = "=" AndAlso CommandBuffer.Chars(8) = "?" Then
                'return modem Class
                AtSendString(vbCrLf & "(0,1,8)" & vbCrLf)
                AtResult = AT_RESULT.OK
                RemoveFromCommandBuff(9)
            ElseIf CommandBuffer.Chars(7) = "=" Then
                'pretend we set it to a  mode
                AtResult = AT_RESULT.OK
                RemoveFromCommandBuff(8)
                ReadDecimal()
            End If
        Else
            RemoveFromCommandBuff(CShort(CommandBuffer.Length))
        End If
    End Sub

#End Region

#Region "AT IN COMS EVENTS"

    ''' <summary>
    ''' Enters data mode and reports CONNECT; with X above 1 a listed baud rate selects the speed
    ''' form, so 9600 gives CONNECT 9600. The default 300 and 230400 have no case here and give
    ''' plain CONNECT.
    ''' </summary>
    Public Sub AtSendConnect()
        AtState = AT_STATE.DATA
        'if we were told to then send connection speed of going baud rate
        If PortBaudRate = 0 Then PortBaudRate = 300

        'establish connection speed 
        If X > 1 Then
            Select Case PortBaudRate
                Case 1200
                    AtResult = AT_RESULT.CONN_1200
                Case 2400
                    AtResult = AT_RESULT.CONN_2400
                Case 4800
                    AtResult = AT_RESULT.CONN_4800
                Case 9600
                    AtResult = AT_RESULT.CONN_9600
                Case 19200
                    AtResult = AT_RESULT.CONN_19200
                Case 38400
                    AtResult = AT_RESULT.CONN_38400
                Case 57600
                    AtResult = AT_RESULT.CONN_57600
                Case 115200
                    AtResult = AT_RESULT.CONN_115200
                Case Else
                    AtResult = AT_RESULT.CONNECT
            End Select
        Else
            AtResult = AT_RESULT.CONNECT
        End If

        'finally send result
        AtSendResult()
    End Sub

    ''' <summary>
    ''' Returns to IDLE with NO CARRIER as the pending result but sends nothing; callers that need
    ''' the text call AtSendResult themselves.
    ''' </summary>
    Private Sub AtConnectFailed()
        AtState = AT_STATE.IDLE
        AtResult = AT_RESULT.NO_CARRIER
        AccountNameRequested = ""
        RSAConnectionStatus = ""
    End Sub

    ''' <summary>
    ''' Turns relay progress into status text; CONNECTED enters data mode, and a poll countdown
    ''' reaching zero ends the attempt with NO CARRIER.
    ''' </summary>
    Private Sub ConnectionStatusUpdate(ByVal status As RemoteServiceAppAPI.ConnectionStatus, ByVal TimeRemaining As TimeSpan)
        Select Case status
            Case RemoteServiceAppAPI.ConnectionStatus.DATABASE_UPDATE
                RSAConnectionStatus = "Waiting for database update"
            Case RemoteServiceAppAPI.ConnectionStatus.CONNECTED
                RSAConnectionStatus = "Connected"
                AtSendConnect()
            Case RemoteServiceAppAPI.ConnectionStatus.ARIVAL_TIME_UPDATE
                If TimeRemaining.TotalSeconds = 0 Then
                    'disconnect
                    RaiseDissconnect()
                    AtConnectFailed()
                    AtSendResult()
                End If
                RSAConnectionStatus = "Waiting for poll: " & TimeRemaining.ToString & " to go"
            Case Else
                'do nothing
        End Select
    End Sub

    ''' <summary>
    ''' Relay data goes straight to the terminal through the counted output path.
    ''' </summary>
    Private Sub RSADataReceived(ByVal data() As Byte)
        RaiseDataToSend(data)
    End Sub

    ''' <summary>
    ''' Reports NO CARRIER, then clears the status texts.
    ''' </summary>
    Private Sub RsaDissconneced() 'If the remote service disconnects we need to return to at mode
        AtState = AT_STATE.IDLE
        AtResult = AT_RESULT.NO_CARRIER
        AtSendResult()
        AccountNameRequested = ""
        RSAConnectionStatus = ""
    End Sub

    ''' <summary>
    ''' Runs once after DTR has stayed low for two seconds: it drops the relay, raises the
    ''' disconnect and returns to IDLE without sending a result.
    ''' </summary>
    Private Sub OnDTRSignalTimerElapsed()
        'this is a failsafe against the dte disconnectiong without sending the dtr signal disconnect. it shouldnt happen
        'but we have an instance where it did so this is to sort that
        If RsaComms IsNot Nothing Then
            RsaComms.Disconnect()
        End If

        RaiseDissconnect()
        AccountNameRequested = ""
        RSAConnectionStatus = ""
        AtState = AT_STATE.IDLE
    End Sub
#End Region

End Class
