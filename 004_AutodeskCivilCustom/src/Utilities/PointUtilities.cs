using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.UiLand;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// COGO point look-ups (by number, their groups, the user-defined property classifications) and
    /// the name and description filters of the point reports.
    /// </summary>
    public static class PointUtilities
    {
        /// <summary>
        /// The names of the point user-defined property classifications, or one null element when
        /// there are none.
        /// </summary>
        public static string[] GetPointUserDefinedPropertyNames()
        {
            List<string> names = new List<string>();
            foreach (AeccUserDefinedPropertyClassification classification in InitC3DCOM.AeccDb.PointUserDefinedPropertyClassifications)
            {
                names.Add(classification.Name);
            }
            return names.Count > 0 ? names.ToArray() : new string[1];
        }

        /// <summary>
        /// True when the name fits the pattern: the text itself, or with one * standing for any text.
        /// Case is ignored.
        /// </summary>
        public static bool PointNameCheck(string value, string pattern)
        {
            return WildcardMatch(value, pattern);
        }

        /// <summary>
        /// As PointNameCheck for a description; the pattern &lt;Blank&gt; fits an empty description.
        /// </summary>
        public static bool PointDescriptionCheck(string value, string pattern)
        {
            if (pattern.Trim().Equals("<Blank>", StringComparison.OrdinalIgnoreCase))
            {
                return string.IsNullOrEmpty(value) || value.Trim().Length == 0;
            }
            return WildcardMatch(value, pattern);
        }

        private static bool WildcardMatch(string value, string pattern)
        {
            string regex = "^" + Regex.Escape(pattern.Trim()).Replace("\\*", ".*") + "$";
            return Regex.IsMatch((value ?? "").Trim(), regex, RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// The drawing's COGO point of that number, or null.
        /// </summary>
        public static AeccPoint GetPointObjectByNumber(int number)
        {
            foreach (AeccPoint point in InitC3DCOM.AeccDoc.Points)
            {
                if (point.Number == number)
                {
                    return point;
                }
            }
            return null;
        }

        /// <summary>
        /// The names of the point groups that hold the point, comma separated; "_All Points" is left
        /// out, as every point is in it.
        /// </summary>
        public static string GetPointGroup(int number)
        {
            List<string> groups = new List<string>();
            foreach (AeccPointGroup group in InitC3DCOM.AeccDoc.PointGroups)
            {
                if (group.Name != "_All Points" && group.ContainsPoint(number))
                {
                    groups.Add(group.Name);
                }
            }
            return string.Join(", ", groups.ToArray());
        }

        /// <summary>
        /// The point numbers of a typed list of numbers and ranges, such as "1, 4-6 9"; other text is
        /// skipped.
        /// </summary>
        public static List<int> GetPointNumbersFromTextList(string text)
        {
            List<int> numbers = new List<int>();
            foreach (string item in text.Split(new char[] { ',', ' ', ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string[] range = item.Split('-');
                int first, last;
                if (range.Length == 2 && int.TryParse(range[0], out first) && int.TryParse(range[1], out last))
                {
                    for (int n = Math.Min(first, last); n <= Math.Max(first, last); n++)
                    {
                        numbers.Add(n);
                    }
                }
                else if (range.Length == 1 && int.TryParse(item, out first))
                {
                    numbers.Add(first);
                }
            }
            return numbers;
        }
    }
}
