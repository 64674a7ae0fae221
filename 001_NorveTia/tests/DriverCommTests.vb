Imports System.IO.Pipes

Public Class DriverCommTests
    ''' <summary>
    ''' Builds a 141-byte frame: byte 0 port index, byte 1 packet type, byte 2 payload length,
    ''' payload from byte 4, rest zero; e.g. "AT" &amp; vbCr gives length 3 in byte 2.
    ''' </summary>
    Private Shared Function Frame(index As Byte, type As ClientPacketType, payload As Byte()) As Byte()
        Dim f(140) As Byte
        f(0) = index : f(1) = type : f(2) = CByte(payload.Length)
        Array.Copy(payload, 0, f, 4, payload.Length)
        Return f
    End Function

    <Fact>
    Public Sub FramesBothWaysOverRSAPipe()
        ' Stands in for the driver end of RSAPipe with a single instance; asynchronous options
        ' allow the ReadAsync at the end.
        Using server As New NamedPipeServerStream("RSAPipe", PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
            Dim comm As New ClsDriverComm
            Dim events As New Concurrent.BlockingCollection(Of String)
            ' Each event becomes a string in a blocking collection, so the test thread can wait
            ' for them one at a time in arrival order.
            AddHandler comm.DataReceived, Sub(idx, payload) events.Add("data " & idx & " " & Text.Encoding.ASCII.GetString(payload))
            AddHandler comm.BaudRateChanged, Sub(idx, baud) events.Add("baud " & idx & " " & baud)
            AddHandler comm.DtrChangedState, Sub(idx, asserted) events.Add("dtr " & idx & " " & asserted)
            ' init runs on another task because it waits to connect until WaitForConnection
            ' accepts it.
            Dim connecting As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() comm.init())
            server.WaitForConnection()
            Assert.True(connecting.Wait(5000))

            Dim ev As String = Nothing
            ' Each frame is written alone and its event awaited before the next; State_IN carries
            ' a 4-byte 19200, Control_IN a 2-byte value of 1 then 0.
            For Each f As Byte() In {Frame(2, ClientPacketType.ClientPacketType_Data_IN, Text.Encoding.ASCII.GetBytes("AT" & vbCr)),
                                     Frame(2, ClientPacketType.ClientPacketType_State_IN, BitConverter.GetBytes(19200)),
                                     Frame(3, ClientPacketType.ClientPacketType_Control_IN, BitConverter.GetBytes(CUShort(1))),
                                     Frame(3, ClientPacketType.ClientPacketType_Control_IN, BitConverter.GetBytes(CUShort(0)))}
                server.Write(f, 0, f.Length)
                server.Flush()
                Assert.True(events.TryTake(ev, 5000))
                Select Case f(1)
                    Case ClientPacketType.ClientPacketType_Data_IN : Assert.Equal("data 2 AT" & vbCr, ev)
                    Case ClientPacketType.ClientPacketType_State_IN : Assert.Equal("baud 2 19200", ev)
                    ' f(4) is the low byte of the Control_IN payload, so 1 expects "dtr 3 True"
                    ' and 0 expects "dtr 3 False".
                    Case Else : Assert.Equal("dtr 3 " & (f(4) = 1).ToString(), ev)
                End Select
            Next

            ' Bytes run 0..255 then 0..43, so any reordering or loss across frames changes the
            ' result.
            Dim data(299) As Byte
            For i As Integer = 0 To 299
                data(i) = CByte(i Mod 256)
            Next
            comm.SendData(4, data)
            Dim received As New List(Of Byte)
            ' Outgoing frames are read as 139 bytes each with at most 128 payload bytes: 300 = 128
            ' + 128 + 44.
            For Each expectedLength As Integer In {128, 128, 44}
                Dim f(138) As Byte
                Dim got As Integer = 0
                ' A pipe Read may return fewer bytes than asked, so it loops until the whole frame
                ' is in.
                While got < f.Length
                    got += server.Read(f, got, f.Length - got)
                End While
                Assert.Equal(4, f(0))
                Assert.Equal(CByte(ClientPacketType.ClientPacketType_Data_OUT), f(1))
                Assert.Equal(expectedLength, f(2))
                ' Only the length given in byte 2 counts; padding after it is skipped.
                received.AddRange(f.Skip(4).Take(expectedLength))
            Next
            Assert.Equal(data, received.ToArray())

            ' A frame that arrives in two reads is one frame; frames written together come in order.
            Dim split As Byte() = Frame(2, ClientPacketType.ClientPacketType_Data_IN, Text.Encoding.ASCII.GetBytes("ATZ"))
            ' Only the first 2 bytes are sent, then a pause, so the reader sees a partial frame;
            ' the other 139 follow in one write with twenty whole frames.
            server.Write(split, 0, 2)
            server.Flush()
            Threading.Thread.Sleep(200)
            Dim burst As New List(Of Byte)(split.Skip(2))
            For i As Integer = 0 To 19
                burst.AddRange(Frame(2, ClientPacketType.ClientPacketType_Data_IN, Text.Encoding.ASCII.GetBytes(i.ToString())))
            Next
            server.Write(burst.ToArray(), 0, burst.Count)
            server.Flush()
            For Each expected As String In {"ATZ"}.Concat(Enumerable.Range(0, 20).Select(Function(i) i.ToString()))
                Assert.True(events.TryTake(ev, 5000))
                Assert.Equal("data 2 " & expected, ev)
            Next

            ' Disposing the driver connection closes the pipe.
            comm.Dispose()
            ' After Dispose the server's read completes with 0 bytes, which is how a closed client
            ' end shows on the pipe.
            Dim closing As Threading.Tasks.Task(Of Integer) = server.ReadAsync(New Byte(0) {}, 0, 1)
            Assert.True(closing.Wait(5000))
            Assert.Equal(0, closing.Result)
        End Using
    End Sub
End Class
