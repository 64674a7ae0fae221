''' <summary>
''' Byte-backed so a result fits in one byte; Fail is zero.
''' </summary>
Public Enum EnumAcknowledgeResults As Byte
    Fail = &H0&
    Pass = &H1&
End Enum
