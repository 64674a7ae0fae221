''' <summary>
''' Decoder stages declared as type, payload length, then payload; implicit values 0 to 2.
''' </summary>
Public Enum EnumPipeDecodeState As Integer
    LookingForType
    LookingForPayLen
    ReadingPayload
End Enum
