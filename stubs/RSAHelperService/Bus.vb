' Stand-in for the BRAROZO bus driver and the Remote Service App helper service (not the real
' driver). Each port is a pty whose other end is linked at /dev/ttySCOM<n>; the named pipe RSAPipe
' carries ClsDriverComm's frames: byte 0 port index, byte 1 type, byte 2 payload length, byte 3
' padding, payload from byte 4. Typed bytes go out as Data_IN, the port's speed as State_IN, the
' port being opened or closed as Control_IN with DTR set or clear; Data_OUT frames are written to
' the port. The pid and the PnP list are written to /tmp/brarozo-bus.
' Usage: RSAHelperService.exe [port count]   (default: the PortCount registry value, else 1)
Imports System.IO.Pipes
Imports System.Threading

Module Bus
    Const BusFolder As String = "/tmp/brarozo-bus"
    Const FrameInSize As Integer = 141   ' what ClsDriverComm reads
    Const FrameOutSize As Integer = 139  ' what ClsDriverComm writes
    Const DataIn As Byte = 0, StateIn As Byte = 1, ControlIn As Byte = 2, DataOut As Byte = 3

    Private Class Port
        Public Index As Byte
        Public Master As Integer
        Public Link As String
        Public Opened As Boolean
        Public Baud As Integer
    End Class

    Private Ports As New List(Of Port)
    Private Pipe As NamedPipeServerStream
    Private ReadOnly PipeLock As New Object

    Sub Main(args As String())
        Dim count As Integer = 1
        If args.Length > 0 Then
            count = CInt(args(0))
        Else
            Dim value As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\BRAROZORemoteSecureApp\Parameters", "PortCount", Nothing)
            If value IsNot Nothing Then count = CInt(value)
        End If

        IO.Directory.CreateDirectory(BusFolder)
        Dim pnp As New List(Of String)
        For n As Integer = 1 To count
            Dim p As Port = OpenPort(CByte(n))
            Ports.Add(p)
            pnp.Add("BRAROZO Remote Service Port (COM" & n & ")" & ControlChars.Tab & "BRAROZOBUS\PORT\1&0&" & n)
        Next
        IO.File.WriteAllLines(BusFolder & "/pnp.txt", pnp)
        IO.File.WriteAllText(BusFolder & "/RSAHelperService.pid", Process.GetCurrentProcess().Id.ToString())
        AddHandler Console.CancelKeyPress, Sub() CleanUp()
        For Each p As Port In Ports
            Dim t As New Thread(Sub() Monitor(p)) With {.IsBackground = True}
            t.Start()
            Console.WriteLine("COM" & p.Index & " at " & p.Link)
        Next
        ServePipe()
    End Sub

    Private Function OpenPort(index As Byte) As Port
        Dim link As String = "/dev/ttySCOM" & index
        Return New Port With {.Index = index, .Master = Pty.OpenLinked(link), .Link = link}
    End Function

    Private Sub CleanUp()
        For Each p As Port In Ports
            Pty.Unlink(p.Link)
        Next
        IO.File.Delete(BusFolder & "/pnp.txt")
        IO.File.Delete(BusFolder & "/RSAHelperService.pid")
    End Sub

    ''' <summary>
    ''' Watches one port: typed bytes, the port being opened or closed, and its speed.
    ''' </summary>
    Private Sub Monitor(p As Port)
        Dim buf(FrameInSize - 5) As Byte
        Do
            Dim events As Short = Pty.Wait(p.Master, 200)
            Dim opened As Boolean = (events And Pty.POLLHUP) = 0
            If opened <> p.Opened Then
                p.Opened = opened
                SendFrame(p.Index, ControlIn, BitConverter.GetBytes(CUShort(If(opened, 1, 0))))
            End If
            Dim baud As Integer = If(opened, Pty.Baud(p.Master), p.Baud)
            If baud <> p.Baud Then
                p.Baud = baud
                SendFrame(p.Index, StateIn, BitConverter.GetBytes(baud))
            End If
            If (events And Pty.POLLIN) <> 0 Then
                Dim n As Integer = Pty.Read(p.Master, buf)
                If n > 0 Then
                    Dim data(n - 1) As Byte
                    Array.Copy(buf, data, n)
                    SendFrame(p.Index, DataIn, data)
                End If
            ElseIf Not opened Then
                Thread.Sleep(200)
            End If
        Loop
    End Sub

    Private Sub SendFrame(index As Byte, type As Byte, payload As Byte())
        Dim frame(FrameInSize - 1) As Byte
        frame(0) = index
        frame(1) = type
        frame(2) = CByte(payload.Length)
        Array.Copy(payload, 0, frame, 4, payload.Length)
        SyncLock PipeLock
            Try
                If Pipe IsNot Nothing AndAlso Pipe.IsConnected Then Pipe.Write(frame, 0, frame.Length)
            Catch ex As IO.IOException
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Serves one client at a time; each new client hears again which ports are open and their speed.
    ''' </summary>
    Private Sub ServePipe()
        Do
            Dim server As New NamedPipeServerStream("RSAPipe", PipeDirection.InOut, 1, PipeTransmissionMode.Byte)
            server.WaitForConnection()
            SyncLock PipeLock
                Pipe = server
                For Each p As Port In Ports
                    p.Opened = False
                    p.Baud = 0
                Next
            End SyncLock
            Console.WriteLine("Driver client connected")
            Dim frame(FrameOutSize - 1) As Byte
            Try
                Do
                    Dim got As Integer = 0
                    While got < FrameOutSize
                        Dim n As Integer = server.Read(frame, got, FrameOutSize - got)
                        If n = 0 Then Exit Do
                        got += n
                    End While
                    Dim port As Port = Ports.Find(Function(x) x.Index = frame(0))
                    If port IsNot Nothing AndAlso frame(1) = DataOut Then
                        Dim data(frame(2) - 1) As Byte
                        Array.Copy(frame, 4, data, 0, frame(2))
                        Pty.Write(port.Master, data)
                    End If
                Loop
            Catch ex As IO.IOException
            End Try
            SyncLock PipeLock
                Pipe = Nothing
            End SyncLock
            server.Dispose()
            Console.WriteLine("Driver client disconnected")
        Loop
    End Sub
End Module
