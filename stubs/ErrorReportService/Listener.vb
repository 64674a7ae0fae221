' Stand-in for the error-report web service (not the real service): an HTTP listener on loopback
' that NorveTia reaches as its http_proxy. Each request's SOAP body (the LogError call) is appended
' to a file and answered with the SOAP LogErrorResponse.
' Usage: ErrorReportService.exe [port, default 18080] [file, default error-reports.txt]
Imports System.Net
Imports System.Net.Sockets

Module Listener
    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 18080)
        Dim file As String = If(args.Length > 1, args(1), "error-reports.txt")
        Dim server As New TcpListener(IPAddress.Loopback, port)
        server.Start()
        Console.WriteLine("Error-report stand-in on 127.0.0.1:" & port & ", reports to " & file)
        Do
            Using client As TcpClient = server.AcceptTcpClient()
                Try
                    Serve(client.GetStream(), file)
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Serve(stream As NetworkStream, file As String)
        Dim requestLine As String = ReadLine(stream)
        Dim length As Integer = 0
        Dim line As String = ReadLine(stream)
        While line <> ""
            Dim colon As Integer = line.IndexOf(":"c)
            Dim name As String = If(colon > 0, line.Substring(0, colon).Trim().ToLowerInvariant(), "")
            Dim value As String = If(colon > 0, line.Substring(colon + 1).Trim(), "")
            If name = "content-length" Then length = CInt(value)
            If name = "expect" AndAlso value.ToLowerInvariant() = "100-continue" Then Send(stream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
            line = ReadLine(stream)
        End While
        ' Only a body with a Content-Length header is read. A chunked request body, which an
        ' HTTP/1.1 server must accept, leaves length at 0 here, so the report is logged with an
        ' empty body and still answered with LogErrorResponse.
        Dim body(length - 1) As Byte
        Dim got As Integer = 0
        While got < length
            Dim n As Integer = stream.Read(body, got, length - got)
            If n = 0 Then Exit While
            got += n
        End While
        IO.File.AppendAllText(file, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & requestLine & vbLf & Text.Encoding.UTF8.GetString(body, 0, got) & vbLf)
        Console.WriteLine("Report received: " & requestLine)

        Dim reply As String = "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<LogErrorResponse xmlns=""http://errorreport.example/ErrorReport"" /></soap:Body></soap:Envelope>"
        Send(stream, "HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                     "Content-Length: " & Text.Encoding.UTF8.GetByteCount(reply) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & reply)
    End Sub

    Private Function ReadLine(stream As NetworkStream) As String
        Dim line As New Text.StringBuilder
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 OrElse b = 10 Then Exit Do
            If b <> 13 Then line.Append(ChrW(b))
        Loop
        Return line.ToString()
    End Function

    Private Sub Send(stream As NetworkStream, message As String)
        Dim data As Byte() = Text.Encoding.UTF8.GetBytes(message)
        stream.Write(data, 0, data.Length)
    End Sub
End Module
