' Stand-in for an outbound modem (not a real modem): a pty linked at a given path that answers the
' AT commands OutboundModem sends. ATD<number> connects to the far end of the line, a loopback TCP
' port, and answers CONNECT <baud> or, when nothing answers there, NO CARRIER; the call's bytes
' then pass both ways until the far end hangs up (NO CARRIER) or ATH. E and V work as on a modem.
Imports System.Net.Sockets

Public Class Modem
    Private ReadOnly Master As Integer
    Private ReadOnly FarEndPort As Integer
    Private Line As TcpClient
    Private Echo As Boolean = True
    Private Verbose As Boolean = True
    Private ReadOnly Command As New Text.StringBuilder

    Public Sub New(link As String, farEndPort As Integer)
        Master = Pty.OpenLinked(link)
        Me.FarEndPort = farEndPort
    End Sub

    Public Sub Run()
        Dim buf(1023) As Byte
        Do
            Dim events As Short = Pty.Wait(Master, 200)
            If (events And Pty.POLLIN) <> 0 Then
                Dim n As Integer = Pty.Read(Master, buf)
                If n > 0 Then
                    Dim data(n - 1) As Byte
                    Array.Copy(buf, data, n)
                    If Line IsNot Nothing Then
                        Try
                            Line.GetStream().Write(data, 0, n)
                        Catch ex As Exception
                        End Try
                    Else
                        Typed(data)
                    End If
                End If
            ElseIf (events And Pty.POLLHUP) <> 0 Then
                Threading.Thread.Sleep(200)
            End If
        Loop
    End Sub

    Private Sub Typed(data As Byte())
        For Each b As Byte In data
            If Echo Then Pty.Write(Master, {b})
            If b = 13 Then
                Dim text As String = Command.ToString().Trim().ToUpperInvariant()
                Command.Clear()
                If text.StartsWith("AT") Then Execute(text.Substring(2))
            ElseIf b <> 10 Then
                Command.Append(ChrW(b))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Carries out one command line after its AT.
    ''' </summary>
    Private Sub Execute(text As String)
        Dim i As Integer = 0
        While i < text.Length
            Dim c As Char = text(i)
            i += 1
            Dim digits As String = ""
            While i < text.Length AndAlso Char.IsDigit(text(i))
                digits &= text(i)
                i += 1
            End While
            Select Case c
                Case "D"c
                    Dial()
                    Return
                Case "E"c
                    Echo = (digits <> "" AndAlso digits <> "0")
                Case "V"c
                    Verbose = (digits <> "" AndAlso digits <> "0")
                Case "Z"c
                    Echo = True
                    Verbose = True
            End Select
        End While
        Result("OK", 0)
    End Sub

    Private Sub Dial()
        Dim call_ As New TcpClient
        Try
            call_.Connect("127.0.0.1", FarEndPort)
        Catch ex As SocketException
            Result("NO CARRIER", 3)
            Return
        End Try
        Dim baud As Integer = Pty.Baud(Master)
        Dim codes As New Dictionary(Of Integer, Integer) From {{1200, 5}, {2400, 10}, {4800, 11}, {9600, 12}, {19200, 14}, {38400, 28}, {57600, 18}, {115200, 31}}
        Result("CONNECT " & baud, If(codes.ContainsKey(baud), codes(baud), 1))
        Line = call_
        Dim farEnd As New Threading.Thread(AddressOf CarryFarEnd) With {.IsBackground = True}
        farEnd.Start(call_)
    End Sub

    ''' <summary>
    ''' Passes the far end's bytes to the port until it hangs up.
    ''' </summary>
    Private Sub CarryFarEnd(state As Object)
        Dim call_ As TcpClient = CType(state, TcpClient)
        Dim buf(1023) As Byte
        Try
            Do
                Dim n As Integer = call_.GetStream().Read(buf, 0, buf.Length)
                If n = 0 Then Exit Do
                Dim data(n - 1) As Byte
                Array.Copy(buf, data, n)
                Pty.Write(Master, data)
            Loop
        Catch ex As Exception
        End Try
        call_.Close()
        Line = Nothing
        Result("NO CARRIER", 3)
    End Sub

    Private Sub Result(message As String, code As Integer)
        Dim reply As String = If(Verbose, vbCrLf & message & vbCrLf, code & vbCr)
        Pty.Write(Master, Text.Encoding.ASCII.GetBytes(reply))
    End Sub
End Class
