    /*
     * Serializable settings bundle that pairs a level with filters, additional filter attributes
     * and sorts. Arrays that are never set stay null.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public class ObjectPadSettingsView
        {
            public SettingsLevelEnum Level { get; set; }
            public FilterView[] Filters { get; set; }
            public AttributeView[] AdditionalFiltersAttributes { get; set; }
            public SortView[] Sorts { get; set; }
        }
    }
