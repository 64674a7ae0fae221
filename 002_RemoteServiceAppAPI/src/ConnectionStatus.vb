''' <summary>
''' CONNECTED is zero, the value any unassigned variable of this type holds.
''' </summary>
Public Enum ConnectionStatus
    CONNECTED
    ARIVAL_TIME_UPDATE
    DATABASE_UPDATE
End Enum
