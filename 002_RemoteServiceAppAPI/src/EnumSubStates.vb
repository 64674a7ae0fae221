''' <summary>
''' No explicit values, so inserting a member renumbers every later one.
''' </summary>
Public Enum EnumSubStates
    WaitForFirstData
    DecodeData
    SendPublicKey
    ProcessEncriptionKey
    Authorizing
    AuthorizingDigiPass
    AuthorizationFailure
    WaitForSearchString
    WaitForData
    WaitForDesiredAccount
    WaitForAccounttoCall
    WaitForPeToUpdate
    SearchForAccount
    ConfigureAccount
    TransitionToProxy
    ReceiveTimeout
End Enum
