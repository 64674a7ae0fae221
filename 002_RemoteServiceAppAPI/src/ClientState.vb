''' <summary>
''' Explicit values keep each code fixed even if members are reordered.
''' </summary>
Public Enum ClientState
    WaitingForConnectionData = 0
    WaitingForDialler = 1
    Data = 2
End Enum
