/*
 * Keeps a board's configuration table in step with a target ParametersSet through the SOLVETRO
 * protocol manager. Apply reads the firmware version and refreshes the cached board table. When
 * the table signature is unchanged it fetches only the values; otherwise it downloads the whole
 * table. It then checks compatibility and compares target and board. If they differ and upload is
 * requested, it writes the parameters, re-checks, then sends the finalize and save commands, each
 * with one retry. Results appear in Status and HasError, and every new status clears the error
 * flag; TargetSet and SetOnBoard, left by Apply, are what Upload later uses.
 */
using IxdeDex.Communication.SOLVETROProtocol;
using IxdeDex.FirmwareConfig;
using System;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace IxdeDex.Utils
{
    public class BenchEdmSetup
    {
        IxdeDex.Communication.SOLVETROProtocol.SOLVETROProtocolManager ComManager;

        /// <summary>
        /// Cached copy of the board's FRM_TAB_TP_CFG table, kept between calls; when the board's
        /// signature still matches its Signature only the values are refreshed.
        /// </summary>
        public FwParamsTable LastTable { get; private set; }

        /// <summary>
        /// Rebuilt by each ApplyInternal that gets past its checks, from LastTable.Rows; the list
        /// is new but its rows are the same objects as in LastTable.
        /// </summary>
        public ParametersSet SetOnBoard { get; private set; }

        /// <summary>
        /// Set at the start of every ApplyInternal, even one that ends in error, so Upload can
        /// later send the set last passed to Apply.
        /// </summary>
        public ParametersSet TargetSet { get; private set; }

        public BenchEdmSetup (SOLVETROProtocolManager solvetroMan)
        {
            ComManager = solvetroMan;
        }

        /// <summary>
        /// Reflects only the most recent message: SetError sets it and every SetStatus clears it,
        /// so the code checks it before posting a new status.
        /// </summary>
        public bool HasError { get; private set; }

        public string Status { get; private set; }

        /// <summary>
        /// True while Apply or Upload runs; a call made meanwhile returns at once without touching
        /// Status.
        /// </summary>
        public bool IsBusy { get; private set; }

        /// <summary>
        /// Check the syncronization between the SOLVETRO config saved on board and the argument
        /// and eventually performs operations to align them (if required).
        /// </summary>        
        /// <param name="paramsSet">The target parameters set.</param>
        /// <param name="upLoad">Effectively upload the parameters on board and save config when done.</param>
        /// <returns></returns>
        public async Task Apply(ParametersSet paramsSet, bool upLoad)
        {
            if (IsBusy)
                return;
            IsBusy = true;
            try
            {
                
                await ApplyInternal(paramsSet, upLoad);

                if (upLoad)
                {

                    // Checked before each step because SetStatus would otherwise overwrite an
                    // error left by the comparison or upload.
                    if (!HasError)
                    {
                        SetStatus("Applying current configuration.");
                        var ret = await ComManager.UpdateAllParRequest();

                        // Each command is followed by a 400 ms pause and, on failure, one retry;
                        // only the retry's result then decides whether an error is set.
                        await TaskEx.Delay(400);
                        //retry...
                        if (!ret.Successful)
                            ret = await ComManager.UpdateAllParRequest();

                        await TaskEx.Delay(400);

                        if (!ret.Successful)
                            SetError("Configuration finalization command failed.");
                    }

                    if (!HasError)
                    {
                        SetStatus("Saving current configuration on board.");
                        var ret = await ComManager.SaveUserConfig();

                        await TaskEx.Delay(400);

                        //retry...
                        if (!ret.Successful)
                            ret = await ComManager.SaveUserConfig();

                        await TaskEx.Delay(400);

                        if (!ret.Successful)
                            SetError("Configuration save command failed.");
                    }

                    if (!HasError)
                        SetStatus("All set, board ready!");
                }

            }
            catch (Exception ex)
            {
                // Exceptions become an error status instead of reaching the caller, so the IsBusy
                // reset below still runs.
                SetError("Exception during procedure: " + ex.Message);
            }
            IsBusy = false;
        }

        private async Task ApplyInternal(ParametersSet paramsSet, bool upLoad)
        {
            // Stored before any check so a later Upload has a target even when this call fails.
            this.TargetSet = paramsSet;

            if (!ComManager.Connected)
                SetError("Board not terconnected.");
            else
                SetStatus("Downloading parameters.");

            // Requested even when not connected; its result is parsed into SetOnBoard.VersionFW
            // further down.
            var fwVersion = await ComManager.GetFwVersionAsync();
            if (!fwVersion.Successful)
                SetError("Unable to request fw version");

            if (!HasError)
            {
                if (LastTable == null)
                    await DownloadWholeTable();
                else
                {
                    //check version
                    var sign = await ComManager.GetParamsTableSignatureAsync(en_CfgTabID.FRM_TAB_TP_CFG);

                    // A null stored signature never matches, so such a table is fetched whole
                    // again next time.
                    if (sign.Successful && sign.Result == LastTable.Signature && LastTable.Signature != null)
                    {
                        //Signature is the same
                        var pvs = await ComManager.GetParamsValuesAsync(en_CfgTabID.FRM_TAB_TP_CFG);
                        if (!pvs.Successful)
                        {
                            SetError("Unable to download parameters.");
                        }
                        else
                        {
                            foreach (var pv in pvs.Result)
                            {
                                // ParamIndex is used as the position in Rows, the same position
                                // DownloadWholeTable writes into each row's Idx.
                                LastTable.Rows[pv.Id.ParamIndex].VariableValue = pv.Value;
                                try
                                {
                                    // Linear-function rows are decoded from their format after the
                                    // new value arrives; a decode failure is ignored and the raw
                                    // value stays.
                                    if (LastTable.Rows[pv.Id.ParamIndex].VarType == en_CfgVarType.FRM_VAR_TP_LINT_FNCT)
                                        LastTable.Rows[pv.Id.ParamIndex].Val_Var_LinTFnc.InitializeInfo(LastTable.Rows[pv.Id.ParamIndex].Format);
                                }
                                catch { }
                            }
                        }
                    }
                    else await DownloadWholeTable();
                }
            }

            //Initialize SetOnBoard
            
            if (!HasError)
                SetOnBoard = new ParametersSet()
                {
                    Parameters = LastTable.Rows.ToList(),
                    SaveDate = DateTime.Now,
                    VersionSOLVETRO = "",
                    VersionFW = FirmwareVersion.Parse(fwVersion.Result),

                };

            if (!HasError)
            {
                if (!HasError)
                    SetStatus("Comparing parameters ");

                // Compatibility is checked only for the FRM_TAB_TP_CFG table; any error reported
                // stops the procedure before values are compared.
                var comparison = TargetSet.CheckCompatibility(SetOnBoard, new[] { en_CfgTabID.FRM_TAB_TP_CFG }, false);

                if (comparison.ErrorsFound)
                    SetError("Parameters not compatible with board firmware version");
            }

            if (HasError)
                return;

            // The loop runs only while eq holds, so it stops at the first differing parameter; if
            // row 5 differs, rows 6 onward are not examined.
            bool eq = true;

            for (int i = 0; i < LastTable.Rows.Length && eq; i++)
            {
                var par = LastTable.Rows[i];
                // Rows are matched by name and table type, not position; for a non-function row, a
                // missing target makes eq false.
                var targetPar = TargetSet.Parameters.FirstOrDefault(p => p.Name == par.Name && p.TabType == par.TabType);

                eq = true;
                // Function-table rows are never compared: both sides are decoded and the loop
                // moves on, also when decoding throws or targetPar is null.
                if (par.VarType == en_CfgVarType.FRM_VAR_TP_LINT_FNCT)
                {
                    try
                    {
                        par.Val_Var_LinTFnc.InitializeInfo(par.Format);
                        targetPar.Val_Var_LinTFnc.InitializeInfo(par.Format);

                        continue;
                    }
                    catch (Exception) { continue; } //no info on fnc, assume new firmware                            
                }

                // The raw byte comparison decides for other types, but for UCHAR through FLOAT it
                // is replaced by the Val comparison below.
                eq &= targetPar != null && targetPar.VariableValue.GetBytes().SequenceEqual(par.VariableValue.GetBytes());

                if (par.VarType >= en_CfgVarType.FRM_VAR_TP_UCHAR && par.VarType <= en_CfgVarType.FRM_VAR_TP_FLOAT)
                    eq = targetPar != null && targetPar.Val == par.Val;
            }

            if (!eq)
            {
                if (upLoad)
                {
                    // After uploading, the board is re-read and compared again with upLoad false,
                    // so a remaining difference ends as an error rather than another upload.
                    await UploadInternal();

                    //Wait board reset
                    await TaskEx.Delay(500);

                    //don't upload again, just comm test
                    if (!HasError)
                        await ApplyInternal(paramsSet, upLoad: false);

                }
                else
                    SetError("Board not correctly configured.");
            }
            else
                SetStatus("Board correctly configured.");
        }
        /// <summary>
        /// Upload parameters already on the class
        /// </summary>
        /// <returns></returns>
        public async Task Upload()
        {
            // Sends the TargetSet left by the last Apply without comparing it with the board
            // first.
            if (IsBusy)
                return;

            IsBusy = true;
            // An exception from UploadInternal, such as a null TargetSet, still reaches the
            // caller, and IsBusy is reset by the finally block.
            try
            {
                await UploadInternal();
            }
            finally
            {
                IsBusy = false;
            }
        }

        
        private async Task UploadInternal()
        {
            // Clears any earlier error, since SetStatus resets HasError.
            SetStatus("Uploading parameters");

            // Throws when Apply has not yet set a target.
            if (TargetSet == null)
                throw new InvalidOperationException("Call CheckSync befor uploading parameters");

            if (!ComManager.Connected)
                SetError("Board not connected.");


            if (!HasError)
            {
                SetStatus("Uploading parameters: 0% done...");

                // SetOnBoard is the set built by the last Apply that got past its checks.
                if (TargetSet.CheckCompatibility(SetOnBoard, new[] { en_CfgTabID.FRM_TAB_TP_CFG }, false).ErrorsFound)
                {
                    SetError("Parameters not compatible with board firmware version");
                    return;
                }

                bool allSet = true;

                int pCounter = 0;


                // Every FRM_TAB_TP_CFG parameter is written with its own request, whether or not
                // it differs from the board.
                foreach (var par in TargetSet.Parameters.Where(p => p.TabType == en_CfgTabID.FRM_TAB_TP_CFG))
                {
                    // The comparison stops at the first difference, so a function table may not
                    // be decoded yet; undecoded it would be sent as an empty table.
                    if (par.VarType == en_CfgVarType.FRM_VAR_TP_LINT_FNCT)
                        par.Val_Var_LinTFnc.InitializeInfo(par.Format);
                    var setResult = await ComManager.SetParamValueAsync(par);
                    // Blocks the calling thread for 10 ms between writes.
                    Thread.Sleep(10);

                    // A failed write does not stop the loop; the rest are still sent and the
                    // failure is reported at the end.
                    allSet &= setResult.Successful;

                    // The test uses the count before incrementing and the percentage uses the
                    // count after: with 50 parameters the status reads 2% after the first write,
                    // then 12% after the sixth.
                    if (pCounter++ % 5 == 0)            //show progress each 5 parameters
                        SetStatus($"Uploading parameters: {pCounter * 100.0 / TargetSet.Parameters.Count:f0}% done...");
                }

                if (allSet)
                    SetStatus("Parameters successfully uploaded.");
                else
                    SetError("Parameters upload failed.");
            }
        }

        /// <summary>
        /// Download all table entries from evo board
        /// </summary>
        /// <returns></returns>
        private async Task DownloadWholeTable()
        {
            var ret = await ComManager.GetParamsTableAsync(en_CfgTabID.FRM_TAB_TP_CFG);
            // The signature is stored below without checking whether its request succeeded.
            var signatureResult = await ComManager.GetParamsTableSignatureAsync(en_CfgTabID.FRM_TAB_TP_CFG);

            if (ret.Successful)
            {
                LastTable = new FwParamsTable();
                LastTable.TableId = en_CfgTabID.FRM_TAB_TP_CFG;
                LastTable.Rows = ret.Result;
                LastTable.Signature = signatureResult.Result;

                // Each row's Idx is set to its array position.
                for (int i = 0; i < LastTable.Rows.Length; i++)
                    LastTable.Rows[i].Idx = i;

                SetStatus("Parameters downloaded.");
                
            }
            else
                SetError("Unable to download parameters.");
        }

        /// <summary>
        /// Posting a normal message also clears HasError, so a status set after a failure hides it.
        /// </summary>
        private void SetStatus(string msg)
        {
            HasError = false;
            Status = msg;
        }

        private void SetError(string msg)
        {
            HasError = true;
            Status = msg;              
        }

        /// <summary>
        /// Console routine for a board on a serial port: a first Apply, two sets differing only in
        /// parameter 5, a compare of each, an upload of the last target, then a final check.
        /// </summary>
        public static async Task TestAsync()
        {

            var comm = new SOLVETROProtocolManager(new DefaultLogger());
            comm.MessageIdExtend = 320;

            //Download temperature parameters
            {
                Console.WriteLine("Connecting");
                comm.ConnectLinBus("COM24");

                Console.WriteLine("Downloading params.");

                string swver = (await comm.GetFwVersionAsync()).Result;


                var setup = new BenchEdmSetup(comm);

                //Check nothing to upload
                Console.WriteLine("Running CheckSynch(new ParametersSet(), true)");
                // With upload requested, this first call fills LastTable, from which the sets
                // below are cloned.
                await setup.Apply(new ParametersSet(), true);
                PrintStatus(setup);
                Console.WriteLine();

                // Rows are cloned so changing parameter 5 does not alter the cached LastTable
                // rows.
                var mySet = new ParametersSet
                {
                    Parameters = setup.LastTable.Rows.Select(r=>r.Clone()).ToList(),
                    SaveDate = DateTime.Now,
                    VersionSOLVETRO = "",
                    VersionFW = FirmwareVersion.Parse(swver)
                };
                mySet.Parameters[5].Val = 0x00;

                var mySet1 = new ParametersSet
                {
                    Parameters = setup.LastTable.Rows.Select(r => r.Clone()).ToList(),
                    SaveDate = DateTime.Now,
                    VersionSOLVETRO = "",
                    VersionFW = FirmwareVersion.Parse(swver)
                };
                mySet1.Parameters[5].Val = 0x01;


                Console.WriteLine("Running CheckSynch(mySet1, false)");
                await setup.Apply(mySet, false);
                PrintStatus(setup);
                Console.WriteLine();

                Console.WriteLine("Running CheckSynch(mySet2, false)");
                // Leaves mySet1 as TargetSet, which the following Upload sends.
                await setup.Apply(mySet1, false);
                PrintStatus(setup);
                Console.WriteLine();

                //Upload paramters
                Console.WriteLine("Running Upload( )");
                // Upload writes the parameters but sends no finalize or save command; only Apply
                // with upload does.
                await setup.Upload();
                PrintStatus(setup);
                Console.WriteLine();

                //Check all uploaded
                Console.WriteLine("Running CheckSynch(mySet2, false)");
                await setup.Apply(mySet1, false);
                PrintStatus(setup);
                Console.WriteLine();


                Console.WriteLine("Test terminated. Press enter to exit.");
                Console.ReadLine();                
            }            
        }

        /// <summary>
        /// Prefixes the status with Error or Status according to HasError.
        /// </summary>
        private static void PrintStatus(BenchEdmSetup setup)
        {
            Console.WriteLine(
                (setup.HasError ? "Error" : "Status") +
                ": " +
                setup.Status
                );
        }



    }
}
