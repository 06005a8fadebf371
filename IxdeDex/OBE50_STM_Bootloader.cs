/*
 * Drives a serial bootloader on the target device through SOLVETROProtocolManager: each command is
 * framed with an XOR checksum, sent raw, and accepted only when the device answers with the Ack
 * byte. Identify, erase, write and go operations are built from these framed exchanges. MemoryMap
 * exists only after ReadVersionAndDeviceId succeeds; IsFileValid and EraseRange depend on it being
 * set first, while UploadHexFileAsync calls it itself. Every send carries LockKey, which
 * UploadHexFileAsync obtains from StartTransaction and releases in a finally block. Progress and
 * errors go to an NLog logger whose messages are forwarded to OnNewMessage by a callback target.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.PerformanceData;
using System.IO.Ports;
using System.Linq;
using System.Security.AccessControl;
using System.Threading.Tasks;
using IxdeDex.Communication.SOLVETROProtocol;
using Microsoft.Win32.SafeHandles;
using Newtonsoft.Json;
using NLog;
using NLog.Targets;

namespace IxdeDex
{
    public class OBE50_STM_Bootloader
    {
        #region Public Stuffs

        /// <summary>
        /// Raised with each Info-to-Error log line of this class, through the callback target
        /// registered in the constructor.
        /// </summary>
        public event Action<string> OnNewMessage;

        public SOLVETROProtocolManager ComManager;

        /// <summary>
        /// Set by UploadHexFileAsync from StartTransaction and passed to every
        /// SendAndReceiveBytesRaw call, including calls made by the public methods outside an
        /// upload.
        /// </summary>
        public Guid LockKey { get; private set; }

        #endregion Public Stuffs

        #region Constructor

        /// <summary>
        /// Started and stopped around each page erase in UploadHexFileAsync and never reset here,
        /// so its elapsed time sums all erases made by this instance.
        /// </summary>
        private Stopwatch EraseStopwatch = new Stopwatch();
        private Stopwatch WriteStopwatch = new Stopwatch();
        private Logger Logger;

        /// <summary>
        /// The port is stored because UploadHexFileAsync reconnects the manager to it, first over
        /// LIN and then in bootloader mode.
        /// </summary>
        public OBE50_STM_Bootloader(SOLVETROProtocolManager comManager, string port)
        {
            this.ComPort = port;
            this.ComManager = comManager;

            //Used to receive decode messages here
            if (!LogmanagerConfigured)
            {
                // An empty configuration is created only when none exists, so targets and rules
                // already configured elsewhere are kept.
                if (LogManager.Configuration == null)
                {
                    LogManager.Configuration = new NLog.Config.LoggingConfiguration();
                }

                // The lambda captures this instance, and the static flag stops later instances
                // from adding another target, so only the first instance's OnNewMessage
                // subscribers receive the forwarded messages.
                var callbackTarget = new NLogCallbackTarget(new Action<string>(s => OnNewMessage?.Invoke(s)));
                LogManager.Configuration.AddTarget("CallbackTarget", callbackTarget);
                // The rule name matches the full class name that GetCurrentClassLogger uses below,
                // so only this class's Info, Warn and Error entries reach the callback.
                LogManager.Configuration.AddRule(LogLevel.Info, LogLevel.Error, "CallbackTarget", "IxdeDex.OBE50_STM_Bootloader");
                // Needed so loggers created before this rule was added also start writing to the
                // callback target.
                LogManager.ReconfigExistingLoggers();
                LogmanagerConfigured = true;
            }

            Logger = LogManager.GetCurrentClassLogger();
        }

        #endregion Constructor


        #region Public API

        /// <summary>
        /// Any open connection is closed first, so calling this again always starts a fresh
        /// bootloader-mode connection on the stored port.
        /// </summary>
        public void Connect()
        {
            //reconnect
            if (ComManager.Connected)
            {
                ComManager.Disconnect();
            }

            ComManager.ConnectSTBoot(this.ComPort);
        }

        public const int BootloaderAddress = 0x8000000;
        /// <summary>
        /// The protected area spans 0x8000000 to 0x8008FFF, which is 18 pages of the 0x800-byte
        /// page size set in ReadVersionAndDeviceId.
        /// </summary>
        public const int BootloaderSize = 0x9000;
        public int BootloaderLastAddress => BootloaderAddress + BootloaderSize - 1;

        /// <summary>
        /// Example: start 0x8008800 with length 0x1000 ends at 0x80097FF; the start lies inside the
        /// area, so it overlaps. A range from 0x7FFF000 to 0x800EFFF hits the third case, enclosing
        /// the whole area.
        /// </summary>
        private bool IsRangeOverlappingBootloaderArea(int startAddress, int length)
        {
            var lastAddress = startAddress + length - 1;

            var startIn = startAddress >= BootloaderAddress && startAddress <= BootloaderLastAddress;
            var lastIn = lastAddress >= BootloaderAddress && lastAddress <= BootloaderLastAddress;

            // The range overlaps when it starts at or before the last byte of the area and ends
            // at or after its first byte.
            return startIn || lastIn || (startAddress < BootloaderAddress && lastAddress > BootloaderLastAddress);
        }

        /// <summary>
        /// When MemoryMap has not been created yet, no check runs and true is returned. Any
        /// exception from loading or reading the file yields false.
        /// </summary>
        public bool IsFileValid(string hexfilepath)
        {
            var result = true;

            try
            {
                if (MemoryMap != null)
                {
                    // A fresh map with the same base, page count and page size as the identified
                    // device, so loading the file does not alter MemoryMap.
                    var newMem = new MemoryMap(MemoryMap.BaseAddress, MemoryMap.Pages.Count, MemoryMap.PageSize);
                    newMem.LoadHexFile(hexfilepath);
                    if (!CheckApplicationStartingBytes(newMem))
                    {
                        result = false;
                        Logger.Error("WARNING!! Hex file not valid: starting bytes check failed!");
                    }

                    var overlapped =
                        newMem.PagesErased.Any(
                            p => IsRangeOverlappingBootloaderArea(p.BaseAddress, p.Size));
                    // The overlap error is reported only when the starting-bytes check passed, so
                    // at most one reason is logged per file.
                    if (result && overlapped)
                    {
                        result = false;
                        Logger.Error("WARNING!! Hex file not valid: it is overlapping bootloader area!");
                    }
                }
            }
            catch (Exception ex)
            {
                result = false;
                Logger.Error($"Error while reading hex file {hexfilepath}: {ex.Message}");
            }

            return result;
        }

        private bool CheckApplicationStartingBytes(MemoryMap mem)
        {
            // The first address after the bootloader area; the file must hold exactly these four
            // bytes there.
            const int appStart = 0x8009000;
            var expectedValue = new byte[] { 0x00, 0x00, 0x01, 0x20 };

            for (int i = 0; i < expectedValue.Length; i++)
            {
                if (mem.ReadByte(appStart + i) != expectedValue[i])
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Not implemented yet
        /// </summary>
        public void Reset()
        {
        }

        /// <summary>
        /// Sends the Go command byte alone and reports whether it was acknowledged; the message is
        /// logged at Error level, so it is always forwarded.
        /// </summary>
        public async Task<bool> StartApplicationAsync()
        {
            Logger.Error("Trying to start application...");
            return await SendMessageAndWaitAck(new byte[] { (byte)MessageID.Go });
        }

        /// <summary>
        /// Command codes and the two reply bytes; replies are only compared against Ack, so any
        /// other byte, not just NAck, counts as a failure.
        /// </summary>
        private enum MessageID : byte
        {
            GetVersion = 0x00,
            GetVersionAndProtection = 0x01,
            GetID = 0x02,
            ReadMemory = 0x11,
            Go = 0x21,
            WriteMemory = 0x31,
            Erase = 0x43,
            ExtendedErase = 0x44,
            WriteProtect = 0x63,
            WriteUnprotect = 0x73,
            ReadoutProtect = 0x82,
            ReadoutUnprotect = 0x92,
            Ack = 0x79,
            NAck = 0x1F
        }

        /// <summary>
        /// Set only after a successful GetID exchange; otherwise keeps its previous value.
        /// </summary>
        public int DeviceId { get; private set; }
        public string Version { get; private set; }

        /// <summary>
        /// On success sets DeviceId, Version and a new MemoryMap of 256 pages of 0x800 bytes
        /// starting at the bootloader address, covering 0x8000000 to 0x807FFFF.
        /// </summary>
        public async Task<bool> ReadVersionAndDeviceId()
        {
            bool result = false;

            // A fixed two-byte sequence is sent raw first; its reply is discarded and does not
            // affect the result.
            await ComManager.SendAndReceiveBytesRaw(new byte[] {(byte) 0x00, (byte) 0xFF}, 20, true, TimeSpan.Zero, TimeSpan.FromMilliseconds(150), true, LockKey);
            // Five bytes are read, and the overload returns the full reply with the Ack at index
            // 0.
            var res = await SendMessageAndWaitAck(new[] {(byte)MessageID.GetID}, 5);
            var idReply = res.Result;
            if (res.Successful && idReply.Length == 5 && idReply[4] == (byte)MessageID.Ack )
            {
                Logger.Info("Device id read: 0x" + idReply[3].ToString("X") + idReply[2].ToString("X"));
                // Bytes 2 and 3 are combined low byte first, e.g. 0x10 and 0x04 give 0x0410.
                DeviceId = (idReply[2]) | (idReply[3] << 8);
                result = true;
            }
            else if(!res.Successful)
            {
                Logger.Error("Device id read error: [ " + res.ErrorMessage + " ]");
            }
            else
            {
                Logger.Error("Device id read error: wrong response from device");
            }

            if(result)
            {
                res = await SendMessageAndReceiveData(new[] { (byte)MessageID.GetVersion });
                if (res.Successful)
                {
                    // Built from byte 1 of the GetID reply padded to three digits, e.g. 5 gives
                    // "v005"; the data returned by the GetVersion exchange is not used.
                    Version = $"OBE50 STM32 Bootloader v{idReply[1]:000}";
                    Logger.Info("Bootloader version: '" + Version + "'");
                }
                // The map below is created only when both exchanges succeeded, so a failed read
                // leaves any earlier MemoryMap in place.
                result = res.Successful;
                if (!res.Successful)
                {
                    Logger.Error("Error while reding version: [ " + res.ErrorMessage + " ]");
                }
                //configure the memory map
                if (result)
                {
                    //bootloader
                    MemoryMap = new MemoryMap(BootloaderAddress, 256, 0x800);
                }
            }



            return result;
        }
#endregion

        #region Write section

        /// <summary>
        /// Three acknowledged steps: the Erase command, the page count minus one, then the page
        /// index bytes. Example: pages 3 and 4 send count byte 1, then [3, 4] with checksum
        /// 0xFF^3^4 = 0xF8. Indexes are cut to one byte, and an empty sequence sends 0xFF as the
        /// count.
        /// </summary>
        public async Task<bool> ErasePageAsync(IEnumerable<int> pagesIndexes)
        {
            //pages indexes it is in byte format
            var pagesIndexesBytes = pagesIndexes.Select(i => (byte)i).ToArray();

            // Each later step runs only if the previous one was acknowledged, so the first failure
            // ends the exchange.
            var result = await SendMessageAndWaitAck(new byte[] { (byte)MessageID.Erase });

            if (result)
            {
                result = await SendMessageAndWaitAck(new byte[] { (byte)(pagesIndexesBytes.Length - 1) });
            }

            if (result)
            {
                // With at least two indexes the framed packet exceeds two bytes and takes the
                // split path with the 10 second wait for Ack.
                result = await SendMessageAndWaitAck(pagesIndexesBytes);
            }

            return result;
        }

        /// <summary>
        /// Failures are only logged; the method returns nothing, so callers learn the outcome
        /// through OnNewMessage.
        /// </summary>
        public async Task UploadHexFileAsync(string filePath)
        {
            // Cleared at the start, so a stop requested before this call has no effect on it.
            StopCurrentOperationRequest = false;

            try
            {
                try
                {
                    //configure transaction support
                    LockKey = await ComManager.StartTransaction();

                    //make sure the bootloader protocol manager is talking with
                    //with the running firmare
                    await ComManager.SendAndReceiveBytesRaw(new byte[] { (byte)0x00, (byte)0xFF }, 20, true, TimeSpan.Zero, TimeSpan.FromMilliseconds(150), true, LockKey);

                    //let's try to read the device to see if it is in bootloader area
                    var success = await ReadVersionAndDeviceId();

                    // Fallback: reconnect over LIN, set the manager address, wait, ask the running
                    // firmware to start the bootloader, then reconnect in bootloader mode and
                    // identify again.
                    if (!success)
                    {
                        Logger.Info("Unable to read ID...trying to start bootloader.");
                        if (ComManager.Connected)
                        {
                            ComManager.Disconnect();
                        }

                        ComManager.ConnectLinBus(ComPort);
                        ComManager.Address = 0x41;
                        await TaskEx.Delay(1000);

                        await ComManager.BootloaderStart(LockKey);

                        ComManager.Disconnect();
                        // Reconnects the same port in bootloader mode; the delay that follows
                        // gives the device time before the second identify.
                        ComManager.ConnectSTBoot(this.ComPort);

                        await TaskEx.Delay(500);

                        //then read the bootloader info again...this time it must succeed
                        success = await ReadVersionAndDeviceId();

                        if (!success)
                        {
                            Logger.Info("Operation failed, terminating...");
                        }
                    }

                    MemoryMap bootMem = null;
                    if (success)
                    {
                        Logger.Info($"Loading hex file {filePath}");
                        //now read the .hex file ----------------------------------------------------------
                        bootMem = new MemoryMap(MemoryMap.BaseAddress, MemoryMap.Pages.Count, MemoryMap.PageSize);
                        // The copy uses the geometry read from the device, so its pages match
                        // those addressed by ErasePageAsync and WriteMemoryAsync.
                        bootMem.LoadHexFile(filePath);
                        if (bootMem.PagesErased.Any(p => IsRangeOverlappingBootloaderArea(p.BaseAddress, p.Size)))
                        {
                            success = false;
                            Logger.Error("Error: The hex file is overlapping bootloader memory area, terminating operation....");
                        }
                    }

                    // bootMem is non-null here because success implies the file was loaded above.
                    if (success && !StopCurrentOperationRequest)
                    {
                        Logger.Info($"Start wrinting {bootMem.PagesErased.Count} memory pages.");
                        var successfulPages = 0;

                        // The first page of PagesErased is erased on its own before the main
                        // loops; the loops below erase it again and write it last, since they run
                        // in reverse order.
                        Logger.Info("   Erasing first page to force booloader start on next reset");
                        // Its result feeds success, so a failure here makes both loops skip every
                        // page.
                        success = await ErasePageAsync(new[] { bootMem.PagesErased.First().Index });
                        if (!success)
                        {
                            Logger.Info("   Page erase failed, terminating procedure....");
                        }

                        //erase all pages -----------------------------------------------------------
                        foreach (var page in bootMem.PagesErased.ToArray().Reverse())
                        {
                            //leave for last page for LIN messages
                            if (success && !StopCurrentOperationRequest)
                            {
                                // Up to 10 attempts per page with a 2 second pause after each
                                // failure except the tenth; a page still failing leaves success
                                // false and later pages are skipped.
                                int i = 0;
                                do
                                {
                                    i++;
                                    Logger.Info($"   Erasing page {page.Index} - 0x{page.BaseAddress:X8} -> 0x{(page.BaseAddress + page.Size):X8}");
                                    EraseStopwatch.Start();
                                    success = await (ErasePageAsync(new[] { page.Index }));
                                    EraseStopwatch.Stop();

                                    if (!success)
                                    {
                                        if (i < 10)
                                        {
                                            Logger.Info(string.Format("   Page erase failed, try #{0}....", i));
                                            await TaskEx.Delay(2000);
                                        }
                                        else
                                        {
                                            Logger.Info("   Page erase failed, terminating procedure....");
                                        }
                                    }
                                } while (!success && i < 10);
                            }

                            // Runs for every page, including skipped ones.
                            await TaskEx.Delay(10);
                        }


                        //write all pages -----------------------------------------------------------
                        foreach (var page in bootMem.PagesErased.ToArray().Reverse())
                        {
                            // The log line is written before the check below, so skipped pages are
                            // still listed as being written.
                            await TaskEx.Delay(10);
                            Logger.Info($"   Writing page {page.Index} - 0x{page.BaseAddress:X8} -> 0x{(page.BaseAddress + page.Size):X8}");
                                
                            // Non-short-circuit OR; both operands are plain reads, so the result
                            // equals the short-circuit form.
                            if (!success | StopCurrentOperationRequest)
                            {
                                continue;
                            }

                            // Still null when the loop condition first runs; the increment reads
                            // Count only after the body has assigned it.
                            List<byte> dataToSend = null;
                            // The loop advances by the chunk just sent and stops after a chunk
                            // that failed all retries. Example: a 0x800-byte page takes 16 chunks
                            // of 128 bytes.
                            for (int address = page.BaseAddress; address < (page.BaseAddress + page.Size) & success; address += dataToSend.Count)
                            {
                                // The last chunk is shortened to what remains, e.g. a 300-byte
                                // page sends 128, 128 and 44 bytes.
                                int byteToSend = Math.Min(128, page.BaseAddress + page.Size - address);
                                dataToSend = new List<byte>(byteToSend);

                                for (int i = 0; i < byteToSend; i++)
                                {
                                    dataToSend.Add(page.ReadByte(address + i));
                                }

                                // Same retry rule as erasing: 10 attempts, 2 seconds apart.
                                int tryCount = 0;
                                do
                                {
                                    tryCount++;
                                    WriteStopwatch.Start();
                                    success = await (WriteMemoryAsync(address, dataToSend.ToArray()));
                                    WriteStopwatch.Stop();

                                    if (!success)
                                    {
                                        if (tryCount < 10)
                                        {
                                            Logger.Info(string.Format("   Write memory failed, try #{0}....", tryCount));
                                            await TaskEx.Delay(2000);
                                        }
                                        else
                                        {
                                            Logger.Info("   Write memory failed, terminating procedure....");
                                        }
                                    }
                                } while (!success && tryCount < 10);

                                await TaskEx.Delay(10);
                            }

                            // successfulPages is only incremented here and not reported.
                            if (success)
                            {
                                successfulPages++;
                            }
                            else
                            {
                                Logger.Info($"   Operation failed, terminating procedure...");
                            }
                        }


                        if (success)
                        {
                            Logger.Info("Operation completed.");
                        }
                    }
                }
                catch (Exception exc)
                {
                    // Exceptions are logged at Info level and not rethrown.
                    Logger.Info($"Error during Hex file upload: {exc.Message}");
                }
            }
            finally
            {
                // Runs even when an exception occurred, so the transaction is always ended with
                // the current LockKey.
                ComManager.EndTransaction(LockKey);
            }
        }

        /// <summary>
        /// Only sets a flag; an erase or write exchange already in progress finishes, and the
        /// upload stops before the next page or retry cycle.
        /// </summary>
        public void StopCurrentOperation()
        {
            StopCurrentOperationRequest = true;
        }

        /// <summary>
        /// volatile so that a request from another thread is seen by the upload loops.
        /// </summary>
        private volatile bool StopCurrentOperationRequest;

        public MemoryMap MemoryMap { get; private set; }

        /// <summary>
        /// Erases only pages lying wholly inside [startAddress, startAddress + length), one command
        /// per page, ignoring each result. Example: start 0x8010000 with length 0x1400 erases the
        /// pages at 0x8010000 and 0x8010800; the page at 0x8011000 ends at 0x80117FF, past
        /// 0x8011400, so it is kept.
        /// </summary>
        public async Task EraseRange(int startAddress, int length)
        {
            // Erase all the pages lying entirely within the selected range
            try
            {
                var lastAddress = startAddress + length - 1;
                Logger.Error($"Erasing pages containing range: 0x{startAddress:X} - 0x{lastAddress:X}.");
                // The request is refused if any byte of it lies in the bootloader area.
                if (IsRangeOverlappingBootloaderArea(startAddress, length))
                {
                    Logger.Error("  Error: the operation would overwrite bootloader area, terminating...");
                }
                else if (MemoryMap != null)
                {
                    // The page must both start and end inside the range; partly covered pages at
                    // either end are left untouched.
                    foreach (var memoryPage in MemoryMap.Pages.Where(p => p.BaseAddress >= startAddress && p.BaseAddress < (startAddress + length) && (p.BaseAddress + p.Size - 1) >= startAddress && (p.BaseAddress + p.Size - 1) < (startAddress + length)))
                    {
                        await ErasePageAsync(new[] { memoryPage.Index });
                    }
                }
                else
                {
                    Logger.Error("  Error: unknown bootloader, please click 'ReadId' first, terminating...");
                }
            }
            catch (Exception exc)
            {
                Logger.Error("  Error in EraseRange(...): " + exc.Message + " ");
            }
        }


        #endregion

        #region Private Functions

        /// <summary>
        /// Appends one checksum byte: 0xFF XORed with every message byte. Example: Go 0x21 gives
        /// [0x21, 0xDE]; address bytes 08 00 90 00 give checksum 0xFF^0x98 = 0x67.
        /// </summary>
        private byte[] CreatePacket(byte[] array)
        {
            byte checkSum = 0xFF;

            for (int i = 0; i < array.Length; i++)
            {
                checkSum ^= array[i];
            }

            var packetToSend = new byte[array.Length + 1];
            array.CopyTo(packetToSend, 0);
            packetToSend[packetToSend.Length - 1] = checkSum;
            return packetToSend;
        }

        /// <summary>
        /// Returns true only when the single reply byte equals Ack; failures are logged, not
        /// thrown.
        /// </summary>
        private async Task<bool> SendMessageAndWaitAck(byte[] message)
        {
            var success = false;
            var packetToSend = CreatePacket(message);

            // Packets longer than two bytes are sent in two parts: the first two bytes with no
            // reply expected, then the rest with a 10 second wait for the Ack.
            if (packetToSend.Length > 2)
            {
                // Its result is not checked; only the reply to the second part decides success.
                await ComManager.SendAndReceiveBytesRaw(packetToSend.Take(2).ToArray(), 0, true, TimeSpan.Zero, Timeout, false, LockKey);
                var res = await ComManager.SendAndReceiveBytesRaw(packetToSend.Skip(2).ToArray(), 1, true, TimeSpan.Zero, TimeSpan.FromMilliseconds(10000), false, LockKey);

                if (res.Successful)
                {
                    if (res.Result[0] == (byte)MessageID.Ack)
                    {
                        success = true;
                    }
                    else
                    {
                        Logger.Error("Error while sending a message: received NAck reply(4)");
                    }
                }
                else
                {
                    Logger.Error("Error while sending a message: " + res.ErrorMessage);
                }
            }
            else
            {
                // One-byte messages plus checksum go as a single packet with the default 500 ms
                // timeout.
                var res = await ComManager.SendAndReceiveBytesRaw(packetToSend, 1, true, TimeSpan.Zero, Timeout, false, LockKey);

                if (res.Successful)
                {
                    if (res.Result[0] == (byte)MessageID.Ack)
                    {
                        success = true;
                    }
                    else
                    {
                        Logger.Error("Error while sending a message: received NAck reply(4)");
                    }
                }
                else
                {
                    Logger.Error("Error while sending a message: " + res.ErrorMessage);
                }
            }
            return success;
        }

        /// <summary>
        /// Unlike the bool overload, the packet is never split and the whole rxLength-byte reply,
        /// starting with the Ack, is returned on success.
        /// </summary>
        private async Task<ComResult<byte[]>> SendMessageAndWaitAck(byte[] message, int rxLength)
        {
            var success = false;
            var packetToSend = CreatePacket(message);

            var res = await ComManager.SendAndReceiveBytesRaw(packetToSend, rxLength, true, TimeSpan.Zero, Timeout, false, LockKey);
            var errorMessage = "";
            if (res.Successful)
            {
                if (res.Result[0] == (byte)MessageID.Ack)
                {
                    success = true;
                }
                else
                {
                    errorMessage = "Error while sending a message: received NAck reply(3)";
                }
            }
            else
            {
                errorMessage = "Error while sending a message: " + res.ErrorMessage;
            }

            if (success)
            {
                return ComResult<byte[]>.FromResult(res.Result);
            }
            else
            {
                return ComResult<byte[]>.FromError(errorMessage);
            }
        }

        /// <summary>
        /// Two-stage read: Ack plus a count byte, then count bytes whose last one must be Ack.
        /// Example: count 4 gives dataLength 3; four bytes are read and the first three returned.
        /// </summary>
        private async Task<ComResult<byte[]>> SendMessageAndReceiveData(byte[] message)
        {
            var success = false;
            byte[] resultData = null;

            var packetToSend = CreatePacket(message);
            var dataLength = 0;
            var res = await ComManager.SendAndReceiveBytesRaw(packetToSend, 2, true, TimeSpan.Zero, Timeout, false, LockKey);
            var errorMessage = "";
            if (res.Successful)
            {
                if (res.Result[0] == (byte)MessageID.Ack)
                {
                    // The count byte is one more than the data length, as the second read expects
                    // dataLength data bytes plus the trailing Ack.
                    dataLength = res.Result[1] - 1;
                    success = true;
                }
                else
                {
                    errorMessage = "Error while sending a message: received NAck reply(1)";
                }
            }
            else
            {
                errorMessage = "Error while sending a message: " + res.ErrorMessage;
            }

            if (success)
            {
                // An empty send: this call only collects the remaining bytes of the reply.
                var resData = await ComManager.SendAndReceiveBytesRaw(new byte[0], dataLength + 1, true, TimeSpan.Zero, Timeout, false, LockKey);
                if (resData.Successful)
                {
                    if (resData.Result[dataLength] == (byte)MessageID.Ack)
                    {
                        resultData = resData.Result.Take(dataLength).ToArray();
                        success = true;
                    }
                    else
                    {
                        errorMessage = "Error while sending a message: received NAck reply(2)";
                    }
                }
                else
                {
                    errorMessage = "Error while receiving msg data: " + resData.ErrorMessage;
                }

            }

            // The outcome is decided by resultData, not success, since success stays true when
            // only the second stage fails.
            if (resultData != null)
            {
                return ComResult<byte[]>.FromResult(resultData);
            }
            else
            {
                return ComResult<byte[]>.FromError(errorMessage);
            }
        }


        /// <summary>
        /// Three acknowledged exchanges: WriteMemory command, address, then length-prefixed data;
        /// the address and data packets take the split-send path.
        /// </summary>
        private async Task<bool> WriteMemoryAsync(int address, byte[] dataToSend)
        {
            bool success = await (SendMessageAndWaitAck(new[] { (byte)MessageID.WriteMemory }));

            if (success)
            {
                // Most significant byte first, e.g. 0x08009000 becomes 08 00 90 00.
                var addressByte = new[] { (byte)(address >> 24), (byte)(address >> 16), (byte)(address >> 8), (byte)(address) };
                success = await SendMessageAndWaitAck(addressByte);
            }

            if (success)
            {
                byte[] buffer = new byte[dataToSend.Length + 2];
                var index = 0;
                // The length prefix fills the first two buffer bytes and advances index, so the
                // data is copied right after it.
                Extensions.WriteInt16(buffer, (short)dataToSend.Length, ref index);
                dataToSend.CopyTo(buffer, index);

                success = await SendMessageAndWaitAck(buffer);
            }

            return success;
        }

        /// <summary>
        /// Default wait for replies, except the 10 second wait on the second half of split packets
        /// and the 150 ms wait on the initial two-byte sequence.
        /// </summary>
        private TimeSpan Timeout = TimeSpan.FromMilliseconds(500);
        private string ComPort;
        /// <summary>
        /// static, so the callback target is registered once for all instances in the process.
        /// </summary>
        private static bool LogmanagerConfigured;
        #endregion
    }
}
