''' <summary>
''' Sixteen sub-states numbered implicitly from zero, so inserting or reordering a member changes
''' the number of every member after it, which matters wherever these values are stored or compared
''' as integers.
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
