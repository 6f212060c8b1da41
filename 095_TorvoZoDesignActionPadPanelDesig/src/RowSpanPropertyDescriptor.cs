/*
 * Exposes a control's row span inside its parent TableLayoutPanel as a designer property. The
 * constructor accepts only non-null Controls and keeps the parent panel when it is a
 * TableLayoutPanel. GetValue and SetValue then read and write the span through that panel's
 * GetRowSpan and SetRowSpan rather than through a property on the control.
 */
using System;
using System.Windows.Forms;
using TorvoZo.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    public class RowSpanPropertyDescriptor : CustomPropertyDescriptor
    {
        TableLayoutPanel _panel;

        public RowSpanPropertyDescriptor(object component, Attribute[] attrs)
            :
            base("RowSpan", attrs)
        {
            if (component == null)
            {
                throw new ArgumentNullException("component");
            }

            if (!(component is Control))
            {
                throw new ArgumentException("component must be of type 'Control'");
            }

            Control control = component as Control;
            _theObject = component;
            _propertyInfo = component.GetType().GetProperty("TabIndex");

            if (control.Parent is TableLayoutPanel)
            {
                _panel = (TableLayoutPanel) control.Parent;
            }
        }

        public override void SetValue(object component, object value)
        {
            // Only a boxed int passes; other numeric types such as long or short are rejected.
            if (!(value is int))
            {
                throw new ArgumentException("value must be of type 'int'!");
            }

            _panel.SetRowSpan((Control)_theObject, (int)value);
        }

        public override object GetValue(object component)
        {
            return _panel.GetRowSpan((Control)component);
        }
    }
}
