' Stand-in for an outbound modem (not a real modem).
' Usage: ModemStandIn.exe <port path> <far end TCP port>
Module Program
    Sub Main(args As String())
        If args.Length < 2 Then
            Console.WriteLine("Usage: ModemStandIn.exe <port path> <far end TCP port>")
            Environment.Exit(2)
        End If
        Dim modem As New Modem(args(0), CInt(args(1)))
        Console.WriteLine("Modem at " & args(0) & ", dialling reaches 127.0.0.1:" & args(1))
        AddHandler Console.CancelKeyPress, Sub() Pty.Unlink(args(0))
        modem.Run()
    End Sub
End Module
