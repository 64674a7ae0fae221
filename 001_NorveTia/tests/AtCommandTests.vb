Public Class AtCommandTests
    <Fact>
    Public Sub VerboseAndNumericResultsEchoAndRegisters()
        Dim p As New PortUnderTest
        p.Type("AT" & vbCr)
        Assert.Equal(vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
        p.Type("ATE1" & vbCr)
        p.Reply("OK" & vbCrLf)
        p.Type("ATS7=45" & vbCr)
        Assert.Equal("ATS7=45" & vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
        p.Type("ATS7?" & vbCr)
        Assert.Equal("ATS7?" & vbCrLf & "45" & vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
        p.Type("ATX" & Chr(8) & "V0" & vbCr)
        Assert.Equal("ATX" & Chr(8) & "V0" & vbCrLf & "0" & vbCr, p.Reply("0" & vbCr))
        p.Type("ATZ" & vbCr)
        Assert.Equal("ATZ" & vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
    End Sub

    <Fact>
    Public Sub UnknownCommandGivesErrorAndEndsTheLine()
        Dim p As New PortUnderTest
        p.Type("ATG E1" & vbCr)
        Assert.Equal(vbCrLf & "ERROR" & vbCrLf, p.Reply("ERROR" & vbCrLf))
        ' E1 after the error was not carried out, so echo stays off.
        p.Type("AT&D2&K3+FCLASS=?" & vbCr)
        Assert.Equal(vbCrLf & "(0,1,8)" & vbCrLf & vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf))
        ' +FCLASS=<n> takes its value, so the next line gets its own result (typed aside, as a value
        ' left unread would keep the parser looping).
        Threading.Tasks.Task.Run(Sub() p.Type("AT+FCLASS=0" & vbCr & "AT+MS=V34" & vbCr))
        Assert.Equal(vbCrLf & "OK" & vbCrLf & vbCrLf & "OK" & vbCrLf, p.Reply("OK" & vbCrLf & vbCrLf & "OK" & vbCrLf))
    End Sub
End Class
