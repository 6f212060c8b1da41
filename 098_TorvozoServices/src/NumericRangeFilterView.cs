/*
 * Numeric range filter for one column; the display text joins both bounds with " - ", so 1.5 and 3
 * give "1.5 - 3" where '.' is the decimal separator.
 */
using System;

namespace Torvozo.Services
{
    [Serializable]
    public class NumericRangeFilterView : FilterView
    {
        public NumericRangeFilterView(string columnId, double minValue, double maxValue)
            : base(columnId, minValue.ToString() + " - " + maxValue.ToString())
        {
            this.MinValue = minValue;
            this.MaxValue = maxValue;
        }

        public double MinValue { get; private set; }
        public double MaxValue { get; private set; }
    }
}
