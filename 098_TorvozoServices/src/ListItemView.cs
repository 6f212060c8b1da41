    /*
     * Serializable list entry that holds only the inherited Id and StringRepresentation.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public class ListItemView : BaseView
        {
            /// <summary>
            /// Chains to a new Guid Id with an empty StringRepresentation, so each parameterless
            /// item gets its own id.
            /// </summary>
            public ListItemView()
                : this(string.Empty)
            { }

            public ListItemView(string stringRepresentation)
                : this(Guid.NewGuid().ToString(), stringRepresentation)
            { }

            public ListItemView(string id, string stringRepresentation)
            {
                Id = id;
                StringRepresentation = stringRepresentation;
            }
        }
    }
