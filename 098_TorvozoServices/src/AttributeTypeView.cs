using System;

namespace Torvozo.Services
{
    /// <summary>
    /// Describes a kind of attribute an object can carry (a customer's generic attributes, the
    /// additional filters of an object pad): its default value and how its values are restricted.
    /// </summary>
    [Serializable]
    public class AttributeTypeView : BaseView
    {
        public AttributeTypeView()
            : this(Guid.NewGuid().ToString(), string.Empty, null, AttributeValueRestrictionsEnum.None)
        {
        }

        /// <param name="id">Unique identifier</param>
        /// <param name="stringRepresentation">Text representation of the object</param>
        /// <param name="defaultValue">Value to be assigned to new instances and to instances that always clear their assigned value</param>
        /// <param name="attributeValueRestrictions">Indicates the unicity level of this attribute value</param>
        public AttributeTypeView(string id, string stringRepresentation, object defaultValue, AttributeValueRestrictionsEnum attributeValueRestrictions)
        {
            Id = id;
            StringRepresentation = stringRepresentation;
            DefaultValue = defaultValue;
            AttributeValueRestrictions = attributeValueRestrictions;
        }

        public object DefaultValue { get; set; }
        public AttributeValueRestrictionsEnum AttributeValueRestrictions { get; set; }
    }
}
