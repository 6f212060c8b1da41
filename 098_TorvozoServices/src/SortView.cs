    /*
     * Serializable sort entry whose inherited Id holds the column id. The direction is set only in
     * the constructor because its setter is private.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public class SortView : BaseView
        {
            public SortView(string columnId, SortEnum sortDirection)
            {
                Id = columnId;
                SortDirection = sortDirection;
            }
            
            public SortEnum SortDirection { get; private set; }
        }
    }
