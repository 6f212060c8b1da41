    /*
     * Abstract base for serializable column filters. The inherited Id holds the id of the column
     * being filtered, not an id of the filter itself.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public abstract class FilterView : BaseView
        {
            public FilterView(string columnId)
                : this(columnId, string.Empty)
            { }

            public FilterView(string columnId, string stringRepresentation)
            {
                Id = columnId;
                StringRepresentation = stringRepresentation;
            }
        }
    }
