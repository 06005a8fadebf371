// Part of the plain stand-in for the valve-controller board (a device this machine lacks): the
// bootloaders' raw byte modes. The PIC one follows ClsHwCom's Btl_* (read id, row writes, reset); the
// STM one follows OBE50_STM_Bootloader (GetID, version, erase, write, go; the version's count comes
// 30 ms before its bytes, as the program reads them in two requests). What is written is kept and
// dumped beside the pty (stm-flash.bin from 0x08000000, pic-memory.txt) so a run can compare it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace BoardStandIn
{
    partial class Board
    {
        const int FlashBase = 0x08000000;
        const byte Ack = 0x79, Nack = 0x1F;
        readonly byte[] Flash = Enumerable.Repeat((byte)0xFF, 256 * 0x800).ToArray();
        int StmCmd = -1, StmStage, StmAddr, StmCount;

        // One STM packet (bytes ending in 0xFF XOR all of them); false while it is incomplete.
        bool StmPacket()
        {
            int need = StmCmd < 0 || StmStage == 0 && StmCmd == 0x43 ? 2 : StmCmd == 0x43 ? StmCount + 1
                : StmStage == 0 ? 5 : Rx.Count >= 2 ? (Rx[0] | Rx[1] << 8) + 3 : 3;
            if (Rx.Count < need) return false;
            var pk = Rx.Take(need).ToArray();
            Rx.RemoveRange(0, need);
            bool ok = pk.Aggregate((byte)0xFF, (c, x) => (byte)(c ^ x)) == 0;
            Console.WriteLine($"STM {(StmCmd < 0 ? "cmd" : $"0x{StmCmd:X2}.{StmStage}")} [{Hex(pk.Take(8))}{(need > 8 ? $" …{need} bytes" : "")}]{(ok ? "" : " bad checksum")}");
            int cmd = StmCmd, stage = StmStage;
            StmCmd = -1;
            if (!ok) { Write(Nack); return true; }
            if (cmd < 0)
            {
                if (pk[0] == 0x00) { Write(Ack, 7); System.Threading.Thread.Sleep(30); Write(0x10, 0x00, 0x02, 0x21, 0x31, 0x43, Ack); }
                else if (pk[0] == 0x02) Write(Ack, 0x10, 0x13, 0x04, Ack);
                else if (pk[0] == 0x43 || pk[0] == 0x31) { StmCmd = pk[0]; StmStage = 0; Write(Ack); }
                else if (pk[0] == 0x21) { Write(Ack); Mode = "LIN"; Console.WriteLine("boot mode LIN"); }
                else Write(Nack);
            }
            else if (cmd == 0x43 && stage == 0) { StmCmd = cmd; StmStage = 1; StmCount = pk[0] + 1; Write(Ack); }
            else if (cmd == 0x43)
            {
                foreach (var page in pk.Take(StmCount)) Array.Copy(Enumerable.Repeat((byte)0xFF, 0x800).ToArray(), 0, Flash, page * 0x800, 0x800);
                DumpFlash();
                Write(Ack);
            }
            else if (stage == 0)
            {
                StmAddr = pk[0] << 24 | pk[1] << 16 | pk[2] << 8 | pk[3];
                bool inFlash = StmAddr >= FlashBase && StmAddr < FlashBase + Flash.Length;
                if (inFlash) { StmCmd = cmd; StmStage = 1; }
                Write(inFlash ? Ack : Nack);
            }
            else if (StmAddr - FlashBase + pk.Length - 3 > Flash.Length) Write(Nack);
            else
            {
                Array.Copy(pk, 2, Flash, StmAddr - FlashBase, pk.Length - 3);
                DumpFlash();
                Write(Ack);
            }
            return true;
        }

        void DumpFlash() => File.WriteAllBytes(Path.Combine(DumpDir, "stm-flash.bin"), Flash);

        // The PIC bootloader reports a PIC33EP256MC506 (id 0x1F67, process 4, rows of 1024 words of
        // 3 bytes) with boot version "0506"; EEPROM rows are 16 words of 2 bytes.
        const int PicPmRow = 1024 * 3, PicEeRow = 16 * 2;
        readonly SortedDictionary<string, byte[]> PicMemory = new SortedDictionary<string, byte[]>();

        bool PicPacket()
        {
            int cmd = Rx[0];
            int need = cmd == 3 ? 4 + PicPmRow : cmd == 5 ? 4 + PicEeRow : cmd == 2 || cmd == 4 || cmd == 7 ? 4 : cmd == 0 || cmd == 0xFF ? 3 : 1;
            if (Rx.Count < need) return false;
            var pk = Rx.Take(need).ToArray();
            Rx.RemoveRange(0, need);
            int addr = need >= 4 ? pk[1] | pk[2] << 8 | pk[3] << 16 : 0;
            Console.WriteLine($"PIC 0x{cmd:X2} [{Hex(pk.Skip(1).Take(3))}{(need > 4 ? $" …{need} bytes" : "")}]");
            switch (cmd)
            {
                case 9: case 0xA: case 0xB: case 0xC:
                    Write(new byte[] { 0x67, 0x1F, 0, 0, 0, 0x40, 0, 0 }.Concat(Encoding.ASCII.GetBytes("0506")).ToArray());
                    break;
                case 0x1B: Write(BitConverter.GetBytes(0x1202).Concat(Encoding.ASCII.GetBytes("OBE50P")).ToArray()); break;
                case 2: case 4:
                    Write(PicMemory.TryGetValue($"{(cmd == 2 ? "PM" : "EE")} {addr:X6}", out var row) ? row : Enumerable.Repeat((byte)0xFF, cmd == 2 ? PicPmRow : PicEeRow).ToArray());
                    break;
                case 3: case 5: case 7: case 0: case 0xFF:
                    if (cmd == 7) foreach (var k in PicMemory.Keys.Where(k => k.StartsWith("CM")).ToList()) PicMemory.Remove(k);
                    var key = cmd == 3 ? $"PM {addr:X6}" : cmd == 5 ? $"EE {addr:X6}" : $"CM {PicMemory.Keys.Count(k => k.StartsWith("CM")):D2}";
                    PicMemory[key] = pk.Skip(cmd == 3 || cmd == 5 ? 4 : cmd == 7 ? 1 : 0).ToArray();
                    File.WriteAllLines(Path.Combine(DumpDir, "pic-memory.txt"), PicMemory.Select(kv => kv.Key + " " + Hex(kv.Value).Replace(" ", "")));
                    Write(1);
                    break;
                case 8: Mode = "LIN"; Console.WriteLine("boot mode LIN"); break;
                case 0x18: break;
                default: Write(0); break;
            }
            return true;
        }
    }
}
