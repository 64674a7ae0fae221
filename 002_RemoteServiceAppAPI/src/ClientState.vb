''' <summary>
''' Three client states with explicit numbers from zero, so the stored values stay fixed even if the
''' members are reordered.
''' </summary>
Public Enum ClientState
    WaitingForConnectionData = 0
    WaitingForDialler = 1
    Data = 2
End Enum
