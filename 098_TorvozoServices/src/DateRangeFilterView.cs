/*
 * Filter for one column bounded by two DateTime values; the base receives the display text "min -
 * max".
 */
using System;

namespace Torvozo.Services
{
    [Serializable]
    public class DateRangeFilterView : FilterView
    {
        /// <summary>
        /// A null or empty format makes both bounds use DateTime.ToString() under the current
        /// culture; otherwise each bound is formatted with the given string.
        /// </summary>
        public DateRangeFilterView(string columnId, string format, DateTime minValue, DateTime maxValue)
            : base(columnId, (!string.IsNullOrEmpty(format) ? minValue.ToString(format) + " - " + maxValue.ToString(format) : minValue.ToString() + " - " + maxValue.ToString()))
        {
            this.Format = format;
            this.MinValue = minValue;
            this.MaxValue = maxValue;
        }

        public string Format { get; private set; }
        public DateTime MinValue { get; private set; }
        public DateTime MaxValue { get; private set; }
    }
}
