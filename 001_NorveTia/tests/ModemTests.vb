Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Outbound modems through OutboundComms and OutboundModem, against the modem stand-in on a pty
''' (run with the LD_PRELOAD library from stubs/PtyModemLines, as build-and-test.sh does).
''' </summary>
Public Class ModemTests
    Private Const FarEndPort As Integer = 21031
    Private Shared Count As Integer = 0

    ''' <summary>
    ''' A modem stand-in on a new pty; returns the path of its port.
    ''' </summary>
    Private Shared Function ModemAt() As String
        Count += 1
        Dim path As String = "/tmp/ttyMODEMTEST" & Count
        Dim modem As New ModemStandIn.Modem(path, FarEndPort)
        Dim t As New Threading.Thread(AddressOf modem.Run) With {.IsBackground = True}
        t.Start()
        Return path
    End Function

    ''' <summary>
    ''' Modems as Start.Main sets them up in multi-port mode, with Start's own handlers.
    ''' </summary>
    Private Shared Function Modems(path As String, Optional baud As Integer = 9600, Optional init As String = "E0V1") As OutboundComms
        Dim comms As New OutboundComms
        comms.NewModem(path, baud, init)
        ' Start's own handlers are attached by reflection under the event names as they stand,
        ' before comms.Start, so forwarded data and disconnects take the program's path.
        comms.GetType().GetEvent("ForwardDataToRsaPort").AddEventHandler(comms, PortUnderTest.StartHandler(GetType(OutboundComms.ForwardDataToRsaPortEventHandler), "ForwardDataToRsaPort"))
        comms.GetType().GetEvent("ForwardDissonnectToRsaPort").AddEventHandler(comms, PortUnderTest.StartHandler(GetType(OutboundComms.ForwardDissonnectToRsaPortEventHandler), "ForwardDissconnectToRsaPort"))
        comms.Start()
        ' Start's shared mode and comms are set so a dial typed at a port reaches these modems;
        ' the dial strings in these tests have 11 digits, one more than ReRouteLength.
        Start.CurrentMode = Start.ApplicationModes.MODE_Mulit_Port
        Start.OutboundDriverComms = comms
        Global.NorveTia.My.Settings.ReRouteLength = 10
        Return comms
    End Function

    Private Shared Function State(comms As OutboundComms, idx As Integer) As OutBoundModemState
        Return CType(comms.OutboundModems(idx), OutboundModem).state
    End Function

    ''' <summary>
    ''' Polls modem 0 every 50 ms for up to 10 seconds, then reads the state once more so the result
    ''' reflects the last value seen.
    ''' </summary>
    Private Shared Function WaitForState(comms As OutboundComms, expected As OutBoundModemState) As Boolean
        Dim until As Date = Now.AddSeconds(10)
        While State(comms, 0) <> expected AndAlso Now < until
            Threading.Thread.Sleep(50)
        End While
        Return State(comms, 0) = expected
    End Function

    <Fact>
    Public Sub LongNumberGoesOutThroughTheModemUntilTheFarEndHangsUp()
        Dim comms As OutboundComms = Modems(ModemAt())
        Assert.True(WaitForState(comms, OutBoundModemState.Idle))
        Dim farEnd As New TcpListener(IPAddress.Loopback, FarEndPort)
        farEnd.Start()
        Using pipe As New DriverPipe
            Dim p As New PortUnderTest
            ' The port under test is the only active port, so data forwarded from the modem has
            ' one destination.
            Start.ActiveRsaPorts = New ArrayList From {p.Port}
            p.Type("ATDT01234567890" & vbCr)
            Using line As TcpClient = farEnd.AcceptTcpClient()
                ' The speed in CONNECT 9600 is the 9600 baud that Modems gave the modem.
                Assert.Contains("CONNECT 9600", pipe.Text("CONNECT 9600" & vbCrLf))
                Assert.Equal(AT.AT_STATE.DATA, p.Port.AtState)

                p.Type("to far end")
                Dim buf(63) As Byte
                line.ReceiveTimeout = 5000
                Assert.Equal("to far end", Text.Encoding.ASCII.GetString(buf, 0, line.GetStream().Read(buf, 0, buf.Length)))
                line.GetStream().Write(Text.Encoding.ASCII.GetBytes("to port"), 0, 7)
                Assert.Equal("to port", pipe.Text("to port"))
            End Using
            Assert.Contains("NO CARRIER", pipe.Text("NO CARRIER" & vbCrLf))
            ' The modem's text reaches the port just before its hang-up is handled.
            Assert.True(Dialogs.WaitFor(Function() p.Port.AtState = AT.AT_STATE.IDLE AndAlso p.Port.OutboundModemIdx = -1))
            p.Type("AT" & vbCr)
            Assert.Equal(vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
            ' The modem is hung up and made ready again for the next call.
            Assert.True(WaitForState(comms, OutBoundModemState.Idle))
        End Using
        farEnd.Stop()
    End Sub

    ''' <summary>
    ''' With V0 the results are numbers: CONNECT 2400 is "10" CR, and the same text in the call's
    ''' data is data.
    ''' </summary>
    <Fact>
    Public Sub NumericResultsKeepTheCallUp()
        ' 2400 baud with E0V0, so the connect result is the numeric "10" CR rather than text.
        Dim comms As OutboundComms = Modems(ModemAt(), 2400, "E0V0")
        Assert.True(WaitForState(comms, OutBoundModemState.Idle))
        Dim farEnd As New TcpListener(IPAddress.Loopback, FarEndPort)
        farEnd.Start()
        Using pipe As New DriverPipe
            Dim p As New PortUnderTest
            Start.ActiveRsaPorts = New ArrayList From {p.Port}
            p.Type("ATD01234567890" & vbCr)
            Using line As TcpClient = farEnd.AcceptTcpClient()
                Assert.Equal("10" & vbCr, pipe.Text("10" & vbCr))
                ' The far end sends the same three bytes as the result code; they must reach the
                ' port as data while the call stays up.
                line.GetStream().Write(Text.Encoding.ASCII.GetBytes("10" & vbCr), 0, 3)
                Assert.Equal("10" & vbCr, pipe.Text("10" & vbCr))
                ' The pause gives a wrong hang-up time to take effect before the states are
                ' checked.
                Threading.Thread.Sleep(200)
                Assert.Equal(OutBoundModemState.Connected, State(comms, 0))
                Assert.Equal(AT.AT_STATE.DATA, p.Port.AtState)
            End Using
        End Using
        farEnd.Stop()
    End Sub

    <Fact>
    Public Sub ModemAddedAfterTheUpkeepStartedIsMadeReady()
        ' No modem exists yet when the upkeep starts.
        Dim comms As New OutboundComms
        comms.Start()
        ' The first visits find no modem.
        Threading.Thread.Sleep(2500)
        comms.NewModem(ModemAt(), 9600, "E0V1")
        Assert.True(WaitForState(comms, OutBoundModemState.Idle))
    End Sub

    <Fact>
    Public Sub EveryModemBusyGivesError()
        Dim comms As OutboundComms = Modems(ModemAt())
        Assert.True(WaitForState(comms, OutBoundModemState.Idle))
        ' Marks modem 0 busy without a call, so the dial finds no free modem.
        CType(comms.OutboundModems(0), OutboundModem).state = OutBoundModemState.Connected
        Dim p As New PortUnderTest
        Start.ActiveRsaPorts = New ArrayList From {p.Port}
        p.Type("ATD01234567890" & vbCr)
        ' The answer is an immediate ERROR and the port stays IDLE instead of moving to DIALLING.
        Assert.Equal(vbCrLf & "ERROR" & vbCrLf, p.Reply("ERROR" & vbCrLf))
        Assert.Equal(AT.AT_STATE.IDLE, p.Port.AtState)
    End Sub

    <Fact>
    Public Sub FreeModemsAreTakenInTurn()
        Dim comms As New OutboundComms
        ' Paths with no device behind them, so opening fails and each modem is Failed.
        For Each name As String In {"/tmp/ttyNOMODEM0", "/tmp/ttyNOMODEM1", "/tmp/ttyNOMODEM2"}
            comms.NewModem(name, 9600, "V1")
        Next
        Assert.Equal(OutBoundModemState.Failed, State(comms, 0))
        For Each idx As Integer In {0, 2}
            ' Modems 0 and 2 are made Idle; modem 1 stays Failed.
            CType(comms.OutboundModems(idx), OutboundModem).state = OutBoundModemState.Idle
        Next
        ' Picks rotate: 0, then 2 skipping the Failed 1, then back to 0, rather than always the
        ' lowest free index.
        Assert.Equal({0, 2, 0, 2}, {comms.GetNextOurboundModem(), comms.GetNextOurboundModem(), comms.GetNextOurboundModem(), comms.GetNextOurboundModem()})
        ' Dialling and Connected both count as busy; with 1 still Failed no modem is free, giving
        ' -1.
        CType(comms.OutboundModems(0), OutboundModem).state = OutBoundModemState.Dialling
        CType(comms.OutboundModems(2), OutboundModem).state = OutBoundModemState.Connected
        Assert.Equal(-1, comms.GetNextOurboundModem())
    End Sub
End Class
