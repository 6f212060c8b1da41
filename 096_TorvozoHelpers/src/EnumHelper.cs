/*
 * Parses text into an enum value without regard to case, accepting only exact member names. Each
 * candidate is checked against a per-type cache of names before Enum.Parse runs, so numeric
 * strings and comma-joined lists that Enum.Parse would take are rejected.
 */
using System;
using System.Collections.Generic;

namespace Torvozo.Helpers
{
    public static class EnumHelper
    {
        #region Attributes

        /// <summary>
        /// Filled lazily, with one entry per enum type, on the first parse of that type.
        /// </summary>
        private static Dictionary<Type, List<string>> _enumValuesDictionary = new Dictionary<Type, List<string>>();

        #endregion

        #region Public api

        public static bool EnumTryParse<T>(string enumString, out T enumValue) where T : struct, IComparable, IFormattable, IConvertible
        {
            Type tEnumType = typeof(T);

            if (!tEnumType.IsEnum)
            {
                enumValue = default(T);
                return false;
            }

            // enumString must not be null. Every space is removed, so " Dark Red " is tested as
            // "DarkRed".
            var lEnumString = enumString.Trim().Replace(" ", string.Empty);

            if (string.IsNullOrEmpty(lEnumString))
            {
                enumValue = default(T);
                return false;
            }

            if (!_enumValuesDictionary.ContainsKey(tEnumType))
            {
                _enumValuesDictionary.Add(tEnumType, new List<string>(Enum.GetNames(tEnumType)));
            }

            if (StringHelper.ContainsWithInsensitiveCase(lEnumString, _enumValuesDictionary[tEnumType]))
            {
                enumValue = (T)Enum.Parse(tEnumType, lEnumString, true);
                return true;
            }

            enumValue = default(T);
            return false;
        }

        #endregion
    }
}
