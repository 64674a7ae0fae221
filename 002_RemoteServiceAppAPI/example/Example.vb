' Example: connect, log in, search, start a session for an account, then send each typed line
' to the dialler and print what comes back.
' Usage: RemoteServiceExample.exe <host> <port> <user> <password> <account>
Module Example
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive the connection's events, which arrive
    ''' while Main waits on console input.
    ''' </summary>
    Private WithEvents Conn As New RemoteServiceConn

    Sub Main(args As String())
        If args.Length < 5 Then
            Console.WriteLine("Usage: RemoteServiceExample.exe <host> <port> <user> <password> <account>")
            Return
        End If
        If Not Conn.Connect(args(0), CInt(args(1))) Then
            Console.WriteLine("Connect failed: " & Conn.LastError.ToString())
            Return
        End If
        Dim auth As EnumAuthenticationResults = Conn.AuthenticateBasic(args(2), args(3))
        ' Login takes two steps for accounts with an authenticator: the basic result asks for a
        ' code, which AuthenticateAdvanced then checks.
        If auth = EnumAuthenticationResults.AuthCodeRequired Then
            Console.Write("Authenticator code: ")
            auth = Conn.AuthenticateAdvanced(Console.ReadLine())
        End If
        If auth <> EnumAuthenticationResults.Pass Then
            Console.WriteLine("Log in failed")
            Return
        End If
        Dim found As DiallerInfo = Nothing
        ' The search also returns partial matches, so only an account name equal to the argument
        ' is taken. If several are equal, the last one wins.
        For Each info As DiallerInfo In Conn.SearchForDialler(args(4))
            Console.WriteLine("Found dialler " & info.AccountName & " group " & info.GroupNumber)
            If info.AccountName = args(4) Then found = info
        Next
        If found Is Nothing Then
            Console.WriteLine("No dialler " & args(4))
            Return
        End If
        Dim res As StartUdlResponses = Conn.StartUploadDownloadSession(found.AccountName, found.GroupNumber)
        Console.WriteLine("Session: " & res.ToString())
        ' Any other response ends the example. With this one, the dialler's arrival is reported
        ' through the status events.
        If res <> StartUdlResponses.SUCCESS_WAITING_FOR_CONNECTION Then Return
        Do
            Dim line As String = Console.ReadLine()
            ' ReadLine gives Nothing at the end of input, which ends the session.
            If line Is Nothing Then Exit Do
            Conn.SendData(Text.Encoding.ASCII.GetBytes(line & vbCrLf))
        Loop
        Conn.Disconnect()
    End Sub

    Private Sub Conn_DiallerConnectionStatusUpdate(status As ConnectionStatus, TimeRemaining As TimeSpan) Handles Conn.DiallerConnectionStatusUpdate
        Console.WriteLine("Status: " & status.ToString() & " " & TimeRemaining.ToString())
    End Sub

    Private Sub Conn_DataReceived(data As Byte()) Handles Conn.DataReceived
        Console.Write(Text.Encoding.ASCII.GetString(data))
    End Sub

    ''' <summary>
    ''' Exiting here ends the process even while Main is blocked in ReadLine.
    ''' </summary>
    Private Sub Conn_ConnectionDissconnected() Handles Conn.ConnectionDissconnected
        Console.WriteLine("Disconnected")
        Environment.Exit(0)
    End Sub
End Module
