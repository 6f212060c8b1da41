using System;

namespace Torvozo.Services
{
    /// <summary>
    /// Attribute type whose value is a string with a format, a length range and a casing.
    /// </summary>
    [Serializable]
    public class FormatedStringAttributeTypeView : AttributeTypeView
    {
        public FormatedStringAttributeTypeView()
            : this(Guid.NewGuid().ToString(), string.Empty, null, AttributeValueRestrictionsEnum.None, string.Empty, 0, 0, CharacterCasingEnum.Normal)
        {
        }

        /// <param name="format">String representation format</param>
        /// <param name="minLength">Minimal number of characters</param>
        /// <param name="maxLength">Maximal number of characters</param>
        /// <param name="characterCasing">Casing (lowercase/uppercase) of characters to apply to value</param>
        public FormatedStringAttributeTypeView(string id, string stringRepresentation, object defaultValue, AttributeValueRestrictionsEnum attributeValueRestrictions, string format, int minLength, int maxLength, CharacterCasingEnum characterCasing)
            : base(id, stringRepresentation, defaultValue, attributeValueRestrictions)
        {
            Format = format;
            MinLength = minLength;
            MaxLength = maxLength;
            CharacterCasing = characterCasing;
        }

        public string Format { get; set; }
        public int MinLength { get; set; }
        public int MaxLength { get; set; }
        public CharacterCasingEnum CharacterCasing { get; set; }
    }
}
