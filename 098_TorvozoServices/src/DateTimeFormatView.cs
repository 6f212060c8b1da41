/*
 * Joins a date format and a time format into one StringRepresentation; the defaults are the
 * current culture's short date and long time patterns.
 */
using System.Globalization;

namespace Torvozo.Services
{
    public class DateTimeFormatView : FormatView
    {
        public DateTimeFormatView() : this(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern, CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern)
        {
        }

        private string _timeFormat = string.Empty;
        public string TimeFormat
        {
            get
            {
                return _timeFormat;
            }
            set
            {
                _timeFormat = value;
            }
        }

        public DateTimeFormatView(string dateFormat, string timeFormat)
            : base(dateFormat)
        {
            this.TimeFormat = timeFormat;
            // The separating space is added only when both parts are non-empty, so "d" and "T"
            // give "d T" while "" and "T" give just "T"; this replaces the text the base
            // constructor set from dateFormat alone.
            string spaceCharacter = string.Empty;
            if (!string.IsNullOrEmpty(this.Format) && !string.IsNullOrEmpty(this.TimeFormat))
            {
                spaceCharacter = " ";
            }
            this.StringRepresentation = this.Format.ToString() + spaceCharacter + this.TimeFormat.ToString();
        }
    }
}
