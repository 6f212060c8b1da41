/*
 * Joins id parts with a separator and reads one part back out.
 */
using System;
using System.Text;

namespace Torvozo.Helpers
{
    public static class IdHelper
    {
        /// <summary>
        /// Example: ["a","b","c"] with "|" gives "a|b|c". A null or empty array gives an empty
        /// string.
        /// </summary>
        public static string FormatId(string[] ids, string idSeparator)
        {
            if (ids == null || ids.Length == 0)
            {
                return string.Empty;
            }

            StringBuilder lStringBuilderForReturn = new StringBuilder(ids[0]);

            if (ids.Length > 1)
            {
                for (var lCounter = 1; lCounter < ids.Length; lCounter++)
                {
                    lStringBuilderForReturn.AppendFormat("{0}{1}", idSeparator, ids[lCounter]);
                }
            }

            return lStringBuilderForReturn.ToString();
        }

        /// <summary>
        /// Splits on the whole separator string and returns the part at partIndex. If there are
        /// fewer parts, the whole id is returned, e.g. ("a|b", "|", 5) gives "a|b".
        /// </summary>
        public static string ExtractPartFromId(string id, string idSeparator, int partIndex)
        {
            if (string.IsNullOrEmpty(id))
            {
                return string.Empty;
            }

            var idArray = id.Split(new []{idSeparator}, StringSplitOptions.None);

            if (idArray.Length > partIndex)
            {
                return idArray[partIndex];
            }

            return id;
        }
    }
}
