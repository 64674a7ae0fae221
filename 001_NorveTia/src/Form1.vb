' Drives a single window that logs an operator into a remote service, searches for a dialler and
' starts an upload/download session with it, while also following the serial port's DTR line.
' Events from the AT port object and its RsaComms link can arrive off the UI thread, so Invoke
' wrappers move them onto the UI thread before any control is touched. Login runs as a chain:
' BeginConnectAndLogin connects, ConnectionResult starts basic authentication, and the
' authentication result moves the form to the search, authenticator-code or session stage through
' ShowStage. GuiStep, DesiredAccount and DesiredGroup are shared state that lets a session
' requested before login start as soon as authentication passes. Dissconnect resets all of that
' state.
Imports System.IO
Imports System.Threading
Imports RemoteServiceAppAPI

Public Class Form1

    Private _NamedPipeServerThread As Thread
    Private LastPosistion As Point
    Private LastSize As Size

    Public Shared FilePath As String = ""

#Region "Initalise Controls"

    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    ''' <summary>
    ''' Persists My.Settings, which holds the Connections list and the AutoLogin flag that this form
    ''' reads.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.Save()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes caused by Windows shutdown, Task Manager or Application.Exit are never cancelled
        ' here; only the remaining close reasons are considered below.
        If e.CloseReason <> CloseReason.WindowsShutDown And e.CloseReason <> CloseReason.TaskManagerClosing And e.CloseReason <> CloseReason.ApplicationExitCall Then


            ' A window in the normal state is hidden instead of closed, and HideWindow may drop
            ' the link. A minimised or maximised window, or one with CloseingApplication set,
            ' really closes.
            If Me.WindowState = FormWindowState.Normal AndAlso CloseingApplication = False Then
                HideWindow()
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The licence gate comes first; a Form1 it disposed goes no further.
        CheckAndMakeFolders()
        Initalize()
        If Me.IsDisposed Then Exit Sub
        LoadSettings()
        FormatControls()
        ShowStage(EnumGuiSteps.LogIn)
        Me.Hide()
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Rebuilds the centre list from My.Settings.Connections, where the first comma-separated field
    ''' of each entry is the display name; for example "North,host:9000,op,pw" adds "North". When
    ''' the list is empty it offers the settings dialog, which calls back into this method once
    ''' closed.
    ''' </summary>
    Private Sub LoadSettings()

        ComboBoxARC.Items.Clear()
        If My.Settings.Connections IsNot Nothing AndAlso (My.Settings.Connections.Count > 0) Then


            For Each connection As String In My.Settings.Connections
                Dim settings() As String = connection.Split(","c)
                ComboBoxARC.Items.Add(settings(0))
            Next
        End If
        SelectCurrentARCSettings()

        If ComboBoxARC.Items.Count = 0 Then
            If MsgBox("You do not have any receiving centers set up, would you like to do this now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ShowConfig()
            End If
        Else
            ' Selecting index 0 raises SelectedIndexChanged, which fills the user name and
            ' password boxes for the first centre.
            ComboBoxARC.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Minimising counts as hiding, which also disconnects unless a session is running (see
    ''' HideWindow).
    ''' </summary>
    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            HideWindow()
        End If
    End Sub

    ''' <summary>
    ''' Fixes the window at 540 by 610 and stretches all four stage panels over the same area at the
    ''' origin, so ShowStage can switch stages purely by visibility.
    ''' </summary>
    Private Sub FormatControls()

        Me.Height = 610
        Me.Width = 540
        PanelStatus.Width = PanelStatus.Parent.Width
        PanelStatus.Height = PanelStatus.Parent.Height
        PanelStatus.Left = 0
        PanelStatus.Top = 0

        PanelLogIn.Width = PanelLogIn.Parent.Width
        PanelLogIn.Height = PanelLogIn.Parent.Height
        PanelLogIn.Left = 0
        PanelLogIn.Top = 0

        PanelAuthenticator.Width = PanelAuthenticator.Parent.Width
        PanelAuthenticator.Height = PanelAuthenticator.Parent.Height
        PanelAuthenticator.Left = 0
        PanelAuthenticator.Top = 0

        PanelSearch.Width = PanelSearch.Parent.Width
        PanelSearch.Height = PanelSearch.Parent.Height
        PanelSearch.Left = 0
        PanelSearch.Top = 0

    End Sub

    ''' <summary>
    ''' Shows this forms GUI
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowWindow()
        Me.Show()
        ' Stops here if the form is disposed, the same check Form1_Load makes after Initalize.
        If Me.IsDisposed Then Exit Sub
        Me.BringToFront()
        Me.WindowState = FormWindowState.Normal

        ' Auto-login needs exactly one centre configured, AutoLogin on, and no connection started
        ' since the last Dissconnect, which resets ConnectionStarted.
        If ComboBoxARC.Items.Count = 1 And My.Settings.AutoLogin = True And ConnectionStarted = False Then
            BeginConnectAndLogin()
            ConnectionStarted = True
        End If
    End Sub

    Delegate Sub ShowWindow_del()
    Public Sub ThreadSafeShowWindow()
        ' Lets worker-thread handlers show the form; Invoke blocks the caller until ShowWindow has
        ' run on the UI thread.
        Me.Invoke(New ShowWindow_del(AddressOf ShowWindow))

    End Sub

    ''' <summary>
    ''' Hides this forms GUI
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideWindow()
        ' During a call or the waiting stage the link stays open and only the window goes away; in
        ' any other stage hiding drops the connection and returns to login.
        If GuiStep <> EnumGuiSteps.CallInProgress And GuiStep <> EnumGuiSteps.Waiting Then
            Dissconnect()
        End If

        Me.Hide()
    End Sub

    Delegate Sub HideWindow_del()
    Public Sub ThreadSafeHideWindow()
        Me.Invoke(New HideWindow_del(AddressOf HideWindow))
    End Sub

#End Region

    ''' <summary>
    ''' Stores the curent GUI stage, transitioning between GUI stages should be done VIA this method
    ''' This is so that additional logic can be run at each transtion point including switching screen controls on off
    ''' and disconnecting and starting timers etc
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowStage(ByVal stage As EnumGuiSteps)
        ' All four panels are hidden first so exactly one is visible afterwards. The Waiting case
        ' leaves all four hidden and does not change GuiStep.
        PanelLogIn.Visible = False
        PanelAuthenticator.Visible = False
        PanelSearch.Visible = False
        PanelStatus.Visible = False

        Select Case stage
            Case EnumGuiSteps.LogIn
                PanelLogIn.Visible = True
                TextBoxUserName.Focus()
                GuiStep = EnumGuiSteps.LogIn
            Case EnumGuiSteps.Authenticator
                PanelAuthenticator.Visible = True
                TextBoxAuthenticatorCode.Text = ""
                TextBoxAuthenticatorCode.Focus()
                GuiStep = EnumGuiSteps.Authenticator
            Case EnumGuiSteps.Search
                ' A target stored by StartUDLSession before login skips the search screen. The
                ' session is requested at once and the status panel is shown, so GuiStep ends as
                ' CallInProgress rather than Search.
                If DesiredAccount <> "" Then
                    oPortInfo.RsaComms.BeginStartUploadDownloadSession(DesiredAccount, DesiredGroup)
                    ShowCallInProgress()
                    Exit Sub
                End If
                PanelSearch.Visible = True
                TextBoxSearch.Text = ""
                TextBoxSearch.Focus()
                ListViewSearchResults.Top = TextBoxSearch.Bottom + TextBoxSearch.Parent.Top
                ListViewSearchResults.Left = TextBoxSearch.Left
                ListViewSearchResults.Width = TextBoxSearch.Width
                GuiStep = EnumGuiSteps.Search
            Case EnumGuiSteps.CallInProgress
                ShowCallInProgress()
            Case EnumGuiSteps.Waiting

        End Select
    End Sub

    ''' <summary>
    ''' Status screen for a running session; starting the activity timer begins the once-a-second
    ''' refresh done by UpdateConnectionStatus.
    ''' </summary>
    Private Sub ShowCallInProgress()
        PanelStatus.Visible = True
        GuiStep = EnumGuiSteps.CallInProgress
        StartConnectedTimer()
        LabelAccountNumber.Text = DesiredAccount
        LabelBaudRate.Text = oPortInfo.PortBaudRate.ToString
    End Sub

    ''' <summary>
    ''' Current stage. ShowStage and ShowCallInProgress set it; HideWindow and StartUDLSession read
    ''' it.
    ''' </summary>
    Public GuiStep As EnumGuiSteps = EnumGuiSteps.LogIn
    Public oPortInfo As AT


    ''' <summary>
    ''' Account and group of the wanted session, set by StartUDLSession, possibly before login, and
    ''' cleared by Dissconnect. An empty account means no session is pending.
    ''' </summary>
    Public DesiredAccount As String = ""
    Public DesiredGroup As Short = 0


    Private TimeConnected As New TimeSpan
    ''' <summary>
    ''' Created in New with a 100 ms interval and started by ShowCallInProgress. Its Elapsed events
    ''' run on a thread-pool thread, hence the Invoke in ThreadSafeUpdateConnectionStatus.
    ''' </summary>
    Private Shared ActivityTimer As System.Timers.Timer
    ''' <summary>
    ''' Counts 100 ms ticks; on every tenth tick (one second) the labels refresh and the count
    ''' restarts.
    ''' </summary>
    Private TimerTickCount As Integer = 0
    ''' <summary>
    ''' Byte totals for the current one-second window, zeroed after each display.
    ''' </summary>
    Private DataCountTx As Integer = 0
    Private DataCountRx As Integer = 0

    Public Connections As New ArrayList
    Public Licencing As New ClsLicencing
    Public Shared Registry As ClsRegistry 'must be shared so that it survices 
    Public General As New ClsGeneral
    Public CloseingApplication As Boolean = False

    Private LicenceTimer As Threading.Timer
    Public LinkEncripted As Boolean = False

    Public Enum ConnectionMode
        None
        VirtualSerial
        IpLoopBack
    End Enum

    Public CurrentConnectionMode As ConnectionMode = ConnectionMode.None

    ' Delegates for thread safe UI updating
    Public Delegate Sub DelegateUpdateCurrentStatus(ByVal status As String)
    Public Delegate Sub DelegateUpdateBaudRateStatus(ByVal BaudRate As String)
    Public Delegate Sub DelegateStartConnectedTimer()

    Public Delegate Sub DelegateStartUDLSession(ByVal AccountName As String, ByVal GroupNumber As Integer)

    ' Tracks the hardware flow control pin C109
    Private DTR_Asserted As Boolean = False

    ' Avoiding excess control pin bounce from some port drivers...
    Private DTR_NegatePending As Boolean = False
    ''' <summary>
    ''' Records which DTR edge is waiting for TimerDTRBounce to confirm it; the code below never
    ''' sets both flags at once.
    ''' </summary>
    Private DTR_AssertPending As Boolean = False

    Delegate Sub TimerDTRBounce_start()
    Public Delegate Sub DelAssertDTR()
    Public Delegate Sub DelNegateDTR()

    Public DirectDial As Boolean = False
    Public DirectDialIP As String = ""
    Public DirectDialPort As String = ""


    ''' <summary>
    ''' Set by AtCommandsSent and not cleared in this form; while it is set, a DTR assert no longer
    ''' shows the window.
    ''' </summary>
    Private AtCommandSent As Boolean = False
    ''' <summary>
    ''' Makes ShowWindow auto-login only once per connection; Dissconnect clears it.
    ''' </summary>
    Private ConnectionStarted As Boolean = False

#Region "Search/ Login"

    Private Sub ButtonLogin1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogin1.Click
        BeginConnectAndLogin()
    End Sub

    Private Delegate Sub DelBeginConnectAndLogin()
    ''' <summary>
    ''' First login step. It needs a non-empty user name and password, looks up the selected
    ''' centre's address and starts an asynchronous connect; ConnectionResult carries on from there.
    ''' </summary>
    Private Sub BeginConnectAndLogin()
        If TextBoxUserName.Text.Length = 0 Or TextBoxPassword.Text.Length = 0 Then
            Exit Sub
        End If

        ProgressBarLogin.Visible = True
        ProgressBarLogin.Value = 1
        Dim DiallerIp As String = ""
        Dim DiallerPort As String = ""
        For Each ConnectionString As String In My.Settings.Connections
            Dim settings() As String = ConnectionString.Split(","c)
            If settings(0) = ComboBoxARC.SelectedItem Then
                ' The second field is host or host:port. "host" alone gives port 10001, and
                ' "host:9000" gives 9000.
                Dim Connection() As String = settings(1).Split(":"c)
                DiallerIp = Connection(0)
                If Connection.Count = 1 Then
                    DiallerPort = "10001"
                Else
                    DiallerPort = Connection(1)
                End If
                Exit For
            End If

        Next

        ' The comms object and its handlers are set up only on the first login, so later logins
        ' reuse it without adding duplicate handlers.
        If oPortInfo.RsaComms Is Nothing Then
            oPortInfo.InitAtForSingleMode()

            AddHandler oPortInfo.RsaComms.DiallerConnectionStatusUpdate, AddressOf ConnectionStatusUpdate
            AddHandler oPortInfo.RsaComms.SearchResponse, AddressOf SearchResult
            AddHandler oPortInfo.RsaComms.ConnectionResponse, AddressOf ConnectionResult
            AddHandler oPortInfo.RsaComms.AuthenticationResponse, AddressOf AuthenticationResult
            AddHandler oPortInfo.RsaComms.ConnectionDissconnected, AddressOf RSADisconnected
        End If
        oPortInfo.RsaComms.BeginConnect(DiallerIp, CInt(DiallerPort)) 'Connects, then logs in once connected
        ' Progress goes to 1, then 2 here; ConnectionResult then sets it to Maximum, which hides
        ' and resets the bar.
        ProgressBarLogin.Value = 2
    End Sub

    Private Delegate Sub UpdateProgress(ByVal obj As ProgressBar, ByVal increment As Integer, ByVal absoluteValue As Boolean)

    Public Sub IncrementProgressThreadSafe(ByVal Control As ProgressBar, Optional ByVal Increment As Integer = 1, Optional ByVal absoluteValue As Boolean = False)
        ' Blocks the calling worker thread until the bar has been updated on the UI thread.
        Me.Invoke(New UpdateProgress(AddressOf IncrementProgress), Control, Increment, absoluteValue)
    End Sub

    ''' <summary>
    ''' In relative mode the increment is added to the current value; in absolute mode it replaces
    ''' it. With Value 2, Maximum 10 and Increment 3 the bar shows 5. Reaching or passing Maximum
    ''' hides the bar and resets it to 0.
    ''' </summary>
    Public Sub IncrementProgress(ByVal Control As ProgressBar, Optional ByVal Increment As Integer = 1, Optional ByVal absoluteValue As Boolean = False)
        If absoluteValue = False Then Increment += Control.Value

        If Increment < Control.Maximum Then
            Control.Value = Increment
        Else
            Control.Value = Control.Maximum
            Control.Visible = False
            Control.Value = 0

        End If

    End Sub

    Private Sub TextBoxPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxPassword.KeyDown
        ' Swallows Enter so the password box neither beeps nor inserts anything; login is not
        ' started here.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub ButtonLogin2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogin2.Click
        ' Sends the code typed on the authenticator panel, which is shown when basic
        ' authentication answers AuthCodeRequired.
        oPortInfo.RsaComms.BeginAuthenticateAdvanced(TextBoxAuthenticatorCode.Text)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Search()
    End Sub

    Private Sub TextBoxSearch_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxSearch.KeyUp
        ' Arrow keys move the selection and Enter requests the call. Any other key re-runs the
        ' search, so the results follow each keystroke.
        e.SuppressKeyPress = True
        If e.KeyCode = Keys.Down Then
            ' With nothing selected the index starts at -1, so Down selects the first row and Up
            ' does nothing. Down stops at the last row and Up stops at the first.
            Dim NewIndex As Integer = -1
            If ListViewSearchResults.SelectedIndices.Count > 0 Then
                NewIndex = ListViewSearchResults.SelectedIndices(0)
            End If
            If NewIndex < ListViewSearchResults.Items.Count - 1 Then
                NewIndex += 1
                ListViewSearchResults.Items(NewIndex).Selected = True
            End If

        ElseIf e.KeyCode = Keys.Up Then
            Dim NewIndex As Integer = -1
            If ListViewSearchResults.SelectedIndices.Count > 0 Then
                NewIndex = ListViewSearchResults.SelectedIndices(0)
            End If
            If NewIndex > 0 Then
                NewIndex -= 1
                ListViewSearchResults.Items(NewIndex).Selected = True
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            RequestDiallerToCall()
        Else
            Search()
        End If

    End Sub

    Private Sub Search()
        ' An empty search box clears and hides the list without querying the service.
        If TextBoxSearch.Text.Length > 0 Then
            oPortInfo.RsaComms.BeginSearchForDialler(TextBoxSearch.Text)
        Else
            ListViewSearchResults.Items.Clear()
            ListViewSearchResults.Visible = False
        End If

    End Sub

    Private Sub SearchResult(ByVal SearchResults As ArrayList)
        ' Results can arrive off the UI thread, so the list is rebuilt through Invoke.
        Me.Invoke(New DelUpdateSearchResults(AddressOf UpdateSearchResults), SearchResults)
    End Sub

    Private Delegate Sub DelUpdateSearchResults(ByVal SearchResults As ArrayList)
    Private Sub UpdateSearchResults(ByVal SearchResults As ArrayList)
        ListViewSearchResults.Items.Clear()

        For Each Result As DiallerInfo In SearchResults
            Dim lvItem As New ListViewItem
            Dim lvSubItem As New ListViewItem.ListViewSubItem
            ' Each row reads "account - group" and repeats the group in a second column.
            ' RequestDiallerToCall takes the account from the text before the dash and the group
            ' from that column.
            lvItem.Text = Result.AccountName & " - " & Result.GroupNumber.ToString
            lvSubItem.Text = Result.GroupNumber.ToString
            lvItem.SubItems.Add(lvSubItem)
            ListViewSearchResults.Items.Add(lvItem)
        Next

        If ListViewSearchResults.Items.Count > 0 Then
            ListViewSearchResults.Visible = True
        Else
            ' With no hits, an empty box hides the list; otherwise one placeholder row is shown.
            ' That row has no second column, so RequestDiallerToCall ignores it.
            If TextBoxSearch.Text = "" Then
                ListViewSearchResults.Visible = False
            Else
                ListViewSearchResults.Items.Add("No diallers were found")
            End If

        End If

    End Sub

    Private Sub ButtonSearchComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RequestDiallerToCall()
    End Sub

    Private Sub ListViewSearchResults_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewSearchResults.DoubleClick
        RequestDiallerToCall()
    End Sub

    Private Sub RequestDiallerToCall()
        ' Requires a selected row that has a group column, which rules out the placeholder row.
        ' For the row "ABC - 3" the account is "ABC" and the group is 3.
        If ListViewSearchResults.SelectedItems.Count > 0 AndAlso ListViewSearchResults.SelectedItems(0).SubItems.Count > 1 Then
            Dim selecteditem As ListViewItem = ListViewSearchResults.SelectedItems(0)

            StartUDLSession(selecteditem.Text.Split("-"c)(0).Trim, CShort(selecteditem.SubItems(1).Text))
            ShowStage(EnumGuiSteps.CallInProgress)
        End If
    End Sub

    ''' <summary>
    ''' Records the target, then starts the session only while the search stage is showing. Called
    ''' before login, it only stores the target; after login passes, ShowStage(Search) starts the
    ''' session from the stored fields.
    ''' </summary>
    Public Sub StartUDLSession(ByVal AccountName As String, ByVal GroupNumber As Short)
        DesiredAccount = AccountName
        DesiredGroup = GroupNumber
        If GuiStep = EnumGuiSteps.Search Then
            oPortInfo.RsaComms.BeginStartUploadDownloadSession(AccountName, GroupNumber)
            ShowStage(EnumGuiSteps.CallInProgress)
        End If
    End Sub

    Public Sub ThreadSafeStartULDSession(ByVal AccountName As String, ByVal GroupNumber As Short)
        ' The array supplies the delegate's two parameters, and Invoke waits for StartUDLSession
        ' to finish on the UI thread.
        Dim arguments As Object() = {AccountName, GroupNumber}
        Me.Invoke(New DelegateStartUDLSession(AddressOf StartUDLSession), arguments)
    End Sub

    Public Function StartDirectIPDial() As Boolean

    End Function

    Public Function ThreadSafeStartDirectDial() As Boolean
        ' Runs StartDirectIPDial on the UI thread and converts the boxed result to Boolean.
        Return CBool(Me.Invoke(New DStartDirectIPDial(AddressOf StartDirectIPDial)))
    End Function
    Public Delegate Function DStartDirectIPDial() As Boolean
#End Region

#Region "GUI Control and Updates"

    Public Sub UpdateCurrentStatus(ByVal status As String)
        ' Status texts containing "-00:00" show a message instead of updating the label. A
        ' remaining time of minus five seconds gives "-00:00:05" in the arrival-time text, which
        ' triggers the message.
        If InStr(status, "-00:00") Then
            MsgBox("The dialler has not polled... please tell the upload download software to retry")
        Else
            LabelConnectionStatus.Text = status
        End If


    End Sub

    Public Sub UpdateBaudRateStatus(ByVal BaudRate As String)
        LabelBaudRate.Text = BaudRate
    End Sub

    Public Sub StartConnectedTimer()
        ActivityTimer.Start()
    End Sub

    Private Sub ActivityTimerCallBack(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ThreadSafeUpdateConnectionStatus()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread every 100 ms. Port byte counts accumulate, and on every tenth tick the
    ''' baud rate, connected time and throughput are shown and the counters restart.
    ''' </summary>
    Public Sub UpdateConnectionStatus()
        TimerTickCount += 1
        Dim TxData As UInteger = oPortInfo.GetBytesTransmittied
        Dim RxData As UInteger = oPortInfo.GetBytesSent
        Me.DataCountTx += TxData
        Me.DataCountRx += RxData
        If Me.TimerTickCount = 10 Then
            Me.TimerTickCount = 0

            LabelBaudRate.Text = oPortInfo.PortBaudRate.ToString


            ' Connected time advances one second per display cycle, and only while
            ' ConnectionStatusUpdate has left the label at "Dialler Connected".
            If Me.LabelConnectionStatus.Text = "Dialler Connected" Then
                TimeConnected = TimeConnected.Add(New TimeSpan(0, 0, 1))
                Me.LabelConnectionTime.Text = TimeConnected.ToString
            End If

            ' A one-second byte total times 8, divided by 1000, gives kilobits per second; 1500
            ' bytes in a second shows 12 Kbps.
            Dim TxKbps As Double = ((Me.DataCountTx * 8) / 1000)
            Dim RxKbps As Double = ((Me.DataCountRx * 8) / 1000)
            Me.LabelCurrentData.Text = TxKbps.ToString + " Kbps (tx) " + RxKbps.ToString + " Kbps (rx)"
            Me.DataCountTx = 0
            Me.DataCountRx = 0
        End If

    End Sub

    Delegate Sub DelUpdateConnectionStatus()
    Public Sub ThreadSafeUpdateConnectionStatus()
        Me.Invoke(New DelUpdateConnectionStatus(AddressOf UpdateConnectionStatus))
    End Sub
#End Region

    Private Sub ButtonConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfig.Click
        ShowConfig()
    End Sub

    Private Sub ShowConfig()
        ' TopMost is dropped so the settings dialog can sit above this window, then set again,
        ' which leaves the form topmost afterwards.
        Me.TopMost = False
        Dim Settings As New FrmSettings
        ' The centre list is reloaded whenever the dialog returns anything other than None.
        If Settings.ShowDialog <> Windows.Forms.DialogResult.None Then
            LoadSettings()
        End If
        Me.TopMost = True
    End Sub

#Region "Initialise"
    ''' <summary>
    ''' Makes sure the Registry and Licence folders exist under the program data path, which
    ''' Initalize passes to the registry and licence code.
    ''' </summary>
    Private Sub CheckAndMakeFolders()
        If Directory.Exists(GetProgramDataPath() & "\Registry") = False Then
            Directory.CreateDirectory(GetProgramDataPath() & "\Registry")
        End If

        If Directory.Exists(GetProgramDataPath() & "\Licence") = False Then
            Directory.CreateDirectory(GetProgramDataPath() & "\Licence")
        End If
    End Sub
    ''' <summary>
    ''' Licence gate. It restores or records the licence agreement, runs the licence check, and asks
    ''' for a key when the licence is missing or bad. Refusing the EULA or the key dialog disposes
    ''' the form, which Form1_Load then detects.
    ''' </summary>
    Public Sub Initalize()
        Registry = New ClsRegistry
        Registry.RegistryInitialise(GetProgramDataPath)


        Dim RegLac As String = Registry.GetRegistry(ClsGeneral.RegistryName, "Properties", "LAC", "")

        ' A stored LAC value means an earlier run. It is decoded, and the licence check runs only
        ' if the decoded text contains the agreement marker.
        If RegLac <> "" Then
            General.LicenceAgreed = Licencing.LicenceDecoder("LICENCE-KEY-PLACEHOLDER", RegLac)

            If InStr(1, General.LicenceAgreed, " Licence agreed confirmed") <> 0 Then
                Licencing.CurrentLicence.Devices = 0
                Licencing.LicenceParent = "modMain"
                Licencing.LicenceCheck(GetProgramDataPath)
            End If
        Else
            'ok so this application has never run, so do do we try and steal or try and buy?

            Dim LicenceEULA As Boolean = FrmEULA.ShowDialog = Windows.Forms.DialogResult.Yes
            ' Declining the EULA disposes the form; Form1_Load sees IsDisposed and stops.
            If LicenceEULA = False Then
                Me.Dispose()
                Exit Sub
            Else
                ' Accepting stores today's date plus the marker, encoded, so later runs take the
                ' branch above. It then runs the same licence check.
                General.LicenceAgreed = Today & " Licence agreed confirmed"



                RegLac = Licencing.LicenceEncoder("LICENCE-KEY-PLACEHOLDER", General.LicenceAgreed)
                Registry.PutRegistry(ClsGeneral.RegistryName, "Properties", "LAC", RegLac)
                Licencing.CurrentLicence.Devices = 0
                Licencing.LicenceParent = "modMain"
                Licencing.LicenceCheck(GetProgramDataPath)

            End If
        End If

        ' True when the status is LicenceAbsent, LicenceExpired or LicenceInvalid. Only then is
        ' the key dialog shown, and any result other than OK disposes the form.
        If Not (Licencing.CurrentLicence.StatusMS <> "LicenceAbsent" And Licencing.CurrentLicence.StatusMS <> "LicenceExpired" And Licencing.CurrentLicence.StatusMS <> "LicenceInvalid") Then
            If New FrmLicenceEntry(Licencing.CurrentLicence.EncodedProduct).ShowDialog <> Windows.Forms.DialogResult.OK Then
                Me.Dispose()
                Exit Sub
            End If
        End If

        Dim AutoEvent As New AutoResetEvent(False)
        ' Fires at once (due time 0), then every 86,400,000 ms, which is 24 × 60 × 60 × 1000, or
        ' once a day. The callback runs on a thread-pool thread.
        LicenceTimer = New Threading.Timer(AddressOf LicenceTimerCallBack, AutoEvent, 0, 86400000)

    End Sub

    Private Sub LicenceTimerCallBack(ByVal stateInfo As Object)
        Dim autoEvent As AutoResetEvent = CType(stateInfo, AutoResetEvent)
        Licencing.LicenceTimerExpiry()
    End Sub

#End Region


    ''' <summary>
    ''' Disconnects the port and attempts to reconnect
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dissconnect()

        ' Full reset after a local or remote disconnect. It clears the target and the search,
        ' resets the connection labels, drops the link if one exists, returns to login and hides
        ' the window.
        Me.DesiredAccount = ""
        Me.DesiredGroup = 0
        Me.DirectDialIP = ""
        Me.DirectDialPort = ""

        Me.TextBoxSearch.Text = ""
        Me.ListViewSearchResults.Items.Clear()

        Me.TimeConnected = New TimeSpan
        Me.LabelConnectionStatus.Text = "*****"
        Me.LabelConnectionTime.Text = "*****"

        If oPortInfo.RsaComms IsNot Nothing Then
            oPortInfo.RsaComms.Disconnect()
        End If

        ShowStage(EnumGuiSteps.LogIn)

        ' Hides directly rather than through HideWindow, which would call back into this method.
        Me.Hide()

        ' Lets ShowWindow auto-login again the next time the window is shown.
        ConnectionStarted = False
    End Sub

    Public Delegate Sub Dissconnect_del()
    Public Sub ThreadSafeDissconnect()
        Me.Invoke(New Dissconnect_del(AddressOf Dissconnect))
    End Sub

    Private Sub TextBoxAuthenticatorCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxAuthenticatorCode.KeyPress

    End Sub

    Private Sub ButtonDissconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDissconnect.Click
        Dissconnect()
    End Sub

    ' Assert of DTR by the terminal is a signal from the user to go 'ON-LINE'
    Public Sub AssertDTR()

        ' Hardware flow control output...
        DTR_Asserted = True

        ' A pending negate is cancelled by this assert and the debounce timer stops, so a brief
        ' DTR drop is ignored. Otherwise the assert waits for the timer tick. Invoke called on the
        ' UI thread runs the timer call directly.
        If DTR_NegatePending = False Then

            DTR_AssertPending = True
            Me.Invoke(New TimerDTRBounce_start(AddressOf Me.TimerDTRBounce.Start))

        Else

            ' Cancel the negate...
            DTR_NegatePending = False
            Me.Invoke(New TimerDTRBounce_start(AddressOf Me.TimerDTRBounce.Stop))

        End If

    End Sub

    Public Sub ThreadSafeAssertDTR()
        Me.Invoke(New DelAssertDTR(AddressOf AssertDTR))
    End Sub

    ' Negate of DTR by the terminal is a signal from the user to go 'OFF-LINE'
    Public Sub NegateDTR()
        ' Hardware flow control output...
        DTR_Asserted = False

        ' A negate arriving while an assert is pending only clears DTR_Asserted; the tick then
        ' sees DTR low and does not show the window.
        If DTR_AssertPending = False Then

            DTR_NegatePending = True
            Me.Invoke(New TimerDTRBounce_start(AddressOf Me.TimerDTRBounce.Start))

        End If

    End Sub

    Public Sub ThreadSafeNegateDTR()
        Me.Invoke(New DelNegateDTR(AddressOf NegateDTR))
    End Sub


    Private Sub TimerDTRBounce_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerDTRBounce.Tick
        ' The tick acts only if DTR still has the level that started the timer. An assert followed
        ' by a negate shows nothing; a negate followed by an assert never gets here, because
        ' AssertDTR stopped the timer.
        If DTR_AssertPending Then
            ' Going 'ON-LINE'...
            If AtCommandSent = False And DTR_Asserted = True Then
                ' Once AT commands have been sent, DTR no longer opens the window.
                ShowWindow()
            End If
            DTR_AssertPending = False
        ElseIf DTR_NegatePending Then
            If DTR_Asserted = False Then
                ' Going 'OFF-LINE'...
                ThreadSafeDissconnect()
            End If
            DTR_NegatePending = False
        End If

        ' One shot disarm to avoid session start contention...
        Me.TimerDTRBounce.Stop()
    End Sub

    Public Sub AtCommandsSent()
        AtCommandSent = True
    End Sub
    ''' <summary>
    ''' Copies the third and fourth fields of the entry matching the selected centre into the user
    ''' name and password boxes. The split stops at four parts, so "A,h,u,p,q" gives password "p,q".
    ''' An entry with only a name and address leaves both boxes unchanged.
    ''' </summary>
    Private Sub SelectCurrentARCSettings()

        Dim settings() As String = Nothing
        If My.Settings.Connections IsNot Nothing Then


            For Each connection As String In My.Settings.Connections
                settings = connection.Split({","c}, 4)

                If settings(0) = ComboBoxARC.SelectedItem Then
                    Exit For

                End If

            Next
        End If

        If settings IsNot Nothing AndAlso settings.Length > 2 Then
            TextBoxUserName.Text = settings(2)
            TextBoxPassword.Text = If(settings.Length > 3, settings(3), "")
        End If
    End Sub

    Private Sub ComboBoxARC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxARC.SelectedIndexChanged
        SelectCurrentARCSettings()
    End Sub

#Region "Active Star API Threadsafe Controls"

    Public Function GetProgramDataPath()
        Return My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData.Replace(System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString, "").Trim("\"c)
    End Function


#End Region

    Private Sub BeginAuthenticateBasic()
        ' Second login step, sending the user name and password from the login panel.
        oPortInfo.RsaComms.BeginAuthenticateBasic(TextBoxUserName.Text, TextBoxPassword.Text)
    End Sub

    Private Delegate Sub DelBeginAuthenticateBasic()
    Private Sub ThreadSafeBeginAuthenticateBasic()
        Me.Invoke(New DelBeginAuthenticateBasic(AddressOf BeginAuthenticateBasic))
    End Sub

    Private Sub ConnectionResult(ByVal Success As Boolean)
        ' A finished connect attempt, successful or not, fills the login progress bar, which hides
        ' it.
        IncrementProgressThreadSafe(ProgressBarLogin, ProgressBarLogin.Maximum, True)

        If Success = True Then
            ' Authentication goes through Invoke because it reads text boxes that belong to the UI
            ' thread.
            ThreadSafeBeginAuthenticateBasic()
        End If
    End Sub

    Private Sub AuthenticationResult(ByVal AuthRes As EnumAuthenticationResults)
        Me.Invoke(New DelProcessAuthenicationResult(AddressOf ProcessAuthenicationResult), AuthRes)
    End Sub

    Private Delegate Sub DelProcessAuthenicationResult(ByVal AuthResult As EnumAuthenticationResults)
    ''' <summary>
    ''' Last login step. On Pass, if a target was stored, ShowStage(Search) has already started its
    ''' session and set CallInProgress, so the StartUDLSession call below only records the target
    ''' again.
    ''' </summary>
    Private Sub ProcessAuthenicationResult(ByVal AuthResult As EnumAuthenticationResults)
        Select Case AuthResult

            Case EnumAuthenticationResults.Fail
                MsgBox("Username or password is incorrect")
            Case EnumAuthenticationResults.Pass
                ShowStage(EnumGuiSteps.Search)
                If DesiredAccount <> "" Then
                    StartUDLSession(DesiredAccount, DesiredGroup)
                End If
            Case EnumAuthenticationResults.AuthCodeRequired
                ShowStage(EnumGuiSteps.Authenticator)

        End Select

    End Sub

    ''' <summary>
    ''' May arrive off the UI thread. Each known status becomes label text through Invoke; other
    ''' statuses are ignored.
    ''' </summary>
    Private Sub ConnectionStatusUpdate(ByVal status As ConnectionStatus, ByVal TimeRemaining As TimeSpan)
        Select Case status

            Case ConnectionStatus.DATABASE_UPDATE
                LabelConnectionStatus.Invoke(New DelegateUpdateCurrentStatus(AddressOf UpdateCurrentStatus), "Waiting For Database Update")
            Case ConnectionStatus.CONNECTED
                LabelConnectionStatus.Invoke(New DelegateUpdateCurrentStatus(AddressOf UpdateCurrentStatus), "Dialler Connected")
            Case ConnectionStatus.ARIVAL_TIME_UPDATE
                LabelConnectionStatus.Invoke(New DelegateUpdateCurrentStatus(AddressOf UpdateCurrentStatus), "Waiting For Connection, " & TimeRemaining.ToString & " to go")
        End Select
    End Sub


#Region "Start up"
    ''' <summary>
    ''' Takes the port object, subscribes to its DTR and disconnect events, and creates the shared
    ''' 100 ms activity timer.
    ''' </summary>
    Public Sub New(ByRef PortInfo As AT)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.oPortInfo = PortInfo
        AddHandler oPortInfo.DTRChangedState, AddressOf DtrChange
        AddHandler oPortInfo.Dissconnect, AddressOf AT_Dissconnect
        ActivityTimer = New System.Timers.Timer(100)
        AddHandler ActivityTimer.Elapsed, AddressOf ActivityTimerCallBack

    End Sub

    ''' <summary>
    ''' Port events come off the UI thread, so each DTR edge goes through Invoke before the debounce
    ''' logic touches the form timer.
    ''' </summary>
    Private Sub DtrChange(ByVal Asserted As Boolean)

        If Asserted = True Then

            ThreadSafeAssertDTR()

        Else
            ThreadSafeNegateDTR()

        End If
    End Sub

    Private Sub AT_Dissconnect()
        ThreadSafeDissconnect()
    End Sub

#End Region

#Region "RSA Events"

    Private Sub RSADisconnected()
        ' Remote disconnects are handled on the UI thread, because the reset touches controls.
        Me.Invoke(New DelProcessRSADisconnected(AddressOf ProcessRSADisconnected))
    End Sub

    Private Delegate Sub DelProcessRSADisconnected()
    Private Sub ProcessRSADisconnected()

        ' Only DIALLER_NOT_POLLING shows a message. Every remote disconnect then resets the form.
        Select Case oPortInfo.RsaComms.LastError
            Case LastError.DIALLER_NOT_POLLING
                MsgBox("The dialler is not polling or is not configured for use with remote services")

        End Select

        Dissconnect()
    End Sub

#End Region


End Class
