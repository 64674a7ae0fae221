''' <summary>
''' Frame type carried in byte 1 of each RSAPipe frame.
''' </summary>
Public Enum ClientPacketType As Byte
    ClientPacketType_Data_IN = 0
    ClientPacketType_State_IN = 1
    ClientPacketType_Control_IN = 2
    ClientPacketType_Data_OUT = 3
End Enum
