/*
 * Serializable user view. The parameterless constructor sets a fresh GUID string as Id with empty
 * texts, and the three-argument constructor takes stringRepresentation before shortName.
 */
using System;

namespace Torvozo.Services
{
    [Serializable]
    public class UserView : BaseView
    {
        public UserView()
            : this(Guid.NewGuid().ToString(), string.Empty, string.Empty)
        {
        }

        public UserView(string id, string stringRepresentation, string shortName)
        {
            Id = id;
            ShortName = shortName;
            StringRepresentation = stringRepresentation;
        }

        public string ShortName { get; set; }
    }
}
