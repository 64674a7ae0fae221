''' <summary>
''' Three connection statuses with implicit numbers from zero, so reordering the members renumbers
''' them.
''' </summary>
Public Enum ConnectionStatus
    CONNECTED
    ARIVAL_TIME_UPDATE
    DATABASE_UPDATE
End Enum
