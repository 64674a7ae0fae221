using System;

namespace RSAPortConfig
{
    /// <summary>
    /// Registry key access rights, with their Windows values.
    /// </summary>
    [Flags]
    enum RegSAM : uint
    {
        QueryValue = 0x0001,
        SetValue = 0x0002,
        CreateSubKey = 0x0004,
        EnumerateSubKeys = 0x0008,
        Notify = 0x0010,
        ReadKey = 0x20019,
        WriteKey = 0x20006,
    }
}
