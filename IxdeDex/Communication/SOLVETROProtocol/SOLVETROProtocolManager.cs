/*
 * Runs request and reply exchanges with a board over a serial channel (LinPc_Manager). Each public
 * call builds a SOLVETROMessage, sends its bytes to Address, and reads back frames that
 * ConfigMessageSerializer turns into typed messages. Nearly every exchange runs inside
 * StartOperation, which lets one operation at a time use the channel through a one-permit
 * semaphore, waits out any cooldown an earlier write set, reconnects a dropped channel and drops
 * stale input first. StartTransaction takes that permit for one caller and returns a key; calls
 * that pass the key skip the semaphore and the buffer clearing until EndTransaction releases it.
 * Failures and caught exceptions come back as error ComResult values.
 */
using System;
using System.Collections.Generic;
using System.IO.Ports;
using System.Threading.Tasks;
using IxdeDex.Communication.LINBus;
using System.Diagnostics;
using System.Linq;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SOLVETROProtocolManager
    {
        /// <summary>
        /// Shared parser for every received frame; MessageIdExtend and HeaderNameLen below read and
        /// write its settings, so changing them changes how later replies are parsed.
        /// </summary>
        ConfigMessageSerializer ConfigMessageSerializer = new ConfigMessageSerializer();
        /// <summary>
        /// One permit: only one StartOperation body or one open transaction holds it at a time. An
        /// operation that called another public wrapped method would wait on the permit it already
        /// holds, which is why the multi-step operations call the private Internal methods and
        /// ReceiveOneAsync directly.
        /// </summary>
        AsyncSemaphore Semaphore = new AsyncSemaphore(1, 1);


        public ILogger Logger { get; set; } 

        /// <summary>
        /// Target address for every frame sent through SendMessageAsync and
        /// SendAndReceiveLINMessage.
        /// </summary>
        public byte Address { get; set; } = 0x40;
        /// <summary>
        /// Used as the send timeout of every SendMessageAsync call.
        /// </summary>
        public TimeSpan SendTimeout { get; private set; } = TimeSpan.FromMilliseconds(1000);

        public LinPc_Manager Channel { get; private set; }


        public string[] PortsAvailable => Channel.PortsAvailable;
        public bool Connected => Channel.Connected;

        /// <summary>
        /// Leaves Logger null, so the Logger?. calls skip logging until a logger is assigned.
        /// </summary>
        internal SOLVETROProtocolManager(SerialPort port)
        {
            Channel = new LinPc_Manager(port);
        }

        /// <summary>
        /// Also passed into GetParamsTableMessage by GetParamsTableAsync, so it shapes both the
        /// request and the parsing of replies.
        /// </summary>
        public int MessageIdExtend { get => ConfigMessageSerializer.MessageIdEtend; set => ConfigMessageSerializer.MessageIdEtend = value; }

        public int HeaderNameLen
        {
            get => ConfigMessageSerializer.HeaderNameLen;
            set => ConfigMessageSerializer.HeaderNameLen = value;
        }


        public SOLVETROProtocolManager(ILogger logger)
        {
            Logger = logger;
            Channel = new LinPc_Manager(Logger);
        }

        public ComResult Disconnect()
        {
            // The channel switches the lines to the monitor and closes the port, even when the lines
            // cannot be set (a lost adapter), so it can be opened again.
            Channel.Disconnect();
            return ComResult.SuccessfulResult();
        }

        /// <summary>
        /// Same port settings as ConnectSTBoot: 19200 baud, 8 data bits, no parity, one stop bit.
        /// </summary>
        public ComResult ConnectLinBus(string port)
        {
            return Channel.Connect(port, 19200, 8, Parity.None, StopBits.One);
        }

        public ComResult ConnectSTBoot(string port)
        {
            return Channel.Connect(port, 19200, 8, Parity.None, StopBits.One);
        }

        public ComResult ConnectUart(string port, int baud, int dataBits, Parity parity = Parity.None, StopBits stopBits = StopBits.One)
        {
            return Channel.Connect(port, baud, dataBits, parity, stopBits);
        }

        /// <summary>
        /// This is the only request sent with the transmit echo check on. The single reply must
        /// arrive within MediumDelay and be a FwVersionMessage. A reply of any other type becomes
        /// an error built from that receive result.
        /// </summary>
        private async Task<ComResult<string>> GetFwVersionInternal()
        {
            try
            {
                var messageToSend = new GetFwVersionMessage();

                var sendResult = await SendMessageAsync(messageToSend, true);
                if (sendResult.Successful)
                {
                    var res = await ReceiveOneAsync<SOLVETROMessage>(MediumDelay);

                    if (res.Successful && res.Result is FwVersionMessage fwMessage) return ComResult<string>.FromResult(fwMessage.Version);

                    return ComResult<string>.FromError(res);
                }
                return ComResult<string>.FromError(sendResult);
            }
            catch (Exception ex)
            {
                return ComResult<string>.FromError("Exception during GetFwVersionAsync: " + ex.Message);
            }
        }

        /// <summary>
        /// StartOperation supplies the lock, the cooldown wait and the buffer clearing around the
        /// Internal method.
        /// </summary>
        public Task<ComResult<string>> GetFwVersionAsync() => StartOperation(GetFwVersionInternal);

        /// <summary>
        /// Expects exactly one ConfigTableSignatureMessage within MediumDelay; any other reply type
        /// fails in the typed ReceiveOneAsync.
        /// </summary>
        public Task<ComResult<string>> GetParamsTableSignatureAsync(en_CfgTabID tableId) => StartOperation(async () =>
        {
            try
            {
                var messageToSend = new GetConfigTableSignatureMessage(tableId);

                var sendResult = await SendMessageAsync(messageToSend, false);
                if (sendResult.Successful)
                {
                    var res = await ReceiveOneAsync<ConfigTableSignatureMessage>(MediumDelay);

                    if (res.Successful)
                    {
                        return ComResult<string>.FromResult(res.Result.Signature);
                    }
                    else
                    {
                        return ComResult<string>.FromError(res);
                    }
                }

                return ComResult<string>.FromError(sendResult);
            }
            catch (Exception ex)
            {
                return ComResult<string>.FromError("Exception during GetParamsTableSignatureAsync: " + ex.Message);
            }
        }
            );

        public Task<ComResult<ParamValue[]>> GetParamsValuesAsync(en_CfgTabID tableId) => StartOperation(async () =>
        {
            try
            {
                var messageToSend = new GetParamsValuesMessage(tableId);

                var sendResult = await SendMessageAsync(messageToSend, false);
                if (sendResult.Successful)
                {
                    var readingValues = true;
                    List<ParamValue> paramValues = new List<ParamValue>();
                    ComResult<ParamValue[]> operationResult = null;
                    // Reads one message per pass, each with its own 150 ms limit. The loop stops
                    // on the end marker, on a message of another kind, or on a failed receive,
                    // which includes silence. The number of values has no upper bound.
                    do
                    {
                        var msg = await ReceiveOneAsync(MediumDelay);

                        if (msg.Successful)
                        {
                            switch (msg.Result)
                            {
                                case ParamValueMessage paramValueMessage:
                                    paramValues.Add(paramValueMessage.Info);
                                    break;

                                // ParamValueMessage is tested first, so only a message that is not
                                // a value message is checked for the end type.
                                case var endMessage  when endMessage.MessageType == en_CFG_MsgType.MSG_CFG_PAR_TAB_REPLY_END:
                                    readingValues = false;
                                    break;

                                default:
                                    operationResult = ComResult<ParamValue[]>.FromError( $"Unexpected message {msg.Result.MessageType} during {nameof(GetParamsValuesAsync)}");
                                    break;
                            }
                            
                        }
                        else
                        {
                            operationResult = ComResult<ParamValue[]>.FromError(msg);
                        }
                        
                    }
                    while (readingValues && operationResult==null);

                    // If the end marker comes straight after the request, the result is an empty
                    // array, not an error.
                    if (operationResult == null) operationResult = ComResult<ParamValue[]>.FromResult(paramValues.ToArray());

                    return operationResult;
                }

                return ComResult<ParamValue[]>.FromError(sendResult);
            }
            catch (Exception ex)
            {
                return ComResult<ParamValue[]>.FromError("Exception during GetParamsValuesAsync: " + ex.Message);
            }

        });

        /// <summary>
        /// Exactly one reply is read, and it must be a ParamValueMessage. Unlike the other reads
        /// here, errors pass on only the error text.
        /// </summary>
        public Task<ComResult<ParamValue>> GetParamValue(en_CfgTabID tableId, int paramIndex) => StartOperation(async () =>
        {
            try
            {
                var messageToSend = new GetParamValueMessage(tableId, paramIndex);

                var sendResult = await SendMessageAsync(messageToSend, false);

                if (sendResult.Successful)
                {
                    var res = await ReceiveOneAsync(MediumDelay);

                    if (res.Successful)
                    {
                        if (res.Result is ParamValueMessage paramValedMessage)
                        {
                            return ComResult<ParamValue>.FromResult(paramValedMessage.Info);
                        }
                        else
                        {
                            return ComResult<ParamValue>.FromError($"Unexpected message {res.Result.MessageType} reply after GetParamValue request");
                        }
                    }
                    else
                    {
                        return ComResult<ParamValue>.FromError(res.ErrorMessage);
                    }
                }

                return ComResult<ParamValue>.FromError(sendResult.ErrorMessage);
            }
            catch (Exception ex)
            {
                return ComResult<ParamValue>.FromError("Exception during GetParamValue: " + ex.Message);
            }

        });

        /// <summary>
        /// Sequence: request, one ParamsTableStartMessage giving the row count, that many
        /// ParamsTableRowMessage replies, then a ParamsTableEndMessage. A failure at any step ends
        /// the read with that step's error.
        /// </summary>
        public Task<ComResult<Stc_ParRow[]>> GetParamsTableAsync(en_CfgTabID tableId) => StartOperation(async () =>
        {
            ComResult<Stc_ParRow[]> opResult = null;
            try
            {
                try
                {
                    var messageToSend = new GetParamsTableMessage(MessageIdExtend, tableId);

                    var sendResult = await SendMessageAsync(messageToSend, false);

                    if (sendResult.Successful)
                    {
                        var count = 0;

                        var startIndicationResult = await ReceiveOneAsync<ParamsTableStartMessage>(MediumDelay);

                        if (startIndicationResult.Successful)
                        {
                            count = startIndicationResult.Result.RowsCount;

                            // A count of 0 gives an empty array but still waits for the end
                            // marker. A negative count makes this allocation throw, and the inner
                            // catch turns that into an error result.
                            var res = new Stc_ParRow[count];

                            for (int i = 0; i < count; i++)
                            {
                                var receiveResult = await ReceiveOneAsync<ParamsTableRowMessage>(MediumDelay);

                                if (receiveResult.Successful)
                                {
                                    res[i] = receiveResult.Result.TableRow;
                                    // Each row is tagged with the requested table and numbered by
                                    // arrival order, for example the third row received gets ID 2.
                                    res[i].TabType = tableId;
                                    res[i].ID = i;
                                }
                                else
                                {
                                    opResult = ComResult<Stc_ParRow[]>.FromError(receiveResult);
                                    break;
                                }
                            }
                            if (opResult == null)
                            {
                                // The end marker gets its own 250 ms limit instead of MediumDelay.
                                var endIndicationResult = await ReceiveOneAsync<ParamsTableEndMessage>(TimeSpan.FromMilliseconds(250));
                                if (endIndicationResult.Successful)
                                {
                                    if (res.Length > 0 && res[0].ID < 0)
                                    {
                                        var ind = 0;
                                        foreach (var row in res) row.ID = ind++;
                                    }
                                        opResult = ComResult<Stc_ParRow[]>.FromResult(res);
                                }
                                else
                                {
                                    opResult = ComResult<Stc_ParRow[]>.FromError(endIndicationResult);
                                }
                            }
                            

                        }
                        else
                        {
                            opResult = ComResult<Stc_ParRow[]>.FromError(startIndicationResult);
                        }
                    }
                    else
                    {
                        // Clears the input after a failed send; the finally block then clears once
                        // more before the early return completes.
                        await Channel.ClearBuffers(40);
                        return ComResult<Stc_ParRow[]>.FromError(sendResult);
                    }
                }
                catch (Exception ex)
                {
                    opResult = ComResult<Stc_ParRow[]>.FromError("Exception during GetParamsTableAsync: " + ex.Message);
                }
            }
            finally
            {
                // Runs on every path, including the early return and errors, so bytes left from a
                // partly read table do not reach the next operation.
                await Channel.ClearBuffers(50);
            }
            return opResult;
        });

        #region Manipulation parameters

        /// <summary>
        /// Waits for the permit, so it blocks behind any running operation and behind another open
        /// transaction. It keeps the permit until EndTransaction. The returned key, passed as
        /// lockKey to BootloaderStart, ResetBoard or SendAndReceiveBytesRaw, lets those calls run
        /// without waiting on the permit and without clearing buffers.
        /// </summary>
        public async Task<Guid> StartTransaction()
        {
            await Semaphore.WaitAsync();
            LockKey = Guid.NewGuid();
            return LockKey;
        }

        /// <summary>
        /// A key that does not match is ignored and the permit stays held. A match replaces
        /// LockKey, so the old key no longer bypasses the semaphore, then frees the permit.
        /// </summary>
        public void EndTransaction(Guid key)
        {
            if (key == LockKey)
            {
                LockKey = Guid.NewGuid();
                Semaphore.Release();
            }            
        }

        /// <summary>
        /// Sends a parameter value and expects MSG_CFG_PAR_SET_ACK, or MSG_CFG_PAR_STC_SET_ACK for a struct.
        /// </summary>
        public Task<ComResult> SetParamValueAsync(Stc_ParRow param) => StartOperation(async () =>
        {
            try
            {
                var messageToSend = new SetParamValueMessage(param);

                var sendResult = await SendMessageAsync(messageToSend, false);


                if (sendResult.Successful)
                {
                    // A string parameter with an empty value counts as accepted without any
                    // acknowledgement. The 450 ms read below still takes place, and its outcome is
                    // not needed in that case.
                    var writeAccepted = param.VarType == en_CfgVarType.FRM_VAR_TP_STRING && param.Val_Var_String.Length < 1;


                    var res = await ReceiveOneAsync(TimeSpan.FromMilliseconds(450));

                    writeAccepted = writeAccepted || (res.Successful && res.Result is SetParamValueReplyMessage);

                    if (writeAccepted)
                    {
                        return ComResult.SuccessfulResult();
                    }
                    else
                    {
                        // When the first read did not bring an acknowledgement, one more 50 ms
                        // read catches a reply that arrives late or after another message. The
                        // error text joins both reads' errors.
                        ComResult<SOLVETROMessage> lateReply = await ReceiveOneAsync(TimeSpan.FromMilliseconds(50));
                        writeAccepted = writeAccepted || (lateReply.Successful && lateReply.Result is SetParamValueReplyMessage);
                        if (writeAccepted)
                        {
                            return ComResult.SuccessfulResult();
                        }
                        else
                        {
                            return ComResult.FromError($"SetParamValue failed. {res.ErrorMessage} {lateReply?.ErrorMessage}");
                        }

                    }
                }
                return ComResult.FromError(sendResult);
            }
            catch (Exception ex)
            {
                return ComResult.FromError("Exception during ReceiveOneAsync: " + ex.Message);
            }
            finally
            {
                // Runs after every attempt, success or failure, so the next StartOperation waits
                // at least 20 ms before touching the channel.
                SetCooldown(TimeSpan.FromMilliseconds(20));
            }
        }
        );

        /// <summary>
        /// Succeeds only when the reply within 150 ms is MSG_CFG_UPD_ACK. The 100 ms cooldown is
        /// set after the operation has released the permit, so it delays whichever operation comes
        /// next.
        /// </summary>
        public async Task<ComResult> UpdateAllParRequest()
        {
            var r = await SendAndReceive(en_CFG_MsgType.MSG_CFG_UPD_REQ, en_CFG_MsgType.MSG_CFG_UPD_ACK, (int)MediumDelay.TotalMilliseconds);

            SetCooldown(TimeSpan.FromMilliseconds(100));

            return r;
        }

        #endregion

        #region Monitors

        /// <summary>
        /// Runs outside StartOperation. A null array throws NullReferenceException to the caller
        /// instead of returning an error.
        /// </summary>
        public async Task<ComResult> SetActiveMonitorsAsync(ParamID[] monitorsToSet)
        {
            var ret = ComResult.SuccessfulOp;

            // An empty array sends nothing and reports success.
            if (monitorsToSet.Length > 0)
            {
                var message = new SetMonitorsMessage(monitorsToSet);
                ret = await SendAndReceive(message, en_CFG_MsgType.MSG_MON_PAR_CFG_REPLY, 500);
            }
            return ret;
        }
        #endregion

        #region Traces

        public async Task<ComResult> SetTracesAsync(ParamID[] traces, int sampleTime)
        {
            // sampleTime is narrowed to a short. In the default unchecked context a value such as
            // 40000 wraps to -25536.
            var message = new SetTracesMessage(traces, (short)sampleTime);
            // Uses the default 200 ms wait; any reply other than a NACK counts as success.
            return await SendAndReceive(message);
        }


        /// <summary>
        /// Collects every active trace in chunks. Each buffer starts with a null Id and
        /// samplesCount empty slots. A count of 0 traces returns an empty array without sending
        /// anything, and a negative count throws in Enumerable.Range, which StartOperation reports
        /// as an error.
        /// </summary>
        public Task<ComResult<TraceSamples[]>> GetAllActiveTracesData(int activeTracesCnt, int samplesCount) => StartOperation(async () =>
        {
            ComResult<TraceSamples[]> ret = null;

            var traceBuffers = Enumerable.Range(0, activeTracesCnt)
                .Select(ind => new TraceSamples(null, new NumericVariable[samplesCount]))
                .ToArray();
            // Chunks are 16 samples apart, and all traces are read at one offset before moving on.
            // With 2 traces and 40 samples, requests go (0,0),(1,0),(0,16),(1,16),(0,32),(1,32).
            // The first failed request stops both loops.
            for (int sampleOffset = 0; sampleOffset < samplesCount && ret == null; sampleOffset += 16)
            {
                for (int t = 0; t < traceBuffers.Length && ret == null; t++)
                {
                    // Calls the Internal method directly because this operation already holds the
                    // permit.
                    var res = await GetActiveTraceSamplesInternal(t, sampleOffset);
                    if (res.Successful)
                    {
                        // Overwritten on each chunk, so the buffer keeps the Id from the last
                        // successful reply for that trace.
                        traceBuffers[t].Id = res.Result.Id;

                        // Keeps the last chunk inside the buffer. With 40 samples at offset 32,
                        // only min(8, received) items are copied even when 16 arrive.
                        var copyCount = Math.Min(traceBuffers[t].Items.Length - sampleOffset, res.Result.Items.Length);
                        Array.Copy(res.Result.Items, 0, traceBuffers[t].Items, sampleOffset, copyCount);
                    }
                    else
                    {
                        ret = ComResult<TraceSamples[]>.FromError(res);
                    }
                }
            }
            if (ret == null) ret = ComResult<TraceSamples[]>.FromResult(traceBuffers);

            return ret;
        });

        public Task<ComResult<TraceSamples>> GetActiveTraceSamples(int traceIndex, int sampleOffset) => StartOperation(async () =>
        {
            return await GetActiveTraceSamplesInternal(traceIndex, sampleOffset);
        });

        /// <summary>
        /// Requests the chunk of the given trace starting at sampleOffset and expects one
        /// TraceSamplesMessage within MediumDelay. The caller must already hold the permit or run
        /// inside StartOperation.
        /// </summary>
        private async Task<ComResult<TraceSamples>> GetActiveTraceSamplesInternal(int traceIndex, int sampleOffset)
        {
            var messageToSend = new GetTraceSamplesMessage(traceIndex, sampleOffset);

            var sendResult = await SendMessageAsync(messageToSend, false);
            if (sendResult.Successful)
            {
                var readingResult = await ReceiveOneAsync<TraceSamplesMessage>(MediumDelay);
                if (readingResult.Successful)
                {
                    return ComResult<TraceSamples>.FromResult(readingResult.Result.Samples);
                }

                return ComResult<TraceSamples>.FromError($"Params update request got negative response.\nInner error: {readingResult.ErrorMessage}");
            }

            return ComResult<TraceSamples>.FromError(sendResult);
        }

        #endregion

        #region Parameters

        /// <summary>
        /// One MSG_MON_PAR_GET_REQ request; the values of all monitors set with
        /// SetActiveMonitorsAsync come back in one ActiveMonitorsValuesMessage.
        /// </summary>
        public Task<ComResult<ParamValue[]>> GetActiveMonitorsValuesAsync() => StartOperation(() => ActiveMonitorsAsyncCaller());
        async Task<ComResult<ParamValue[]>> ActiveMonitorsAsyncCaller()
        {
            try
            {
                var messageToSend = new SOLVETROMessage(en_CFG_MsgType.MSG_MON_PAR_GET_REQ);
                var sendResult = await SendMessageAsync(messageToSend, false);

                if (sendResult.Successful)
                {
                    var readingResult = await ReceiveOneAsync<ActiveMonitorsValuesMessage>(MediumDelay);
                    if (readingResult.Successful)
                    {
                        return ComResult<ParamValue[]>.FromResult(readingResult.Result.MonitorsValues);
                    }

                    return ComResult<ParamValue[]>.FromError($"Params update request got negative response.\nInner error: {readingResult.ErrorMessage}");
                }

                return ComResult<ParamValue[]>.FromError(sendResult);
            }
            catch (Exception ex)
            {
                return ComResult<ParamValue[]>.FromError($"Exception during ReceiveOneAsync: {ex.Message}");
            }
        }
        #endregion

        /// <summary>
        /// Per-message receive limit (150 ms) for most single replies and for each message in
        /// streamed replies.
        /// </summary>
        private static readonly TimeSpan MediumDelay = TimeSpan.FromMilliseconds(150);


        /// <summary>
        /// Any non-NACK reply within 2500 ms counts as success; the factory save uses the same
        /// limit, calibration 1000 ms.
        /// </summary>
        public async Task<ComResult> SaveUserConfig()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_SAVE_USR_PAR_REQ, 2500);
        }

        public async Task<ComResult> SaveCalibration()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_SAVE_CALIB_PAR_REQ, 1000);
        }

        public async Task<ComResult> SaveFactoryConfig()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_SAVE_FCTY_PAR_REQ, 2500);
        }



        /// <summary>
        /// Each reload sends one request type and accepts any non-NACK reply within 1000 ms.
        /// </summary>
        public async Task<ComResult> ReloadUserConfig()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_REST_USR_PAR_REQ, 1000);
        }

        public async Task<ComResult> ReloadFactoryConfig()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_REST_FCTY_PAR_REQ, 1000);
        }

        public async Task<ComResult> ReloadCalibConfig()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_REST_CALIB_PAR_REQ, 1000);
        }

        public async Task<ComResult> ReloadROMConfig()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_REST_ROM_CFG_PAR_REQ, 1000);
        }

        public async Task<ComResult> ReloadROMCalibConfig()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_REST_ROM_CALIB_PAR_REQ, 1000);
        }

        public async Task<ComResult> ReloadFormat()
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_REST_FORMAT_PAR_REQ, 1000);
        }

        

        /// <summary>
        /// Restarts the stopwatch, so the cooldown counts from this call, and a shorter cooldown
        /// replaces a longer one still running.
        /// </summary>
        private void SetCooldown(TimeSpan cooldown)
        {
            CooldownStopwatch.Restart();
            Cooldown = cooldown;
        }

        /// <summary>
        /// Before any SetCooldown the stopwatch has not run and Cooldown is zero, so 0 &gt;= 0
        /// holds and the first operation does not wait.
        /// </summary>
        private bool CooldownElapsed => CooldownStopwatch.Elapsed >= Cooldown;


        Stopwatch CooldownStopwatch = new Stopwatch();
        TimeSpan Cooldown = TimeSpan.Zero;
        /// <summary>
        /// Current transaction key compared by StartOperation; replaced with a fresh Guid on
        /// StartTransaction and on a matching EndTransaction.
        /// </summary>
        Guid LockKey = Guid.NewGuid();

        //************************************** Boot functions
        public async Task<ComResult> BootloaderStart(Guid lockKey = default(Guid))
        {
            // Passes lockKey through, so this can run inside a transaction; any non-NACK reply
            // within 200 ms counts as success.
            return await SendAndReceive(en_CFG_MsgType.MSG_BOOT_MODE_CFG_REQ, 200, lockKey);
        }

        public async Task<ComResult> ResetBoard(Guid lockKey = default(Guid))
        {
            return await SendAndReceive(en_CFG_MsgType.MSG_BOARD_RESET_REQ, 200, lockKey);
        }

        #region Commands
        /// <summary>
        /// Waits 200 ms for one reply. ResponseConde is returned only when withReply is set and the
        /// reply is a SendCommandReplyMessage. Every other outcome, including a failed or missing
        /// reply, is a successful 0. Only a failed send is an error, and exceptions are left to
        /// StartOperation.
        /// </summary>
        public Task<ComResult<int>> SendCommandAsync(en_CMD_DEVICE command, int p1, int p2, int p3, int p4, bool withReply) => StartOperation(async () =>
        {
            var messageToSend = new SendCommandMessage(command, p1, p2, p3, p4);
            var sendResult = await SendMessageAsync(messageToSend, false);
            if (sendResult.Successful)
            {
                var res = await ReceiveOneAsync(TimeSpan.FromMilliseconds(200));
                if (res.Successful)
                {
                    if (withReply)
                    {
                        {
                            if (res.Result is SendCommandReplyMessage repMessage)
                            {
                                return ComResult<int>.FromResult(repMessage.ResponseConde);
                            }
                        }
                    }
                    return ComResult<int>.FromResult(0);
                }
                return ComResult<int>.FromResult(0);
            }

            return ComResult<int>.FromError($"Error while sending command: {sendResult.ErrorMessage}");
        });
        #endregion

        /// <summary>
        /// Clears input before the send and again after it, so the echoed bytes read for the check
        /// are not left for the next operation.
        /// </summary>
        public Task<ComResult> CheckTxEcho(byte[] txData) => StartOperation(async () =>
        {
            await Channel.ClearBuffers(5);

            var sendResult = await Channel.SendBytes(txData, TimeSpan.FromMilliseconds(200), true);

            await Channel.ClearBuffers(5);

            return sendResult;
        });
        /// <summary>
        /// Exchanges raw bytes without protocol parsing. With a transaction key the input is not
        /// cleared first, so bytes still pending from an earlier part of a transaction stay
        /// readable.
        /// </summary>
        public Task<ComResult<byte[]>> SendAndReceiveBytesRaw(byte[] txData, int maxReceiveBytes, bool readFullBuffer, TimeSpan sleep, TimeSpan timeout, bool checkTxEcho = false, Guid lockKey = default(Guid)) => StartOperation(async () =>
        {
            var sendResult = ComResult.SuccessfulResult();
            // An empty txData skips the send and goes straight to the optional wait and receive,
            // which allows pure reads.
            if (txData.Length > 0)
            {
                sendResult = await Channel.SendBytes(txData, timeout, checkTxEcho);
            }
            if (sendResult.Successful)
            {
                Logger?.LogSerialMessageSent(txData);
                // Waits the given time between sending and reading so the device can answer; zero
                // or negative skips the wait.
                if (sleep > TimeSpan.Zero) await TaskEx.Delay(sleep);
                if (maxReceiveBytes > 0)
                {
                    var res = await Channel.ReceiveBytes(maxReceiveBytes, readFullBuffer, timeout);
                    if (res.Successful)
                    {
                        Logger?.LogSerialMessageReceived(res.Result);
                        return ComResult<byte[]>.FromResult(res.Result);
                    }
                    return ComResult<byte[]>.FromError(res);
                }
                else
                {
                    // A maxReceiveBytes of zero or less reads nothing and returns an empty array.
                    return ComResult<byte[]>.FromResult(new byte[0]);
                }
            }

            return ComResult<byte[]>.FromError(sendResult);

        }, lockKey);


        /// <summary>
        /// Sends linBody as is to Address and returns the next raw LINFrame without parsing or
        /// logging. The same timeout applies to the send and to the receive.
        /// </summary>
        public Task<ComResult<LINFrame>> SendAndReceiveLINMessage(byte[] linBody, TimeSpan timeout) => StartOperation(async () =>
        {
            var sendResult = await Channel.SendMessageAsync(Address, linBody, timeout, false);
            if (sendResult.Successful)
            {
                var res = await Channel.ReceiveOneAsync(timeout);
                if (res.Successful)
                {
                    return ComResult<LINFrame>.FromResult(res.Result);
                }
                return ComResult<LINFrame>.FromError(res);
            }

            return ComResult<LINFrame>.FromError(sendResult);
        });

        /// <summary>
        /// Wraps a bare message type; the reply rule is that of the overload it calls.
        /// </summary>
        private async Task<ComResult> SendAndReceive(en_CFG_MsgType msgType, int ms_timeout = 200, Guid lockKey = default(Guid))
        {
            var msgToSend = new SOLVETROMessage(msgType);

            return await SendAndReceive(msgToSend, ms_timeout, lockKey);
        }

        /// <summary>
        /// Wraps a bare message type; the reply must have the given type.
        /// </summary>
        private async Task<ComResult> SendAndReceive(en_CFG_MsgType msgType, en_CFG_MsgType successType, int ms_timeout = 200)
        {
            var msgToSend = new SOLVETROMessage(msgType);

            return await SendAndReceive(msgToSend, successType, ms_timeout);
        }

        /// <summary>
        /// Any received reply counts as success. A NACK has already been turned into an error by
        /// ReceiveOneAsync.
        /// </summary>
        private Task<ComResult> SendAndReceive(SOLVETROMessage msgToSend, int ms_timeout = 200, Guid lockKey = default(Guid)) => StartOperation(async () =>
        {
            var sendResult = await SendMessageAsync(msgToSend, false);
            if (sendResult.Successful)
            {
                var res = await ReceiveOneAsync(TimeSpan.FromMilliseconds(ms_timeout));
                
                if (res.Successful)
                {
                    if(res.Result.MessageType == en_CFG_MsgType.MSG_NACK)
                    {
                        return ComResult.FromError("ParametersSaveToEprom got negative response.");
                    }
                    return ComResult.SuccessfulResult();
                }
                else
                {
                    return ComResult.FromError(res);
                }
            }

            return ComResult.FromError(sendResult);
        }, lockKey);

        /// <summary>
        /// Succeeds only when the first reply within ms_timeout has exactly successCondition as its
        /// type.
        /// </summary>
        private Task<ComResult> SendAndReceive(SOLVETROMessage msgToSend, en_CFG_MsgType successCondition, int ms_timeout = 200) => StartOperation(async () =>
        {
            var sendResult = await SendMessageAsync(msgToSend, false);
            if (sendResult.Successful)
            {
                var res = await ReceiveOneAsync(TimeSpan.FromMilliseconds(ms_timeout));

                if (res.Successful)
                {

                    if (res.Result.MessageType == successCondition)
                    {
                        return ComResult.SuccessfulResult();
                    }
                    else
                    {
                        return ComResult.FromError($"Operation failed: wrong response {res.Result.MessageType.ToString("g")} expected {successCondition.ToString("g")}");
                    }
                }
                else
                {
                    return ComResult.FromError($"Operation failed:{res.ErrorMessage}");
                }
            }

            return ComResult.FromError(sendResult);
        });


        /// <summary>
        /// Reads one frame, parses it, and logs it. A MSG_NACK reply becomes an error here, so
        /// every caller sees a NACK as a failed receive. Parse exceptions are caught and returned
        /// as errors.
        /// </summary>
        private async Task<ComResult<SOLVETROMessage>> ReceiveOneAsync(TimeSpan timeout)
        {
            try
            {
                var recvResult = await Channel.ReceiveOneAsync(timeout);
                if (recvResult.Successful)
                {
                    var msg = ConfigMessageSerializer.Parse(recvResult.Result);

                    Logger?.LogSOLVETROMessageReceived(msg);

                    if (msg.MessageType == en_CFG_MsgType.MSG_NACK)
                    {
                        return ComResult<SOLVETROMessage>.FromError("Message not recognized from board.");
                    }

                    return ComResult<SOLVETROMessage>.FromResult(msg);
                }
                
                return ComResult<SOLVETROMessage>.FromError(recvResult.ErrorMessage);
            }
            catch (Exception ex)
            {
                return ComResult<SOLVETROMessage>.FromError($"Exception during ReceiveOneAsync: {ex.Message}");
            }
        }


        /// <summary>
        /// Adds a type check to the plain receive. A reply of another type is an error naming both
        /// the type received and the type expected.
        /// </summary>
        private async Task<ComResult<T>> ReceiveOneAsync<T>(TimeSpan timeout) where T: SOLVETROMessage
        {
            try
            {
                var recvResult = await ReceiveOneAsync(timeout);
                if (recvResult.Successful)
                {
                    if (recvResult.Result is T castedResult)
                    {
                        return ComResult<T>.FromResult(castedResult);
                    }
                    else
                    {
                        return ComResult<T>.FromError($"Unexpected reply type {recvResult.Result.ToString()} , expecting {typeof(T)}");
                    }
                }

                return ComResult<T>.FromError(recvResult.ErrorMessage);
            }
            catch (Exception ex)
            {
                return ComResult<T>.FromError($"Exception during ReceiveOneAsync: {ex.Message}");
            }
        }


        /// <summary>
        /// Serializes the message and sends it to Address within SendTimeout, logging success or
        /// the failure text. Both branches return the channel's result unchanged.
        /// </summary>
        private async Task<ComResult> SendMessageAsync(SOLVETROMessage msg, bool checkTxEcho = false)
        {
            var sendResult = await Channel.SendMessageAsync(Address, msg.GetBytes(), SendTimeout, checkTxEcho);
            if (sendResult.Successful)
                Logger?.LogSOLVETROMessageSent(msg);
            else
                Logger?.Log("Sending SOLVETROMessage failed becaue: " + sendResult.ErrorMessage);


            return sendResult;

        }

        /// <summary>
        /// Common frame for an operation. It takes the permit unless lockKey matches the open
        /// transaction. It then polls every 5 ms until the cooldown has passed, calls
        /// ConnectRecover if the channel is not connected, and clears input outside a transaction.
        /// Exceptions thrown by the operation become an error result. The permit is released only
        /// when this call took it.
        /// </summary>
        async Task<ComResult> StartOperation(Func<Task<ComResult>> operation, Guid lockKey = default(Guid))
        {
            var semaphoreTaken = false;

            try
            {
                // semaphoreTaken is set before the wait so that the finally block knows this call,
                // not an open transaction, owns the permit.
                if (lockKey != LockKey)
                {
                    semaphoreTaken = true;
                    await Semaphore.WaitAsync();
                }

                while (!CooldownElapsed) await TaskEx.Delay(5);

                if (!Channel.Connected) Channel.ConnectRecover();

                // Drops bytes left over from an earlier exchange so the next receive reads only
                // this operation's reply; a call of the open transaction keeps them, as the
                // bootloader reads one reply in parts and sends one packet in parts.
                if (lockKey != LockKey) await Channel.ClearBuffers(5);

                return await operation();

            }
            catch (Exception ex)
            {
                return ComResult.FromError(ex.Message);
            }
            finally
            {
                if (semaphoreTaken)
                {
                    Semaphore.Release();
                }
            }

        }

        /// <summary>
        /// Same steps as the non-generic StartOperation, for operations that return a value.
        /// </summary>
        async Task<ComResult<T>> StartOperation<T>(Func<Task<ComResult<T>>> operation, Guid lockKey = default(Guid))
        {
            var semaphoreTaken = false;

            try
            {
                if (lockKey != LockKey)
                {
                    semaphoreTaken = true;
                    await Semaphore.WaitAsync();
                }

                while (!CooldownElapsed) await TaskEx.Delay(5);

                if (!Channel.Connected) Channel.ConnectRecover();
                if (lockKey != LockKey) await Channel.ClearBuffers(5);

                return await operation();
                

            }
            catch (Exception ex)
            {
                return ComResult<T>.FromError(ex.Message);
            }
            finally
            {
                if (semaphoreTaken)
                {
                    Semaphore.Release();
                }
            }
        }
    }
}
