Imports System.IO.Ports
Imports System.IO.Pipes
Imports System.Runtime.InteropServices

Public Class ClsDriverComm
    Implements IDisposable

    Private pipeClient As NamedPipeClientStream
    Private DataCountTx As Integer = 0
    Private DataCountRx As Integer = 0
    Private CurrentBaudRate As Integer = 0
    Private RxBuffer() As Byte
    Private RxCount As Integer = 0

    Private DriverInQueue(256) As Byte
    Private DriverInQueueIdx As Integer = 0


#Region "Events Declarations"
    ''' <summary>
    ''' Pipe frame layout: byte 0 port index, byte 1 type, byte 2 payload length, byte 3 padding,
    ''' payload from byte 4.
    ''' </summary>
    Private Structure ClientPacket
        Public SerialNumber As Byte
        Public Type As Byte
        Public len As Byte
        Public padding As Byte
        Public payload() As Byte
    End Structure

    ''' <summary>
    ''' All three events are raised on the pipe read callback thread, not the UI thread.
    ''' </summary>
    Public Event DtrChangedState(ByVal PortIdx As Byte, ByVal Asserted As Boolean)

    Private Sub raiseDtrChangedState(ByVal PortIdx As Byte, ByVal Asserted As Boolean)
        RaiseEvent DtrChangedState(PortIdx, Asserted)
    End Sub

    Public Event BaudRateChanged(ByVal PortIdx As Byte, ByVal BaudRate As Integer)

    Private Sub RaiseBaudRateChanged(ByVal PortIdx As Byte, ByVal BaudRate As Integer)
        RaiseEvent BaudRateChanged(PortIdx, BaudRate)
    End Sub


    Public Event DataReceived(ByVal PortIdx As Byte, ByVal data() As Byte)

    Private Sub RaiseDataReceived(ByVal PortIdx As Byte, ByVal data() As Byte)
        RaiseEvent DataReceived(PortIdx, data)
    End Sub

#End Region

#Region "Public Functions"
    Public Sub init()
        ' Connect without a timeout waits until the RSAPipe server exists on this machine.
        ' Asynchronous is required for BeginRead to overlap.
        pipeClient = New NamedPipeClientStream(".", "RSAPipe", PipeDirection.InOut, PipeOptions.Asynchronous)
        pipeClient.Connect()
        ReDim RxBuffer(140)
        pipeClient.BeginRead(RxBuffer, 0, RxBuffer.Length, New AsyncCallback(AddressOf PipeReadCallback), Me)
    End Sub

    Private Shared Sub PipeReadCallback(ByVal Result As IAsyncResult)
        Dim sender = DirectCast(Result.AsyncState, ClsDriverComm)
        Dim bytesRead As Integer = 0
        ' Once Dispose has closed the pipe, the pending read ends in an exception, which is taken
        ' as a zero-byte read, and no next read can be posted.
        Try
            bytesRead = sender.pipeClient.EndRead(Result)
        Catch ex As Exception
        End Try
        Dim Frame As Byte() = sender.RxBuffer

        If bytesRead <> 0 Then
            ' Reads fill the buffer until it holds one whole frame. The frame is processed before
            ' the next read is posted, so frames are handled one at a time and in order.
            sender.RxCount += bytesRead
            If sender.RxCount = Frame.Length Then
                sender.RxCount = 0
                ' Exceptions from malformed packets are discarded so nothing propagates out of the
                ' callback.
                Try
                    ProcessInData(Frame, sender)
                Catch ex As Exception
                End Try
                ReDim sender.RxBuffer(140)
            End If
            Try
                sender.pipeClient.BeginRead(sender.RxBuffer, sender.RxCount, sender.RxBuffer.Length - sender.RxCount, New AsyncCallback(AddressOf PipeReadCallback), sender)
            Catch ex As ObjectDisposedException
            End Try
        Else
            ' A zero-byte read means the server closed the pipe; no further read is posted after
            ' this.
            Console.WriteLine("Disconnected")
            sender.pipeClient.Close()
        End If
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing AndAlso pipeClient IsNot Nothing Then pipeClient.Close()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Helper Functions"
    Private Shared Sub ProcessInData(ByVal data As Byte(), ByRef sender As ClsDriverComm)
        Dim PortIdx As Byte = 0
        Dim Type As Byte = 0
        Dim len As Byte = 0

        ' len must fit in the bytes after offset 4, or ConstrainedCopy throws.
        PortIdx = data(0)
        Type = data(1)
        len = data(2)

        'drop control fields and create a buffer for the packet payload
        Dim Payload(len - 1) As Byte
        'copy packet payload to the new buffer
        Array.ConstrainedCopy(data, 4, Payload, 0, len)

        'Process Type
        Select Case Type
            Case ClientPacketType.ClientPacketType_Data_IN
                'raise event Data Received
                sender.DataCountRx += len
                sender.RaiseDataReceived(PortIdx, Payload)
            Case ClientPacketType.ClientPacketType_State_IN
                ' raise event Baud Rate Changed
                Dim BaudRate As Integer = BitConverter.ToInt32(Payload, 0)
                sender.CurrentBaudRate = BaudRate
                ClsDebug.ThreadSafeTraceUpdate("Interfacor Client: Baud Rate Received  - " & BaudRate.ToString())
                sender.RaiseBaudRateChanged(PortIdx, BaudRate)
            Case ClientPacketType.ClientPacketType_Control_IN
                ' raise event Dtr Changed State
                Dim CtrlState As UInt16 = BitConverter.ToUInt16(Payload, 0)
                ' Only bit 0 of the control word, DTR, is examined; a nonzero result converts to
                ' True.
                If ((CtrlState And &H1) = &H1) Then
                    ClsDebug.ThreadSafeTraceUpdate("DTR Set")
                Else
                    ClsDebug.ThreadSafeTraceUpdate("DTR Clear")
                End If
                sender.raiseDtrChangedState(PortIdx, (CtrlState And &H1))
        End Select

    End Sub

    ''' <summary>
    ''' Splits data into frames of at most 128 payload bytes, so 300 bytes go out as 128, 128 and
    ''' 44. Frames built while the pipe is disconnected are not written.
    ''' </summary>
    Public Sub SendData(ByVal PortIdx As Byte, ByVal data() As Byte)
        Dim DataLen As Integer = data.Length
        Dim Output As Byte()
        While DataLen > 0
            'allocate current packet to be sent         
            ReDim Output(139)
            'Initialise control fields
            Output(0) = PortIdx
            Output(1) = ClientPacketType.ClientPacketType_Data_OUT
            Output(2) = 1
            Output(3) = &H0
            'copy input buffer
            If DataLen <= 128 Then
                'packet to be printed and data are shorter than max length
                'copy the remaining data
                Array.ConstrainedCopy(data, 0, Output, 4, DataLen)
                'update packet control
                Output(2) = DataLen
                'set remaining buffer len to 0
                DataLen = 0
            Else
                'packet to be printed and data longer than max length
                'copy a full buffer's worth
                Array.ConstrainedCopy(data, 0, Output, 4, 128)
                Output(2) = 128
                'prepare new data buffer
                Dim RemainingData(DataLen - 128) As Byte
                Array.ConstrainedCopy(data, 128, RemainingData, 0, DataLen - 128)
                DataLen = DataLen - 128
                data = RemainingData
            End If
            'check if pipe is in valid state then write data to it
            If pipeClient.IsConnected Then
                ' Every write sends the first 139 bytes of the 140-byte frame, whatever the
                ' payload length.
                pipeClient.Write(Output, 0, Output.Length - 1)
                DataCountTx += Output(2)
            End If
        End While

    End Sub

    ''' <summary>
    ''' Read-and-reset: each call returns the total since the previous call. GetRxDataCount works
    ''' the same way.
    ''' </summary>
    Public Function GetTxDataCount() As Integer
        GetTxDataCount = DataCountTx
        DataCountTx = 0
    End Function

    Public Function GetRxDataCount() As Integer
        GetRxDataCount = DataCountRx
        DataCountRx = 0
    End Function

    ''' <summary>
    ''' Returns the lower-cased name of the first matching tool, or "" when none is running. The
    ''' tools8000 branch does not exit the loop, but the empty-string guard stops any later match.
    ''' </summary>
    Public Shared Function DeterminRunningApplications() As String
        Dim RecServiceApp As String = ""
        Dim myProcess As Process
        Dim allRunningProcs() As Process = Process.GetProcesses()
        For Each myProcess In allRunningProcs
            If RecServiceApp = "" Then
                'seek for the first app in the list and exit when found one of them
                If myProcess.ProcessName.ToLower() = "hypertrm" Then
                    RecServiceApp = myProcess.ProcessName
                    Exit For
                ElseIf myProcess.ProcessName.ToLower() = "mcprowin" Then
                    RecServiceApp = myProcess.ProcessName
                    Exit For
                ElseIf myProcess.ProcessName.ToLower().Contains("tools8000") Then
                    RecServiceApp = "tools8000"
                ElseIf myProcess.ProcessName.ToLower().Contains("gmanager") Then
                    RecServiceApp = "gmanager"
                    Exit For
                End If
            End If
        Next myProcess
        Return RecServiceApp.ToLower()
    End Function

#End Region

#End Region

End Class
