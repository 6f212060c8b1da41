using System;
using System.Text;

namespace GBasicCS
{
    /// <summary>
    /// Reads text that the suite keeps coded, such as the model database scripts
    /// (&lt;G7Path&gt;\ModelDB\C&lt;db&gt;.JPA, one coded line per script line, read by GTemplate.GScript).
    /// Base64: each value is the Base64 form of its text's UTF-8 bytes.
    /// </summary>
    public class GCryptor
    {
        public enum ECryptorCodingType
        {
            Base64,
        }

        private readonly ECryptorCodingType _codingType;

        public GCryptor(ECryptorCodingType codingType)
        {
            _codingType = codingType;
        }

        /// <summary>The text a coded value stands for; a value that is not Base64 throws FormatException.</summary>
        public string Decrypt(string value)
        {
            return Encoding.UTF8.GetString(Convert.FromBase64String(value));
        }
    }
}
