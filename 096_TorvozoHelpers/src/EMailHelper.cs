/*
 * Checks an address string against one regular expression, which is also exposed through a
 * read-only property.
 */
using System.Text.RegularExpressions;

namespace Torvozo.Helpers
{
    public static class EMailHelper
    {
        #region Attributes

        /// <summary>
        /// The local part is word characters, dots or hyphens. The domain is either dotted labels
        /// or a bracketed dotted-number prefix, ending in 2 to 4 letters or 1 to 3 digits.
        /// </summary>
        private const string _emailPatern =
            @"^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$";

        #endregion

        public static string EMailPatern { get { return _emailPatern; } }

        /// <summary>
        /// Verify if the email address is valid
        /// </summary>
        /// <param name="eMailAddress">E-mail Address</param>
        /// <returns></returns>
        public static bool IsEmailAddress(string eMailAddress)
        {
            // Null and empty input return false before Regex.IsMatch, which would throw on null.
            if (string.IsNullOrEmpty(eMailAddress))
            {
                return false;
            }

            return Regex.IsMatch(eMailAddress, EMailPatern);
        }
    }
}
