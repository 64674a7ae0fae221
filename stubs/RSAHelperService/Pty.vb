' Part of the stand-ins (not real hardware): pseudo-terminals through libc, shared by the bus
' stand-in and the outbound modem stand-in.
Imports System.Runtime.InteropServices

Friend Module Pty
    <DllImport("libc")> Private Function open(path As String, flags As Integer) As Integer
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
    <DllImport("libc", EntryPoint:="unlink")> Private Function unlink_(path As String) As Integer
    End Function

    Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100
    Public Const POLLIN As Short = 1, POLLHUP As Short = &H10

    ''' <summary>
    ''' Makes a pty in raw mode, so it neither echoes nor translates, links its other end at link
    ''' and returns the master's descriptor. The other end stays closed until a program opens it.
    ''' </summary>
    Public Function OpenLinked(link As String) As Integer
        Dim master As Integer = open("/dev/ptmx", O_RDWR Or O_NOCTTY)
        grantpt(master)
        unlockpt(master)
        Dim slaveName As String = Marshal.PtrToStringAnsi(ptsname(master))
        Dim slave As Integer = open(slaveName, O_RDWR Or O_NOCTTY)
        Dim termios(255) As Byte
        tcgetattr(slave, termios)
        cfmakeraw(termios)
        tcsetattr(slave, 0, termios)
        close(slave)
        unlink_(link)
        symlink(slaveName, link)
        Return master
    End Function

    Public Sub Unlink(link As String)
        unlink_(link)
    End Sub

    ''' <summary>
    ''' Waits up to timeoutMs for the master; returns its poll events (POLLIN, POLLHUP).
    ''' </summary>
    Public Function Wait(master As Integer, timeoutMs As Integer) As Short
        Dim fds As Short() = {CShort(master And &HFFFF), CShort(master >> 16), POLLIN, 0}
        poll(fds, 1, timeoutMs)
        Return fds(3)
    End Function

    Public Function Read(master As Integer, buf As Byte()) As Integer
        Return read(master, buf, New IntPtr(buf.Length)).ToInt32()
    End Function

    Public Sub Write(master As Integer, data As Byte())
        write(master, data, New IntPtr(data.Length))
    End Sub

    ''' <summary>
    ''' The speed that the program on the other end set, in baud.
    ''' </summary>
    Public Function Baud(master As Integer) As Integer
        Dim termios(255) As Byte
        tcgetattr(master, termios)
        Dim code As UInteger = cfgetospeed(termios)
        Dim low As Integer() = {0, 50, 75, 110, 134, 150, 200, 300, 600, 1200, 1800, 2400, 4800, 9600, 19200, 38400}
        Dim high As Integer() = {0, 57600, 115200, 230400, 460800, 500000, 576000, 921600}
        If code < 16 Then Return low(CInt(code))
        If (code And &H1000UI) <> 0 AndAlso (code And &HFFFUI) < high.Length Then Return high(CInt(code And &HFFFUI))
        Return 0
    End Function
End Module
