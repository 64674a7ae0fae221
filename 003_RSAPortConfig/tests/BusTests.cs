using System;
using System.IO;
using Microsoft.Win32;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RSAPortConfig.Tests
{
    /// <summary>
    /// Device and BrarozoRSABus against the bus stand-in (stubs/BrarozoBus), whose values live
    /// under /tmp/brarozo-bus/bus and whose port count is the PortCount registry value.
    /// </summary>
    public class BusTests : IDisposable
    {
        const string BusDir = "/tmp/brarozo-bus/bus";
        const string ParametersKey = @"HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\BRAROZORemoteSecureApp\Parameters";

        public BusTests()
        {
            if (Directory.Exists(BusDir))
                Directory.Delete(BusDir, true);
            Directory.CreateDirectory(BusDir);
            SetPortCount(2);
        }

        public void Dispose()
        {
            SetPortCount(1);
        }

        /// <summary>
        /// Writes PortCount and saves it at once, where Mono would save it seconds later.
        /// </summary>
        static void SetPortCount(int count)
        {
            using (var key = Registry.LocalMachine.CreateSubKey(ParametersKey.Substring(ParametersKey.IndexOf('\\') + 1)))
            {
                key.SetValue("PortCount", count, RegistryValueKind.DWord);
                key.Flush();
            }
        }

        [Fact]
        public void PortsWithStoredAndDefaultValues()
        {
            Directory.CreateDirectory(BusDir + "/port2");
            File.WriteAllText(BusDir + "/port2/PollDelayPeriod", "40\n");
            using (var bus = new BrarozoRSABus())
            {
                Assert.Equal(2, bus.GetNumberOfDevices());
                Assert.Equal("BRAROZO Remote Service Port (COM1)", bus.ChildDevices[0].FriendlyName);
                Assert.Equal("BRAROZO Remote Service Port (COM2)", bus.ChildDevices[1].FriendlyName);
                Assert.Equal(1, bus.ChildDevices[1].Index);
                Assert.Equal(40u, bus.ChildDevices[1].GetDeviceParam("PollDelayPeriod", 25u));
                Assert.Equal(25u, bus.ChildDevices[0].GetDeviceParam("PollDelayPeriod", 25u));
            }
        }

        [Fact]
        public void WrittenValueIsReadBack()
        {
            using (var bus = new BrarozoRSABus())
                bus.ChildDevices[0].SetDeviceParam("ConnectWaitTimeout", 120u);
            using (var bus = new BrarozoRSABus())
                Assert.Equal(120u, bus.ChildDevices[0].GetDeviceParam("ConnectWaitTimeout", 240u));
        }

        [Fact]
        public void NewPortCountAfterRestart()
        {
            using (var bus = new BrarozoRSABus())
            {
                bus.SetNumberOfDevices(3);
                Assert.Equal(3, bus.GetNumberOfDevices());
                Assert.Equal("BRAROZO Remote Service Port (COM3)", bus.ChildDevices[2].FriendlyName);
            }
            Assert.Equal(3, Registry.GetValue(ParametersKey, "PortCount", null));
        }

        [Fact]
        public void RefusedWriteIsAccessDenied()
        {
            Directory.CreateDirectory(BusDir + "/port1");
            File.SetAttributes(BusDir + "/port1", FileAttributes.ReadOnly);
            using (var bus = new BrarozoRSABus())
            {
                var error = Assert.Throws<ApplicationException>(() => bus.ChildDevices[0].SetDeviceParam("DataWaitTimeout", 10u));
                Assert.Equal("Access denied!", error.Message);
            }
        }

        [Fact]
        public void WindowStartsOnABusWithoutPorts()
        {
            SetPortCount(0);
            using (var form = new MainForm())
            {
                var ports = (System.Windows.Forms.NumericUpDown)typeof(MainForm).GetField("numRsaPorts", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(form);
                Assert.Equal(0m, ports.Value);
            }
        }

        [Fact]
        public void NoBusDeviceFailsToOpen()
        {
            Directory.Delete(BusDir, true);
            Assert.Throws<ApplicationException>(() => new BrarozoRSABus());
        }
    }
}
