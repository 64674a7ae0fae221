' Stand-in for service control (System.ServiceProcess), which Mono does not implement. A service
' is Running while /tmp/brarozo-bus/<name>.pid names a live process; Start() runs <name>.exe from
' beside this assembly under mono.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController
        Private ReadOnly Name As String
        Private CurrentStatus As ServiceControllerStatus

        Public Sub New(name As String)
            Me.Name = name
            Refresh()
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return CurrentStatus
            End Get
        End Property

        Public Sub Refresh()
            CurrentStatus = If(ProcessAlive(), ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
        End Sub

        ''' <summary>
        ''' Launches the service's program and waits up to 10 s for it to write its pid file.
        ''' </summary>
        Public Sub Start()
            Dim exe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ServiceController).Assembly.Location), Name & ".exe")
            If Not IO.File.Exists(exe) Then Throw New InvalidOperationException("Cannot start service " & Name & " on computer '.'.")
            Dim info As New Diagnostics.ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False}
            Diagnostics.Process.Start(info)
            Dim waited As Integer = 0
            While Not ProcessAlive() AndAlso waited < 10000
                Threading.Thread.Sleep(100)
                waited += 100
            End While
        End Sub

        Private Function ProcessAlive() As Boolean
            Try
                Dim pid As Integer = CInt(IO.File.ReadAllText("/tmp/brarozo-bus/" & Name & ".pid").Trim())
                Return IO.Directory.Exists("/proc/" & pid)
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
