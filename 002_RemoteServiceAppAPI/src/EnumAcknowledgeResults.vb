''' <summary>
''' Acknowledge results stored in a single Byte, where Fail is zero and Pass is one.
''' </summary>
Public Enum EnumAcknowledgeResults As Byte
    Fail = &H0&
    Pass = &H1&
End Enum
