Imports System.IO.Ports

''' <summary>
''' Owns the modem pool and passes each modem's data and disconnect events on by list index. An
''' index is a modem's position in OutboundModems, so indices stay valid only while modems are
''' appended and never removed or reordered.
''' </summary>
Public Class OutboundComms

    ''' <summary>
    ''' Timers.Timer raises Elapsed on a thread-pool thread, so modem state is touched from that
    ''' thread as well as from serial events and callers.
    ''' </summary>
    Private InitTimer As New Timers.Timer(My.Settings.ModemInitTimerInterval)
    Public OutboundModems As New ArrayList
    Private CurrentModemIdx As Integer = 0
    Private NextModemForCallIdx As Integer = 0

    Public Event ForwardDataToRsaPort(ByVal PortIdx As Integer, ByVal data As Byte())
    Public Event ForwardDissonnectToRsaPort(ByVal PortIdx As Integer)

    Public Sub New()
        AddHandler InitTimer.Elapsed, AddressOf ModemInitTimer_Elapsed
    End Sub

    Public Sub Start()
        InitTimer.Start()
    End Sub

    Public Sub NewModem(ByVal PortName As String, ByVal BaudRate As Integer, ByVal InitString As String)
        'Create new outbound modem object
        Dim newmodem As New OutboundModem(PortName, BaudRate, InitString)
        AddHandler newmodem.ForwardDataToRsaPort, AddressOf DataToForwardEvent
        AddHandler newmodem.Dissconnected, AddressOf DissconnectToForward
        OutboundModems.Add(newmodem)
    End Sub

    'This function gets the next available free modem and returns the IDX of that modem
    Public Function GetNextOurboundModem() As Integer
        ' Round-robin search that starts at NextModemForCallIdx and checks each modem at most
        ' once. Example with three modems and NextModemForCallIdx = 2: modem 2 is Dialling and
        ' modem 0 is Idle, so 0 is returned and the counter moves to 1. Needs at least one modem
        ' in the list.
        Dim verifyloop As Boolean = True
        Dim LoopCount As Integer = 0

        While verifyloop = True
            verifyloop = False
            If DirectCast(OutboundModems(NextModemForCallIdx), OutboundModem).state = OutBoundModemState.Idle Then
                'Return the next modem for a call
                GetNextOurboundModem = NextModemForCallIdx
                'Increment the next modem for a call counter ready for the next call
                NextModemForCallIdx += 1
                'If we have reached the end of the list then reset the counter
                If NextModemForCallIdx = OutboundModems.Count Then NextModemForCallIdx = 0
                Exit Function
            Else
                LoopCount += 1
                NextModemForCallIdx += 1
                If NextModemForCallIdx = OutboundModems.Count Then NextModemForCallIdx = 0
                If LoopCount < OutboundModems.Count Then
                    verifyloop = True
                Else
                    verifyloop = False
                End If
            End If
        End While
        Return -1   'There are no modems available. Return negative 1.

    End Function

    ''' <summary>
    ''' Written one character at a time, like the other AT commands. The state changes only after
    ''' the command is sent, and the receive handler parses replies by state.
    ''' </summary>
    Public Sub Dial(ByVal idx As Integer, ByVal DialString As String)
        Dim buffer As String = "ATD" & DialString & vbCr
        For Each c As Char In buffer
            DirectCast(OutboundModems(idx), OutboundModem).ComPort.Write(c)
        Next
        DirectCast(OutboundModems(idx), OutboundModem).state = OutBoundModemState.Dialling
    End Sub

    Public Sub SendSerialData(ByVal idx As Integer, ByVal data() As Byte)
        For Each B As Byte In data
            DirectCast(OutboundModems(idx), OutboundModem).ComPort.Write(New Byte() {B}, 0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Maps the port name back to the modem's list index, the same index handed out by
    ''' GetNextOurboundModem. Runs on the serial port's receive thread, so handlers of the forwarded
    ''' events do too.
    ''' </summary>
    Private Sub DataToForwardEvent(ByVal Portname As String, ByVal data() As Byte)
        'Find the index of the port
        Dim idx As Integer = 0
        For idx = 0 To OutboundModems.Count
            If DirectCast(OutboundModems(idx), OutboundModem).ComPort.PortName = Portname Then Exit For
        Next
        RaiseEvent ForwardDataToRsaPort(idx, data)
    End Sub

    Private Sub DissconnectToForward(ByVal PortName As String)
        Dim idx As Integer = 0
        For idx = 0 To OutboundModems.Count
            If DirectCast(OutboundModems(idx), OutboundModem).ComPort.PortName = PortName Then Exit For
        Next
        RaiseEvent ForwardDissonnectToRsaPort(idx)
    End Sub

    ''' <summary>
    ''' Each tick services a single modem. With four modems and a 2000 ms interval, a given modem is
    ''' visited about every 8 seconds.
    ''' </summary>
    Private Sub ModemInitTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        'Stop the timer otherwise we could start building an initialisation queue
        Dim timer As Timers.Timer = CType(sender, Timers.Timer)
        timer.Stop()

        'Init comms with each of our ports validating the state of the modem and performing the relevent action
        ' The timer is started again and the next modem taken even when this one throws, for example
        ' before any modem is added or when a port write fails.
        Try
            Select Case OutboundModems(CurrentModemIdx).state
                ' OutboundModems holds Object, so these member calls are late bound.
                Case OutBoundModemState.Closed
                    'This Port is closed. Attempt to connect
                    OutboundModems(CurrentModemIdx).Connect()
                Case OutBoundModemState.Uninitialized
                    OutboundModems(CurrentModemIdx).SendInitString()
                Case OutBoundModemState.Idle
                    'Do nothing
                Case OutBoundModemState.Dialling
                    'Do nothing
                Case OutBoundModemState.Connected
                    'Do nothing
                Case OutBoundModemState.Failed
                    'Connection failed for some reason. Lets try again.
                    OutboundModems(CurrentModemIdx).Connect()
                ' ATH is repeated on every visit until the modem answers, which moves it to
                ' Uninitialized.
                Case OutBoundModemState.HangingUp
                    OutboundModems(CurrentModemIdx).SendATH()
            End Select
        Finally

            'Start the timer again
            timer.Start()

            'Increment the index of the current modem that we are going to test
            CurrentModemIdx += 1
            If CurrentModemIdx >= OutboundModems.Count Then CurrentModemIdx = 0
        End Try

    End Sub

End Class
