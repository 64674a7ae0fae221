''' <summary>
''' The installer actions, run as the installer host (stubs/InstallerHost) runs them.
''' </summary>
Public Class InstallerTests
    ''' <summary>
    ''' Process ids and command lines of the NorveTia programs running now.
    ''' </summary>
    Private Shared Function NorveTiaProcesses() As Dictionary(Of Integer, String)
        Dim found As New Dictionary(Of Integer, String)
        For Each p As Diagnostics.Process In Diagnostics.Process.GetProcesses()
            Try
                Dim commandLine As String = IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ControlChars.NullChar, " ")
                If commandLine.Contains("NorveTia.exe") Then found(p.Id) = commandLine
            Catch ex As Exception
            End Try
        Next
        Return found
    End Function

    <Fact>
    Public Sub CommittedShowsTheDriverMessageAndStartsNorveTiaFromItsFolder()
        Dim norveTia As String = GetType(Start).Assembly.Location
        ' Whether any Plug and Play entity is listed decides which of the two messages is
        ' expected.
        Dim portsPublished As Boolean = New System.Management.ManagementObjectSearcher("Select * from Win32_PnPEntity").Get().Count > 0
        ' Snapshot taken first, so the program the installer starts can be told from ones already
        ' running.
        Dim before As Dictionary(Of Integer, String) = NorveTiaProcesses()

        Dim messages As List(Of String) = Dialogs.Answering(Sub() InstallerHost.Host.RunInstallers(norveTia))
        Assert.Contains(messages, Function(m) m.Contains(If(portsPublished, "A virtual port allready exists", "A driver is not avalible")))

        Dim started As KeyValuePair(Of Integer, String) = Nothing
        Assert.True(Dialogs.WaitFor(Function()
                                        ' Polls for a process missing from the snapshot;
                                        ' FirstOrDefault gives Key 0 when none has appeared yet.
                                        started = NorveTiaProcesses().FirstOrDefault(Function(p) Not before.ContainsKey(p.Key))
                                        Return started.Key <> 0
                                    End Function))
        Diagnostics.Process.GetProcessById(started.Key).Kill()
        Assert.EndsWith(" " & norveTia & " ", started.Value)
    End Sub
End Class
