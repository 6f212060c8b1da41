/*
 * Serializable view named by a short name; missing constructor arguments are filled from
 * shortName. For example, new ShortView("VIP") sets Id, ShortName and StringRepresentation all to
 * VIP, and the parameterless form uses empty strings.
 */
using System;

namespace Torvozo.Services
{
    [Serializable]
    public sealed class ShortView : BaseView
    {
        public ShortView()
            : this(string.Empty)
        {
        }

        public ShortView(string shortName)
            : this(shortName, shortName)
        {
        }

        public ShortView(string shortName, string stringRepresentation)
            : this(shortName, shortName, stringRepresentation)
        {
        }

        public ShortView(string id, string shortName, string stringRepresentation)
        {
            Id = id;
            ShortName = shortName;
            StringRepresentation = stringRepresentation;
        }

        public string ShortName { get; set; }
    }
}
