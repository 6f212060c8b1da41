using System;

namespace Torvozo.Services
{
    /// <summary>
    /// Attribute type of an address, the one an address search (IApplicationService) fills in.
    /// </summary>
    [Serializable]
    public class AddressAttributeTypeView : AttributeTypeView
    {
        public AddressAttributeTypeView()
        {
        }

        public AddressAttributeTypeView(string id, string stringRepresentation, object defaultValue, AttributeValueRestrictionsEnum attributeValueRestrictions)
            : base(id, stringRepresentation, defaultValue, attributeValueRestrictions)
        {
        }
    }
}
