/*
 * Decides whether a firmware version falls inside a range of boards and version numbers, and uses
 * that test to guard and run a parameter conversion. ConversionDefinition.Convert checks
 * CanConvert first, then copies the parameters and applies its Operations in order.
 */
using IxdeDex.FirmwareConfig;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IxdeDex.FirmwareConfig
{
    public struct IntRange
    {
        public int Min { get; set; }
        public int Max { get; set; }

        /// <summary>
        /// Both bounds are inclusive, so { Min = 4, Max = 10 } accepts both 4 and 10; a default
        /// IntRange accepts only 0.
        /// </summary>
        public bool Contains(int val)
        {
            return val >= Min && val <= Max;
        }
    }

    public class FirmwareVersionRange
    {

        public string[] Boards { get; set; }
        public IntRange MajorNumberRange { get; set; }
        public IntRange MinorNumberRange { get; set; }
        public IntRange BuildNumberRange { get; set; }
        public string BuildNumberExtensionMask { get; set; }

        public bool Contains(FirmwareVersion version)
        {
            var result =
                MajorNumberRange.Contains(version.MajorNumber) &&
                MinorNumberRange.Contains(version.MinorNumber) &&
                BuildNumberRange.Contains(version.BuildNumber);

            // Board names are compared with ==, so case must match exactly, even though
            // FirmwareVersion.Parse finds board text case-insensitively.
            var boardIn = Boards.Any(b => b == version.Board);
            // Any range with a mask set throws NotImplementedException, whether or not the other
            // tests passed.
            if (BuildNumberExtensionMask != null)
            {
                throw new NotImplementedException();
            }
            return result && boardIn;
        }
    }

    public class ConversionDefinition
    {
        public FirmwareVersionRange[] SourceVersions { get; set; }
        public FirmwareVersionRange DestinationVersions { get; set; }
        public List<ConversionInstruction> Operations { get; set; }
        public bool CanConvert(FirmwareVersion source, FirmwareVersion dest)
        {
            var isSourceInRange = SourceVersions.Any(v => v.Contains(source));

            var isDestInRange = DestinationVersions.Contains(dest);


            return isSourceInRange && isDestInRange;
        }
        public ParametersSet Convert(ParametersSet source, FirmwareVersion dest)
        {
            if (!CanConvert(source.VersionFW, dest))
            {
                throw new InvalidOperationException("This conversion does not apply to the source/destination pairs");
            }
            // The new set gets its own list of parameters built from Clone, so Remove shrinks only
            // this list while the other steps act on the objects that Clone returns. VersionFW is
            // set to dest before any step runs.
            var convertedSet = new ParametersSet
            {
                VersionFW = dest,
                Parameters = source.Parameters.Select(p => p.Clone()).ToList()

            };

            foreach (var op in Operations)
            {
                op.Apply(convertedSet);
            }

            return convertedSet;

        }
    }
}
