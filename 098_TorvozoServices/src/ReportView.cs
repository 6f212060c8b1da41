    /*
     * View of one report that holds the inherited Id and StringRepresentation. The parameterless
     * constructor assigns a fresh Guid Id and empty text.
     */
    using System;

    namespace Torvozo.Services
    {
        public class ReportView : BaseView
        {
            public ReportView()
                : this(Guid.NewGuid().ToString(), string.Empty)
            { }

            public ReportView(string id, string stringRepresentation)
            {
                Id = id;
                StringRepresentation = stringRepresentation;
            }
        }
    }
