''' <summary>
''' Implicitly numbered, so LogIn is zero and the default step.
''' </summary>
Public Enum EnumGuiSteps
    LogIn
    Authenticator
    Search
    Waiting
    CallInProgress
End Enum
