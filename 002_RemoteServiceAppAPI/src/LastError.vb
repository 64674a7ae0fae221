''' <summary>
''' NONE is zero and therefore what an unset field holds.
''' </summary>
Public Enum LastError
    NONE
    CONNECTION_FAILED
    ENCRYPTION_FAILED
    AUTHENTICATION_FAILED
    ACCOUNT_IS_IN_USE
    DIALLER_NOT_POLLING
End Enum
