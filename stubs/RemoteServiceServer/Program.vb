' Stand-in for the remote service server (not the real server): speaks what RemoteServiceConn
' expects on a client port and relays sessions to diallers that connect on a dialler port.
' Usage: RemoteServiceServer.exe <client port> <dialler port> <data file>
Module Program
    Sub Main(args As String())
        If args.Length < 3 Then
            Console.WriteLine("Usage: RemoteServiceServer.exe <client port> <dialler port> <data file>")
            Environment.Exit(2)
        End If
        Dim srv As New Server(IO.File.ReadAllLines(args(2)))
        srv.Start(CInt(args(0)), CInt(args(1)))
        Console.WriteLine("Remote service server stand-in: clients on 127.0.0.1:" & args(0) & ", diallers on 127.0.0.1:" & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
