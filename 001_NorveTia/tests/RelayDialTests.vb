Imports System.Net.Sockets

''' <summary>
''' Multi-port mode: ATD&lt;account&gt; at a port goes through Start to the first receiving centre,
''' which is the remote service server stand-in on 127.0.0.1:10001.
''' </summary>
Public Class RelayDialTests
    Implements IDisposable

    Private Const DiallerPort As Integer = 21012
    ''' <summary>
    ''' A user line whose name and password match the Connections entry, and dialler lines for
    ''' accounts 000001 and 000002.
    ''' </summary>
    Private ReadOnly Server As New RemoteServiceServer.Server({"user,engineer,secret",
                                                              "dialler,000001,1,Warehouse,yes,30",
                                                              "dialler,000002,1,Shop,yes,30"})

    ''' <summary>
    ''' Each test has the server on port 10001 to itself and frees the port when done.
    ''' </summary>
    Public Sub New()
        ' xUnit makes a new instance for each test, so this constructor and Dispose start and stop
        ' the server around every test.
        Server.Start(10001, DiallerPort)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub

    Private Shared Function MultiPortWithCentre() As PortUnderTest
        ' One connection entry as name, host, user, password; the host is given without a port,
        ' and the server listens on 10001.
        Global.NorveTia.My.Settings.Connections = New ArrayList From {"Centre,127.0.0.1,engineer,secret"}
        Global.NorveTia.My.Settings.ReRouteLength = 10
        Start.CurrentMode = Start.ApplicationModes.MODE_Mulit_Port
        Dim p As New PortUnderTest
        Start.ActiveRsaPorts = New ArrayList From {p.Port}
        Return p
    End Function

    ''' <summary>
    ''' The dialler announces itself with its account, ",1" and LF, as it does in SinglePortTests.
    ''' </summary>
    Private Shared Function DiallerArrives(account As String) As TcpClient
        Dim dialler As New TcpClient("127.0.0.1", DiallerPort)
        Dim line As Byte() = Text.Encoding.ASCII.GetBytes(account & ",1" & vbLf)
        dialler.GetStream().Write(line, 0, line.Length)
        Return dialler
    End Function

    ''' <summary>
    ''' One read of up to 256 bytes with a 5-second timeout; a closed link reads 0 bytes and gives
    ''' "".
    ''' </summary>
    Private Shared Function ReadText(dialler As TcpClient) As String
        Dim buf(255) As Byte
        dialler.ReceiveTimeout = 5000
        Return Text.Encoding.ASCII.GetString(buf, 0, dialler.GetStream().Read(buf, 0, buf.Length))
    End Function

    <Fact>
    Public Sub DialConnectsRelaysEscapesAndHangsUp()
        Dim p As PortUnderTest = MultiPortWithCentre()
        ' A set baud rate puts the speed in CONNECT; RemoteHangUpGivesNoCarrier sets none and
        ' expects a bare CONNECT.
        p.Port.PortBaudRate = 9600
        p.Type("ATD000001" & vbCr)
        ' The port is already DIALLING after the dial line, before any dialler has arrived.
        Assert.Equal(AT.AT_STATE.DIALLING, p.Port.AtState)
        Using dialler As TcpClient = DiallerArrives("000001")
            Assert.Equal(vbCrLf & "CONNECT 9600" & vbCrLf, p.Reply("CONNECT 9600" & vbCrLf))
            Assert.Equal(AT.AT_STATE.DATA, p.Port.AtState)

            p.Type("to dialler")
            Assert.Equal("to dialler", ReadText(dialler))
            dialler.GetStream().Write(Text.Encoding.ASCII.GetBytes("to port"), 0, 7)
            Assert.Equal("to port", p.Reply("to port"))

            ' +++ returns the port to command mode with OK while the link stays up; ATH then ends
            ' it, and the dialler reading "" shows the link closed.
            p.Type("+++")
            Assert.Equal(vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
            p.Type("ATH" & vbCr)
            Assert.Contains("OK" & vbCrLf, p.Reply("OK" & vbCrLf))
            Assert.Equal("", ReadText(dialler))
        End Using
        Assert.Equal(AT.AT_STATE.IDLE, p.Port.AtState)
    End Sub

    <Fact>
    Public Sub RemoteHangUpGivesNoCarrier()
        Dim p As PortUnderTest = MultiPortWithCentre()
        p.Type("ATD000002" & vbCr)
        Using dialler As TcpClient = DiallerArrives("000002")
            Assert.Equal(vbCrLf & "CONNECT" & vbCrLf, p.Reply("CONNECT" & vbCrLf))
        End Using
        Assert.Equal(vbCrLf & "NO CARRIER" & vbCrLf, p.Reply("NO CARRIER" & vbCrLf))
        Assert.Equal(AT.AT_STATE.IDLE, p.Port.AtState)
        ' A plain AT answered with OK shows the port is back in command mode.
        p.Type("AT" & vbCr)
        Assert.Equal(vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
    End Sub

    <Fact>
    Public Sub DtrDropHangsUpAfterTwoSeconds()
        Dim p As PortUnderTest = MultiPortWithCentre()
        p.Type("ATD000001" & vbCr)
        Using dialler As TcpClient = DiallerArrives("000001")
            p.Reply("CONNECT" & vbCrLf)
            ' DtrChangedState is a private shared method on Start, called by reflection as the
            ' driver's DTR event would call it; False means DTR dropped.
            Dim dtrChanged As Reflection.MethodInfo = GetType(Start).GetMethod("DtrChangedState", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            dtrChanged.Invoke(Nothing, {p.Port.PortIdx, False})
            ' One second after the drop the port is still DATA; ReadText then waits up to 5
            ' seconds and gets "" once the link is closed.
            Threading.Thread.Sleep(1000)
            Assert.Equal(AT.AT_STATE.DATA, p.Port.AtState)
            Assert.Equal("", ReadText(dialler))
        End Using
        ' The server sees the link close while the port is still being returned to command mode.
        Assert.True(Dialogs.WaitFor(Function() p.Port.AtState = AT.AT_STATE.IDLE))
    End Sub

    <Fact>
    Public Sub FailedDialGivesNoCarrier()
        Dim p As PortUnderTest = MultiPortWithCentre()
        ' 999999 is not a dialler account on the server, so the dial fails; EndsWith allows other
        ' text before NO CARRIER.
        p.Type("ATD999999" & vbCr)
        Assert.EndsWith(vbCrLf & "NO CARRIER" & vbCrLf, p.Reply("NO CARRIER" & vbCrLf))
        Assert.Equal(AT.AT_STATE.IDLE, p.Port.AtState)
    End Sub
End Class
