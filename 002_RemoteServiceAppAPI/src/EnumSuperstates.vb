''' <summary>
''' Four super-states numbered implicitly from zero, so Information is zero and the default value.
''' </summary>
Public Enum EnumSuperStates
    Information
    Data
    EndThread
    Disconnect
End Enum
