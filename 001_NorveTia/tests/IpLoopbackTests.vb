Imports System.Net.Sockets

''' <summary>
''' Runs after the others (see TestOrder): the listener keeps port 10001 on every address, as in the program.
''' </summary>
Public Class IpLoopbackTests
    <Fact>
    Public Sub IpLoopbackSelectsTheAccount()
        Dim form As Form1 = Dialogs.Form1BehindGate(New AT)
        Dim loopback As New ClsIpLoopback
        loopback.start()
        Using program As New TcpClient
            program.Connect("127.0.0.3", 10001)
            Assert.True(Dialogs.WaitFor(Function() form.DesiredAccount = "000003"))
            Assert.Equal(Form1.ConnectionMode.IpLoopBack, form.CurrentConnectionMode)
            loopback.SendData(Text.Encoding.ASCII.GetBytes("to program"))
            Dim buf(63) As Byte
            program.ReceiveTimeout = 5000
            Assert.Equal("to program", Text.Encoding.ASCII.GetString(buf, 0, program.GetStream().Read(buf, 0, buf.Length)))
        End Using
        form.CloseingApplication = True
        form.Close()
    End Sub
End Class
