''' <summary>
''' Authentication outcomes: pass, fail, or authenticator code still required; implicit values 0 to
''' 2.
''' </summary>
Public Enum EnumAuthenticationResults
    Pass
    Fail
    AuthCodeRequired
End Enum
