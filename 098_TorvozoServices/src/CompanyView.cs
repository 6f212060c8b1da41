    /*
     * Serializable company view that carries only the inherited Id and StringRepresentation.
     * Constructors that take no id generate one from a new Guid.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public class CompanyView : BaseView
        {
            /// <summary>
            /// Leaves StringRepresentation null rather than empty.
            /// </summary>
            public CompanyView()
                : this(null)
            { }

            public CompanyView(string stringRepresentation)
                : this(Guid.NewGuid().ToString(), stringRepresentation)
            { }

            public CompanyView(string id, string stringRepresentation)
            {
              Id = id;
              StringRepresentation = stringRepresentation;
            }
        }
    }
