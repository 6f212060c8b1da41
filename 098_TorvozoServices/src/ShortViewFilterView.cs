/*
 * Filter on a ShortView value; a null value gives empty display text but is still kept in Value.
 */
using System;

namespace Torvozo.Services
{
    [Serializable]
    public class ShortViewFilterView : FilterView
    {
        public ShortViewFilterView(string columnId, ShortView value)
            : base(columnId, (value != null ? value.StringRepresentation : string.Empty))
        {
            this.Value = value;
        }

        public ShortView Value { get; private set; }
    }
}
