using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using IxdeDex;
using IxdeDex.Communication.SOLVETROProtocol;
using Xunit;

namespace BoardTests
{
    /// <summary>
    /// Starts the board stand-in (stubs/board-start.sh: socat pty pair + stubs/BoardStandIn) once for
    /// the tests; the test process needs stubs/ptyshim in LD_PRELOAD (tests/run sets it).
    /// </summary>
    public class BoardFixture : IDisposable
    {
        /// <summary>
        /// Passed to the start script as its first argument, and ConnectReadsTheVersion expects the
        /// board to report exactly this string.
        /// </summary>
        public const string Version = "OBE50_FW_v40.03.02";
        /// <summary>
        /// The process id in the folder name gives each test process its own folder. The script
        /// runs there and also receives it as BOARD_DIR.
        /// </summary>
        public readonly string Dir = Path.Combine(Path.GetTempPath(), "boardtests-" + Process.GetCurrentProcess().Id);
        /// <summary>
        /// The device path that the manager and the STM bootloader open as the serial port.
        /// </summary>
        public string Port => Path.Combine(Dir, "port");
        public string Log => File.ReadAllText(Path.Combine(Dir, "board.log"));

        public BoardFixture()
        {
            // Walks up from the folder of the test assembly until it finds SolneBex.slnx, which
            // marks the folder holding stubs/board-start.sh; if no such folder exists, the walk
            // ends in an exception once it passes the root.
            var repo = Path.GetDirectoryName(typeof(BoardFixture).Assembly.Location);
            while (!File.Exists(Path.Combine(repo, "SolneBex.slnx"))) repo = Path.GetDirectoryName(repo);
            Directory.CreateDirectory(Dir);
            var start = new ProcessStartInfo("bash", $"{Path.Combine(repo, "stubs", "board-start.sh")} {Version} none")
            { UseShellExecute = false, WorkingDirectory = Dir, RedirectStandardOutput = true };
            start.EnvironmentVariables["BOARD_DIR"] = Dir;
            // ReadToEnd blocks until the script closes its standard output, so the script has
            // finished its start-up before the polling below begins.
            using (var p = Process.Start(start)) p.StandardOutput.ReadToEnd();
            // Polls at most 50 times with 100 ms pauses, about five seconds. If "rows" never shows
            // up, the constructor still returns and the tests fail later when they try to connect.
            for (int i = 0; i < 50 && !Log.Contains("rows"); i++) System.Threading.Thread.Sleep(100);
        }

        public void Dispose()
        {
            // The pids file holds process ids separated by spaces; an id whose process has already
            // ended makes GetProcessById throw ArgumentException, which is ignored so the
            // remaining ids are still killed.
            foreach (var pid in File.ReadAllText(Path.Combine(Dir, "pids")).Split(' ').Select(int.Parse))
                try { Process.GetProcessById(pid).Kill(); } catch (ArgumentException) { }
        }
    }

    public class BoardJobTests : IClassFixture<BoardFixture>, IDisposable
    {
        readonly BoardFixture Board;
        /// <summary>
        /// The cast picks the constructor overload that takes an ILogger, so the manager runs
        /// without a logger.
        /// </summary>
        readonly SOLVETROProtocolManager Com = new SOLVETROProtocolManager((ILogger)null);

        public BoardJobTests(BoardFixture board)
        {
            Board = board;
            // A failed connection fails the constructor, and with it the test, before the test
            // body runs.
            Assert.True(Com.ConnectLinBus(board.Port).Successful);
        }

        public void Dispose() => Com.Disconnect();

        /// <summary>
        /// Blocks on the table read and fails the test with the manager's error message unless it
        /// succeeded, so callers get the rows directly.
        /// </summary>
        Stc_ParRow[] Table(en_CfgTabID tab)
        {
            var res = Com.GetParamsTableAsync(tab).Result;
            Assert.True(res.Successful, res.ErrorMessage);
            return res.Result;
        }

        [Fact]
        public void ConnectReadsTheVersion()
        {
            var res = Com.GetFwVersionAsync().Result;
            Assert.True(res.Successful, res.ErrorMessage);
            Assert.Equal(BoardFixture.Version, res.Result);
        }

        [Fact]
        public void ReadsTablesWithSignatureAndEveryKindOfRow()
        {
            Assert.StartsWith("T2-", Com.GetParamsTableSignatureAsync(en_CfgTabID.FRM_TAB_TP_CFG).Result.Result);
            // Set before the row read below; no other test in this class sets it, so they use the
            // manager's initial value.
            Com.MessageIdExtend = 0x140;
            var cfg = Table(en_CfgTabID.FRM_TAB_TP_CFG);
            // Each assertion covers one kind of row value: a string, a format list of choices, a
            // positive and a negative number, and a scaled variable's coefficient.
            Assert.Equal("DS3-50", ((Val_Var_String)cfg.Single(r => r.Name == "Valve_Type").VariableValue).Value);
            Assert.Equal("Open,Closed,Auto", cfg.Single(r => r.Name == "Loop").Format);
            Assert.Equal(100000, ((NumericVariable)cfg.Single(r => r.Name == "Timeout").VariableValue).Value);
            Assert.Equal(-5000, ((NumericVariable)cfg.Single(r => r.Name == "Offset").VariableValue).Value);
            Assert.Equal(1000, ((stc_Frm_Var_Scal)cfg.Single(r => r.Name == "R1_Scale").VariableValue).coeff);
            Assert.Contains(Table(en_CfgTabID.FRM_TAB_TP_MON), r => r.Name == "F1_Final");
        }

        [Fact]
        public void SetsParametersAndReadsThemBack()
        {
            var cfg = Table(en_CfgTabID.FRM_TAB_TP_CFG);
            var gain = cfg.Single(r => r.Name == "Gain");
            gain.VariableValue = new NumericVariable(4321);
            var set = Com.SetParamValueAsync(gain).Result;
            Assert.True(set.Successful, set.ErrorMessage);
            var sn = cfg.Single(r => r.Name == "Valve_S/N");
            sn.VariableValue = new Val_Var_String("SN-0815");
            set = Com.SetParamValueAsync(sn).Result;
            Assert.True(set.Successful, set.ErrorMessage);

            // Gain is read back on its own, while the serial number is checked through the read of
            // the whole table's values, indexed by row ID, so both read paths are exercised.
            Assert.Equal(4321, ((NumericVariable)Com.GetParamValue(en_CfgTabID.FRM_TAB_TP_CFG, gain.ID).Result.Result.Value).Value);
            var values = Com.GetParamsValuesAsync(en_CfgTabID.FRM_TAB_TP_CFG).Result;
            Assert.True(values.Successful, values.ErrorMessage);
            Assert.Equal("SN-0815", ((Val_Var_String)values.Result[sn.ID].Value).Value);
        }

        [Fact]
        public void SetsMonitorsAndAForcedReferenceShowsInThem()
        {
            var mon = Table(en_CfgTabID.FRM_TAB_TP_MON);
            // Monitor ids are built from each row's type, ID and table, in the order listed here;
            // the values read below must come back in this same order.
            var ids = new[] { "HC_Reference", "DigitIn" }.Select(n => mon.Single(r => r.Name == n)).Select(r => new ParamID(r.VarType, r.ID, r.TabType)).ToArray();
            Assert.True(Com.SetActiveMonitorsAsync(ids).Result.Successful);
            // The 5000 sent with FORCE is the value that HC_Reference must report below; DigitIn
            // is expected to read 5.
            var cmd = Com.SendCommandAsync(en_CMD_DEVICE.FORCE, 1, 0, 5000, 0, true).Result;
            Assert.True(cmd.Successful, cmd.ErrorMessage);

            var values = Com.GetActiveMonitorsValuesAsync().Result;
            Assert.True(values.Successful, values.ErrorMessage);
            Assert.Equal(ids, values.Result.Select(v => v.Id));
            Assert.Equal(new long[] { 5000, 5 }, values.Result.Select(v => ((NumericVariable)v.Value).Value));
            // Sends FORCE again with zeros and false and waits for it without checking the result.
            Com.SendCommandAsync(en_CMD_DEVICE.FORCE, 0, 0, 0, 0, false).Wait();
        }

        [Fact]
        public void SavedUserConfigComesBackOnReload()
        {
            // Sets 4 and saves, then sets 1 without saving; after the reload the value must be 4,
            // which shows that the reload restores the saved configuration and not the last value
            // set.
            var loop = Table(en_CfgTabID.FRM_TAB_TP_CFG).Single(r => r.Name == "Performance");
            loop.VariableValue = new NumericVariable(4);
            Assert.True(Com.SetParamValueAsync(loop).Result.Successful);
            var save = Com.SaveUserConfig().Result;
            Assert.True(save.Successful, save.ErrorMessage);
            loop.VariableValue = new NumericVariable(1);
            Assert.True(Com.SetParamValueAsync(loop).Result.Successful);

            Assert.True(Com.ReloadUserConfig().Result.Successful);
            Assert.Equal(4, ((NumericVariable)Com.GetParamValue(en_CfgTabID.FRM_TAB_TP_CFG, loop.ID).Result.Result.Value).Value);
        }

        [Fact]
        public void UnknownRequestIsRefused()
        {
            var res = Com.GetParamValue(en_CfgTabID.FRM_TAB_TP_CFG, 200).Result;
            Assert.False(res.Successful);
        }

        [Fact]
        public void StmHexUploadLeavesTheFileInFlash()
        {
            var hex = Path.Combine(Board.Dir, "app.hex");
            // 0x1100 bytes, 4352 in all, follow a byte pattern; the first four bytes are then
            // overwritten with fixed values.
            var data = Enumerable.Range(0, 0x1100).Select(i => (byte)(i * 7 + (i >> 8))).ToArray();
            new byte[] { 0x00, 0x00, 0x01, 0x20 }.CopyTo(data, 0);
            // The first record sets the upper 16 address bits to 0x0800. Each record's checksum is
            // the two's complement of its byte sum; for this one, 02+00+00+04+08+00 = 0x0E, and
            // -0x0E as a byte gives F2.
            var lines = new StringBuilder(":020000040800F2\n");
            for (int os = 0; os < data.Length; os += 16)
            {
                // Each record carries 16 data bytes at 0x9000 plus the offset, so the 272 records
                // cover 0x08009000 to 0x0800A0FF; the last one starts at 0xA0F0.
                var rec = new byte[] { 16, (byte)((0x9000 + os) >> 8), (byte)(0x9000 + os), 0 }.Concat(data.Skip(os).Take(16)).ToArray();
                lines.Append(':').Append(string.Concat(rec.Select(b => b.ToString("X2")))).Append(((byte)-rec.Sum(b => b)).ToString("X2")).Append('\n');
            }
            // The end-of-file record ends the hex text.
            File.WriteAllText(hex, lines + ":00000001FF\n");

            var boot = new OBE50_STM_Bootloader(Com, Board.Port);
            var log = new StringBuilder();
            // Success is judged only by the "Operation completed." message; the assertion prints
            // the whole message log when that message is missing.
            boot.OnNewMessage += m => log.AppendLine(m);
            try
            {
                boot.UploadHexFileAsync(hex).Wait();
                Assert.True(log.ToString().Contains("Operation completed."), log.ToString());
            }
            finally
            {
                // Runs whether the upload or its check fails or not, and must return true.
                Assert.True(boot.StartApplicationAsync().Result);
            }

            // Builds the expected flash contents from the same hex file, then compares each erased
            // page with the bytes of stm-flash.bin at that page's address minus 0x08000000.
            var expected = new MemoryMap(0x08000000, 256, 0x800);
            expected.LoadHexFile(hex);
            var flash = File.ReadAllBytes(Path.Combine(Board.Dir, "stm-flash.bin"));
            // With pages of 0x800 bytes, the data from 0x9000 to 0xA0FF spans pages 0x12, 0x13 and
            // 0x14, which makes three.
            Assert.Equal(3, expected.PagesErased.Count);
            foreach (var page in expected.PagesErased)
                Assert.Equal(Enumerable.Range(page.BaseAddress, page.Size).Select(a => page.ReadByte(a)), flash.Skip(page.BaseAddress - 0x08000000).Take(page.Size));
            Assert.Contains("STM 0x31.1", Board.Log);
        }
    }
}
