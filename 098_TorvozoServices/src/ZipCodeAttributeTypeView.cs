namespace Torvozo.Services
{
    /// <summary>
    /// Zip code attribute type; adds no behaviour of its own and passes all values straight to the
    /// formatted string base.
    /// </summary>
    public class ZipCodeAttributeTypeView : FormatedStringAttributeTypeView
    {
        //Constructors

        /// <summary>
        /// Instantiate a ZipCodeAttributeTypeView object using the values from Guid.NewGuid().ToString() and string.Empty as values for the Id and the StringRepresentation properties
        /// </summary>
        public ZipCodeAttributeTypeView()
            : this(System.Guid.NewGuid().ToString(), string.Empty, null, AttributeValueRestrictionsEnum.None, string.Empty, 0, 0, CharacterCasingEnum.Normal)
        {
        }

        /// <summary>
        /// Instantiate a ZipCodeAttributeTypeView object with the passed values
        /// </summary>
        /// <param name="id">Unique identifier</param>
        /// <param name="stringRepresentation">Text representation of the object</param>
        /// <param name="defaultValue">Value to be assigned to new instances and to instances that always clear their assigned value</param>
        /// <param name="attributeValueRestrictions">Indicates the unicity level of this attribute value</param>
        /// <param name="format">String representation format</param>
        /// <param name="minLength">Minimal number of characters</param>
        /// <param name="maxLength">Maximal number of characters</param>
        /// <param name="characterCasing">Casing (lowercase/uppercase) of characters to apply to value</param>
        public ZipCodeAttributeTypeView(string id, string stringRepresentation, object defaultValue, AttributeValueRestrictionsEnum attributeValueRestrictions, string format, int minLength, int maxLength, CharacterCasingEnum characterCasing)
            : base(id, stringRepresentation, defaultValue, attributeValueRestrictions, format, minLength, maxLength, characterCasing)
        {
        }
    }
}
