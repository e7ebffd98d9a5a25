using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils {
    /// <summary>
    /// Splits comma-separated strings into strings or integers.
    /// </summary>
    public static class CSVStringDecoder {
        /// <summary>
        /// The Decode function splits your data up into an array of strings.
        /// </summary>
        /// <param name="csvString"></param>
        /// <returns></returns>
        public static string[] DecodeStringArray(string csvString) {
            //for garvalor feed trim after comma
            var r = new Regex(@",\s*");

            //Next, let’s divide the Message into an array of strings (called strLine[]). 
            var strLine = r.Split(csvString);

            return strLine;
        }

        /// <summary>
        /// Keeps empty entries, so "a,,b" yields three items and an empty input yields one empty
        /// string.
        /// </summary>
        public static List<string> DecodeStringList(string csvString) {
            var strLine = DecodeStringArray(csvString);
            var list = new List<string>();

            foreach (var s in strLine) {
                list.Add(s);
            }

            return list;
        }

        public static List<int> DecodeIntList(string csvString) {
            var strLine = DecodeStringArray(csvString);
            var list = new List<int>();

            int i;
            foreach (var s in strLine) {
                // Silently drops entries that do not parse, including empty ones, so the result
                // can be shorter than the number of items.
                if (Int32.TryParse(s, out i)) {
                    list.Add(i);
                }
            }

            return list;
        }
    }
}
