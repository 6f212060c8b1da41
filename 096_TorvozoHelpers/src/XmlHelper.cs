using System.Text;

namespace Torvozo.Helpers
{
    public static class XmlHelper
    {
        public const int XmlIndentationLength = 4;
        public const char XmlIndentationChar = ' ';

        public static string FormatForXml(string input)
        {
            var sbReturn = new StringBuilder(input);

            FormatForXml(sbReturn);

            return sbReturn.ToString();
        }

        public static void FormatForXml(StringBuilder builder)
        {
            //Verify null or empty
            if (builder == null || builder.Length == 0)
            {
                return;
            }

            // & must be replaced first. Otherwise the & in &lt; and &gt; would become &amp;lt; and
            // &amp;gt;. Quotes are left unchanged.
            builder.Replace("&", "&amp;");
            builder.Replace("<", "&lt;");
            builder.Replace(">", "&gt;");
        }
    }
}
