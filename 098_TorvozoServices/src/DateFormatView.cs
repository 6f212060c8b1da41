/*
 * Holds a date format that is also its StringRepresentation; the default is the current culture's
 * short date pattern.
 */
using System.Globalization;

namespace Torvozo.Services
{
    public class DateFormatView : FormatView
    {
        public DateFormatView() : this(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
        {
        }

        public DateFormatView(string dateFormat) : base(dateFormat)
        {
        }
    }
}
