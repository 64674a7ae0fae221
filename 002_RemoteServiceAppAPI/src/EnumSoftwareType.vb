''' <summary>
''' Software kinds with explicit numbers; None is zero, which is also the default value of an unset
''' field of this type.
''' </summary>
Public Enum EnumSoftwareType
    None = 0
    Dialler = 1
    InterfacorClient = 2
End Enum
