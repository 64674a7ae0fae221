' Runs the program as a tray application. It queries WMI for Plug and Play devices and builds one
' AT object for each matching remote service port whose COM name is also a serial port on the
' machine. The number of matches chooses single-port or multi-port mode, and multi-port mode also
' opens outbound modems listed in settings. Once the helper Windows service is found running,
' StartApplication wires up the driver link and blocks in the message loop. Driver events for DTR,
' baud rate and data are routed to the AT with the matching PortIdx, and AT events go back to the
' driver or to the single-port window. ActiveRsaPorts, CurrentMode and the tray icon are module
' state shared by every handler, so Main fills them before StartApplication subscribes to driver
' events.
Imports System.Threading
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Threading.Thread
Imports System.Collections.Generic
Imports System.Resources
Imports System.ServiceProcess
Imports NorveTia.errorreport1
Imports Common.Logging

Public Module Start

#Region "Data Members"

    ''' <summary>
    ''' Set in Main from the number of matched ports: exactly one gives single-port mode and more
    ''' than one gives multi-port mode.
    ''' </summary>
    Public Enum ApplicationModes
        MODE_Single_port = 0
        MODE_Mulit_Port = 1
    End Enum
    Public CurrentMode As ApplicationModes
    ''' <summary>
    ''' Holds AT instances in WMI enumeration order. Handlers search it linearly by PortIdx or
    ''' OutboundModemIdx, and single-port mode only ever uses element 0.
    ''' </summary>
    Public ActiveRsaPorts As ArrayList
    ''' <summary>
    ''' Created only in StartApplication; AtSendDataEvent and ForwardDataToRsaPort both write
    ''' through it.
    ''' </summary>
    Private DriverComms As ClsDriverComm
    ''' <summary>
    ''' Created only in multi-port mode and stays Nothing in single-port mode.
    ''' </summary>
    Public OutboundDriverComms As OutboundComms
    Dim Notify1 As System.Windows.Forms.NotifyIcon
    Dim FormStatus As FrmStatus
    ''' <summary>
    ''' Created eagerly; the Settings menu handler replaces it once the user has closed and disposed
    ''' it.
    ''' </summary>
    Dim FormSettings As New FrmSettings
    Dim FormRSA As Form1
    Dim FormDebug As FrmDebug
    Private log As ILog = LogManager.GetLogger("Remote Service App")

#End Region

    ''' <summary>
    ''' No path assigns a return value, so the process exit code is always 0.
    ''' </summary>
    Function Main() As Integer

        Application.EnableVisualStyles()
        ' Registered before any form exists, so exceptions on the UI thread reach
        ' App_ThreadException.
        ConfigExceptionCatching()

        ' Counts every process sharing this executable's name, so a second launch only shows a
        ' message and returns. An unrelated process with the same name also blocks startup.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' Check how many processes with the same name are running.
            MsgBox("The Remote Service App is currently running" & vbCrLf & "Please open it from the system tray", MsgBoxStyle.OkOnly, "BRAROZO Remote Service App")
        Else
            ' The tray icon is created before the scan. Every later exit path hides and disposes
            ' it, so no stale icon is left in the tray.
            CreateNotifyIcon()

            ActiveRsaPorts = New ArrayList
            Dim PortCount As Integer = 0

            'get list of available ports that are remote service ports
            Dim q As New ManagementObjectSearcher("Select * from Win32_PnPEntity")
            Dim PortList As ManagementObjectCollection = q.Get
            Dim DeviceManagerPort As ManagementObject
            Dim PortsNotFound As String = ""
            For Each DeviceManagerPort In PortList
                Try

                    Dim PortName As String = ""
                    If DeviceManagerPort("name") IsNot Nothing Then
                        PortName = DeviceManagerPort("name")
                    End If
                    ' For a name ending in "(COM7)", IndexOf finds "COM", the substring is "COM7)"
                    ' and trimming ")" leaves "COM7". A name with no "COM" gives idx -1, Substring
                    ' throws, and the Catch reports the error and skips that device.
                    If PortName.Contains("BRAROZO Remote Service Port") Then
                        'check common serial ports exists in computer before setting up
                        Dim idx As Integer = PortName.IndexOf("COM")
                        Dim ComNum As String = PortName.Substring(idx, PortName.Length - idx).Trim(")")
                        Dim portFound As Boolean = False
                        Dim PortsInComputer As New Microsoft.VisualBasic.Devices.Ports
                        For Each AvailablePort As String In PortsInComputer.SerialPortNames
                            ' Matches by suffix, so any serial port name ending in ComNum counts
                            ' as present.
                            If AvailablePort.EndsWith(ComNum) Then
                                portFound = True
                                Exit For
                            End If
                        Next
                        If portFound Then
                            ' PortIdx comes from the last "&"-separated segment of the PnP
                            ' DeviceID; for example, a DeviceID ending "&3" gives PortIdx 3. The
                            ' conversion to Byte throws unless that segment is a whole number from
                            ' 0 to 255.
                            Dim DriverRef() As String = DeviceManagerPort("DeviceID").ToString.Split("&")
                            Dim lastPos As Integer = DriverRef.Count - 1
                            Dim Idx_value As Byte = CType(DriverRef(lastPos), Byte)
                            Dim TmpAT As New AT
                            TmpAT.PortFriendlyName = PortName
                            TmpAT.PortIdx = Idx_value
                            ' AtSendDataEvent writes through DriverComms, which is only created
                            ' later in StartApplication.
                            AddHandler TmpAT.DataToSend, AddressOf AtSendDataEvent
                            AddHandler TmpAT.RsaDial, AddressOf AtRsaDialEvent
                            AddHandler TmpAT.DirectIpDial, AddressOf AtDirectIpDialEvent
                            AddHandler TmpAT.Dissconnect, AddressOf AtDissconnect
                            ActiveRsaPorts.Add(TmpAT)
                            PortCount += 1
                        Else
                            ' Collected only for the warning logged below when no port matched.
                            PortsNotFound &= ComNum & ", "
                        End If
                    End If
                Catch ex As Exception
                    ' Shows and logs the error, then moves on to the next device.
                    MsgBox(ex.ToString)
                    log.Error(ex)
                End Try
            Next

            If PortCount > 1 Then
                CurrentMode = ApplicationModes.MODE_Mulit_Port
            ElseIf PortCount = 1 Then
                CurrentMode = ApplicationModes.MODE_Single_port
            Else
                MsgBox("A valid comm port could not be found. Please check that an BRAROZO Remote Service Port is present under the Ports section of your device manager.")

                ' Lists every serial port on the machine for the warning. Ports COM1 and COM3 give
                ' "COM1, COM3" once TrimEnd removes the trailing ", ".
                Try
                    Dim PortsFoundOnComputer As String = ""
                    Dim PortsInComputer As New Microsoft.VisualBasic.Devices.Ports
                    For Each Port As String In PortsInComputer.SerialPortNames
                        PortsFoundOnComputer &= Port & ", "
                    Next
                    PortsFoundOnComputer = PortsFoundOnComputer.TrimEnd(","c, " "c)
                    PortsNotFound = PortsNotFound.TrimEnd(","c, " "c)
                    log.Warn("Could not find valid com port. " & vbCrLf _
                             & "Found the following BRAROZO Remote Service Port(s): " & PortsNotFound & vbCrLf _
                             & "But could not match against computer ports: " & PortsFoundOnComputer)
                Catch ex As Exception
                    'ignore
                End Try
                Notify1.Visible = False
                Notify1.Dispose()
                ' Leaves without starting the helper service or the message loop.
                Exit Function
            End If

            If CurrentMode = ApplicationModes.MODE_Mulit_Port Then 'mode_multi 'open server ports on startup
                OutboundDriverComms = New OutboundComms
                If My.Settings.Modems IsNot Nothing Then
                    If My.Settings.Modems.Count > 0 Then
                        ' Each Modems entry is "port,baud,bits"; for example, "COM4,9600,X" gives
                        ' PortName "COM4", BaudRate 9600 and PortBits "X". An entry with fewer
                        ' than three fields or a non-numeric baud raises an exception out of Main.
                        For Each ModemData As String In My.Settings.Modems
                            Dim TmpArray() As String = ModemData.Split(",")
                            Dim PortName As String = TmpArray(0)
                            Dim BaudRate As Integer = CInt(TmpArray(1))
                            Dim PortBits As String = TmpArray(2)
                            OutboundDriverComms.NewModem(PortName, BaudRate, PortBits)
                        Next
                        ' The handlers and Start are attached only when at least one modem entry
                        ' exists. With an empty list, OutboundDriverComms is created but never
                        ' started.
                        AddHandler OutboundDriverComms.ForwardDataToRsaPort, AddressOf ForwardDataToRsaPort
                        AddHandler OutboundDriverComms.ForwardDissonnectToRsaPort, AddressOf ForwardDissconnectToRsaPort
                        OutboundDriverComms.Start()
                    End If
                End If
            End If

            ' Only a Stopped status leads to a start attempt. Any other status, such as running,
            ' pending or paused, goes straight to StartApplication.
            Dim ClearStatusService As New ServiceController(My.Settings.HelperServiceName)
            Select Case ClearStatusService.Status
                Case ServiceProcess.ServiceControllerStatus.Stopped
                    Try
                        ClearStatusService.Start()
                    Catch ex As Exception
                        log.Error(ex)
                    End Try
                    ' Refresh re-reads the status, because ServiceController caches it. Start does
                    ' not wait, so a service that is still starting is not Stopped and counts as
                    ' started.
                    ClearStatusService.Refresh()
                    If ClearStatusService.Status = ServiceProcess.ServiceControllerStatus.Stopped Then 'check again to see if the service started
                        ' In this case StartApplication never runs, and Main falls through to
                        ' remove the tray icon.
                        MsgBox("The Remote Service App Helper Service is not running" & vbCrLf & "Please start the service and try starting the application again")
                    Else
                        StartApplication()
                    End If
                Case Else
                    StartApplication()
            End Select
            ' Reached after Application.Run returns or when the helper service could not be
            ' started.
            Notify1.Visible = False
            Notify1.Icon = Nothing
            Notify1.Dispose()
        End If
    End Function

    ''' <summary>
    ''' Driver events are subscribed before init, so any raised during init already reach the AT
    ''' objects. Then the window for the current mode is shown and Application.Run blocks until
    ''' Application.Exit.
    ''' </summary>
    Private Sub StartApplication()
        DriverComms = New ClsDriverComm
        AddHandler DriverComms.DtrChangedState, AddressOf DtrChangedState
        AddHandler DriverComms.BaudRateChanged, AddressOf BaudRateChanged
        AddHandler DriverComms.DataReceived, AddressOf RsaDriverDataReceived
        DriverComms.init()
        log.Trace("Driver comms initialised")

        If CurrentMode = ApplicationModes.MODE_Mulit_Port Then 'mode_multi
            FormStatus = New FrmStatus
            FormStatus.Show()
        Else 'mode_single port
            If Start.ActiveRsaPorts.Count > 0 Then
                FormRSA = New Form1(Start.ActiveRsaPorts(0))
                Dim current_left As Integer = FormRSA.Left
                Dim current_top As Integer = FormRSA.Top
                ' First shows the window off-screen, moved above and left of the origin by its own
                ' size, so it is created without appearing. It is then hidden and placed 50 pixels
                ' right and down from its original spot for the next tray click.
                FormRSA.Location = New System.Drawing.Point(0 - FormRSA.Width, 0 - FormRSA.Height)
                FormRSA.Show()
                ' Declining the licence disposes the window; the tray click makes a new one.
                If Not FormRSA.IsDisposed Then
                    FormRSA.Hide()
                    FormRSA.StartPosition = FormStartPosition.WindowsDefaultLocation
                    FormRSA.Location = New System.Drawing.Point(current_left + 50, current_top + 50)
                    Dim IpLoopback As New ClsIpLoopback
                    ' The loopback only starts when the window survived its first Show.
                    IpLoopback.start()
                End If
            Else
                ' Exit Sub skips Application.Run, so Main continues at once.
                log.Warn("No valid ports available, application could not start.")
                Exit Sub
            End If
        End If
        ' Runs a message loop with no main form, so closing windows never ends the program; only
        ' Application.Exit does.
        Application.Run()     'keeps the program running
    End Sub

    Private Sub ConfigExceptionCatching()
        AddHandler Application.ThreadException, AddressOf App_ThreadException
    End Sub
    ''' <summary>
    ''' Sends the exception asynchronously to the error-report service, with product name and
    ''' version read from the executable and an empty product id, and then logs it. Failures while
    ''' reporting are swallowed, but the Finally block still shows the message and exits.
    ''' </summary>
    Private Sub App_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim ex
        Try
            ex = e.Exception
            Dim objVI As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)

            'Log the error with web service.
            Dim errs As New ErrorReport
            errs.LogErrorAsync(Now, objVI.ProductName, objVI.ProductVersion, "", ex.Message, ex.ToString)
            log.Error(ex)

        Catch e1 As Exception
            'Ignore
        Finally
            ' MsgBox defaults to an OK-only box, so this branch runs whenever the box is
            ' dismissed.
            If MsgBox("An unknow error has occured." & vbCrLf & "BRAROZO Remote Service App will now Close") = MsgBoxResult.Ok Then
                'close all forms 
                Try
                    ' Any exception while closing or disposing forms is ignored, so
                    ' Application.Exit is still reached.
                    For Each f As Form In Application.OpenForms
                        f.Close()
                        f.Dispose()
                    Next
                Catch ex2 As Exception
                End Try

                'shut down application 
                Application.Exit()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Loads the icon file from the application folder. A missing file throws out of Main, because
    ''' no Try surrounds the call in Main.
    ''' </summary>
    Private Sub CreateNotifyIcon()
        Notify1 = New System.Windows.Forms.NotifyIcon()

        Dim iMenu As New ContextMenu()
        Dim iMenuItem As New MenuItem()
        Dim iMenuExitItem As New MenuItem()

        iMenuItem.Text = "Settings"
        AddHandler iMenuItem.Click, AddressOf SettingsMenuItemClicked
        iMenu.MenuItems.Add(iMenuItem)

        Dim iMenuDebugItem As New MenuItem()
        iMenuDebugItem.Text = "Debug"
        AddHandler iMenuDebugItem.Click, AddressOf DebugMenuItemClicked
        iMenu.MenuItems.Add(iMenuDebugItem)

        iMenuExitItem.Text = "Exit"
        AddHandler iMenuExitItem.Click, AddressOf ExitMenuItemClicked
        iMenu.MenuItems.Add(iMenuExitItem)

        Notify1.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\remote services.ico")
        Notify1.Text = "NorveTia"
        Notify1.ContextMenu = iMenu
        Notify1.Visible = True

        ' MouseClick fires for any mouse button, so right-clicking both opens the context menu and
        ' raises this handler.
        AddHandler Notify1.MouseClick, AddressOf SystemTrayIcon_Clicked

    End Sub


    ''' <summary>
    ''' Reuses the existing window, or recreates it if the user closed and disposed it. Single-port
    ''' mode always binds the window to the first AT.
    ''' </summary>
    Private Sub SystemTrayIcon_Clicked(ByVal sender As Object, ByVal e As MouseEventArgs)
        If CurrentMode = ApplicationModes.MODE_Single_port Then 'single port mode active
            'get the existing FormRSA window 
            If FormRSA.IsDisposed Then FormRSA = New Form1(Start.ActiveRsaPorts(0))
            FormRSA.ShowWindow()
        Else 'multiplexed mode active
            If FormStatus.IsDisposed Then FormStatus = New FrmStatus
            FormStatus.ShowWindow()
        End If
    End Sub

    Private Sub SettingsMenuItemClicked(ByVal sender As Object, ByVal e As EventArgs)
        If FormSettings IsNot Nothing AndAlso Not FormSettings.IsDisposed Then
            FormSettings.Show()
        Else
            FormSettings = New FrmSettings
            FormSettings.Show()
        End If
    End Sub

    Private Sub DebugMenuItemClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' Creates the debug window on first use or after it has been disposed.
        If FormDebug Is Nothing OrElse FormDebug.IsDisposed Then FormDebug = New FrmDebug
        FormDebug.Show()
    End Sub

    Private Sub ExitMenuItemClicked(ByVal sender As Object, ByVal e As EventArgs)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Linear search that returns the first AT with this PortIdx, or Nothing when none matches.
    ''' </summary>
    Private Function FindAtInstance(ByVal PortIdx As Byte) As AT
        For Each StatElement As AT In ActiveRsaPorts
            If StatElement.PortIdx = PortIdx Then
                Return StatElement
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Unlike FindAtInstance, this visits every AT, so each AT sharing the PortIdx receives the
    ''' change.
    ''' </summary>
    Private Sub DtrChangedState(ByVal PortIdx As Byte, ByVal Asserted As Boolean)
        For Each CurRsaPort As AT In ActiveRsaPorts
            If CurRsaPort.PortIdx = PortIdx Then
                CurRsaPort.ProcessDTRChange(Asserted)
                If Asserted Then
                    ClsDebug.ThreadSafeTraceUpdate("DTR asserted on port: " & CurRsaPort.PortFriendlyName)
                Else
                    ClsDebug.ThreadSafeTraceUpdate("DTR de-asserted on port: " & CurRsaPort.PortFriendlyName)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores the driver-reported baud rate on every AT with this PortIdx.
    ''' </summary>
    Private Sub BaudRateChanged(ByVal PortIdx As Byte, ByVal BaudRate As Integer)
        For Each CurRsaPort As AT In ActiveRsaPorts
            If CurRsaPort.PortIdx = PortIdx Then
                CurRsaPort.PortBaudRate = BaudRate
            End If
        Next
    End Sub

    Private Sub RsaDriverDataReceived(ByVal PortIdx As Byte, ByVal data() As Byte)
        Dim ATReference As AT = FindAtInstance(PortIdx)
        ATReference.ParseAtCmds(data)
    End Sub


    ''' <summary>
    ''' Passes the bytes an AT wants to send straight to the driver for that port.
    ''' </summary>
    Private Sub AtSendDataEvent(ByVal PortIdx As Byte, ByVal Data() As Byte)
        DriverComms.SendData(PortIdx, Data)
    End Sub

    ''' <summary>
    ''' Multi-port mode uses only the first Connections entry, passing its fields 2, 3 and 1. The
    ''' entry needs at least four comma-separated fields; the fourth, the password, may hold commas.
    ''' </summary>
    Private Sub AtRsaDialEvent(ByVal PortIdx As Byte, ByVal AccountName As String, ByVal GroupNumber As Integer)
        If CurrentMode = ApplicationModes.MODE_Mulit_Port Then 'mode_multi
            Dim AtRef As AT = FindAtInstance(PortIdx)
            If AtRef IsNot Nothing Then
                If My.Settings.Connections IsNot Nothing Then
                    If My.Settings.Connections.Count > 0 Then
                        ' Splitting with a limit of 4 keeps later commas inside the last field.
                        ' For example, "a,b,c,p,q" gives {"a","b","c","p,q"}, so AtRsaDial
                        ' receives "c", "p,q", "b" and port 10001.
                        Dim SettingsText() As String = My.Settings.Connections(0).split({","c}, 4)
                        AtRef.AtRsaDial(AccountName, CStr(GroupNumber), SettingsText(2), SettingsText(3), SettingsText(1), 10001)
                    End If
                End If
            End If
        Else 'mode_single port
            ' In single-port mode, PortIdx is ignored and the dial starts a session in the one
            ' window.
            FormRSA.ThreadSafeShowWindow()
            FormRSA.ThreadSafeStartULDSession(AccountName, GroupNumber)
        End If
    End Sub

    Private Sub AtDirectIpDialEvent(ByVal PortIdx As Byte, ByVal IP As System.Net.IPAddress, ByVal Port As Integer)
    End Sub

    Private Sub AtDissconnect(ByVal PortIdx As Byte)
    End Sub

    ''' <summary>
    ''' Maps an outbound modem index back to the AT linked through OutboundModemIdx. Only the first
    ''' match receives the data, and data for an unlinked modem is dropped.
    ''' </summary>
    Private Sub ForwardDataToRsaPort(ByVal PortIdx As Integer, ByVal data() As Byte)
        For Each TmpPort As AT In ActiveRsaPorts
            If TmpPort.OutboundModemIdx = PortIdx Then
                'send into comm port
                DriverComms.SendData(TmpPort.PortIdx, data)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Puts the linked AT back to IDLE and sets OutboundModemIdx to -1, so later data from that
    ''' modem no longer reaches it.
    ''' </summary>
    Private Sub ForwardDissconnectToRsaPort(ByVal PortIdx As Integer)
        For Each TmpPort As AT In ActiveRsaPorts
            If TmpPort.OutboundModemIdx = PortIdx Then
                TmpPort.AtState = AT.AT_STATE.IDLE 'force back to idle
                TmpPort.OutboundModemIdx = -1
                Exit Sub
            End If
        Next

    End Sub

End Module
