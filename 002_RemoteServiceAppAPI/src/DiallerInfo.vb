''' <summary>
''' Plain record of a dialler's account name, 16-bit group number and description.
''' </summary>
Public Class DiallerInfo
    Public AccountName As String
    Public GroupNumber As Int16
    Public Description As String
End Class
