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
