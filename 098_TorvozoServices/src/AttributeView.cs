using System;

namespace Torvozo.Services
{
    /// <summary>
    /// The value an object holds for one attribute type.
    /// </summary>
    [Serializable]
    public class AttributeView : BaseView
    {
        public AttributeView()
        {
        }

        public AttributeView(AttributeTypeView attributeType, object value)
        {
            AttributeType = attributeType;
            Value = value;
        }

        public AttributeTypeView AttributeType { get; set; }
        public object Value { get; set; }
    }
}
