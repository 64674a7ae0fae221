''' <summary>
''' Integer codes that tag information elements. Codes 0 to 26 cover account and group identity,
''' device and software details, credentials and authentication, search, polling and connection
''' status, and key fields. Codes 128 to 142 cover serial-port queries and control actions such as
''' baud rate, DTR/RTS and purge. Every value is explicit, so reordering members leaves codes
''' unchanged. Zero is the member named null.
''' </summary>
Public Enum EnumInformationElementTypes As Integer
    [null] = 0
    AccountName = 1
    GroupNumber = 2
    Data = 3
    MAC = 4
    SoftwareType = 5
    Version = 6
    UMID = 7
    UpdatesAvailable = 8
    UserName = 9
    Password = 10
    AuthenticationResult = 11
    AuthenticatorCode = 12
    SearchString = 13
    SearchResult = 14
    AccountInUse = 15
    PollState = 16
    LastPoll = 17
    Waiting = 18
    Connect = 19
    Fail = 20
    Acknowledge = 21
    DesiredAccountandGroup = 22
    PublicKey = 23
    EncriptionKey = 24
    AccessDenied = 25
    WaitingForDbUpdate = 26
    IsDataAvalible = 128
    GetDriverInfo = 129
    BaudRate = 130
    LineControl = 131
    ModemControl = 132
    FIFOControl = 133
    SerialTimeOuts = 134

    SerialSetDtr = 135
    SerialClrDtr = 136
    SerialResetDevice = 137
    SerialSetRTS = 138
    SerialClrRts = 139
    SerialSetXoff = 140
    SerialSetXon = 141
    SerialPurge = 142

End Enum
