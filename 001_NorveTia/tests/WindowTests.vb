''' <summary>
''' The settings and status windows, shown on the test's display.
''' </summary>
Public Class WindowTests
    ''' <summary>
    ''' Multi-port mode shows the modem grid. The stored connection and modem lists are emptied so
    ''' that the saved lists hold only the rows this test adds.
    ''' </summary>
    <Fact>
    Public Sub SettingsAreSavedAndReadBack()
        Start.CurrentMode = Start.ApplicationModes.MODE_Mulit_Port
        Global.NorveTia.My.Settings.Connections = New ArrayList
        Global.NorveTia.My.Settings.Modems = New ArrayList
        Dim form As New FrmSettings
        form.Show()
        Assert.True(form.DataGridViewModems.Visible)
        form.CheckBoxAutoLogin.Checked = True
        form.TextBoxForwardLength.Text = "7"
        Dim row As Integer = form.DataGridView1.Rows.Add("Centre", "127.0.0.1:10005", "engineer", "******")
        ' The password cell keeps the real text in its Tag while its Value is masked, so the edit
        ' below has to change the Tag through the masked editing box.
        form.DataGridView1.Rows(row).Cells("ConnPsw").Tag = "sexxxt"
        ' A selection deleted, then text with a comma pasted, in the middle of the password.
        form.DataGridView1.CurrentCell = form.DataGridView1.Rows(row).Cells("ConnPsw")
        form.DataGridView1.BeginEdit(True)
        Dim box As TextBox = CType(form.DataGridView1.EditingControl, TextBox)
        ' Worked through: the Tag sexxxt loses characters 2 to 4 to become set. Then c,re is
        ' inserted at position 2 to give sec,ret, which is seven characters, so the box shows
        ' seven asterisks.
        box.Select(2, 3)
        box.SelectedText = ""
        box.SelectedText = "c,re"
        Assert.Equal("*******", box.Text)
        form.DataGridView1.EndEdit()
        Assert.Equal("sec,ret", form.DataGridView1.Rows(row).Cells("ConnPsw").Tag)
        form.DataGridViewModems.Rows.Add("/dev/ttyMODEM0", "9600", "E0V1")
        ' Saving with valid input closes and disposes the form. RowWithoutNameIsRefused shows that
        ' refused input keeps it open.
        form.ButtonSaveSettings.PerformClick()
        Assert.True(form.IsDisposed)

        ' Each grid row is saved as its cells joined by commas, with the password taken from the
        ' Tag, so the comma inside it is written as it stands.
        Assert.Equal({"Centre,127.0.0.1:10005,engineer,sec,ret"}, Global.NorveTia.My.Settings.Connections.Cast(Of String)())
        Assert.Equal({"/dev/ttyMODEM0,9600,E0V1"}, Global.NorveTia.My.Settings.Modems.Cast(Of String)())
        ' Reload rereads the stored values, so the second form checks what was stored and not what
        ' was held in memory.
        Global.NorveTia.My.Settings.Reload()
        Dim again As New FrmSettings
        again.Show()
        Assert.True(again.CheckBoxAutoLogin.Checked)
        Assert.Equal("7", again.TextBoxForwardLength.Text)
        Dim cells As DataGridViewCellCollection = again.DataGridView1.Rows(0).Cells
        Assert.Equal({"Centre", "127.0.0.1:10005", "engineer", "*******"}, {cells(0).Value, cells(1).Value, cells(2).Value, cells(3).Value})
        Assert.Equal("sec,ret", cells(3).Tag)
        Assert.Equal({"/dev/ttyMODEM0", "9600", "E0V1"}, again.DataGridViewModems.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))
        again.Close()
    End Sub

    ''' <summary>
    ''' Single-port mode hides the modem grid. Dialogs.Answering closes each message box the click
    ''' raises and returns its text, so each refused save is expected to raise exactly one message.
    ''' </summary>
    <Fact>
    Public Sub RowWithoutNameIsRefused()
        Start.CurrentMode = Start.ApplicationModes.MODE_Single_port
        Dim form As New FrmSettings
        form.Show()
        Assert.False(form.DataGridViewModems.Visible)
        form.TextBoxForwardLength.Text = ""
        Dim messages As List(Of String) = Dialogs.Answering(Sub() form.ButtonSaveSettings.PerformClick())
        Assert.Single(messages)
        Assert.Contains("must be a whole number", messages(0))
        form.TextBoxForwardLength.Text = "10"
        ' The forward length is set to a valid value first, so this second save is refused for the
        ' nameless row and not again for the length.
        form.DataGridView1.Rows.Add(Nothing, "127.0.0.1", "engineer", "")
        messages = Dialogs.Answering(Sub() form.ButtonSaveSettings.PerformClick())
        Assert.Single(messages)
        Assert.Contains("does not have a name", messages(0))
        Assert.False(form.IsDisposed)
        form.Close()
    End Sub

    ''' <summary>
    ''' The trace window gains a line for each processed AT command only while it is open. After
    ''' Close, a bare AT adds no line to its list.
    ''' </summary>
    <Fact>
    Public Sub DebugWindowShowsTheAtTrace()
        Dim trace As New FrmDebug
        trace.Show()
        Dim p As New PortUnderTest
        p.Type("ATE1" & vbCr)
        Assert.Contains(trace.ListBoxTrace.Items.Cast(Of String)(), Function(line) line.EndsWith("Process AT CMD> E1"))
        trace.Close()
        p.Type("AT" & vbCr)
        Assert.False(trace.ListBoxTrace.Items.Cast(Of String)().Any(Function(line) line.EndsWith("Process AT CMD> ")))
    End Sub

    ''' <summary>
    ''' Each AT in Start.ActiveRsaPorts becomes one row of name, requested account and status. An
    ''' idle port and a port in DATA show fixed texts, while a dialling port shows its
    ''' RSAConnectionStatus.
    ''' </summary>
    <Fact>
    Public Sub StatusWindowListsEachPort()
        Dim idle As New AT With {.PortFriendlyName = "BRAROZO Remote Service Port (COM1)"}
        Dim dialling As New AT With {.PortFriendlyName = "BRAROZO Remote Service Port (COM2)", .AccountNameRequested = "000001-0",
                                     .AtState = AT.AT_STATE.DIALLING, .RSAConnectionStatus = "Waiting for poll: 00:00:30 to go"}
        Dim connected As New AT With {.PortFriendlyName = "BRAROZO Remote Service Port (COM3)", .AtState = AT.AT_STATE.DATA}
        Start.ActiveRsaPorts = New ArrayList From {idle, dialling, connected}
        Start.OutboundDriverComms = New OutboundComms
        Dim form As New FrmStatus
        form.Show()
        ' Subitems are joined with a bar so each row compares as one string, and an empty account
        ' shows as two bars together.
        Dim rows = form.ListViewIncommingPorts.Items.Cast(Of ListViewItem)().Select(
            Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
        Assert.Equal({"BRAROZO Remote Service Port (COM1)||Idle - Waiting for call",
                      "BRAROZO Remote Service Port (COM2)|000001-0|Waiting for poll: 00:00:30 to go",
                      "BRAROZO Remote Service Port (COM3)||Connected"}, rows)
        form.Close()
    End Sub
End Class
