Public Enum ClientState
    WaitingForConnectionData
    WaitingForDialler
    Data
End Enum

''' <summary>
''' Values fall in two ranges, 0-26 and 128-142; 27-127 are unused.
''' </summary>
Public Enum EnumInformationElementTypes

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

Public Enum EnumSuperStates
    Information = 0
    Data = 1
    EndThread = 2
    Disconnect = 3
End Enum

Public Enum EnumSubStates
    WaitForFirstData = 0
    DecodeData = 1
    SendPublicKey = 2
    ProcessEncriptionKey = 3
    Authorizing = 4
    AuthorizingDigiPass = 5
    AuthorizationFailure = 6
    WaitForSearchString = 7
    WaitForData = 8
    WaitForDesiredAccount = 9
    WaitForAccounttoCall = 10
    WaitForPeToUpdate = 11
    SearchForAccount = 12
    ConfigureAccount = 13
    TransitionToProxy = 14
    ReceiveTimeout = 15
End Enum

Public Enum EnumAuthenticationResults
    Pass = 0
    Fail = 1
    AuthCodeRequired = 2
End Enum

Public Enum EnumSoftwareType
    None = 0
    Dialler = 1
    InterfacorClient = 2
End Enum

''' <summary>
''' Byte-backed, so each result fits in a single byte.
''' </summary>
Public Enum EnumAcknowledgeResults As Byte
    Fail = 0
    Pass = 1
End Enum

''' <summary>
''' States advance type, payload length, then payload.
''' </summary>
Public Enum EnumPipeDecodeState
    LookingForType = 0
    LookingForPayLen = 1
    ReadingPayload = 2
End Enum

Public Enum EnumGuiSteps
    LogIn = 0
    Authenticator = 1
    Search = 2
    Waiting = 3
    CallInProgress = 4
End Enum

''' <summary>
''' Failed sorts above Connected, so a "&gt;= Connected" test would also match it.
''' </summary>
Public Enum OutBoundModemState
    Closed = 0
    Uninitialized = 1
    Idle = 2
    Dialling = 3
    Connected = 4 '<-this and above is an established session
    HangingUp = 5
    Failed = 6
End Enum
