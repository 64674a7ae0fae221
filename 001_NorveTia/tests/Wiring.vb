Imports System.Reflection
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("NorveTia.Tests.TestOrder", "NorveTia.Tests")>

''' <summary>
''' Runs the IP loopback, which keeps port 10001 that the others need for the server stand-in, after
''' them, and the licence expiry, which ends the window thread's dialogs, last of all.
''' </summary>
Public Class TestOrder
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(collections As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) If(c.DisplayName.Contains("LicenceExpiry"), 2, If(c.DisplayName.Contains("IpLoopback"), 1, 0)))
    End Function
End Class

''' <summary>
''' Joins an AT to Start's own handlers, as Start.Main does for each port it finds, and collects
''' what the AT sends to its port.
''' </summary>
Public Class PortUnderTest
    Public ReadOnly Port As New AT
    Private ReadOnly Sent As New StringBuilder

    Public Sub New(Optional index As Byte = 1)
        Port.PortIdx = index
        Port.PortFriendlyName = "BRAROZO Remote Service Port (COM" & index & ")"
        AddHandler Port.DataToSend, Sub(idx, data)
                                        SyncLock Sent
                                            Sent.Append(Encoding.ASCII.GetString(data))
                                        End SyncLock
                                    End Sub
        Port.GetType().GetEvent("RsaDial").AddEventHandler(Port, StartHandler(GetType(AT.RsaDialEventHandler), "AtRsaDialEvent"))
        Port.GetType().GetEvent("Dissconnect").AddEventHandler(Port, StartHandler(GetType(AT.DissconnectEventHandler), "AtDissconnect"))
    End Sub

    ''' <summary>
    ''' One of Start's own event handlers, for joining parts as Start.Main does.
    ''' </summary>
    Public Shared Function StartHandler(type As Type, name As String) As [Delegate]
        Return [Delegate].CreateDelegate(type, GetType(Start).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static))
    End Function

    Public Sub Type(text As String)
        Port.ParseAtCmds(Encoding.ASCII.GetBytes(text))
    End Sub

    ''' <summary>
    ''' Waits until the port has been sent text ending with expected, then returns all of it and clears it.
    ''' </summary>
    Public Function Reply(expected As String, Optional timeoutMs As Integer = 8000) As String
        Dim until As Date = Now.AddMilliseconds(timeoutMs)
        Do
            SyncLock Sent
                If Sent.ToString().EndsWith(expected) Then
                    Dim all As String = Sent.ToString()
                    Sent.Clear()
                    Return all
                End If
            End SyncLock
            If Now > until Then
                SyncLock Sent
                    Return "(timed out) " & Sent.ToString()
                End SyncLock
            End If
            Threading.Thread.Sleep(20)
        Loop
    End Function
End Class

''' <summary>
''' Runs an action on the test's window thread while answering the dialogs it opens: each message
''' box is closed and its text recorded, the EULA is accepted or declined, the licence entry is
''' cancelled. Returns what was answered, in order.
''' </summary>
Public Class Dialogs
    ''' <summary>
    ''' The status that the last licence entry answered showed.
    ''' </summary>
    Public Shared LicenceStatus As String

    Public Shared Function Answering(action As Action, Optional acceptEula As Boolean = False) As List(Of String)
        Dim answered As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If TypeOf f Is FrmEULA AndAlso f.Visible Then
                        answered.Add("EULA")
                        If acceptEula Then CType(f, FrmEULA).ButtonAccept.PerformClick() Else CType(f, FrmEULA).ButtonDecline.PerformClick()
                    ElseIf TypeOf f Is FrmLicenceEntry AndAlso f.Visible Then
                        answered.Add("Licence entry")
                        LicenceStatus = CType(f, FrmLicenceEntry).LabelStatus.Text
                        f.DialogResult = DialogResult.Cancel
                    ElseIf f.GetType().Name.Contains("MessageBox") Then
                        ' Mono's message box draws its text itself and keeps it in a field.
                        answered.Add(String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).
                                         Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                        f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return answered
    End Function

    ''' <summary>
    ''' Pumps the window thread until condition holds or the time runs out.
    ''' </summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional timeoutMs As Integer = 8000) As Boolean
        Dim until As Date = Now.AddMilliseconds(timeoutMs)
        While Not condition()
            If Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    ''' <summary>
    ''' A shown Form1 whose Load, and so its licence gate, has been taken off: a test begins behind the gate.
    ''' </summary>
    Public Shared Function Form1BehindGate(port As AT) As Form1
        Dim form As New Form1(port)
        Dim load As [Delegate] = [Delegate].CreateDelegate(GetType(EventHandler), form,
                                    GetType(Form1).GetMethod("Form1_Load", BindingFlags.NonPublic Or BindingFlags.Instance))
        GetType(Form).GetEvent("Load").RemoveEventHandler(form, load)
        form.Show()
        Return form
    End Function
End Class

''' <summary>
''' An RSAPipe server that Start's driver connection is joined to; collects the text that the
''' driver is asked to write to the ports.
''' </summary>
Public Class DriverPipe
    Implements IDisposable
    Private ReadOnly Server As New IO.Pipes.NamedPipeServerStream("RSAPipe", IO.Pipes.PipeDirection.InOut, 1,
                                                                  IO.Pipes.PipeTransmissionMode.Byte, IO.Pipes.PipeOptions.Asynchronous)
    Private ReadOnly Written As New StringBuilder

    Public Sub New()
        Dim comm As New ClsDriverComm
        Dim connecting As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() comm.init())
        Server.WaitForConnection()
        connecting.Wait()
        GetType(Start).GetField("DriverComms", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, comm)
        Dim reader As New Threading.Thread(
            Sub()
                Dim frame(138) As Byte
                Try
                    Do
                        Dim got As Integer = 0
                        While got < frame.Length
                            Dim n As Integer = Server.Read(frame, got, frame.Length - got)
                            If n = 0 Then Exit Do
                            got += n
                        End While
                        SyncLock Written
                            Written.Append(Encoding.ASCII.GetString(frame, 4, frame(2)))
                        End SyncLock
                    Loop
                Catch ex As Exception
                End Try
            End Sub) With {.IsBackground = True}
        reader.Start()
    End Sub

    ''' <summary>
    ''' Waits until the ports have been sent text containing expected, then returns it all and clears it.
    ''' </summary>
    Public Function Text(expected As String, Optional timeoutMs As Integer = 8000) As String
        Dim until As Date = Now.AddMilliseconds(timeoutMs)
        Do
            SyncLock Written
                If Written.ToString().Contains(expected) OrElse Now > until Then
                    Dim all As String = Written.ToString()
                    Written.Clear()
                    Return all
                End If
            End SyncLock
            Threading.Thread.Sleep(20)
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class
