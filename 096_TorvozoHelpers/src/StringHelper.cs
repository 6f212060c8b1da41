/*
 * Tests whether any string in an array or list matches a value, ignoring case, by equality or by
 * prefix. The array overloads copy into a list, and every overload ends in the last one.
 */
using System;
using System.Collections.Generic;

namespace Torvozo.Helpers
{
    public static class StringHelper
    {
        public static bool ContainsWithInsensitiveCase(string value, string[] sources)
        {
            return ContainsWithInsensitiveCase(value, sources, false);
        }

        public static bool ContainsWithInsensitiveCase(string value, string[] sources, bool useStartsWith)
        {
            return ContainsWithInsensitiveCase(value, new List<string>(sources), useStartsWith);
        }

        public static bool ContainsWithInsensitiveCase(string value, List<string> sources)
        {
            return ContainsWithInsensitiveCase(value, sources, false);
        }

        public static bool ContainsWithInsensitiveCase(string value, List<string> sources, bool useStartsWith)
        {
            // With useStartsWith, a source matches when it begins with value ("ab" matches "Abc"),
            // compared ordinally. Otherwise string.Compare with ignoreCase uses the current
            // culture.
            return sources.Exists(s => useStartsWith ? s.StartsWith(value, StringComparison.OrdinalIgnoreCase) : string.Compare(s, value, true) == 0);
        }
    }
}
