''' <summary>
''' Five GUI steps numbered implicitly from zero, in the order they are declared.
''' </summary>
Public Enum EnumGuiSteps
    LogIn
    Authenticator
    Search
    Waiting
    CallInProgress
End Enum
