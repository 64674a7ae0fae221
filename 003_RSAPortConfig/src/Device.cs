#define USE_ACCESS_DENIED
#if USE_ACCESS_DENIED
using Microsoft.Win32;
#endif
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace RSAPortConfig
{
    // https://www.codeproject.com/Articles/9574/Enumerating-Hardware-Devices-using-SetupDi-and-WMI
    // https://download.microsoft.com/download/5/C/0/5C0B3432-0868-4BEE-8D81-3E82BB452F3F/SetupAPIBeforeAndAfterWindows2000.doc

    class Device : IDisposable
    {
        int _Index;

        System.Guid _Guid;
        string _FriendlyName, _DeviceInstanceId;

        IntPtr _hDevInfoSet = IntPtr.Zero;

        List<Device> _aChildDevices;

        NativeMethods.SP_DEVINFO_DATA _DevInfoData;

        public string FriendlyName
        {
            set { }
            get { return _FriendlyName; }
        }
        public int Index
        {
            set { }
            get { return _Index; }
        }
        public IList<Device> ChildDevices
        {
            set { }
            get { return _aChildDevices.AsReadOnly(); }
        }

        Device() { }
        public Device(ref Guid guid, int index)
        {
            _Guid = guid;
            _Index = index;
            var ptr = IntPtr.Zero;
            try
            {
                _hDevInfoSet = NativeMethods.SetupDiGetClassDevsW(ref _Guid, null, IntPtr.Zero, NativeMethods.SetupDiGetClassDevsFlags.DIGCF_PRESENT | NativeMethods.SetupDiGetClassDevsFlags.DIGCF_DEVICEINTERFACE);
                CheckWin32Error("SetupDiGetClassDevsW");
                var aInterfaceData = new NativeMethods.SP_DEVICE_INTERFACE_DATA();
                aInterfaceData.cbSize = (uint)Marshal.SizeOf(aInterfaceData);
                NativeMethods.SetupDiEnumDeviceInterfaces(_hDevInfoSet, IntPtr.Zero, ref _Guid, (uint)_Index, ref aInterfaceData);
                CheckWin32Error("SetupDiEnumDeviceInterfaces");
                _DevInfoData.cbSize = (uint)Marshal.SizeOf(_DevInfoData);
                var aInterfaceDetailData = new NativeMethods.SP_DEVICE_INTERFACE_DETAIL_DATA();
                aInterfaceDetailData.cbSize = IntPtr.Size == 8 ? 8 : (4 + Marshal.SystemDefaultCharSize);
                uint requiredSize;
                NativeMethods.SetupDiGetDeviceInterfaceDetail(_hDevInfoSet, ref aInterfaceData, ref aInterfaceDetailData, 256, out requiredSize, ref _DevInfoData);
                CheckWin32Error("SetupDiGetDeviceInterfaceDetail");
                ptr = Marshal.AllocHGlobal(256);
                NativeMethods.CM_Get_Device_ID(_DevInfoData.devInst, ptr, 256, 0);
                CheckWin32Error("SetupDiGetDeviceInterfaceDetail");
                _DeviceInstanceId = Marshal.PtrToStringAuto(ptr);
            }
            finally
            {
                if (ptr != IntPtr.Zero)
                    Marshal.FreeHGlobal(ptr);
            }
        }
        public Device(uint deviceInstance, int index)
        {
            _Index = index;
            var ptr = IntPtr.Zero;
            var ptr2 = IntPtr.Zero;
            try
            {
                ptr = Marshal.AllocHGlobal(256);
                NativeMethods.CM_Get_Device_ID(deviceInstance, ptr, 256, 0);
                CheckWin32Error("CM_Get_Device_ID");
                _DeviceInstanceId = Marshal.PtrToStringAuto(ptr);
                _hDevInfoSet = NativeMethods.SetupDiCreateDeviceInfoList(IntPtr.Zero, IntPtr.Zero);
                CheckWin32Error("SetupDiCreateDeviceInfoList");
                _DevInfoData.cbSize = (uint)Marshal.SizeOf(_DevInfoData);
                NativeMethods.SetupDiOpenDeviceInfo(_hDevInfoSet, _DeviceInstanceId, IntPtr.Zero, 0, ref _DevInfoData);
                CheckWin32Error("SetupDiOpenDeviceInfo");
                _Guid = _DevInfoData.classGuid;
                ptr2 = Marshal.AllocHGlobal(256);
                uint size = 0;
                uint propRegDataType;
                NativeMethods.SetupDiGetDeviceRegistryPropertyW(_hDevInfoSet, ref _DevInfoData, NativeMethods.SetupDiGetDeviceRegistryPropertyFlags.SPDRP_FRIENDLYNAME, out propRegDataType, ptr2, 256, ref size);
                CheckWin32Error("SetupDiOpenDeviceInfo");
                _FriendlyName = Marshal.PtrToStringAuto(ptr2);
            }
            finally
            {
                if (ptr2 != IntPtr.Zero)
                    Marshal.FreeHGlobal(ptr2);
                if (ptr != IntPtr.Zero)
                    Marshal.FreeHGlobal(ptr);
            }
        }

        ~Device()
        {
            Dispose(false);
        }
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        protected virtual void Dispose(bool disposing)
        {
            NativeMethods.SetupDiDestroyDeviceInfoList(_hDevInfoSet);
        }

        public object GetDeviceParam(string deviceParamName, object defaultValue)
        {
            var keyHandle = IntPtr.Zero;
            var valuePtr = IntPtr.Zero;
            object val = null;
            try
            {
                keyHandle = NativeMethods.SetupDiOpenDevRegKey(_hDevInfoSet, ref _DevInfoData, NativeMethods.DICS_FLAG.GLOBAL, 0, NativeMethods.DIREG.DEV, (uint)(RegSAM.ReadKey | RegSAM.QueryValue | RegSAM.Notify));
                CheckWin32Error("SetupDiOpenDevRegKey");
                var valueLength = 4;
                valuePtr = Marshal.AllocHGlobal(valueLength);
                RegistryValueKind pRegValueType;
                var result = NativeMethods.RegQueryValueEx(keyHandle, deviceParamName, IntPtr.Zero, out pRegValueType, valuePtr, ref valueLength);
                if (result == NativeMethods.ERROR_FILE_NOT_FOUND)
                    return defaultValue;
                if (result == NativeMethods.ERROR_MORE_DATA)   // 234
                {
                    Marshal.FreeHGlobal(valuePtr);
                    valuePtr = Marshal.AllocHGlobal(valueLength);
                    result = NativeMethods.RegQueryValueEx(keyHandle, deviceParamName, IntPtr.Zero, out pRegValueType, valuePtr, ref valueLength);
                }
                CheckWin32Error("RegQueryValueEx", result);
                switch (pRegValueType)
                {
                    case RegistryValueKind.DWord: val = (uint)Marshal.ReadInt32(valuePtr); break;
                    case RegistryValueKind.String: val = Marshal.PtrToStringAuto(valuePtr); break;
                    default: throw new NotSupportedException();
                }
            }
            finally
            {
                if (valuePtr != IntPtr.Zero)
                    Marshal.FreeHGlobal(valuePtr);
                if (keyHandle != IntPtr.Zero)
                    NativeMethods.RegCloseKey(keyHandle);

            }
            return val;
        }
        public void SetDeviceParam(string deviceParamName, object value)
        {
            if (deviceParamName == "PortCount")
            {
                Registry.SetValue(@"HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\BRAROZORemoteSecureApp\Parameters", deviceParamName, value, RegistryValueKind.DWord);
                return;
            }
            var keyHandle = IntPtr.Zero;
            RegistryValueKind pRegValueType;
            var valuePtr = IntPtr.Zero;
            try
            {
                int valueLength;
                switch (Type.GetTypeCode(value.GetType()))
                {
                    case TypeCode.UInt32:
                        pRegValueType = RegistryValueKind.DWord;
                        valueLength = 4;
                        valuePtr = Marshal.AllocHGlobal(valueLength);
                        Marshal.WriteInt32(valuePtr, (int)(uint)value);
                        Marshal.StructureToPtr(value, valuePtr, true);
                        break;
                    case TypeCode.String:
                        valueLength = Encoding.Unicode.GetByteCount((string)value);
                        pRegValueType = RegistryValueKind.String;
                        valuePtr = Marshal.StringToHGlobalAuto((string)value);
                        break;
                    default: throw new NotSupportedException();
                }
                keyHandle = NativeMethods.SetupDiOpenDevRegKey(_hDevInfoSet, ref _DevInfoData, NativeMethods.DICS_FLAG.GLOBAL, 0, NativeMethods.DIREG.DEV, (uint)(RegSAM.WriteKey | RegSAM.CreateSubKey | RegSAM.SetValue));
                CheckWin32Error("SetupDiOpenDevRegKey");
                CheckWin32Error("RegSetValueEx", NativeMethods.RegSetValueEx(keyHandle, deviceParamName, 0, pRegValueType, valuePtr, valueLength));
            }
            finally
            {
                if (keyHandle != IntPtr.Zero)
                    NativeMethods.RegCloseKey(keyHandle);
                if (valuePtr != IntPtr.Zero)
                    Marshal.FreeHGlobal(valuePtr);
            }
        }
        public void EnumerateChildDevices()
        {
            uint childDevInst = 0;
            _aChildDevices = new List<Device>();
            var result = NativeMethods.CM_Get_Child(ref childDevInst, _DevInfoData.devInst, 0);
            CheckWin32Error("CM_Get_Child");
            if (result == (uint)NativeMethods.CR_CODE.CR_SUCCESS)
            {
                var index = 0;
                while (result == (uint)NativeMethods.CR_CODE.CR_SUCCESS)
                {
                    uint status, problem;
                    NativeMethods.CM_Get_DevNode_Status(out status, out problem, childDevInst, 0);
                    CheckWin32Error("CM_Get_DevNode_Status");
                    if ((status & 1024u) != 0)
                        Thread.Sleep(100);
                    if ((problem & 1u) != 0)
                    {
                        result = NativeMethods.CM_Get_Sibling(ref childDevInst, childDevInst, 0);
                        CheckWin32Error("CM_Get_Sibling");
                        continue;
                    }
                    _aChildDevices.Add(new Device(childDevInst, index++));
                    result = NativeMethods.CM_Get_Sibling(ref childDevInst, _aChildDevices[_aChildDevices.Count - 1]._DevInfoData.devInst, 0);
                    CheckWin32Error("CM_Get_Sibling");
                }
            }
        }
        public void RestartDevice()
        {
            var installHeader = new NativeMethods.SP_CLASSINSTALL_HEADER();
            installHeader.cbSize = (uint)Marshal.SizeOf(installHeader);
            installHeader.InstallFunction = NativeMethods.DifFlags.DIF_PROPERTYCHANGE;
            var propertyChangeParams = new NativeMethods.SP_PROPCHANGE_PARAMS();
            propertyChangeParams.ClassInstallHeader = installHeader;
            propertyChangeParams.StateChange = NativeMethods.DicsFlags.DICS_PROPCHANGE;
            propertyChangeParams.Scope = NativeMethods.DicsFlags.DICS_FLAG_GLOBAL;
            propertyChangeParams.HwProfile = 0;
            NativeMethods.SetupDiSetClassInstallParams(_hDevInfoSet, ref _DevInfoData, ref propertyChangeParams, (uint)Marshal.SizeOf(propertyChangeParams));
            CheckWin32Error("SetupDiSetClassInstallParams");
            NativeMethods.SetupDiChangeState(_hDevInfoSet, ref _DevInfoData);
            CheckWin32Error("SetupDiChangeState");

            var ptr = IntPtr.Zero;
            var installFlags = 0;
            try
            {
                var isX64Arch = IntPtr.Size == 8;
                var size = Marshal.SizeOf(isX64Arch ? typeof(NativeMethods.SP_DEVINSTALL_PARAMS_64) : typeof(NativeMethods.SP_DEVINSTALL_PARAMS_32));
                ptr = Marshal.AllocHGlobal(size);
                Marshal.WriteInt32(ptr, size);
                NativeMethods.SetupDiGetDeviceInstallParamsW(_hDevInfoSet, ref _DevInfoData, ptr);
                CheckWin32Error("SetupDiGetDeviceInstallParams");

                if (isX64Arch)
                    installFlags = ((NativeMethods.SP_DEVINSTALL_PARAMS_64)Marshal.PtrToStructure(ptr, typeof(NativeMethods.SP_DEVINSTALL_PARAMS_64))).Flags;
                else
                    installFlags = ((NativeMethods.SP_DEVINSTALL_PARAMS_32)Marshal.PtrToStructure(ptr, typeof(NativeMethods.SP_DEVINSTALL_PARAMS_32))).Flags;
            }
            finally
            {
                if (ptr != IntPtr.Zero)
                    Marshal.FreeHGlobal(ptr);
            }
            if ((installFlags & NativeMethods.DifFlags.DI_NEEDRESTART) != 0 || (installFlags & NativeMethods.DifFlags.DI_NEEDREBOOT) != 0)
                throw new ApplicationException("BRAROZO Bus device busy!");

            EnumerateChildDevices();
        }

        /// <summary>
        /// Checks the thread's last error, or the given error code for the registry functions,
        /// which return it instead.
        /// </summary>
        void CheckWin32Error(string message, int? errorCode = null)
        {
            int result = errorCode ?? Marshal.GetLastWin32Error();
            string prompt = new Win32Exception(result).Message;
            if (result == NativeMethods.ERROR_ACCESS_DENIED)
                throw new ApplicationException("Access denied!");
            if (result != NativeMethods.ERROR_SUCCESS)
                throw new ApplicationException(string.Format("{0}: {1} ({2})", result, prompt, message));
        }
    }
}
