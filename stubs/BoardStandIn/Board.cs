// A plain stand-in for the valve-controller board, a device this machine lacks. It opens the board's
// end of a pseudo-terminal pair (made by socat) and answers the program's LIN frames from the rows of
// board.txt, keeping what is set and saved; after a boot request it speaks the PIC or STM bootloader's
// bytes (Bootloaders.cs). Each request it gets is printed as one line on stdout.
// Usage: mono BoardStandIn.exe <pty> <version string> [data file] [memory dump folder]
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;

namespace BoardStandIn
{
    class Row
    {
        public int Table, Type, Dec;
        public string Name, Format, Descr;
        public long Value, Min, Max;
        public byte[] Bytes;  // value of the types above 16 (structs, strings)
        public Row Copy() => (Row)MemberwiseClone();
    }

    partial class Board
    {
        static readonly string[] TypeNames = { "", "UCHAR", "SEL_UCHAR", "INT", "UINT", "LONG", "ULONG", "FLOAT" };
        static readonly Dictionary<string, int> StructTypes = new Dictionary<string, int>
        { { "SCALE", 0x11 }, { "LIN_FNCT", 0x12 }, { "VAR_GAIN", 0x13 }, { "STRING", 0x15 }, { "LINT_FNCT", 0x16 }, { "VAR_NLGAIN", 0x17 } };

        readonly Stream Port;
        readonly string Version, DataFile, DumpDir;
        readonly List<byte> Rx = new List<byte>();
        List<Row>[] Tables;
        readonly Dictionary<int, List<Row>[]> Saved = new Dictionary<int, List<Row>[]>();
        readonly List<Row> Monitors = new List<Row>(), Traces = new List<Row>();
        readonly Stopwatch Clock = Stopwatch.StartNew();
        int TracePeriodMs = 1;
        long Reference, JogSpeed, JogStart;
        bool Driver;
        string Mode = "LIN";

        static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: BoardStandIn <pty> <version> [data file] [dump folder]");
                return 2;
            }
            var exeDir = AppDomain.CurrentDomain.BaseDirectory;
            var port = new FileStream(args[0], FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
            new Board(port, args[1], args.Length > 2 ? args[2] : Path.Combine(exeDir, "board.txt"),
                args.Length > 3 ? args[3] : Path.GetDirectoryName(Path.GetFullPath(args[0]))).Run();
            return 0;
        }

        Board(Stream port, string version, string dataFile, string dumpDir)
        {
            Port = port; Version = version; DataFile = dataFile; DumpDir = dumpDir;
            Tables = LoadRows();
            Console.WriteLine($"board stand-in '{Version}', {Tables[1].Count}/{Tables[2].Count}/{Tables[3].Count} rows");
        }

        List<Row>[] LoadRows()
        {
            var tables = new[] { new List<Row>(), new List<Row>(), new List<Row>(), new List<Row>() };
            foreach (var line in File.ReadAllLines(DataFile).Where(l => l.Trim().Length > 0 && !l.StartsWith("#")))
            {
                var f = line.Split('|');
                // "2@EDMJ" in the table column: a row only for versions starting so, in place of the row of that name.
                var only = f[0].Split('@');
                if (only.Length > 1 && !Version.StartsWith(only[1])) continue;
                var r = new Row { Table = int.Parse(only[0]), Name = f[1], Min = long.Parse(f[4]), Max = long.Parse(f[5]), Dec = int.Parse(f[6]), Format = f[7], Descr = f[8] };
                r.Type = StructTypes.TryGetValue(f[2], out var t) ? t : Array.IndexOf(TypeNames, f[2]);
                if (r.Type == 0x15) r.Bytes = Encoding.ASCII.GetBytes(f[3]);
                else if (r.Type > 16) r.Bytes = Enumerable.Range(0, f[3].Length / 2).Select(i => Convert.ToByte(f[3].Substring(2 * i, 2), 16)).ToArray();
                else r.Value = long.Parse(f[3]);
                int same = only.Length > 1 ? tables[r.Table].FindIndex(x => x.Name == r.Name) : -1;
                if (same >= 0) tables[r.Table][same] = r; else tables[r.Table].Add(r);
            }
            return tables;
        }

        void Run()
        {
            var buf = new byte[4096];
            int n;
            while ((n = Port.Read(buf, 0, buf.Length)) > 0)
            {
                Rx.AddRange(buf.Take(n));
                while (Rx.Count > 0 && (Mode == "LIN" ? Frame() : Mode == "STM" ? StmPacket() : PicPacket())) { }
            }
        }

        void Write(params byte[] bytes)
        {
            Port.Write(bytes, 0, bytes.Length);
            Port.Flush();
        }

        static string Hex(IEnumerable<byte> b) => string.Join(" ", b.Select(x => x.ToString("X2")));

        // One frame "$ addr len body C R" from the input; false while it is incomplete.
        bool Frame()
        {
            int start = Rx.IndexOf((byte)'$');
            if (start != 0)
            {
                Console.WriteLine("LIN skipped " + Hex(Rx.Take(start < 0 ? Rx.Count : start)));
                Rx.RemoveRange(0, start < 0 ? Rx.Count : start);
                return start > 0;
            }
            if (Rx.Count < 3 || Rx.Count < Rx[2] + 3) return false;
            var frame = Rx.Take(Rx[2] + 3).ToArray();
            if (frame.Length < 8 || frame[frame.Length - 2] != 'C' || frame[frame.Length - 1] != 'R')
            {
                Console.WriteLine("LIN bad frame " + Hex(frame));
                Rx.RemoveAt(0);
                return true;
            }
            Rx.RemoveRange(0, frame.Length);
            int type = frame[3] | frame[4] << 8;
            var payload = frame.Skip(6).Take(Math.Min(frame[5], frame.Length - 8)).ToArray();
            Console.WriteLine($"LIN {frame[1]:X2} 0x{type:X4} [{Hex(payload)}]");
            Request(frame[1], type, payload);
            return true;
        }

        void Reply(byte addr, int type, IEnumerable<byte> payload = null)
        {
            var p = (payload ?? new byte[0]).ToArray();
            var frame = new List<byte> { (byte)'$', addr, (byte)(p.Length + 5), (byte)type, (byte)(type >> 8), (byte)p.Length };
            frame.AddRange(p);
            frame.Add((byte)'O'); frame.Add((byte)'K');
            Write(frame.ToArray());
        }

        void Request(byte addr, int type, byte[] p)
        {
            int ext = type - 0x51, tab = p.Length > 0 ? p[0] : 0;
            var rows = tab >= 1 && tab <= 3 ? Tables[tab] : null;
            // Request types listed (hex) in a file "nack" beside the pty get a NACK, to show a program's error path.
            var nack = Path.Combine(DumpDir, "nack");
            if (File.Exists(nack) && File.ReadAllText(nack).Split(',', ' ', '\n').Contains(type.ToString("X")))
            {
                Reply(addr, 0x30);
                return;
            }
            switch (type)
            {
                case 0x200: Reply(addr, 0x201, Encoding.ASCII.GetBytes(Version + "\0")); return;
                case 0xFF2 when rows != null:
                    // Over each row as it is sent, but for its value, which 0xFF1 reads on every connect.
                    var sig = rows.SelectMany((r, i) => { var d = r.Copy(); d.Value = 0; d.Bytes = new byte[0]; return RowBytes(d, i, false); }).Aggregate(17u, (h, c) => h * 31 + c);
                    Reply(addr, 0xFF5, new[] { (byte)tab }.Concat(Encoding.ASCII.GetBytes($"T{tab}-{rows.Count}-{sig:X8}")));
                    return;
                case 0x51: case 0x151: case 0x191:
                    if (rows == null) break;
                    Reply(addr, 0x53 + ext, new[] { (byte)rows.Count });
                    for (int i = 0; i < rows.Count; i++) Reply(addr, 0x72 + ext, RowBytes(rows[i], i, ext != 0));
                    Reply(addr, 0x45 + ext);
                    return;
                case 0xFF1 when rows != null:
                    for (int i = 0; i < rows.Count; i++) Reply(addr, 0xFF3, ValueBytes(rows[i], i, rows[i].Value));
                    Reply(addr, 0x45);
                    return;
                case 0xFF0 when rows != null && p.Length > 1 && p[1] < rows.Count:
                    Reply(addr, 0xFF3, ValueBytes(rows[p[1]], p[1], rows[p[1]].Value));
                    return;
                case 0x6D: case 0x64:
                    var row = Find(p, 0);
                    if (row == null || (row.Type > 16) != (type == 0x64) || p.Length < (type == 0x6D ? 8 : 5)) break;
                    if (row.Type <= 16) row.Value = BitConverter.ToInt32(p, 4);
                    else row.Bytes = p.Skip(4).TakeWhile((x, i) => row.Type != 0x15 || x != 0).ToArray();
                    Reply(addr, type == 0x6D ? 0x61 : 0x65);
                    return;
                case 0x6A: Reply(addr, 0x6B); return;
                case 0x1000 when p.Length > 0 && p.Length == 1 + 4 * p[0]:
                    var mons = Enumerable.Range(0, p[0]).Select(i => Find(p, 1 + 4 * i)).ToList();
                    if (mons.Any(m => m == null || m.Table != 3)) break;
                    Monitors.Clear(); Monitors.AddRange(mons);
                    Reply(addr, 0x1001);
                    return;
                case 0x1002:
                    var mv = new List<byte> { (byte)Monitors.Count };
                    foreach (var m in Monitors) mv.AddRange(ValueBytes(m, Tables[3].IndexOf(m), MonitorValue(m, Clock.ElapsedMilliseconds)));
                    Reply(addr, 0x1003, mv);
                    return;
                case 0x2000 when p.Length >= 3 && p.Length == 3 + 4 * p[2]:
                    var trs = Enumerable.Range(0, p[2]).Select(i => Find(p, 3 + 4 * i)).ToList();
                    if (trs.Any(m => m == null || m.Table != 3)) break;
                    TracePeriodMs = Math.Max(1, (int)BitConverter.ToInt16(p, 0));
                    Traces.Clear(); Traces.AddRange(trs);
                    Reply(addr, 0x2001);
                    return;
                case 0x2002 when p.Length == 3 && p[0] < Traces.Count:
                    var tr = Traces[p[0]];
                    var block = new List<byte> { p[0] };
                    block.AddRange(ValueBytes(tr, Tables[3].IndexOf(tr), 0).Take(4));
                    block.AddRange(BitConverter.GetBytes((ushort)16));
                    for (int i = 0; i < 16; i++)
                        block.AddRange(BitConverter.GetBytes((int)MonitorValue(tr, (BitConverter.ToInt16(p, 1) + i) * TracePeriodMs)));
                    Reply(addr, 0x2004, block);
                    return;
                case 0x49 when p.Length == 20:
                    if (Command(BitConverter.ToInt32(p, 0), BitConverter.ToInt32(p, 4), BitConverter.ToInt32(p, 12))) { Reply(addr, 0x4A, BitConverter.GetBytes(0)); return; }
                    break;
                case 0x400: case 0x404: case 0x408:  // save user (CFG), factory (CFG), calibration (CALIB)
                    Saved[type] = Tables.Select(t => t.Select(r => r.Copy()).ToList()).ToArray();
                    Reply(addr, type + 1);
                    return;
                case 0x402: case 0x406: case 0x40A: case 0x40C: case 0x40E: case 0x414:
                    Reload(type);
                    Reply(addr, type + 1);
                    return;
                case 0x4000:  // boot start: the STM bootloader when sent to 0x41, else the PIC one
                    Reply(addr, 0x4001);
                    Mode = addr == 0x41 ? "STM" : "PIC";
                    Console.WriteLine("boot mode " + Mode);
                    return;
                case 0x4002: Reply(addr, 0x4003); return;
            }
            Reply(addr, 0x30);
        }

        // A reload gives back what the last save of that kind stored (the data file before any
        // save); the ROM reloads and the format give back the data file.
        void Reload(int type)
        {
            int save = type == 0x402 ? 0x400 : type == 0x406 ? 0x404 : type == 0x40A ? 0x408 : 0;
            var from = Saved.TryGetValue(save, out var s) ? s : LoadRows();
            foreach (int t in type == 0x40A || type == 0x40C ? new[] { 1 } : type == 0x414 ? new[] { 1, 2 } : new[] { 2 })
                Tables[t] = from[t].Select(r => r.Copy()).ToList();
        }

        Row Find(byte[] p, int os)
        {
            int type = p[os] | p[os + 1] << 8, idx = p[os + 2], tab = p[os + 3];
            var row = tab >= 1 && tab <= 3 && idx < Tables[tab].Count ? Tables[tab][idx] : null;
            return row != null && row.Type == type ? row : null;
        }

        // cmd 1 driver on/off, 2 force the reference (p1 on/off, p3 value), 3 hand jog (p3 speed per second).
        bool Command(int cmd, int on, int value)
        {
            long now = Clock.ElapsedMilliseconds;
            Reference += JogSpeed * (now - JogStart) / 1000;
            JogStart = now;
            if (cmd == 1) Driver = on != 0;
            else if (cmd == 2) Reference = on != 0 ? value : 0;
            else if (cmd == 3) JogSpeed = on != 0 ? value : 0;
            else return false;
            return true;
        }

        // Monitors move with time: a reference shows the forced or jogged value, a feedback
        // follows it with a small ripple, others ripple around their value (digital ones stay).
        long MonitorValue(Row m, long ms)
        {
            long reference = Reference + JogSpeed * (Clock.ElapsedMilliseconds - JogStart) / 1000;
            long ripple = (long)((m.Max - m.Min) / 200.0 * Math.Sin(ms / 500.0));
            if (m.Name.EndsWith("Reference")) return reference;
            if (m.Name.StartsWith("DigitOut")) return m.Value | (Driver ? 1L : 0L);
            if (m.Type == 4 || m.Type == 6 || m.Type < 3) return m.Value;
            return Math.Max(m.Min, Math.Min(m.Max, (m.Name.EndsWith("_Final") && m.Name[0] != 'C' ? reference : m.Value) + ripple));
        }

        static byte[] Slot(long v) => BitConverter.GetBytes((int)v);

        static IEnumerable<byte> Str(string s) => s.Length == 0 ? new byte[1] : new[] { (byte)(s.Length) }.Concat(Encoding.ASCII.GetBytes(s)).Concat(new byte[1]);

        byte[] ValueBytes(Row r, int idx, long value)
        {
            var b = new List<byte> { (byte)r.Type, (byte)(r.Type >> 8), (byte)idx, (byte)r.Table };
            if (r.Type > 16) { b.Add((byte)r.Bytes.Length); b.AddRange(r.Bytes); }
            else b.AddRange(Slot(value));
            return b.ToArray();
        }

        static byte[] RowBytes(Row r, int idx, bool exConfig)
        {
            var b = new List<byte> { (byte)r.Type, (byte)(r.Type >> 8), (byte)idx, 0 };
            b.AddRange(Slot(r.Value));
            b.AddRange(Encoding.ASCII.GetBytes(r.Name.PadRight(20, '\0').Substring(0, 20)));
            b.AddRange(Slot(r.Min)); b.AddRange(Slot(r.Max)); b.Add((byte)r.Dec);
            b.AddRange(Str(r.Format)); b.AddRange(Str(r.Descr));
            if (r.Type > 16) { b.Add((byte)r.Bytes.Length); b.AddRange(r.Bytes); }
            if (exConfig) b.AddRange(new byte[2]);
            return b.ToArray();
        }
    }
}
