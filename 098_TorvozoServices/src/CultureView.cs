    /*
     * Serializable culture view that adds an IETF language tag to the inherited Id and
     * StringRepresentation.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public class CultureView : BaseView
        {
            /// <summary>
            /// Defaults to a fresh Guid string as Id, with empty (not null) text for both strings.
            /// </summary>
            public CultureView()
                : this(Guid.NewGuid().ToString(), string.Empty, string.Empty)
            { }

            public CultureView(string id, string stringRepresentation, string ietfLanguageTag)
            {
                Id = id;
                StringRepresentation = stringRepresentation;
                IetfLanguageTag = ietfLanguageTag;
            }

            public string IetfLanguageTag
            { get; set; }
        }
    }
