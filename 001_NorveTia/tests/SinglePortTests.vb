Imports System.Net.Sockets
Imports System.Reflection

''' <summary>
''' Single-port mode: the Form1 window against the remote service server stand-in, and the
''' licence gate in front of it.
''' </summary>
Public Class SinglePortTests
    ' A client port above 32767, as a centre may have.
    Private Const ClientPort As Integer = 41023
    Private Const DiallerPort As Integer = 41024
    ''' <summary>
    ''' Lazy and shared, so the server starts once, on the first LoggingIn, and every test in the
    ''' class uses it; the twofactor line's last field is the code AuthenticatorCodeStep enters.
    ''' </summary>
    Private Shared ReadOnly Server As New Lazy(Of RemoteServiceServer.Server)(
        Function()
            Dim srv As New RemoteServiceServer.Server({"user,engineer,secret", "user,twofactor,secret,123456",
                                                       "dialler,000001,1,Warehouse,yes,30"})
            srv.Start(ClientPort, DiallerPort)
            Return srv
        End Function)

    Private Shared Function LoggingIn(user As String) As Form1
        ' Reading Value is what starts the server.
        Dim unused = Server.Value
        Start.CurrentMode = Start.ApplicationModes.MODE_Single_port
        ' The entry gives host:port because the server listens on ClientPort, not 10001.
        Global.NorveTia.My.Settings.Connections = New ArrayList From {"Centre,127.0.0.1:" & ClientPort & "," & user & ",secret"}
        Dim form As Form1 = Dialogs.Form1BehindGate(New PortUnderTest().Port)
        ' The centre is added and selected by the name used in the Connections entry before the
        ' login click.
        form.ComboBoxARC.Items.Add("Centre")
        form.ComboBoxARC.SelectedIndex = 0
        form.ButtonLogin1.PerformClick()
        Return form
    End Function

    ''' <summary>
    ''' A key typed into a text box, as far as its KeyUp handlers see it.
    ''' </summary>
    Private Shared Sub KeyUp(box As TextBox, key As Keys)
        ' OnKeyUp is protected on Control, so it is invoked by reflection to run the box's KeyUp
        ' handlers without a real keystroke.
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub LoginSearchAndSessionBehindTheGate()
        Dim form As Form1 = LoggingIn("engineer")
        Assert.True(Dialogs.WaitFor(Function() form.GuiStep = EnumGuiSteps.Search))

        form.TextBoxSearch.Text = "0001"
        ' The KeyUp after setting the text triggers the search; "0001" finds account 000001,
        ' listed as "000001 - 1".
        KeyUp(form.TextBoxSearch, Keys.D1)
        Assert.True(Dialogs.WaitFor(Function() form.ListViewSearchResults.Items.Count = 1 AndAlso form.ListViewSearchResults.Items(0).Text = "000001 - 1"))
        ' Down then Enter picks the result and starts the call.
        KeyUp(form.TextBoxSearch, Keys.Down)
        KeyUp(form.TextBoxSearch, Keys.Enter)
        Assert.Equal(EnumGuiSteps.CallInProgress, form.GuiStep)
        Assert.Equal("000001", form.DesiredAccount)

        Using dialler As New TcpClient("127.0.0.1", DiallerPort)
            ' 21 bytes: "000001,1" and LF (9) then "from dialler" (12).
            dialler.GetStream().Write(Text.Encoding.ASCII.GetBytes("000001,1" & vbLf & "from dialler"), 0, 21)
            Assert.True(Dialogs.WaitFor(Function() form.LabelConnectionStatus.Text = "Dialler Connected"))
            Assert.True(Dialogs.WaitFor(Function() form.LabelCurrentData.Text.Contains("Kbps (rx)")))
            ' Bytes passed to the port parser while the call is up go to the dialler as data.
            form.oPortInfo.ParseAtCmds(Text.Encoding.ASCII.GetBytes("to dialler"))
            Dim buf(63) As Byte
            dialler.ReceiveTimeout = 5000
            Assert.Equal("to dialler", Text.Encoding.ASCII.GetString(buf, 0, dialler.GetStream().Read(buf, 0, buf.Length)))
        End Using
        form.Dissconnect()
        Assert.Equal(EnumGuiSteps.LogIn, form.GuiStep)
        form.CloseingApplication = True
        form.Close()
    End Sub

    <Fact>
    Public Sub DialAtThePortOpensTheWindowOnThatAccount()
        Start.CurrentMode = Start.ApplicationModes.MODE_Single_port
        Dim p As New PortUnderTest
        Dim form As Form1 = Dialogs.Form1BehindGate(p.Port)
        form.Hide()
        ' FormRSA is a private shared field on Start, set by reflection so a dial at the port
        ' finds this hidden form.
        GetType(Start).GetField("FormRSA", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, form)
        p.Type("ATD000001" & vbCr)
        Assert.True(form.Visible)
        Assert.Equal("000001", form.DesiredAccount)
        form.CloseingApplication = True
        form.Close()
    End Sub

    <Fact>
    Public Sub AuthenticatorCodeStep()
        Dim form As Form1 = LoggingIn("twofactor")
        Assert.True(Dialogs.WaitFor(Function() form.GuiStep = EnumGuiSteps.Authenticator))
        ' The code matches the last field of the server's twofactor line.
        form.TextBoxAuthenticatorCode.Text = "123456"
        form.ButtonLogin2.PerformClick()
        Assert.True(Dialogs.WaitFor(Function() form.GuiStep = EnumGuiSteps.Search))
        form.Dissconnect()
        form.CloseingApplication = True
        form.Close()
    End Sub
End Class
