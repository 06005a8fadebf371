/*
 * Holds the structured firmware configuration types: a scale triple, polynomial curve pairs, a
 * point-table curve and two gain curves. Each one decodes itself from a raw buffer at a start
 * offset and writes the same field order back through GetBytes as 16-bit values. Each also copies
 * itself with MemberwiseClone, so a clone shares its arrays and nested objects with the original.
 * stc_Frm_Var_poli holds the coefficient/shift pairs used by the curve types, and
 * stc_Frm_Var_Gside groups one side of the nonlinear gain curve. stc_Frm_Var_LinTFnc needs a
 * format string before its points can be decoded.
 */
using System;
using Newtonsoft.Json;
using NLog;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    /// <summary>
    /// Three 16-bit fields, six bytes in all.
    /// </summary>
    [Serializable]
    public class stc_Frm_Var_Scal : IConfigVariable
    {
        public en_Frm_var_type InType { get; set; }

        public short coeff { get; set; }

        public short off { get; set; }

        public stc_Frm_Var_Scal()
        {
        }

        public stc_Frm_Var_Scal(byte[] rawData, int startOs)
        {
            // Each field is two bytes with the low byte first, so the bytes 0x34, 0x12 give
            // 0x1234.
            InType = (en_Frm_var_type)(short)(rawData[startOs] | rawData[startOs + 1] << 8);
            coeff = (short)(rawData[startOs + 2] | rawData[startOs + 3] << 8);
            off = (short)(rawData[startOs + 4] | rawData[startOs + 5] << 8);
        }

        public byte[] GetBytes()
        {
            byte[] buffer = new byte[6];
            int position = 0;
            // Writes InType, coeff and off in the same order the constructor reads them.
            Extensions.WriteInt16(buffer, (short)InType, ref position);
            Extensions.WriteInt16(buffer, coeff, ref position);
            Extensions.WriteInt16(buffer, off, ref position);
            return buffer;
        }

        public IConfigVariable Clone()
        {
            // Every field is a value type, so the copy does not share state with the original.
            return (IConfigVariable)MemberwiseClone();
        }
    }

    /// <summary>
    /// Two single-byte header fields, then five coefficient/shift pairs for the negative side and
    /// five for the positive side.
    /// </summary>
    [Serializable]
    public class stc_Frm_Var_LinFnc : IConfigVariable
    {
        public static en_CfgVarType InType
        {
            get { return en_CfgVarType.FRM_VAR_TP_LIN_FNCT; }
        }

        public byte Active { get; set; }

        public byte Type { get; set; }

        public stc_Frm_Var_poli Pcoef = new stc_Frm_Var_poli(5);
        public stc_Frm_Var_poli Ncoef = new stc_Frm_Var_poli(5);

        public stc_Frm_Var_LinFnc()
        {
        }

        /// <summary>
        /// Layout: Active, Type, all five Ncoef coefficients, all five Ncoef shifts, then the same
        /// for Pcoef. Coefficients and shifts are grouped, not interleaved, and each ReadInt16 call
        /// moves position forward.
        /// </summary>
        public stc_Frm_Var_LinFnc(byte[] rawData, int startOs)
        {
            int position = startOs;
            Active = rawData[position++];
            Type = rawData[position++];
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Ncoef.Array[index].Coef = Extensions.ReadInt16(rawData, ref position, false);
            }
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Ncoef.Array[index].Shf = Extensions.ReadInt16(rawData, ref position, false);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Pcoef.Array[index].Coef = Extensions.ReadInt16(rawData, ref position, false);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Pcoef.Array[index].Shf = Extensions.ReadInt16(rawData, ref position, false);
            }
        }

        public byte[] GetBytes()
        {
            // 42 = 2 header bytes + 2 sides × 5 pairs × 2 fields × 2 bytes. This fixed size only
            // fits while both poli objects hold five entries.
            byte[] buffer = new byte[42];
            int position = 0;
            buffer[position++] = Active;
            buffer[position++] = Type;
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Ncoef.Array[index].Coef, ref position);
            }
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Ncoef.Array[index].Shf, ref position);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Pcoef.Array[index].Coef, ref position);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Pcoef.Array[index].Shf, ref position);
            }
            return buffer;
        }

        public IConfigVariable Clone()
        {
            // The clone shares Pcoef and Ncoef with the original, so editing a coefficient on
            // either one changes both.
            return (IConfigVariable)MemberwiseClone();
        }
    }

    [Serializable]
    public class stc_Frm_Var_LinTFnc : IConfigVariable
    {
        /// <summary>
        /// Type, Npts_p and Npts_n mirror the 6-byte header. The point arrays default to 16 entries
        /// per side until ExtractInfo resizes them to the decoded counts.
        /// </summary>
        public en_Frm_Var_LinType Type;
        /// <summary>
        /// Initialized guards InitializeInfo so decoding from RawData happens at most once through
        /// that path.
        /// </summary>
        private bool Initialized;
        /// <summary>
        /// Holds the source bytes from the constructor offset onward, and is refreshed by each
        /// GetBytes call.
        /// </summary>
        private byte[] RawData;
        public int Npts_p = 16;
        public int Npts_n = 16;
        public int[] xp = new int[16];
        public int[] yp = new int[16];
        public int[] xn = new int[16];
        public int[] yn = new int[16];

        public stc_Frm_Var_LinTFnc()
        {
        }

        public stc_Frm_Var_LinTFnc(byte[] rawData, int offset)
        {
            // Copies everything from offset to the end of the source, not just this value, because
            // the point counts are not known until a format string is parsed.
            RawData = new byte[rawData.Length - offset];
            Buffer.BlockCopy(rawData, offset, RawData, 0, RawData.Length);
        }

        public stc_Frm_Var_LinTFnc(string paramFormat, byte[] rawData, int offset)
            : this(rawData, offset)
        {
            // Decodes right away from the copy but leaves Initialized false, so a later
            // InitializeInfo call decodes the same bytes again.
            ExtractInfo(paramFormat, RawData, 0);
        }

        public void InitializeInfo(string pramFormat)
        {
            // Only objects built from raw bytes can decode here; an object from the parameterless
            // constructor keeps its default 16-entry arrays.
            if (!Initialized && RawData != null && RawData.Length != 0)
            {
                Initialized = true;
                ExtractInfo(pramFormat, RawData, 0);
            }
        }

        /// <summary>
        /// Reads a 6-byte header of Type, Npts_p and Npts_n, then xp, yp, xn and yn as 16-bit
        /// values. Returns the offset just past the last point.
        /// </summary>
        private int ExtractInfo(string paramFormat, byte[] rawData, int offset)
        {
            Type = (en_Frm_Var_LinType)Extensions.ReadInt16(rawData, ref offset, false);
            Npts_p = Extensions.ReadInt16(rawData, ref offset, false);
            Npts_n = Extensions.ReadInt16(rawData, ref offset, false);

            // The format must split into exactly four ';'-separated parts. A part starting with P
            // gives the positive count and one starting with N gives the negative count, so
            // "P8;N4;A;B" gives 8 and 4, and other parts are ignored. Non-numeric text after P or
            // N makes int.Parse throw FormatException.
            string[] parts = paramFormat.Split(';');
            int positiveCount = -1;
            int negativeCount = -1;
            if (parts.Length == 4)
            {
                foreach (string part in parts)
                {
                    if (part.StartsWith("P"))
                    {
                        positiveCount = int.Parse(part.Substring(1));
                    }
                    else if (part.StartsWith("N"))
                    {
                        negativeCount = int.Parse(part.Substring(1));
                    }
                }
            }

            // If the format does not have four parts or lacks a P or N count, both counts come
            // from the header instead.
            if (positiveCount < 0 || negativeCount < 0)
            {
                negativeCount = Npts_n;
                positiveCount = Npts_p;
            }

            long remaining = rawData.Length - offset;
            // Each point takes 4 bytes for its x and y. For example, 8 positive and 4 negative
            // points need 48 bytes after the header, or ArgumentException is thrown before any
            // array is replaced.
            if (positiveCount < 0 || negativeCount < 0 || ((long)positiveCount + negativeCount) * 4 > remaining)
            {
                throw new ArgumentException("Curve point count does not match the available data.");
            }

            xp = new int[positiveCount];
            yp = new int[positiveCount];
            xn = new int[negativeCount];
            yn = new int[negativeCount];

            for (int index = 0; index < positiveCount; index++)
            {
                xp[index] = Extensions.ReadInt16(rawData, ref offset, false);
            }
            for (int index = 0; index < positiveCount; index++)
            {
                yp[index] = Extensions.ReadInt16(rawData, ref offset, false);
            }
            for (int index = 0; index < negativeCount; index++)
            {
                xn[index] = Extensions.ReadInt16(rawData, ref offset, false);
            }
            for (int index = 0; index < negativeCount; index++)
            {
                yn[index] = Extensions.ReadInt16(rawData, ref offset, false);
            }
            return offset;
        }

        public byte[] GetBytes()
        {
            // 6 header bytes plus 4 per point, so the default 16 + 16 points give 134 bytes. The
            // header counts come from Npts_p and Npts_n, not from the array lengths.
            byte[] buffer = new byte[6 + xp.Length * 4 + xn.Length * 4];
            int position = 0;
            Extensions.WriteInt16(buffer, (short)Type, ref position);
            Extensions.WriteInt16(buffer, (short)Npts_p, ref position);
            Extensions.WriteInt16(buffer, (short)Npts_n, ref position);
            for (int index = 0; index < xp.Length; index++)
            {
                Extensions.WriteInt16(buffer, (short)xp[index], ref position);
            }
            for (int index = 0; index < yp.Length; index++)
            {
                Extensions.WriteInt16(buffer, (short)yp[index], ref position);
            }
            for (int index = 0; index < xn.Length; index++)
            {
                Extensions.WriteInt16(buffer, (short)xn[index], ref position);
            }
            for (int index = 0; index < yn.Length; index++)
            {
                Extensions.WriteInt16(buffer, (short)yn[index], ref position);
            }
            // Keeps a copy of the encoded bytes as RawData so a later InitializeInfo call would
            // decode what was just written.
            RawData = (byte[])buffer.Clone();
            return buffer;
        }

        public IConfigVariable Clone()
        {
            // The clone shares the point arrays and RawData with the original.
            return (IConfigVariable)MemberwiseClone();
        }
    }

    [Serializable]
    public class stc_Frm_Var_VarGain : IConfigVariable
    {
        /// <summary>
        /// The float fields only ever receive whole 16-bit values from the constructor.
        /// </summary>
        public en_Frm_var_NoGainType CurvType;
        public float GUpperVal;
        public float GLowerNVal;
        public float GLowerPVal;
        public float NVpoint;
        public float PVpoint;
        public float ERange;

        public static en_CfgVarType InType
        {
            get { return en_CfgVarType.FRM_VAR_TP_VAR_GAIN; }
        }

        public stc_Frm_Var_poli Pcoef = new stc_Frm_Var_poli(5);
        public stc_Frm_Var_poli Ncoef = new stc_Frm_Var_poli(5);

        public stc_Frm_Var_VarGain()
        {
        }

        public stc_Frm_Var_VarGain(byte[] RxBuf, int offset)
        {
            // Order: CurvType, GUpperVal, GLowerPVal, GLowerNVal, ERange, PVpoint, NVpoint, then
            // Ncoef before Pcoef in the same grouped layout as stc_Frm_Var_LinFnc. Positive comes
            // before negative in the header but negative first in the coefficients.
            CurvType = (en_Frm_var_NoGainType)Extensions.ReadInt16(RxBuf, ref offset, false);
            GUpperVal = Extensions.ReadInt16(RxBuf, ref offset, false);
            GLowerPVal = Extensions.ReadInt16(RxBuf, ref offset, false);
            GLowerNVal = Extensions.ReadInt16(RxBuf, ref offset, false);
            ERange = Extensions.ReadInt16(RxBuf, ref offset, false);
            PVpoint = Extensions.ReadInt16(RxBuf, ref offset, false);
            NVpoint = Extensions.ReadInt16(RxBuf, ref offset, false);
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Ncoef.Array[index].Coef = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Ncoef.Array[index].Shf = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Pcoef.Array[index].Coef = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Pcoef.Array[index].Shf = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
        }

        public byte[] GetBytes()
        {
            // 14 header bytes for seven shorts plus 4 per pair, so 14 + 20 + 20 = 54 bytes with
            // the default five pairs per side.
            byte[] buffer = new byte[14 + 4 * Ncoef.Length + 4 * Pcoef.Length];
            int position = 0;
            Extensions.WriteInt16(buffer, (short)CurvType, ref position);
            // The float fields are cast back to short, so any fractional part set in code is
            // dropped on the wire.
            Extensions.WriteInt16(buffer, (short)GUpperVal, ref position);
            Extensions.WriteInt16(buffer, (short)GLowerPVal, ref position);
            Extensions.WriteInt16(buffer, (short)GLowerNVal, ref position);
            Extensions.WriteInt16(buffer, (short)ERange, ref position);
            Extensions.WriteInt16(buffer, (short)PVpoint, ref position);
            Extensions.WriteInt16(buffer, (short)NVpoint, ref position);
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Ncoef.Array[index].Coef, ref position);
            }
            for (int index = 0; index < Ncoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Ncoef.Array[index].Shf, ref position);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Pcoef.Array[index].Coef, ref position);
            }
            for (int index = 0; index < Pcoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, Pcoef.Array[index].Shf, ref position);
            }
            return buffer;
        }

        public IConfigVariable Clone()
        {
            // The clone shares Pcoef and Ncoef with the original.
            return (IConfigVariable)MemberwiseClone();
        }
    }

    [Serializable]
    public class stc_Frm_Var_VarGainN : IConfigVariable
    {
        /// <summary>
        /// The six gain and reference values are whole 16-bit numbers when decoded from a buffer.
        /// </summary>
        public float GIntermGain;
        public float GUpperRef;
        public float GLowerGain;
        public float GLowerRef;
        public float GUpperGain;
        public float GIntermRef;
        public stc_Frm_Var_Gside PSide = new stc_Frm_Var_Gside();
        public stc_Frm_Var_Gside NSide = new stc_Frm_Var_Gside();

        public stc_Frm_Var_VarGainN()
        {
        }

        /// <summary>
        /// Order: lower, intermediate and upper reference/gain pairs, then NSide.CurvType, then for
        /// each side three x values, three y values, five coefficients and five shifts, with the
        /// negative side first. Only NSide.CurvType is on the wire; PSide.CurvType is never read or
        /// written.
        /// </summary>
        public stc_Frm_Var_VarGainN(byte[] RxBuf, int offset)
        {
            GLowerRef = Extensions.ReadInt16(RxBuf, ref offset, false);
            GLowerGain = Extensions.ReadInt16(RxBuf, ref offset, false);
            GIntermRef = Extensions.ReadInt16(RxBuf, ref offset, false);
            GIntermGain = Extensions.ReadInt16(RxBuf, ref offset, false);
            GUpperRef = Extensions.ReadInt16(RxBuf, ref offset, false);
            GUpperGain = Extensions.ReadInt16(RxBuf, ref offset, false);
            NSide.CurvType = (en_Frm_var_NoGainType)Extensions.ReadInt16(RxBuf, ref offset, false);
            // The x and y arrays are created here with three entries each. The parameterless
            // constructor leaves them null, so they must be assigned before GetBytes is called on
            // such an object.
            NSide.x = new short[3];
            NSide.y = new short[3];
            PSide.x = new short[3];
            PSide.y = new short[3];
            for (int index = 0; index < NSide.x.Length; index++)
            {
                NSide.x[index] = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < NSide.y.Length; index++)
            {
                NSide.y[index] = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < NSide.Scoef.Length; index++)
            {
                NSide.Scoef.Array[index].Coef = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < NSide.Scoef.Length; index++)
            {
                NSide.Scoef.Array[index].Shf = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            // The positive side follows in the same order as the negative side.
            for (int index = 0; index < PSide.x.Length; index++)
            {
                PSide.x[index] = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < NSide.y.Length; index++)
            {
                PSide.y[index] = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < NSide.Scoef.Length; index++)
            {
                PSide.Scoef.Array[index].Coef = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
            for (int index = 0; index < NSide.Scoef.Length; index++)
            {
                PSide.Scoef.Array[index].Shf = Extensions.ReadInt16(RxBuf, ref offset, false);
            }
        }

        public byte[] GetBytes()
        {
            // 14 header bytes plus, per side, 6 for x, 6 for y and 20 for the pairs, so 14 + 32 +
            // 32 = 78 bytes.
            byte[] buffer = new byte[14
                + NSide.x.Length * 2 + NSide.y.Length * 2 + NSide.Scoef.Length * 4
                + PSide.x.Length * 2 + PSide.y.Length * 2 + PSide.Scoef.Length * 4];
            int position = 0;
            Extensions.WriteInt16(buffer, (short)GLowerRef, ref position);
            Extensions.WriteInt16(buffer, (short)GLowerGain, ref position);
            Extensions.WriteInt16(buffer, (short)GIntermRef, ref position);
            Extensions.WriteInt16(buffer, (short)GIntermGain, ref position);
            Extensions.WriteInt16(buffer, (short)GUpperRef, ref position);
            Extensions.WriteInt16(buffer, (short)GUpperGain, ref position);
            Extensions.WriteInt16(buffer, (short)NSide.CurvType, ref position);
            for (int index = 0; index < NSide.x.Length; index++)
            {
                Extensions.WriteInt16(buffer, NSide.x[index], ref position);
            }
            for (int index = 0; index < NSide.y.Length; index++)
            {
                Extensions.WriteInt16(buffer, NSide.y[index], ref position);
            }
            for (int index = 0; index < NSide.Scoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, NSide.Scoef[index].Coef, ref position);
            }
            for (int index = 0; index < NSide.Scoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, NSide.Scoef[index].Shf, ref position);
            }
            for (int index = 0; index < PSide.x.Length; index++)
            {
                Extensions.WriteInt16(buffer, PSide.x[index], ref position);
            }
            for (int index = 0; index < PSide.y.Length; index++)
            {
                Extensions.WriteInt16(buffer, PSide.y[index], ref position);
            }
            for (int index = 0; index < PSide.Scoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, PSide.Scoef[index].Coef, ref position);
            }
            for (int index = 0; index < PSide.Scoef.Length; index++)
            {
                Extensions.WriteInt16(buffer, PSide.Scoef[index].Shf, ref position);
            }
            return buffer;
        }

        public IConfigVariable Clone()
        {
            // The clone shares PSide and NSide, including their arrays, with the original.
            return (IConfigVariable)MemberwiseClone();
        }
    }

    [Serializable]
    public class stc_Frm_Var_Gside
    {
        /// <summary>
        /// x and y stay null until a caller or stc_Frm_Var_VarGainN's byte constructor assigns
        /// them. Scoef always starts with five pairs.
        /// </summary>
        public en_Frm_var_NoGainType CurvType;
        public short[] x;
        public short[] y;
        public stc_Frm_Var_poli Scoef = new stc_Frm_Var_poli(5);

        public stc_Frm_Var_Gside()
        {
        }
    }

    /// <summary>
    /// Holds a fixed-capacity array of coefficient/shift entries, with a0 to a5 as named access to
    /// the first six slots.
    /// </summary>
    [Serializable]
    public class stc_Frm_Var_poli
    {
        [JsonIgnore]
        public stc_Frm_Var_poli_cf a0
        {
            // A getter returns the type's default value when its index lies beyond the array, so
            // a5 always reads as default at the usual capacity of 5. The setters index directly
            // and throw IndexOutOfRangeException past the capacity.
            get
            {
                if (Array.Length == 0)
                {
                    return default(stc_Frm_Var_poli_cf);
                }
                return Array[0];
            }
            set { Array[0] = value; }
        }

        [JsonIgnore]
        public stc_Frm_Var_poli_cf a1
        {
            get
            {
                if (Array.Length <= 1)
                {
                    return default(stc_Frm_Var_poli_cf);
                }
                return Array[1];
            }
            set { Array[1] = value; }
        }

        [JsonIgnore]
        public stc_Frm_Var_poli_cf a2
        {
            get
            {
                if (Array.Length <= 2)
                {
                    return default(stc_Frm_Var_poli_cf);
                }
                return Array[2];
            }
            set { Array[2] = value; }
        }

        [JsonIgnore]
        public stc_Frm_Var_poli_cf a3
        {
            get
            {
                if (Array.Length <= 3)
                {
                    return default(stc_Frm_Var_poli_cf);
                }
                return Array[3];
            }
            set { Array[3] = value; }
        }

        [JsonIgnore]
        public stc_Frm_Var_poli_cf a4
        {
            get
            {
                if (Array.Length <= 4)
                {
                    return default(stc_Frm_Var_poli_cf);
                }
                return Array[4];
            }
            set { Array[4] = value; }
        }

        [JsonIgnore]
        public stc_Frm_Var_poli_cf a5
        {
            get
            {
                if (Array.Length <= 5)
                {
                    return default(stc_Frm_Var_poli_cf);
                }
                return Array[5];
            }
            set { Array[5] = value; }
        }

        /// <summary>
        /// Unlike a0 to a5, the indexer has no fallback and throws past the end.
        /// </summary>
        public stc_Frm_Var_poli_cf this[int intdex]
        {
            get { return Array[intdex]; }
        }

        public int Length
        {
            get { return Array.Length; }
        }

        /// <summary>
        /// The initializer's 5-slot array is replaced by whichever capacity the constructor
        /// receives.
        /// </summary>
        public stc_Frm_Var_poli_cf[] Array { get; } = new stc_Frm_Var_poli_cf[5];

        public stc_Frm_Var_poli(int capacity)
        {
            Array = new stc_Frm_Var_poli_cf[capacity];
        }

        public stc_Frm_Var_poli()
            : this(5)
        {
        }
    }
}
