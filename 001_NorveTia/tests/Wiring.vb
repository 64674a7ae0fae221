Imports System.Reflection
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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

    Private Shared Function StartHandler(type As Type, name As String) As [Delegate]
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
