/*
 * Unit tests for loading Intel hex files into a MemoryMap based at 0x08000000 with pages of 0x800
 * bytes; HexFile writes the given lines to a new temporary file.
 */
using System;
using System.IO;
using IxdeDex;
using Xunit;

namespace LibraryTests
{
    public class MemoryMapTests
    {
        static string HexFile(params string[] lines)
        {
            var path = Path.GetTempFileName();
            File.WriteAllLines(path, lines);
            return path;
        }

        [Fact]
        public void LoadHexFile_PlacesDataRecordsAtTheExtendedAddress()
        {
            var map = new MemoryMap(0x08000000, 256, 0x800);
            // The records at 0x9000 and 0x9800, under the upper address 0x0800, land at 0x08009000
            // and 0x08009800; dividing each offset by 0x800 gives pages 0x12 and 0x13.
            map.LoadHexFile(HexFile(":020000040800F2", ":0490000000000120 4B".Replace(" ", ""), ":02980000AA55B9", ":00000001FF"));

            Assert.Equal(new byte[] { 0, 0, 1, 0x20 }, new[] { map.ReadByte(0x08009000), map.ReadByte(0x08009001), map.ReadByte(0x08009002), map.ReadByte(0x08009003) });
            Assert.Equal(0xAA, map.ReadByte(0x08009800));
            Assert.Equal(new[] { 0x12, 0x13 }, map.PagesErased.ConvertAll(p => p.Index));
        }

        [Fact]
        public void LoadHexFile_RejectsRecordsOutsideTheMapOrOfOddLength()
        {
            var map = new MemoryMap(0x08000000, 256, 0x800);
            // Assert.Throws accepts only the exact type Exception, not a derived one. The first
            // file moves the upper address to 0x0900, and the second has an odd number of hex
            // digits.
            Assert.Throws<Exception>(() => map.LoadHexFile(HexFile(":020000040900F1", ":0100000011EE")));
            Assert.Throws<Exception>(() => map.LoadHexFile(HexFile(":0100000011E")));
        }
    }
}
