/*
 * Drives a LIN adapter over a serial port. It opens and closes the port, and uses the RTS/DTR
 * lines to route the link either to the UART or to the monitor. It writes LIN frames or raw bytes
 * and reads back either raw bytes or parsed frames. Outgoing data passes through SendBytesAsync,
 * and a send can optionally read back its own bytes as a transmit echo. Incoming bytes are pulled
 * by ReadSerialAsync and fed to the nested MessageSegmenter, which queues complete frames for the
 * current device address. Send and receive calls return an error result unless the port is open.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO.Ports;
using System.Linq;
using System.Threading.Tasks;
namespace IxdeDex.Communication.LINBus
{
    public class LinPc_Manager
    {
        /// <summary>
        /// Null until Connect or the internal constructor supplies a port; Connect replaces it with
        /// a new port each time.
        /// </summary>
        private SerialPort Serial;
        /// <summary>
        /// Created together with the port, so each new connection starts with an empty receive
        /// buffer and the default device address.
        /// </summary>
        private MessageSegmenter Segmenter;
        private ILogger Logger { get; set; }
        // Properties
        public string[] PortsAvailable { get { return SerialPort.GetPortNames(); } }

        public bool Connected { get { return Serial != null && Serial.IsOpen; } }
        private bool invertPinFLogic;
        /// <summary>
        /// The setter flips both lines instead of setting them from the value, so the current
        /// routing is kept under the new polarity. For example, routed to UART with false, RTS/DTR
        /// are false; setting true flips them to true, which is what ForwardUart would set under
        /// true.
        /// </summary>
        public bool InvertPinFLogic
        {
            get { return invertPinFLogic; }
            set
            {
                if (value != invertPinFLogic)   // cambio el estado
                {
                    invertPinFLogic = value;
                    if (Serial != null)
                    {
                        Serial.RtsEnable = !Serial.RtsEnable;
                        Serial.DtrEnable = !Serial.DtrEnable;
                    }
                }
            }
        }
        /// <summary>
        /// Cleared at the start of any send that checks the echo, and set true only when the echoed
        /// bytes match. While it stays true, SendBytesAsync also reads back and drops the echo of
        /// later writes.
        /// </summary>
        public bool TxEcho { get; private set; }
        private Stopwatch LastSendSw = new Stopwatch();  // util para validar que recibo el TxEcho dentro de cierto tiempo
        /// <summary>
        /// Scratch target for ClearBuffers; whatever is read into it is ignored.
        /// </summary>
        private byte[] dummyRxBuff = new byte[10000];

        /// <summary>
        /// Leaves the port and segmenter null, so Connect must run before any send or receive.
        /// </summary>
        public LinPc_Manager(ILogger logger)
        {
            LastSendSw.Restart();
            this.Logger = logger;
        }

        /// <summary>
        /// Internal usage, very useful for testing.
        /// </summary>
        /// <param name="port"></param>
        internal LinPc_Manager(SerialPort port)
        {
            // No logger is set here, so the null-conditional logging calls are skipped.
            LastSendSw.Restart();
            Serial = port;
            Segmenter = new MessageSegmenter(Serial);
        }

        /// <summary>
        /// Both lines equal InvertPinFLogic for UART routing, and its negation for monitor routing;
        /// with no port, both methods do nothing.
        /// </summary>
        public void ForwardUart()
        {
            if (Serial != null)
            {
                Serial.RtsEnable = InvertPinFLogic;
                Serial.DtrEnable = InvertPinFLogic;
            }
            
        }
        public void ForwardMonitor()
        {
            if (Serial != null)
            {
                Serial.RtsEnable = !InvertPinFLogic;
                Serial.DtrEnable = !InvertPinFLogic;
            }
        }

        /// <summary>
        /// Reopens the existing port object with its previous settings and keeps the segmenter and
        /// its buffered data. It does not reapply UART routing, and exceptions from Open are not
        /// caught here.
        /// </summary>
        public ComResult ConnectRecover()
        {
            if (Serial != null)
            {
                Serial.Open();
                return ComResult.SuccessfulOp;
            }
            else
            {
                return ComResult.FromError("Serial port has not been initialized.");
            }
        }

        /// <summary>
        /// An open port throws rather than returning an error. Any other failure while disposing
        /// the old port is ignored, and failures while opening become an error result.
        /// </summary>
        public ComResult Connect(string port, int baud, int dataBits, Parity parity= Parity.None, StopBits stopBits = StopBits.One)
        {
            // ya esta conectado!
            if (Connected)
                throw new InvalidOperationException("AlreadyConnected");

            try
            {
                try
                {
                    if (Serial != null)
                        Serial.Dispose();
                }
                catch
                {
                }
                // SerialPort's constructor takes parity before data bits, the reverse of this
                // method's parameter order.
                Serial = new SerialPort(port, baud, parity,  dataBits, stopBits);
                // buffer de TX y RX, habia muchos errores de buffer overload, asi que se fija en 4096
                Serial.ReadBufferSize = 4096;
                Serial.WriteBufferSize = 4096;
                Serial.Open();
                // Routing to the UART happens only after Open, since ForwardUart sets lines on the
                // live port.
                ForwardUart();
                Segmenter = new MessageSegmenter(Serial);
                return ComResult.SuccessfulResult();
            }
            catch (Exception ex)
            {
                return ComResult.FromError("Unable to open serial port: " + ex.Message);
            }
        }

        /// <summary>
        /// Routes back to the monitor first; the finally block still closes the port if that
        /// throws. The port object is kept, so ConnectRecover can reopen it.
        /// </summary>
        public ComResult Disconnect()
        {

            try { ForwardMonitor(); }
            // cerrar el puerto serial
            finally { Serial.Close(); }
            return ComResult.SuccessfulResult();
        }

        /// <summary>
        /// Setting the segmenter address makes later receives accept only frames from this address.
        /// When the echo does not match, the bytes read in its place go into the segmenter, so a
        /// reply that arrived early is not lost.
        /// </summary>
        public async Task<ComResult> SendMessageAsync(byte addres, byte[] body, TimeSpan timeOut, bool checkTxEcho)
        {
            ComResult res = null;
            if (!Connected)
                return ComResult.FromError("Currently not connected.");

            try
            {
                if (checkTxEcho)
                    this.TxEcho = false;


                var message = new LINFrame(addres, body);
                byte[] frameAsBytes = message.GetBytes();
                Segmenter.DeviceAddress = addres;

                await SendBytesAsync(frameAsBytes, 0, frameAsBytes.Length);
                // The success result is set right after the write. A later failure in logging or
                // echo reading keeps it, because the catch only fills an empty result.
                res = ComResult.SuccessfulResult();

                // log en la GUI
                Logger?.LogLinFrameSent(message);

                if (checkTxEcho)
                {
                    byte[] rx = await SendAndCheckTxEcho(frameAsBytes);
                    if (!TxEcho)
                        Segmenter.AppendBytes(rx, rx.Length);
                }
            }
            catch (Exception ex)
            {
                if (res == null)
                    res = ComResult.FromError("Error while sending LIN frame: " + ex.Message);
            }
            return res;
        }
        /// <summary>
        /// Unlike SendMessageAsync, the echo bytes are always discarded, and any exception, even
        /// after a successful write, becomes an error result.
        /// </summary>
        public async Task<ComResult> SendBytes(byte[] rawData, TimeSpan timeout, bool checkTxEcho)
        {
            ComResult res = null;
            if (!Connected)
                return ComResult.FromError("Currently not connected.");

            try
            {
                if (checkTxEcho)
                    TxEcho = false;

                await SendBytesAsync(rawData, 0, rawData.Length);
                res = ComResult.SuccessfulResult();

                // log en la GUI
                Logger?.LogSerialMessageSent(rawData);

                if (checkTxEcho)
                {
                    await SendAndCheckTxEcho(rawData);
                }
            }
            catch (Exception ex)
            {
                res = ComResult.FromError("Error while sending raw bytes: " + ex.Message);
            }
            return res;
        }
        /// <summary>
        /// Reads whatever the port delivers into the segmenter until a frame is queued or the time
        /// is up. If none is queued, ReadOneAsync throws and the catch turns that into an error
        /// result. A serial read timeout also arrives as an exception here.
        /// </summary>
        public async Task<ComResult<LINFrame>> ReceiveOneAsync(TimeSpan timeout)
        {
            if (!Connected)
                return ComResult<LINFrame>.FromError("Currently not connected.");

            try
            {
                var RxBuff = new byte[1000];

                var sw = Stopwatch.StartNew();
                // The stopwatch only limits the loop. Each read can itself block for up to the
                // whole timeout, so the total wait can approach twice the timeout.
                while (!Segmenter.MessageAvailable() && sw.Elapsed < timeout)
                {
                     var DataCount = await ReadSerialAsync(RxBuff, 0, RxBuff.Length, timeout, false);
                    Segmenter.AppendBytes(RxBuff, DataCount);
                }

                var res = await Segmenter.ReadOneAsync(timeout);

                // log en la GUI
                Logger?.LogLinFrameReceived(res);
                return ComResult<LINFrame>.FromResult(res);
            }
            catch (Exception ex)
            {
                return ComResult<LINFrame>.FromError("Error while reading from UART: " + ex.Message);
            }
        }
        /// <summary>
        /// With fullbuffer false this returns after the first read; with true it keeps reading
        /// until maxBytes arrive. The result is trimmed to the bytes actually received.
        /// </summary>
        public async Task<ComResult<byte[]>> ReceiveBytes(int maxBytes,bool fullbuffer, TimeSpan timeout)
        {
            if (!Connected)
                return ComResult<byte[]>.FromError("Currently not connected.");

            try
            {
                var buffer = new byte[maxBytes];

                var result = await ReadSerialAsync(buffer,0, maxBytes,timeout,fullbuffer);

                return ComResult<byte[]>.FromResult(buffer.Take(result).ToArray());
            }
            catch (Exception ex)
            {
                return ComResult<byte[]>.FromError("Error while reading from UART: " + ex.Message);
            }
        }

#pragma warning disable 1998
        public async Task ClearBuffers(int delayMs = 5)
        {
            if (Serial != null && Serial.IsOpen)
            {
                try
                {
                    // This short timeout stays set afterwards, but every read path in this class
                    // sets its own timeout before reading.
                    Serial.ReadTimeout = delayMs;
                    if (Serial.BytesToRead > 0)
                    {
                        Serial.Read(dummyRxBuff, 0, Serial.BytesToRead);
                    }
                }
                catch (Exception)
                {
                }
                // aca hago un clear brutal
                Serial.DiscardInBuffer();
                Serial.DiscardOutBuffer();
                // The segmenter is reset as well, so a half-received frame from before the clear
                // cannot join with new data.
                Segmenter.ClearBuffers();
            }
        }
#pragma warning restore 1998

        /// <summary>
        /// Reads exactly as many bytes as were sent, with 50 ms allowed per read, and a timeout
        /// simply ends the loop. For example, with an 8-byte frame where 5 bytes arrive, it returns
        /// those 5 and TxEcho stays false.
        /// </summary>
        private async Task<byte[]> SendAndCheckTxEcho(byte[] txBuff)
        {
            var rxBuff = new byte[txBuff.Length];
            int rcvIndex = 0;
            Serial.ReadTimeout = 50;  // valor inicial

            try
            {
                do
                {
                    // The blocking Read runs off the caller's thread; rcvIndex advances by
                    // whatever each call returns.
                    int count = await TaskEx.Run(() => Serial.Read(rxBuff, rcvIndex, rxBuff.Length - rcvIndex));
                    rcvIndex += count;
                } while (rcvIndex < rxBuff.Length);
            }
            catch
            {

            }
            // TxEcho is set only on a byte-for-byte match over the whole buffer.
            if (rxBuff.SequenceEqual(txBuff))
                this.TxEcho = true;
            return rxBuff.Length == rcvIndex ? rxBuff : rxBuff.Take(rcvIndex).ToArray();
        }

        private async Task SendBytesAsync(byte[] txBuff, int offset, int count)
        {
            // A 20-byte send gets 100 + 20 × 2 = 140 ms before the write times out.
            Serial.WriteTimeout = 100 + count * 2;   // timeout de TX en base a la cantidad de datos a enviar
            // porque WriteAsync en realidad no es async y el framework da un mensaje de mentira...
            await Task.Factory.StartNew(() => Serial.Write(txBuff, offset, count));
            // The senders clear TxEcho when checking the echo themselves, so this runs only for a
            // send that is not checking while an earlier echo matched. The echo is then read and
            // dropped.
            if (TxEcho)
            {
                await ReceiveBytes(count, true, TimeSpan.FromMilliseconds(50));
                // no importa lo q pase con el log recibido aca...
            }
            // The stopwatch restarts only after the write and any echo drain have finished.
            LastSendSw.Restart();
        }
        private Task<int> ReadSerialAsync(byte[] rxBuff, TimeSpan timeout, bool fullBuffer)
        {
            return ReadSerialAsync(rxBuff, 0, rxBuff.Length, timeout, fullBuffer);
        }
        private async Task<int> ReadSerialAsync(byte[] rxBuff, int offset, int count, TimeSpan timeout, bool fullbuffer)
        {
            // The timeout applies to each Read call, not to the whole loop.
            Serial.ReadTimeout = (int)timeout.TotalMilliseconds;  // valor inicial

            int rcvIndex = 0;

            // tengo q seguir leyendo hasta q me complete todo el rxBuff
            do
            {
                // SerialPort.Read returns at least one byte or throws TimeoutException. With
                // fullbuffer set and count 10, reads of 4 then 6 return 10.
                int bytesRead = await Task.Factory.StartNew<int>(() => Serial.Read(rxBuff, offset + rcvIndex, count - rcvIndex));
                rcvIndex += bytesRead;
            } while (fullbuffer && rcvIndex < count);

            return rcvIndex;
        }

        /// <summary>
        /// Este objeto es un buffer para los datos recibidos, va sumando bytes y cuando detecta una trama bien recibida la encola en messages read,
        /// para que la puedan leer desde otra instancia a traves de la cola
        /// </summary>
        private class MessageSegmenter
        {
            /// <summary>
            /// Capacity of the receive buffer; it is compacted once scanning passes 7500 bytes.
            /// </summary>
            private const int BuffLen = 30000;
            private const char LIN_HEAD_CHAR = '$';
            private const char LIN_TRAIL_CHAR = '#';

            /// <summary>
            /// Next unscanned position. DataBufferIndex marks the end of valid data, and scanning
            /// never passes it.
            /// </summary>
            private int DataBufferSearchIndex;
            private int DataBufferIndex;

            /// <summary>
            /// Set when a header was found but its frame is still incomplete. It stops the scan and
            /// blocks compaction until more bytes arrive.
            /// </summary>
            private bool MessageForming;

            /// <summary>
            /// The second frame byte must equal this address; SendMessageAsync updates it on every
            /// send.
            /// </summary>
            public byte DeviceAddress { get; set; } = 0x40;

            private SerialPort Serial;

            private byte[] DataBuffer = new byte[BuffLen];
            private Queue<LINFrame> MessagesRead = new Queue<LINFrame>();

            public MessageSegmenter(SerialPort serial)
            {
                this.Serial = serial;
            }

            public bool MessageAvailable()
            {
                lock (MessagesRead)
                {
                    return MessagesRead.Count > 0;
                }
            }

            /// <summary>
            /// Returns an already completed task, and throws when the queue is empty instead of
            /// waiting.
            /// </summary>
            public Task<LINFrame> ReadOneAsync(TimeSpan timeout)
            {
                lock (MessagesRead)
                {
                    if (MessagesRead.Count > 0)
                    {
                        return TaskEx.FromResult(MessagesRead.Dequeue());
                    }
                    else
                        throw new InvalidOperationException("No message read, use MessageAvailable() method to check if any is available.");
                }
            }

            /// <summary>
            /// If the new bytes would run past the 30000-byte buffer, Buffer.BlockCopy throws.
            /// </summary>
            public void AppendBytes(byte[] rxData, int dataLen)
            {
                lock (MessagesRead)
                {
                    Buffer.BlockCopy(rxData, 0, DataBuffer, DataBufferIndex, dataLen);
                    DataBufferIndex += dataLen;
                    GetLINFrames();
                }
            }


            /// <summary>
            /// A frame is '$', the address, a length byte L, and L+3 bytes in all, ending in
            /// 'O','K'. With L = 5, msgLen is 8, and the bytes at offsets 6 and 7 must be 'O' and
            /// 'K'. A wrong trailer advances the scan by one byte to resynchronise.
            /// </summary>
            private void GetLINFrames()
            {
                MessageForming = false;
                while (!MessageForming && (DataBufferSearchIndex + 3) < DataBufferIndex)
                {
                    if (DataBuffer[DataBufferSearchIndex] == LIN_HEAD_CHAR && DataBuffer[DataBufferSearchIndex + 1] == DeviceAddress)
                    {
                        int msgLen = (int)DataBuffer[DataBufferSearchIndex + 2] + 3;
                        // check length
                        if ((DataBufferSearchIndex + msgLen) <= DataBufferIndex)
                        {
                            // check message ends with "OK"
                            if (DataBuffer[DataBufferSearchIndex + msgLen - 2] == 'O' && DataBuffer[DataBufferSearchIndex + msgLen - 1] == 'K')
                            {

                                // Taking this lock again on the same thread is allowed, because
                                // Monitor locks are reentrant.
                                lock (MessagesRead)
                                {
                                    MessagesRead.Enqueue(new LINFrame(this.DataBuffer, this.DataBufferSearchIndex));
                                }
                                DataBufferSearchIndex += msgLen;
                            }
                            else
                                DataBufferSearchIndex++;

                        }
                        else
                            MessageForming = true;
                    }
                    else
                        DataBufferSearchIndex++;
                }

                // Remove data from message buffer.
                if (!MessageForming && DataBufferSearchIndex > 7500)
                {
                    // With the scan at 8000 and the data end at 8010, the 10 unscanned bytes move
                    // into a fresh buffer, and the indexes become 0 and 10.
                    var newBuffer = new byte[this.DataBuffer.Length];
                    var newIndex = this.DataBufferIndex - this.DataBufferSearchIndex;

                    Array.Copy(this.DataBuffer, this.DataBufferSearchIndex, newBuffer, 0, this.DataBufferIndex - this.DataBufferSearchIndex);
                    this.DataBuffer = newBuffer;

                    this.DataBufferSearchIndex = 0;
                    this.DataBufferIndex = newIndex;
                }
            }

            /// <summary>
            /// Only the indexes are reset, without locking; old bytes stay in the buffer but are
            /// overwritten by the next append.
            /// </summary>
            internal void ClearBuffers()
            {
                MessagesRead.Clear();
                DataBufferIndex = 0;
                DataBufferSearchIndex = 0;
            }
        }
    }
}
