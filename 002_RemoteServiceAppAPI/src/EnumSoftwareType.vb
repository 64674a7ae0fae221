Public Enum EnumSoftwareType
    ''' <summary>
    ''' None is zero, so an unset field of this type reads as None.
    ''' </summary>
    None = 0
    Dialler = 1
    InterfacorClient = 2
End Enum
