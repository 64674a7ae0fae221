''' <summary>
''' One protocol element in type-length-value form: byte 0 the type, byte 1 the payload length, then the payload.
''' </summary>
Public Class ClsInformationElement
    Private MyType As EnumInformationElementTypes
    Private MyPayload As Byte()

    Public Sub New(type As EnumInformationElementTypes, payload As Byte())
        MyType = type
        MyPayload = If(payload, New Byte() {})
    End Sub

    Public Sub New(softwareType As EnumSoftwareType)
        Me.New(EnumInformationElementTypes.SoftwareType, New Byte() {CByte(softwareType)})
    End Sub

    ''' <summary>
    ''' Parses one element from the start of buffer.
    ''' </summary>
    Public Sub New(buffer As Byte())
        MyType = buffer(0)
        ReDim MyPayload(buffer(1) - 1)
        Array.Copy(buffer, 2, MyPayload, 0, buffer(1))
    End Sub

    Public ReadOnly Property Type() As EnumInformationElementTypes
        Get
            Return MyType
        End Get
    End Property

    Public ReadOnly Property Payload() As Byte()
        Get
            Return MyPayload
        End Get
    End Property

    Public ReadOnly Property Length() As Integer
        Get
            Return MyPayload.Length
        End Get
    End Property

    Public Function GetMessage() As Byte()
        Dim msg(MyPayload.Length + 1) As Byte
        msg(0) = CByte(MyType)
        msg(1) = CByte(MyPayload.Length)
        Array.Copy(MyPayload, 0, msg, 2, MyPayload.Length)
        Return msg
    End Function
End Class
