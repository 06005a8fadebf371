/************************************************************************************//*!
\file         ValveConfigLibCs\Utils\Varia.cs
\brief        Utilities for class level use cases
\date          (26.9.2022)

*//*************************************************************************************/
using System;
using System.Linq;

namespace IxdeDex
{
  public class Varia
  {
    /// <summary>
    /// Convert hex string to byte array
    /// Source https://stackoverflow.com/a/9995303/6350468
    /// </summary>
    /// <param name="hex">String to be converted</param>
    /// <returns></returns>
    public static byte[] StringToByteArray(string hex)
    {
      // Each byte needs two hex characters, so an odd length is rejected before parsing; an empty
      // string gives an empty array.
      if (hex.Length % 2 != 0)
      {
        throw new Exception("StringToByteArray invalide string legth");
      }

      // Only even offsets are taken, so "0A1F" reads the pairs "0A" and "1F" as bytes 10 and 31; a
      // non-hex pair makes Convert.ToByte throw FormatException.
      return Enumerable.Range(0, hex.Length)
                       .Where(x => x % 2 == 0)
                       .Select(x => Convert.ToByte(hex.Substring(x, 2), 16))
                       .ToArray();
    }
  }
}
