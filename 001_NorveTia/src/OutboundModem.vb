Imports System.IO.Ports
Imports System.Text

''' <summary>
''' One serial modem run as a state machine. Closed or Failed is reopened, Uninitialized gets the
''' init string, Idle waits for a dial, Dialling becomes Connected or a hang-up, and HangingUp goes
''' back to Uninitialized. State is a public field read and written from several threads.
''' </summary>
Public Class OutboundModem
    Public state As OutBoundModemState = OutBoundModemState.Closed
    Public ComPort As SerialPort
    Public InitString As String
    Private VerboseOn As Boolean
    Private IncommingResponse As String

    Public Event ForwardDataToRsaPort(ByVal Portname As String, ByVal data As Byte())
    Public Event Dissconnected(ByVal PortName As String)

    Public Sub New(ByVal PortName As String, ByVal BaudRate As Integer, ByVal InitString As String)
        'Create a new com port object
        ComPort = New SerialPort
        'Set the Port Name
        ComPort.PortName = PortName
        'Set the baud rate
        ComPort.BaudRate = BaudRate
        'Set RTS and DTR to high
        ComPort.RtsEnable = True
        ComPort.DtrEnable = True
        ComPort.Parity = Parity.None
        ComPort.Handshake = Handshake.None

        'Attach data recieved event
        AddHandler ComPort.DataReceived, AddressOf SerialDataReceived
        'Connect to the port
        Me.Connect()
        ' Built after the port is opened and sent later by the owner's init timer. Example: "E0V1"
        ' becomes "ATE0V1" plus a carriage return.
        Me.InitString = "AT" & InitString & vbCr
        VerboseOn = False
        ' V0 is checked first, so a string holding both V0 and V1 leaves numeric replies expected.
        ' With neither, numeric replies are also expected.
        If Me.InitString.ToUpper.Contains("V0") Then
            VerboseOn = False
            Exit Sub
        End If
        If Me.InitString.ToUpper.Contains("V1") Then
            VerboseOn = True
        End If
    End Sub

    Public Sub SendInitString()
        For Each C As Char In InitString
            ComPort.Write(C)
        Next
    End Sub

    Public Sub SendATH()
        Dim buffer As String = "ATH" & vbCr
        For Each c As Char In buffer
            Me.ComPort.Write(c)
        Next
    End Sub

    ''' <summary>
    ''' A failure to open is recorded, not thrown, so the init timer can retry on a later visit.
    ''' </summary>
    Public Sub Connect()
        Try
            ComPort.Open()
            state = OutBoundModemState.Uninitialized
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
                Dim Watcher As New Threading.Thread(AddressOf WatchForData) With {.IsBackground = True}
                Watcher.Start()
            End If
        Catch ex As Exception
            state = OutBoundModemState.Failed
        End Try
    End Sub

    ''' <summary>
    ''' Mono's SerialPort never raises DataReceived, so under Mono this thread hands received bytes
    ''' to SerialDataReceived while the port is open.
    ''' </summary>
    Private Sub WatchForData()
        Try
            While ComPort.IsOpen
                If ComPort.BytesToRead > 0 Then SerialDataReceived(ComPort, Nothing)
                Threading.Thread.Sleep(20)
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' SerialPort raises this on a secondary thread. Replies can arrive split over several events,
    ''' so text is collected in IncommingResponse with line feeds dropped until a
    ''' carriage-return-terminated reply matches, and the buffer is then cleared. Example: "O" and
    ''' then "K" CR LF give "OK" CR.
    ''' </summary>
    Private Sub SerialDataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        Console.WriteLine("Serial Data Received Event Fired")
        'Get the number of bytes to read
        Dim responselength As Integer = ComPort.BytesToRead
        ' With no bytes waiting this gives an empty array.
        Dim buffer(responselength - 1) As Byte
        'Read the Data 
        ComPort.Read(buffer, 0, responselength)
        Dim svalue As String = Encoding.ASCII.GetString(buffer)
        Console.WriteLine(ComPort.PortName & ": Data Received: " & BitConverter.ToString(buffer) & " " & svalue)


        Select Case state
            Case OutBoundModemState.Uninitialized
                'We are waiting for a response to an init string.

                IncommingResponse &= svalue.Replace(Chr(10), "")
                'If the modem is in verbose mode then the response needs to be "OK"
                If Me.VerboseOn = True Then
                    If IncommingResponse.Contains("OK" & vbCr) Then
                        state = OutBoundModemState.Idle
                        IncommingResponse = ""
                    End If
                Else
                    'Modem is not in verbose mode
                    If IncommingResponse.Contains("0" & vbCr) Then
                        state = OutBoundModemState.Idle
                        IncommingResponse = ""
                    End If
                End If
            ' Replies while Idle are consumed and cleared so they cannot satisfy a later check in
            ' another state.
            Case OutBoundModemState.Idle
                'We don't expect to recieve a response when the modem is idle.
                IncommingResponse &= svalue.Replace(Chr(10), "")
                If Me.VerboseOn = True Then
                    If IncommingResponse.Contains("OK" & vbCr) Then
                        state = OutBoundModemState.Idle
                        IncommingResponse = ""
                    End If
                Else
                    'Modem is not in verbose mode
                    If IncommingResponse.Contains("0" & vbCr) Then
                        state = OutBoundModemState.Idle
                        IncommingResponse = ""
                    End If
                End If
            ' Raw bytes go to the virtual port before parsing, so it also sees the modem's result
            ' text.
            Case OutBoundModemState.Dialling
                'We are waiting for a response to our ATD comand. ie are we connected?
                RaiseEvent ForwardDataToRsaPort(Me.ComPort.PortName, buffer)
                IncommingResponse &= svalue.Replace(Chr(10), "")
                If Me.VerboseOn = True Then

                    'The modem is in verbose mode.
                    'Check for a successful connect
                    If (IncommingResponse.Contains("CONNECT")) And (IncommingResponse.EndsWith(vbCr)) Then
                        state = OutBoundModemState.Connected
                        IncommingResponse = ""
                        Exit Sub
                    End If
                    'Check for failed connection messages
                    If (IncommingResponse.Contains("NO CARRIER") Or IncommingResponse.Contains("BUSY") Or _
                        IncommingResponse.Contains("NO DIALTONE") Or IncommingResponse.Contains("NO ANSWER")) And (IncommingResponse.EndsWith(vbCr)) Then
                        ' A verbose NO CARRIER, BUSY, NO DIALTONE or NO ANSWER while dialling skips
                        ' the hang-up and goes straight back to re-initialisation. The numeric path
                        ' below goes through HangingUp.
                        state = OutBoundModemState.Uninitialized
                        IncommingResponse = ""
                        RaiseEvent Dissconnected(Me.ComPort.PortName)
                        Exit Sub
                    End If

                Else
                    'Check for a successful connect
                    If (IncommingResponse.Contains("1" & vbCr)) Or (IncommingResponse.Contains("5" & vbCr)) Or _
                    (IncommingResponse.Contains("10" & vbCr)) Or (IncommingResponse.Contains("11" & vbCr)) Or _
                     (IncommingResponse.Contains("12" & vbCr)) Or (IncommingResponse.Contains("14" & vbCr)) Or _
                     (IncommingResponse.Contains("18" & vbCr)) Or (IncommingResponse.Contains("28" & vbCr)) Or _
                     (IncommingResponse.Contains("31" & vbCr)) Or (IncommingResponse.Contains("64" & vbCr)) Then

                        state = OutBoundModemState.Connected
                        IncommingResponse = ""
                        'Check for failed connection messages (NO CARRIER, BUSY, NO DIALTONE, NO ANSWER)
                    ElseIf (IncommingResponse.Contains("3" & vbCr)) Or (IncommingResponse.Contains("0" & vbCr)) Or _
                        (IncommingResponse.Contains("7" & vbCr)) Or (IncommingResponse.Contains("6" & vbCr)) Or (IncommingResponse.Contains("8" & vbCr)) Then
                        ' Checked only when no connect code matched, so "10" CR (CONNECT 2400) is a
                        ' connect and not a "0" CR.
                        state = OutBoundModemState.HangingUp
                        IncommingResponse = ""
                        RaiseEvent Dissconnected(Me.ComPort.PortName)
                    End If
                End If
            Case OutBoundModemState.Connected
                'Data has been recieved on this port and we are in connected state. What must we do with it??
                RaiseEvent ForwardDataToRsaPort(Me.ComPort.PortName, buffer)
                IncommingResponse &= svalue.Replace(Chr(10), "")
                If Me.VerboseOn = True Then
                    'We should be looking for a no carrier response.
                    If (IncommingResponse.Contains("NO CARRIER")) And (IncommingResponse.EndsWith(vbCr)) Then
                        state = OutBoundModemState.HangingUp
                        IncommingResponse = ""
                        RaiseEvent Dissconnected(Me.ComPort.PortName)
                        Exit Sub
                    End If

                Else

                    'Check for failed connection messages, sent by the modem on their own; the
                    ' call's data may hold the same characters.
                    If (svalue = "3" & vbCr) Or (svalue = "0" & vbCr) Then
                        state = OutBoundModemState.HangingUp
                        IncommingResponse = ""
                        RaiseEvent Dissconnected(Me.ComPort.PortName)
                        Exit Sub
                    End If
                End If
            ' Reached after the timer sends ATH. The reply returns the modem to Uninitialized so
            ' the init string is sent again.
            Case OutBoundModemState.HangingUp
                'We should get an OK response
                IncommingResponse &= svalue.Replace(Chr(10), "")
                If Me.VerboseOn = True Then
                    If IncommingResponse.Contains("OK" & vbCr) Then
                        state = OutBoundModemState.Uninitialized
                        IncommingResponse = ""
                        Exit Sub
                    End If
                Else
                    'Modem is not in verbose mode
                    If IncommingResponse.Contains("0" & vbCr) Then
                        state = OutBoundModemState.Uninitialized
                        IncommingResponse = ""
                    End If
                End If
        End Select
    End Sub

End Class
