''' <summary>
''' Start responses: 0 means success while waiting for connection; 1 to 4 are errors.
''' </summary>
Public Enum StartUdlResponses
    SUCCESS_WAITING_FOR_CONNECTION = 0
    ERROR_DIALLER_NOT_POLLING = 1
    ERROR_ACCESS_DENIED = 2
    ERROR_DIALLER_IN_USE = 3
    ERROR_UNKNOWN = 4
End Enum
