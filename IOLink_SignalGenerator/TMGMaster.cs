/*
 * Drives a USB IO-Link master through the TMGIOLUSBIF20 library. Reconnect opens the first master
 * found, sets port 0 to autostart and reads the device info. After that, each HeartBeat call
 * checks the device state, reads the process-data inputs, packs ControlWord and Reference into
 * four output bytes and writes them to the port. IsMasterConnected and IsDeviceConnected are the
 * shared state: a failure clears one of them, and Close clears both. Both flags start false, so
 * HeartBeat only exchanges data after a successful Reconnect.
 */
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using TMGIOLUSBIF20_DOTNET;

namespace IOLink_SignalGenerator
{
    public class TMGMaster
    {
        #region Fields
        /// <summary>
        /// Log system of the library
        /// </summary>
        private Logger Logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// IF20 instance
        /// </summary>
        private clsTMGIOLUSBIF20 IF20 = new clsTMGIOLUSBIF20();
        /// <summary>
        /// Stays null until Reconnect finds at least one master, and then always holds the first
        /// entry returned.
        /// </summary>
        private clsTMGIOLUSBIF20.clsUSBIOLMaster Master;
        /// <summary>
        /// Index into Master.Port used by every port call; Reconnect always sets it to 0 through
        /// ActivatePort.
        /// </summary>
        private int ActivePort;
        /// <summary>
        /// Limits the lost-device message to once every 10 seconds; its default value lets the
        /// first loss be logged at once.
        /// </summary>
        private DateTime LastLostReport;
        #endregion Fields

        public bool IsMasterConnected { get; private set; }
        public bool IsDeviceConnected { get; private set; }

        public double Reference { get; set; }
        public UInt16 ControlWord { get; set; }
        public double Monitor { get; private set; }
        public UInt16 StatusWord { get; private set; }

        public string PDInString { get; private set; }
        public string PDOutString { get; private set; }

        /// <summary>
        /// True only while both the master and the device are marked connected; the signal
        /// generator uses it to choose between exchanging data and reconnecting.
        /// </summary>
        public bool IsFunctional { get { return IsMasterConnected && IsDeviceConnected; } }

        /// <summary>
        /// Forces a close and a reopening of the master
        /// </summary>
        /// <returns>True if successfull or false if not</returns>
        public bool Reconnect()
        {
            // Destroys any earlier handle and clears both flags before the master is opened again.
            if (Master != null)
            {
                //Force close
                Close();
            }

            clsTMGIOLUSBIF20.eError err = 0;
            clsTMGIOLUSBIF20.clsDllInfo dllInfo = new clsTMGIOLUSBIF20.clsDllInfo();

            //Display revision of the dlls
            Logger.Info("\nInfo about IOLUSBIF20.DLL:     " + "\n" +
                                          "    Revision of C DLL:         " + dllInfo.C_DLL_Version + "\n" +
                                          "    Revision of .NET DLL:      " + dllInfo.NET_DLL_Version);

            clsTMGIOLUSBIF20.clsUSBIOLMaster[] usbMasters = IF20.GetUSBMaster();
            // With no master found, IsMasterConnected stays false, so the port is not set up and
            // the method returns false.
            if (usbMasters.Length == 0)
            {
                Logger.Error("Unable to find any IOLink master.");
            }
            else
            {
                Master = usbMasters[0];
                err = Master.IOL_Create();
                if (err == clsTMGIOLUSBIF20.eError.e_OK)
                {
                    Logger.Info("\nUsing first master found" + "\n" +
                                      "    IO-Link USB V2 Master" + "\n" +
                                      "    Firmware Revision:      " + Master.RevisionFirmware + "\n" +
                                      "    IO-Link Stack Revision: " + Master.RevisionIOLStack);
                    IsMasterConnected = true;
                }
                else
                {
                    Logger.Error(string.Format("Unable to open iolink master: {0}", err));
                }
            }

            // The port is only configured once the master opened with e_OK.
            if (IsMasterConnected)
            {
                ActivatePort(0);
            }

            return IsMasterConnected && IsDeviceConnected;
        }

        public void HeartBeat()
        {
            // When the master flag is false, the else branch runs Close instead of exchanging
            // data.
            if (IsMasterConnected)
            {
                //First check if there is a valid connection to the iolink device over the port selected
                if (Master.Port[ActivePort].DeviceState.DeviceState == clsTMGIOLUSBIF20.eDeviceState.DS_NoDevice)
                {
                    IsDeviceConnected = false;

                    //No port connection
                    if (DateTime.Now > LastLostReport.AddSeconds(10))
                    {
                        LastLostReport = DateTime.Now;
                        Logger.Error("No connection to slave device! Trying reconnect...");
                        GetDeviceInfo();
                    }
                    // While no device is present, nothing is read or written, and the device info
                    // is polled again at most every 10 seconds.
                    return;
                }
                else
                {
                    IsDeviceConnected = true;
                }

                clsTMGIOLUSBIF20.eError err = Master.Port[ActivePort].IOL_ReadInputs();
                // A raw error code of -1 clears the master flag, so the next HeartBeat call goes
                // to Close.
                if ((int)err == -1)
                {
                    Logger.Error("Connection lost to the connected USB IO-Link Master");
                    IsMasterConnected = false;
                }

                // Process data is exchanged only after a successful read; any other error skips
                // the write for this call.
                if (err == clsTMGIOLUSBIF20.eError.e_OK)
                {
                    var inputlength = Master.Port[ActivePort].Inputs.Length;
                    byte[] inputs = Master.Port[ActivePort].Inputs.Data.Take(inputlength).ToArray();
                    PDInString = IF20.Utils.GetHexStringFromBytes(ref inputs);

                    // Scales by 10000 and rounds, e.g. 1.2345 becomes 12345 (0x3039), so the short
                    // only fits Reference values of about -3.2768 to 3.2767.
                    short reference = (short)(Math.Round(Reference * 10000));
                    byte[] outputs = new byte[] { 0x7f, 0x7f, 0x7f, 0x7f };
                    // Bytes are big-endian, control word first: ControlWord 0x0003 and reference
                    // 12345 give 00 03 30 39. A negative reference such as -1 gives FF FF in two's
                    // complement.
                    outputs[0] = (byte)((ControlWord & 0xff00) >> 8);
                    outputs[1] = (byte)(ControlWord & 0xff);
                    outputs[2] = (byte)((reference & 0xff00) >> 8);
                    outputs[3] = (byte)(reference & 0xff);
                    
                    // Only the first four bytes of the library's output buffer are overwritten.
                    outputs.CopyTo(Master.Port[ActivePort].Outputs.Data, 0);

                    err = Master.Port[ActivePort].IOL_WriteOutputs();
                    if (err != clsTMGIOLUSBIF20.eError.e_OK)
                    {
                        Logger.Error(String.Format("Error while setting pdout: {0}", err));
                        // A failed write marks the master as lost, so the next HeartBeat closes
                        // it.
                        IsMasterConnected = false;
                    }
                    // Records the packed bytes even when the write failed.
                    PDOutString = IF20.Utils.GetHexStringFromBytes(ref outputs);
                    return;
                }
            }
            else
            {
                Close();
            }
        }

        private bool ActivatePort(int port)
        {
            // Set first, so that GetDeviceInfo and later HeartBeat calls use this port.
            ActivePort = port;

            Master.Port[ActivePort].Configuration.Clear();
            Master.Port[ActivePort].Configuration.ConfiguredMode = clsTMGIOLUSBIF20.eConfiguredMode.CM_IOL_AUTOSTART;
            clsTMGIOLUSBIF20.eError err = Master.Port[ActivePort].Configuration.IOL_SetPortConfig();

            if (err != clsTMGIOLUSBIF20.eError.e_OK)
            {
                // A configuration error returns false and leaves IsDeviceConnected unchanged.
                Logger.Error("Error Message: " + err.ToString(), "Critical Warning");
                return false;
            }

            // Pauses for one second after the new port configuration is applied and before the
            // device state is read.
            System.Threading.Thread.Sleep(1000);

            GetDeviceInfo();

            return IsDeviceConnected;
        }

        private void GetDeviceInfo()
        {
            // Refreshes the port mode before the device state and direct-parameter values are read
            // from it.
            Master.Port[ActivePort].Mode.IOL_GetMode(false);
            if (Master.Port[ActivePort].DeviceState.DeviceState != clsTMGIOLUSBIF20.eDeviceState.DS_NoDevice)
            {
                string deviceInfo = "IO-Link Device connected:" + "\n" +
                                    "   VendorId:                  " + Master.Port[ActivePort].Mode.DirectParameterPage1.VendorId() + "\n" +
                                    "   DeviceId:                  " + Master.Port[ActivePort].Mode.DirectParameterPage1.DeviceId() + "\n" +
                                    "   IO-Link Revision:          " + Master.Port[ActivePort].Mode.DirectParameterPage1.RevisionId() + "\n" +
                                    "   ProcessData Input Length:  " + Master.Port[ActivePort].Mode.DirectParameterPage1.PDInLength() + "\n" +
                                    "   ProcessData Output Length: " + Master.Port[ActivePort].Mode.DirectParameterPage1.PDOutLength() + "\n" +
                                    "   SIO mode supported:        " + Master.Port[ActivePort].Mode.DirectParameterPage1.SIOModeSupported();

                Logger.Info(deviceInfo);
                IsDeviceConnected = true;
            }
            else
            {
                IsDeviceConnected = false;
                Logger.Info("No Device Connected");
            }
        }

        public void Close()
        {
            try
            {
                //Set port to SIO Mode or deactivate the port; so the device can run independent from the PC
                Master.Port[ActivePort]?.Configuration?.Deactivate();
                // Deactivation runs before the master handle is destroyed.
                Master.IOL_Destroy();
            }
            catch (Exception ex)
            {
                Logger.Error($"Error while closing driver: " + ex.Message);
            }
            finally
            {
                // Runs even if deactivation or destroy throws, so both flags always end up false.
                IsMasterConnected = false;
                IsDeviceConnected = false;
            }
        }
    }
}
