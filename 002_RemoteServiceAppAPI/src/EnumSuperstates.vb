''' <summary>
''' Implicit numbering starts at zero, making Information the default value.
''' </summary>
Public Enum EnumSuperStates
    Information
    Data
    EndThread
    Disconnect
End Enum
