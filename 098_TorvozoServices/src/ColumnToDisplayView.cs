    /*
     * Describes one grid column so it can't be changed after construction: its name, caption, data
     * type, optional format, initial focus, and whether sorting and the two kinds of filter are
     * allowed. Five shorter constructors each forward to the next longer one, adding one default
     * at a time. The eight-argument constructor at the end of the chain assigns every property.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public class ColumnToDisplayView : BaseView
        {
            /// <summary>
            /// Only the name is required. Following the chain, new ColumnToDisplayView("Amount")
            /// ends with Caption empty, DataType typeof(string), DataFormat null, Focused false,
            /// and AllowSort, AllowFilter and AllowFilterString all true.
            /// </summary>
            public ColumnToDisplayView(string columnName)
                : this(columnName, string.Empty, typeof(string))
            { }

            public ColumnToDisplayView(string columnName, string caption)
                : this(columnName, caption, typeof(string))
            { }

            public ColumnToDisplayView(string columnName, string caption, Type dataType)
                : this(columnName, caption, dataType, null)
            { }

            public ColumnToDisplayView(string columnName, string caption, Type dataType, FormatView dataFormat)
                : this(columnName, caption, dataType, dataFormat, false)
            { }

            public ColumnToDisplayView(string columnName, string caption, Type dataType, FormatView dataFormat, bool focused)
                : this(columnName, caption, dataType, dataFormat, focused, true, true, true)
            { }

            /// <summary>
            /// This is the only constructor that writes the properties. Because the setters are
            /// private, any new property has to be added here and passed down through every shorter
            /// constructor.
            /// </summary>
            public ColumnToDisplayView(string columnName, string caption, Type dataType, FormatView dataFormat, bool focused, bool allowSort, bool allowFilter, bool allowFilterString)
            {
                ColumnName = columnName;
                Caption = caption;
                DataType = dataType;
                DataFormat = dataFormat;
                Focused = focused;
                AllowSort = allowSort;
                AllowFilter = allowFilter;
                AllowFilterString = allowFilterString;
            }

            public string ColumnName { get; private set; }
            public string Caption { get; private set; }
            public Type DataType { get; private set; }
            public FormatView DataFormat { get; private set; }
            public bool Focused { get; private set; }
            public bool AllowSort { get; private set; }
            public bool AllowFilter { get; private set; }
            public bool AllowFilterString { get; private set; }
        }
    }
