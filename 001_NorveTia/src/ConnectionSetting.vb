''' <summary>
''' Pairs a name with a host string, and the constructor sets both public fields.
''' </summary>
Public Class ConnectionSetting
    Public Sub New(ByVal _Name As String, ByVal _host As String)
        Name = _Name
        Host = _host
    End Sub
    Public Name As String
    Public Host As String
End Class
