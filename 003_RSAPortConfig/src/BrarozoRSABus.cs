using System;

namespace RSAPortConfig
{
    /// <summary>
    /// The BRAROZO bus device, found by its device-interface GUID, and its port devices.
    /// </summary>
    class BrarozoRSABus : Device
    {
        static Guid BusInterfaceGuid = new Guid("6b8f3a52-2f1c-4d2e-9c4a-7a1d0e5b3c21");

        public BrarozoRSABus() : base(ref BusInterfaceGuid, 0)
        {
            EnumerateChildDevices();
        }

        public int GetNumberOfDevices()
        {
            return ChildDevices.Count;
        }

        /// <summary>
        /// Writes the port count and restarts the bus, which enumerates its ports again.
        /// </summary>
        public void SetNumberOfDevices(uint count)
        {
            SetDeviceParam("PortCount", count);
            RestartDevice();
        }
    }
}
