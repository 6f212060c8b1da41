/*
 * Describes a component's string Name property for the designer. The constructor requires a
 * non-null component with a public string Name property and stores both for the base class.
 * SetValue strips all spaces from the new name, passes it to the base class, and then renames the
 * component's site so the designer's name matches the property.
 */
using System;
using System.ComponentModel;
using System.Reflection;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    public class NamePropertyDescriptor : CustomPropertyDescriptor
    {
        public NamePropertyDescriptor(object component, Attribute[] attrs)
            :
            base("Name", attrs)
        {
            if (component == null)
            {
                throw new ArgumentNullException("component");
            }

            PropertyInfo pInfo = component.GetType().GetProperty("Name", typeof (string));
            if (pInfo == null)
            {
                throw new ArgumentException("Specified component does not have a property 'Name' of type 'string'!");
            }

            _theObject = component;
            _propertyInfo = pInfo;
        }

        public override void SetValue(object component, object value)
        {
            if (!(value is string))
            {
                throw new ArgumentException("Value must be of type 'string'!");
            }

            // Removes every space, not just leading or trailing ones: "my button" becomes
            // "mybutton". The cleaned value is used for both the property and the site name.
            if (((string) value).Contains(" "))
            {
                value = ((string) value).Replace(" ", string.Empty);
            }
            base.SetValue(component, value);

            // Only a sited component gets its site renamed; for any other component, only the
            // property value changes.
            IComponent tempComponent = component as IComponent;
            if (tempComponent != null && tempComponent.Site != null)
            {
                tempComponent.Site.Name = (string) value;
            }
        }
    }
}
