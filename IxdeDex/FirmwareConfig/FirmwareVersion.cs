/*
 * Parses firmware version strings into a board name, option tags and three two-digit version
 * numbers, which FirmwareVersionRange uses for its range checks; ToString returns the original
 * string.
 */
using System.Linq;
using System.Text.RegularExpressions;

namespace IxdeDex.FirmwareConfig
{
    public class FirmwareVersion
    {
        /// <summary>
        /// The pattern is case-insensitive and unanchored, with pattern whitespace and # comments
        /// ignored. Tracing "OBE4_FW_v40.03.01": board captures "OBE4", both option groups stay
        /// empty, and v1, v2 and v3 capture "40", "03" and "01"; vext takes whatever follows the
        /// third pair.
        /// </summary>
        private static Regex Regex = new Regex(@"(((?<board>[a-z0-9]*)_FW) | (?<board>FW) )                      #board prefix
                        (_(?<microc>[a-z0-9]*))?                                   #micro controller 
                        (_(?<compConf>[a-z0-9]*))?                                 #compile config
                        (_ | \s) v(?<v1>\d\d) \. (?<v2>\d\d) \. (?<v3>\d\d) (?<vext>.*)?    #version number", RegexOptions.IgnoreCase | RegexOptions.IgnorePatternWhitespace);

        public string VersionString { get; set; }
        public string Board { get; set; }
        public string[] Options { get; set; }
        public int Number { get; set; }

        public int MinorNumber { get; set; }
        public int MajorNumber { get; set; }
        public int BuildNumber { get; set; }
        public string BuildNumberExtension { get; set; }


        public static FirmwareVersion Parse(string versionString)
        {

            var version = new FirmwareVersion { Board = "Unknown", VersionString = versionString };
            if (versionString != null)
            {
                var match = Regex.Match(versionString);
                // On null input or no match, the result keeps Board "Unknown", zero version
                // numbers and null Options; Parse never sets Number.
                if (match.Success)
                {
                    // Groups for skipped optional parts have an empty Value, which the Where below
                    // drops, so Options holds zero to two entries, with microc first.
                    var strOptions = new[] { match.Groups["microc"]?.Value, match.Groups["compConf"]?.Value };

                    version = new FirmwareVersion
                    {
                        VersionString = versionString,
                        Board = match.Groups["board"].Value,
                        MajorNumber = int.Parse(match.Groups["v1"].Value),
                        MinorNumber = int.Parse(match.Groups["v2"].Value),
                        BuildNumber = int.Parse(match.Groups["v3"].Value),
                        BuildNumberExtension = match.Groups["vext"].Value,
                        Options = strOptions.Where(o => !string.IsNullOrEmpty(o)).ToArray()

                    };
                }

            }

            return version;
        }

        public override string ToString()
        {
            return VersionString;
        }
    }
}
