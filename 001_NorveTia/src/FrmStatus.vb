''' <summary>
''' Form that shows the live status of incoming ports and outbound modems in two list views.
''' UpdateStatus rebuilds both lists from Start.ActiveRsaPorts and
''' Start.OutboundDriverComms.OutboundModems, turning each port or modem state into readable text.
''' It runs once on load and again on every TimerUpdate tick. Each rebuild keeps the scroll position
''' of the incoming-port list. The modem list and Panel3 are hidden on load, so only the incoming
''' list is visible at first.
''' </summary>
Public Class FrmStatus

#Region "SUBS AND FUNCTIONS"

    ''' <summary>
    ''' The lists are filled before the timer starts, so the form is not empty while it waits for
    ''' the first tick.
    ''' </summary>
    Private Sub FrmStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateStatus()
        Panel3.Hide()
        ListViewModemStatus.Hide()
        TimerUpdate.Start()

    End Sub

    ''' <summary>
    ''' Setting WindowState to Normal brings a minimized window back to its usual size.
    ''' </summary>
    Public Sub ShowWindow()
        Me.Show()
        Me.BringToFront()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub TimerUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUpdate.Tick
        UpdateStatus()
    End Sub

    ''' <summary>
    ''' Both lists are cleared and refilled on each call, so rows for removed ports or modems
    ''' disappear on the next refresh.
    ''' </summary>
    Private Sub UpdateStatus()
        Dim ScollPos As Integer
        Try
            ' TopItem is Nothing when the list is empty, so the exception is swallowed and
            ' ScollPos stays 0.
            ScollPos = ListViewIncommingPorts.TopItem.Index
        Catch
        End Try

        ' Clear the status
        ListViewIncommingPorts.Items.Clear()
        ListViewModemStatus.Items.Clear()

        ' Loop through all ports
        For Each AVport As AT In Start.ActiveRsaPorts
            Dim FriendlyPortName As String = AVport.PortFriendlyName
            Dim Status As String = ""

            ' Create a status message based on the state of the port
            If AVport.AtState = AT.AT_STATE.IDLE Then
                Status = "Idle - Waiting for call"
            ElseIf AVport.AtState = AT.AT_STATE.DATA Then
                Status = "Connected"
            Else
                Status = AVport.RSAConnectionStatus
            End If

            ' Create a new item and assign to a listview
            Dim Item As New ListViewItem         ' port
            Item.Text = FriendlyPortName
            ' Sub-items are added in the order account, then status, which must match the column
            ' order.
            Dim PortColumnAcc As New ListViewItem.ListViewSubItem ' portacc
            PortColumnAcc.Text = AVport.AccountNameRequested
            Item.SubItems.Add(PortColumnAcc)
            Dim PortColumnStat As New ListViewItem.ListViewSubItem ' portstatus
            PortColumnStat.Text = Status
            Item.SubItems.Add(PortColumnStat)
            ListViewIncommingPorts.Items.Add(Item)
        Next

        ' Display outbound modems
        For Each Modem As OutboundModem In Start.OutboundDriverComms.OutboundModems

            Dim PortName As String = Modem.ComPort.PortName
            Dim ModemState As String = ""

            ' Create a status message based on the state of the port
            Select Case Modem.state
                Case OutBoundModemState.Closed
                    ModemState = "Port Closed"
                Case OutBoundModemState.Connected
                    ModemState = "Online"
                Case OutBoundModemState.Dialling
                    ModemState = "Connecting"
                Case OutBoundModemState.Failed
                    ModemState = "Modem Failed"
                Case OutBoundModemState.HangingUp
                    ModemState = "Disconnecting"
                Case OutBoundModemState.Idle
                    ModemState = "Ready"
                Case OutBoundModemState.Uninitialized
                    ModemState = "Not Ready"

            End Select
            Dim ModemStatus As New ListViewItem         ' port
            ModemStatus.Text = PortName

            Dim ModemState1 As New ListViewItem.ListViewSubItem
            ModemState1.Text = ModemState
            ModemStatus.SubItems.Add(ModemState1)

            ListViewModemStatus.Items.Add(ModemStatus)
        Next

        Try
            ' If the list shrank, for example from 10 rows to 3 with ScollPos 5, the index throws
            ' and is caught, and the view stays at the top. The second assignment repeats the
            ' first when the view did not settle on that index.
            ListViewIncommingPorts.TopItem = ListViewIncommingPorts.Items.Item(ScollPos)
            If ListViewIncommingPorts.TopItem.Index <> ScollPos Then
                ListViewIncommingPorts.TopItem = ListViewIncommingPorts.Items.Item(ScollPos)
            End If
        Catch
        End Try

    End Sub

#End Region

End Class
