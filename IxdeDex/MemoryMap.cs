using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace IxdeDex
{
    /// <summary>
    ///  Represent a ECU memory space. A HEX file can be loaded to set
    ///  the initial memory layout.
    /// </summary>
    public class MemoryMap
    {
        //  memory is divided into pages, each with its own size and assoicateds attributtes
        public List<MemoryPage> _Pages;

        /// <summary>
        /// size of a page, to be dfined for the ECU being used
        /// </summary>
        public int PageSize { get; }


        /// <summary>
        /// memory base address, the memory block defined is 
        /// BaseAddress BaseAddress+Mem Size-1
        /// </summary>
        public int BaseAddress { get; }

        /// <summary>
        /// total memory size
        /// </summary>
        public int MemorySize { get; }

        /// <summary>
        /// collection of sequntial memory pages
        /// </summary>
        public List<MemoryPage> Pages
        {
            get { return _Pages; }
        }

        private MemoryPage GetPage(int address)
        {
            if ((address < BaseAddress) || (address >= (BaseAddress + MemorySize)))
                throw new Exception(string.Format("Address for writing out of range: requested {0:X} but max address is {1:X}", address, BaseAddress + MemorySize - 1));

            // Page index uses the first page's size, so every page is assumed to be the same size.
            // For example, with base 0x8000 and 0x200-byte pages, address 0x8450 gives index 2.
            var pageIndex = (address - BaseAddress) / Pages[0].Size;
            return _Pages[pageIndex];
        }

        /// <summary>
        /// Wrritein memory the required number of bytes
        /// </summary>
        /// <param name="address"> base address to start writing the data</param>
        /// <param name="data">data to be written</param>
        /// <exception cref="Exception">If the address of the write opration is outside the memory range\</exception>
        public void Write(int address, byte[] data)
        {
            for (int i = 0; i < data.Length; i++)
            {
                // Bytes are written one at a time, so a range that spans several pages, or partly
                // leaves the map, can be left partly written when an exception is thrown.
                WriteByte(address + i, data[i]);
            }
        }

        public List<MemoryPage> PagesErased = new List<MemoryPage>();
        /// <summary>
        /// In a memory map only one byte can be written each time
        /// </summary>
        /// <param name="byteAddres">single number, nor an arrar of bytes</param>
        /// <param name="datum">byte to ebe written</param>
        private void WriteByte(int byteAddres, byte datum)
        {
            var thePage = GetPage(byteAddres);

            // This mimics flash: a byte can only be set from the erased value 0xFF, so any other
            // value forces a whole-page erase. That erase wipes the page's other bytes that were
            // written earlier.
            if (thePage.ReadByte(byteAddres) != 0xff)
            {
                //  need to erase first
                thePage.Erase();
                // A page is appended every time it is erased, so the list can hold the same page
                // more than once.
                PagesErased.Add(thePage);
             }

            thePage.WriteByte(byteAddres, datum);
        }

        /// <summary>
        /// Read one byte from the indicated address.
        /// </summary>
        /// <param name="address"></param>
        /// <returns></returns>
        public byte ReadByte(int address)
        {
            var thePage = GetPage(address);
            return thePage.ReadByte(address);
        }

        /// <summary>
        /// Constructor, 
        /// </summary>
        /// <param name="baseAddress"></param>
        /// <param name="pageCount"></param>
        /// <param name="pageSize"></param>
        public MemoryMap(int baseAddress, int pageCount, int pageSize )
        {
            this.PageSize = pageSize;
            this.BaseAddress = baseAddress;
            _Pages = new List<MemoryPage>(pageCount);
            MemorySize = (pageCount * pageSize);
            for (int i = 0; i < pageCount; i++)
            {
                // Pages are contiguous. Page i starts at baseAddress + i * pageSize, and
                // MemorySize is pageCount * pageSize.
                var pageAddress = baseAddress + i * pageSize;
                _Pages.Add(new MemoryPage(i, pageAddress, pageSize));
            }
        }


        public void GetStats()
        {
        }

        /// <summary>
        /// Load a hex file (intelhex format) withe a list of groups.
        /// Each group has as address where its contentws will be placed
        /// And bytes to write.
        /// </summary>
        /// <param name="filePath">full file path with thehex file definition</param>
        public void LoadHexFile(string filePath)
        {
            var lines = File.ReadAllLines(filePath);

            int topAddress = 0;
            foreach (var line in lines)
            {
                // Lines without the leading colon, such as blank lines, are skipped.
                if (!line.StartsWith(":"))
                    continue;
                
                var bytesInLine = line.Substring(1).StringToByteArray();
                int index = 0;
                var dataAmount = bytesInLine.ReadByte(ref index);
                var address = bytesInLine.ReadUInt16(ref index, true);
                var recordType = bytesInLine.ReadByte(ref index);
                // The data is dataAmount bytes taken after the 4-byte header (count, 16-bit
                // big-endian address, record type). The last byte, the checksum, is not verified.
                var bytes = bytesInLine.Skip(index).Take((int)dataAmount).ToArray();

                switch (recordType)
                {
                    case 0:
                        //  0 - specifies the bytes
                        for (int i = 0; i < bytes.Length; i++)
                        {
                            // The absolute address is the extended base from the last type 4
                            // record plus the record offset. For example, with upper bytes 0x00
                            // 0x01 and offset 0x0010, the address is 0x10010.
                            var byteAddress = topAddress + address + i;
                            WriteByte(byteAddress, bytes[i]);
                        }
                        break;

                    // Only data (0) and extended linear address (4) records are applied. All other
                    // record types, including end-of-file, are ignored.
                    case 4:
                        //  intel 4 record type - top address record,  only upper 16 bits of the address
                        topAddress = (bytes[0] << 24) | (bytes[1] << 16);
                        break;

                    default:
                        break;

                }
            }
        }
    }

    /// <summary>
    /// Memory Page definition.
    /// </summary>
    public class MemoryPage
    {
        /// <summary>
        /// data in the page
        /// </summary>
        private byte[] Data;

        /// <summary>
        /// quantity of bytes in the segment
        /// </summary>
        public int Size { get; }

        /// <summary>
        /// page number of the according to the total ECU memory 
        /// </summary>
        public int Index { get; }

        /// <summary>
        /// address in memory for the page start
        /// </summary>
        public int BaseAddress { get; }

        /// <summary>
        /// Do a page memory erase
        /// </summary>
        public void Erase()
        {
            // Erased flash reads back as 0xFF, which is the value WriteByte requires before it
            // will store a byte.
            for (int i = 0; i < this.Data.Length; i++)
            {
                Data[i] = 0xff;
            }
        }

        /// <summary>
        /// Read a byte fromthe individual address
        /// </summary>
        /// <param name="address"></param>
        /// <returns></returns>
        public byte ReadByte(int address)
        {
            var index = GetByteIndex(address);

            return this.Data[index];
        }


        private void CheckAddress(int address)
        {
            if (address < BaseAddress || address >= (BaseAddress + Size))
                throw new InvalidOperationException("Address out of page range");
        }

        private int GetByteIndex(int address)
        {
            CheckAddress(address);
            return address - BaseAddress;
        }
       
        internal void WriteByte(int address, byte datum)
        {
            var byteIndex = GetByteIndex(address);
            // A byte that is not 0xFF refuses a write, so a page must be erased first. Note that
            // freshly constructed pages are all zeros and do not pass this check until erased.
            if (Data[byteIndex] != 0xff)
                throw new Exception("Erase needed before writing");
            Data[byteIndex] = datum;
        }

        /// <summary>
        /// Constructor, specifies the segment number, address and size
        /// </summary>
        public MemoryPage(int pageIndex, int pageAddress, int pageSize)
        {
            Index = pageIndex;
            BaseAddress = pageAddress;
            Size = pageSize;
            // Data starts zero-filled, not 0xFF, so the first write to any page causes an erase in
            // MemoryMap.WriteByte.
            this.Data = new byte[pageSize];
        }
    }
}
