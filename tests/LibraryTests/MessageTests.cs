/*
 * Unit tests for the configuration message serializer and for SetParamValueMessage, built on
 * hand-made LIN frames. RowFrame assembles a table-row frame as a two-byte little-endian message
 * type, a one-byte body length and the body; the name field is padded with zeros to the requested
 * length.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;
using IxdeDex.Communication;
using IxdeDex.Communication.LINBus;
using IxdeDex.Communication.SOLVETROProtocol;
using Xunit;

namespace LibraryTests
{
    public class MessageTests
    {
        static byte[] Name(string name, int len) => Encoding.ASCII.GetBytes(name.PadRight(len, '\0'));

        static LINFrame RowFrame(ushort type, int nameLen, params byte[][] tail)
        {
            var body = new List<byte> { 3, 0, 5, 0x01, 0xD2, 0x04, 0, 0 };
            body.AddRange(Name("Gain", nameLen));
            // In the body, the four little-endian bytes after Val's D2 04 00 00 (1234) give Min,
            // 18 FC FF FF, which is -1000, and Max, 30 75 00 00, which is 30000. The next byte, 2,
            // gives Dec.
            body.AddRange(new byte[] { 0x18, 0xFC, 0xFF, 0xFF, 0x30, 0x75, 0, 0, 2 });
            // The format and the description are each written as a length byte followed by the
            // text and a zero.
            body.AddRange(new byte[] { 1 }.Concat(Encoding.ASCII.GetBytes("%\0")));
            body.AddRange(new byte[] { 9 }.Concat(Encoding.ASCII.GetBytes("Loop gain\0")));
            foreach (var t in tail) body.AddRange(t);
            var data = new byte[] { (byte)type, (byte)(type >> 8), (byte)body.Count }.Concat(body).ToArray();
            return new LINFrame(0x40, data);
        }

        [Fact]
        public void Serializer_ParsesTableRowWithTheConfiguredNameLength()
        {
            // HeaderNameLen has to equal the nameLen given to RowFrame, because the frame carries
            // the name in exactly that many bytes and the later fields follow right after it.
            var serializer = new ConfigMessageSerializer { MessageIdEtend = 0x140, HeaderNameLen = 10 };

            var msg = serializer.Parse(RowFrame(0x1B2, 10, new byte[] { 0x21, 0x00 }));

            var row = Assert.IsType<ParamsTableRowMessage>(msg).TableRow;
            Assert.Equal(("Gain", "Loop gain", "%"), (row.Name, row.Descr, row.Format));
            Assert.Equal((1234L, -1000L, 30000L, (ushort)2, 0x21L), (row.Val, row.Min, row.Max, row.Dec, row.ExConfig));
            // With Dec 2, the value 1234 is shown as "12.34".
            Assert.Equal("12.34", row.ConvertedValue);
        }

        [Fact]
        public void Serializer_MapsEndAndReplyTypesAndKeepsUnknownOnes()
        {
            var serializer = new ConfigMessageSerializer { MessageIdEtend = 0x100 };
            Assert.IsType<ParamsTableEndMessage>(serializer.Parse(new LINFrame(0x40, new byte[] { 0x45, 0x01, 0 })));
            Assert.IsType<SetParamValueReplyMessage>(serializer.Parse(new LINFrame(0x40, new byte[] { 0x65, 0x00, 0 })));
            // A frame of a type with no message class of its own still parses, and its type is
            // reported as MSG_NACK.
            Assert.Equal(en_CFG_MsgType.MSG_NACK, serializer.Parse(new LINFrame(0x40, new byte[] { 0x30, 0x00, 0 })).MessageType);
        }

        [Fact]
        public void SetParamValueMessage_UsesPlainOrStructRequestAndWritesIdAndValue()
        {
            var number = new Stc_ParRow { VarType = en_CfgVarType.FRM_VAR_TP_INT, ID = 3, TabType = en_CfgTabID.FRM_TAB_TP_CFG, VariableValue = new NumericVariable(4321) };
            // The third byte counts the bytes that follow: 8 here, ending with 4321 = 0x10E1 as E1
            // 10 00 00.
            Assert.Equal(new byte[] { 0x6D, 0x00, 8, 3, 0, 3, 2, 0xE1, 0x10, 0, 0 }, new SetParamValueMessage(number).GetBytes());

            var text = new Stc_ParRow { VarType = en_CfgVarType.FRM_VAR_TP_STRING, ID = 2, TabType = en_CfgTabID.FRM_TAB_TP_CFG, Val_Var_String = "SN-1" };
            // Here the count is 9: four bytes, then "SN-1" and its terminating zero.
            Assert.Equal(new byte[] { 0x64, 0x00, 9, 0x15, 0, 2, 2 }.Concat(Encoding.ASCII.GetBytes("SN-1\0")), new SetParamValueMessage(text).GetBytes());
        }
    }
}
