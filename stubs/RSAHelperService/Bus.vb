' Stand-in for the BRAROZO bus driver and the Remote Service App helper service (not the real
' driver). Each port is a pty whose other end is linked at /dev/ttySCOM<n>; the named pipe RSAPipe
' carries ClsDriverComm's frames: byte 0 port index, byte 1 type, byte 2 payload length, byte 3
' padding, payload from byte 4. Typed bytes go out as Data_IN, the port's speed as State_IN, the
' port being opened or closed as Control_IN with DTR set or clear; Data_OUT frames are written to
' the port. The pid and the PnP list are written to /tmp/brarozo-bus.
' Usage: RSAHelperService.exe [port count]   (default: the PortCount registry value, else 1)
Imports System.IO.Pipes
Imports System.Runtime.InteropServices
Imports System.Threading

Module Bus
    Const BusFolder As String = "/tmp/brarozo-bus"
    Const FrameInSize As Integer = 141   ' what ClsDriverComm reads
    Const FrameOutSize As Integer = 139  ' what ClsDriverComm writes
    Const DataIn As Byte = 0, StateIn As Byte = 1, ControlIn As Byte = 2, DataOut As Byte = 3

    <DllImport("libc", SetLastError:=True)> Private Function open(path As String, flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function grantpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function unlockpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function ptsname(fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Function close(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function read(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function write(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function poll(fds As Short(), nfds As UInteger, timeout As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function tcgetattr(fd As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Function tcsetattr(fd As Integer, action As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(termios As Byte())
    End Sub
    <DllImport("libc")> Private Function cfgetospeed(termios As Byte()) As UInteger
    End Function
    <DllImport("libc")> Private Function symlink(target As String, link As String) As Integer
    End Function
    <DllImport("libc")> Private Function unlink(path As String) As Integer
    End Function

    Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100
    Const POLLIN As Short = 1, POLLHUP As Short = &H10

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
        Dim master As Integer = open("/dev/ptmx", O_RDWR Or O_NOCTTY)
        grantpt(master)
        unlockpt(master)
        Dim slaveName As String = Marshal.PtrToStringAnsi(ptsname(master))
        ' Raw mode, so the port neither echoes nor translates what is written to it; closing the
        ' slave again leaves the port closed (DTR clear) until a program opens it.
        Dim slave As Integer = open(slaveName, O_RDWR Or O_NOCTTY)
        Dim termios(255) As Byte
        tcgetattr(slave, termios)
        cfmakeraw(termios)
        tcsetattr(slave, 0, termios)
        close(slave)
        Dim link As String = "/dev/ttySCOM" & index
        unlink(link)
        symlink(slaveName, link)
        Return New Port With {.Index = index, .Master = master, .Link = link}
    End Function

    Private Sub CleanUp()
        For Each p As Port In Ports
            unlink(p.Link)
        Next
        IO.File.Delete(BusFolder & "/pnp.txt")
        IO.File.Delete(BusFolder & "/RSAHelperService.pid")
    End Sub

    ''' <summary>
    ''' Watches one port: typed bytes, the port being opened or closed, and its speed.
    ''' </summary>
    Private Sub Monitor(p As Port)
        Dim fds As Short() = New Short(3) {}
        Dim buf(FrameInSize - 5) As Byte
        Dim termios(255) As Byte
        Do
            fds(0) = CShort(p.Master And &HFFFF) : fds(1) = CShort(p.Master >> 16)
            fds(2) = POLLIN : fds(3) = 0
            poll(fds, 1, 200)
            Dim opened As Boolean = (fds(3) And POLLHUP) = 0
            If opened <> p.Opened Then
                p.Opened = opened
                SendFrame(p.Index, ControlIn, BitConverter.GetBytes(CUShort(If(opened, 1, 0))))
            End If
            If opened Then
                tcgetattr(p.Master, termios)
                Dim baud As Integer = SpeedOf(cfgetospeed(termios))
                If baud <> p.Baud Then
                    p.Baud = baud
                    SendFrame(p.Index, StateIn, BitConverter.GetBytes(baud))
                End If
            End If
            If (fds(3) And POLLIN) <> 0 Then
                Dim n As Integer = read(p.Master, buf, New IntPtr(buf.Length)).ToInt32()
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

    Private Function SpeedOf(code As UInteger) As Integer
        Dim low As Integer() = {0, 50, 75, 110, 134, 150, 200, 300, 600, 1200, 1800, 2400, 4800, 9600, 19200, 38400}
        Dim high As Integer() = {0, 57600, 115200, 230400, 460800, 500000, 576000, 921600}
        If code < 16 Then Return low(CInt(code))
        If (code And &H1000UI) <> 0 AndAlso (code And &HFFFUI) < high.Length Then Return high(CInt(code And &HFFFUI))
        Return 0
    End Function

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
                        write(port.Master, data, New IntPtr(data.Length))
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
