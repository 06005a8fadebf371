// Stand-in for TMGIOLUSBIF20_DOTNET, the .NET library of the TMG USB IO-Link master, which is a
// device this machine lacks. Only the members that IOLink_SignalGenerator.TMGMaster calls.
// It reports one master with one port and a connected device; the process data written to the
// port's outputs come back as its inputs. With TMG_OUTPUTS_LOG set, each write of the outputs adds
// a line "time byte byte ..." to the file it names.
using System;
using System.IO;
using System.Linq;

namespace TMGIOLUSBIF20_DOTNET
{
    public class clsTMGIOLUSBIF20
    {
        public enum eError { e_OK = 0, e_Error = 1 }
        public enum eDeviceState { DS_NoDevice = 0, DS_Operate = 1 }
        public enum eConfiguredMode { CM_Deactivated = 0, CM_IOL_AUTOSTART = 1 }

        public clsUtils Utils { get; } = new clsUtils();

        public clsUSBIOLMaster[] GetUSBMaster() => new[] { new clsUSBIOLMaster() };

        public class clsUtils
        {
            public string GetHexStringFromBytes(ref byte[] data) => BitConverter.ToString(data).Replace("-", " ");
        }

        public class clsDllInfo
        {
            public string C_DLL_Version => "stand-in";
            public string NET_DLL_Version => "stand-in";
        }

        public class clsUSBIOLMaster
        {
            public string RevisionFirmware => "stand-in";
            public string RevisionIOLStack => "stand-in";
            public clsPort[] Port { get; } = { new clsPort() };
            public eError IOL_Create() => eError.e_OK;
            public eError IOL_Destroy() => eError.e_OK;
        }

        public class clsProcessData
        {
            public byte[] Data { get; } = new byte[32];
            public int Length { get; set; } = 4;
        }

        public class clsDeviceState
        {
            public eDeviceState DeviceState { get; set; }
        }

        public class clsPort
        {
            public clsDeviceState DeviceState { get; } = new clsDeviceState();
            public clsProcessData Inputs { get; } = new clsProcessData();
            public clsProcessData Outputs { get; } = new clsProcessData();
            public clsConfiguration Configuration { get; }
            public clsMode Mode { get; } = new clsMode();

            public clsPort() { Configuration = new clsConfiguration(this); }

            public eError IOL_ReadInputs()
            {
                Outputs.Data.Take(Outputs.Length).ToArray().CopyTo(Inputs.Data, 0);
                return eError.e_OK;
            }

            public eError IOL_WriteOutputs()
            {
                var log = Environment.GetEnvironmentVariable("TMG_OUTPUTS_LOG");
                if (!string.IsNullOrEmpty(log))
                    File.AppendAllText(log, $"{DateTime.Now:HH:mm:ss.fff} {BitConverter.ToString(Outputs.Data, 0, Outputs.Length).Replace("-", " ")}\n");
                return eError.e_OK;
            }
        }

        public class clsConfiguration
        {
            private readonly clsPort port;
            public eConfiguredMode ConfiguredMode { get; set; }

            public clsConfiguration(clsPort port) { this.port = port; }

            public void Clear() => ConfiguredMode = eConfiguredMode.CM_Deactivated;

            public eError IOL_SetPortConfig()
            {
                port.DeviceState.DeviceState = ConfiguredMode == eConfiguredMode.CM_IOL_AUTOSTART ? eDeviceState.DS_Operate : eDeviceState.DS_NoDevice;
                return eError.e_OK;
            }

            public eError Deactivate()
            {
                Clear();
                return IOL_SetPortConfig();
            }
        }

        public class clsMode
        {
            public clsDirectParameterPage DirectParameterPage1 { get; } = new clsDirectParameterPage();
            public eError IOL_GetMode(bool wait) => eError.e_OK;
        }

        public class clsDirectParameterPage
        {
            public int VendorId() => 0;
            public int DeviceId() => 0;
            public int RevisionId() => 0x11;
            public int PDInLength() => 4;
            public int PDOutLength() => 4;
            public bool SIOModeSupported() => false;
        }
    }
}
