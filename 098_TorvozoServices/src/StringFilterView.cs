/*
 * Filter whose display text and Value are both the given string, passed unchanged.
 */
using System;

namespace Torvozo.Services
{
    [Serializable]
    public class StringFilterView : FilterView
    {
        public StringFilterView(string columnId, string value)
            : base(columnId, value)
        {
            this.Value = value;
        }

        public string Value { get; private set; }
    }
}
