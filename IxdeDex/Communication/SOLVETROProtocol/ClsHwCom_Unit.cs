/*
 * Converts a raw device value into one of four presentations and back: unchanged, scaled by a gain
 * and bias, a percentage of full scale, or an absolute scale with its own gain and bias. The
 * constructor reads the scaled gain, bias and unit from a format string for numeric variable
 * types, and computes the percentage factor from the min/max range. The absolute parameters start
 * as copies of the scaled ones until SetAbsoluteParm replaces them. Conversion picks the branch
 * taken by Unit, DecV, MinV, MaxV, Val, InvVal and ValFormatted, and each Val* method has an
 * InvVal* method that undoes it.
 */
using System;

namespace IxdeDex.Communication.SOLVETROProtocol
{
	[Serializable]
	public class ClsHwCom_Unit
	{
		public enum DataConversion
		{
			Raw,
			Scaled,
			Normalized,
			Absolute
		}

		private en_CfgVarType _CfgVarType;

		private float _K;

		private float _Bias;

		private string _Unit;

		private int _Dec;

		private float _Max;

		private float _Min;

		private float _NormalizationFactor;

		private float _NormalizationEndScale;

		private float _AK;

		private float _ABias;

		private string _AUnit;

		private int _ADec;

		private float _AMax;

		private float _AMin;

		/// <summary>
		/// Neither constructor sets this, so it starts as Raw, the first enum member.
		/// </summary>
		private DataConversion mConversion;

		public DataConversion Conversion
		{
			get
			{
				return mConversion;
			}
			set
			{
				mConversion = value;
			}
		}

		/// <summary>
		/// Leaves every field at its default, so both gains and the normalization factor are zero
		/// here, not one.
		/// </summary>
		internal ClsHwCom_Unit()
		{
		}

		public ClsHwCom_Unit(en_CfgVarType CfgVarType, string format, int dec, long min, long max)
		{
			this._CfgVarType = en_CfgVarType.FRM_VAR_TP_NULL;
			this._K = 1f;
			this._Bias = 0f;
			this._Unit = "";
			this._Dec = 0;
			this._AK = 1f;
			this._ABias = 0f;
			this._AUnit = "";
			this._ADec = 0;
			bool parseUnitFormat = false;
			this._CfgVarType = CfgVarType;
			// Types not listed fall through with parseUnitFormat left false, just like the first
			// group.
			switch (CfgVarType)
			{
			case en_CfgVarType.FRM_VAR_TP_SCALE:
			case en_CfgVarType.FRM_VAR_TP_LIN_FNCT:
			case en_CfgVarType.FRM_VAR_TP_LINT_FNCT:
			case en_CfgVarType.FRM_VAR_TP_VAR_GAIN:
			case en_CfgVarType.FRM_VAR_TP_VAR_NLGAIN:
			case en_CfgVarType.FRM_VAR_TP_VAR_PID_001:
			case en_CfgVarType.FRM_VAR_TP_STRING:
			case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR:
				parseUnitFormat = false;
				break;
			case en_CfgVarType.FRM_VAR_TP_FLOAT:
			case en_CfgVarType.FRM_VAR_TP_INT:
			case en_CfgVarType.FRM_VAR_TP_LONG:
			case en_CfgVarType.FRM_VAR_TP_UCHAR:
			case en_CfgVarType.FRM_VAR_TP_UINT:
			case en_CfgVarType.FRM_VAR_TP_ULONG:
				parseUnitFormat = true;
				break;
			}
			this._Dec = dec;
			this._Max = max;
			this._Min = min;
			// The end scale is the larger absolute limit; e.g. min -200 and max 50 give 200, a
			// factor of 100/200 = 0.5, so -200 maps to -100.
			if (Math.Abs(min) > Math.Abs(max))
			{
				this._NormalizationEndScale = (float)Math.Abs(min);
			}
			else
			{
				this._NormalizationEndScale = (float)Math.Abs(max);
			}
			// A zero range (min = max = 0) would make the factor a division by zero, so the end
			// scale is forced to 1, giving a factor of 100.
			if (this._NormalizationEndScale == 0f)
			{
				this._NormalizationEndScale = 1f;
			}
			this._NormalizationFactor = 100f / this._NormalizationEndScale;
			try
			{
				if (parseUnitFormat)
				{
					// Two layouts are accepted: "unit;gain,bias" with two parts, or
					// "unit;gain;bias" with three; e.g. "V;0.1,5" gives unit V, gain 0.1 and bias
					// 5. Numbers are parsed with the invariant culture, so the decimal point is
					// always a dot.
					string[] formatParts = format.Split(';');
					this._Unit = formatParts[0];
					if (formatParts.Length == 2)
					{
						string[] gainAndBias = formatParts[1].Split(',');
						if (gainAndBias.Length > 0)
						{
							this._K = float.Parse(gainAndBias[0], System.Globalization.CultureInfo.InvariantCulture);
						}
						if (gainAndBias.Length > 1)
						{
							this._Bias = float.Parse(gainAndBias[1], System.Globalization.CultureInfo.InvariantCulture);
						}
					}
					else
					{
						if (formatParts.Length > 1)
						{
							this._K = float.Parse(formatParts[1], System.Globalization.CultureInfo.InvariantCulture);
						}
						if (formatParts.Length > 2)
						{
							this._Bias = float.Parse(formatParts[2], System.Globalization.CultureInfo.InvariantCulture);
						}
					}
				}
				else
				{
					this._Unit = "";
					this._K = 1f;
					this._Bias = 0f;
				}
			}
			catch
			{
				// Any exception, such as a null format or an unparsable number, resets unit, gain
				// and bias together, even if the gain had already been read.
				this._Unit = "";
				this._K = 1f;
				this._Bias = 0f;
			}
			// The absolute scale mirrors the scaled one until SetAbsoluteParm is called.
			this._AK = this._K;
			this._ABias = this._Bias;
			this._AUnit = this._Unit;
			this._ADec = this._Dec;
			this._AMax = max;
			this._AMin = min;
		}

		public void SetAbsoluteParm(string strUnit, float Kconv, float Bias, int dec, float min, float max)
		{
			this._ADec = dec;
			try
			{
				this._AUnit = strUnit;
				this._AK = Kconv;
				this._ABias = Bias;
				this._AMax = max;
				this._AMin = min;
			}
			catch
			{
				this._AUnit = "";
				this._AK = 1f;
				this._ABias = 0f;
				this._AMax = 0f;
				this._AMin = 0f;
			}
		}

		public string Unit()
		{
			switch (mConversion)
			{
			case DataConversion.Scaled:
				return _Unit;
			case DataConversion.Normalized:
				return "%";
			case DataConversion.Absolute:
				return _AUnit;
			default:
				// Raw values report a single space as their unit.
				return " ";
			}
		}

		public int DecV()
		{
			switch (mConversion)
			{
			case DataConversion.Scaled:
				return _Dec;
			case DataConversion.Normalized:
				// Percentages are reported with two decimals.
				return 2;
			case DataConversion.Absolute:
				return _ADec;
			default:
				return 0;
			}
		}

		public float MaxV()
		{
			switch (mConversion)
			{
			case DataConversion.Scaled:
				return ValScaled(_Max);
			case DataConversion.Normalized:
				return ValNormalized(_Max);
			case DataConversion.Absolute:
				// The absolute limits are returned as stored, without passing them through the
				// absolute gain.
				return _AMax;
			default:
				return _Max;
			}
		}

		public float MinV()
		{
			switch (mConversion)
			{
			case DataConversion.Scaled:
				return ValScaled(_Min);
			case DataConversion.Normalized:
				return ValNormalized(_Min);
			case DataConversion.Absolute:
				return _AMin;
			default:
				return _Min;
			}
		}

		public float Val(float Oval)
		{
			switch (mConversion)
			{
			case DataConversion.Scaled:
				return ValScaled(Oval);
			case DataConversion.Normalized:
				return ValNormalized(Oval);
			case DataConversion.Absolute:
				return ValScaledA(Oval);
			default:
				return ValRaw(Oval);
			}
		}

		public float InvVal(float Oval)
		{
			switch (mConversion)
			{
			case DataConversion.Scaled:
				return InvValScaled(Oval);
			case DataConversion.Normalized:
				return InvValNormalized(Oval);
			case DataConversion.Absolute:
				return InvValScaledA(Oval);
			default:
				return InvValRaw(Oval);
			}
		}

		public float ValScaledA(float Oval)
		{
			// The bias is subtracted before the gain is applied; e.g. with bias 5 and gain 0.1, a
			// raw 105 becomes 10.
			return (Oval - _ABias) * _AK;
		}

		public float ValScaled(float Oval)
		{
			return (Oval - _Bias) * _K;
		}

		public float ValRaw(float Oval)
		{
			return Oval;
		}

		public float ValNormalized(float Oval)
		{
			return Oval * _NormalizationFactor;
		}

		public float InvValScaledA(float Oval)
		{
			// This reverses ValScaledA: 10 / 0.1 + 5 = 105. A zero gain gives infinity or NaN,
			// following float division rules, not an exception.
			Oval /= _AK;
			return Oval + _ABias;
		}

		public float InvValScaled(float Oval)
		{
			Oval /= _K;
			return Oval + _Bias;
		}

		public float InvValRaw(float Oval)
		{
			return Oval;
		}

		public float InvValNormalized(float Oval)
		{
			return Oval / _NormalizationFactor;
		}

		public string ValFormatted(float Oval)
		{
			// Only Scaled and Absolute use their own decimal counts; Normalized and Raw use the
			// default float ToString, so the 2 from DecV does not apply here.
			switch (mConversion)
			{
			case DataConversion.Scaled:
				return Extensions.ToString(Val(Oval), _Dec);
			case DataConversion.Absolute:
				return Extensions.ToString(Val(Oval), _ADec);
			default:
				return Val(Oval).ToString();
			}
		}
	}
}
