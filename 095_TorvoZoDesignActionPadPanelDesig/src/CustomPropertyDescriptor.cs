using System;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// A property shown by the designer's property grid for one object (_theObject), read and written
    /// through the property it stands for (_propertyInfo, which also gives its type).
    /// </summary>
    public abstract class CustomPropertyDescriptor : PropertyDescriptor
    {
        protected object _theObject;
        protected PropertyInfo _propertyInfo;

        protected CustomPropertyDescriptor(string name, Attribute[] attrs)
            : base(name, attrs)
        {
        }

        public override Type ComponentType
        {
            get { return _theObject.GetType(); }
        }

        public override Type PropertyType
        {
            get { return _propertyInfo.PropertyType; }
        }

        public override bool IsReadOnly
        {
            get { return !_propertyInfo.CanWrite; }
        }

        public override bool CanResetValue(object component)
        {
            return false;
        }

        public override void ResetValue(object component)
        {
        }

        public override bool ShouldSerializeValue(object component)
        {
            return false;
        }

        public override object GetValue(object component)
        {
            return _propertyInfo.GetValue(component, null);
        }

        public override void SetValue(object component, object value)
        {
            _propertyInfo.SetValue(component, value, null);
            OnValueChanged(component, EventArgs.Empty);
        }
    }

    /// <summary>The number of columns a control takes in its TableLayoutPanel.</summary>
    public class ColumnSpanPropertyDescriptor : CustomPropertyDescriptor
    {
        private readonly TableLayoutPanel _panel;

        public ColumnSpanPropertyDescriptor(object component, Attribute[] attrs)
            : base("ColumnSpan", attrs)
        {
            Control control = component as Control;
            if (control == null)
            {
                throw new ArgumentException("component must be of type 'Control'");
            }
            _theObject = component;
            // Only gives the property's type (int); the value is the panel's.
            _propertyInfo = component.GetType().GetProperty("TabIndex");
            _panel = control.Parent as TableLayoutPanel;
        }

        public override void SetValue(object component, object value)
        {
            if (!(value is int))
            {
                throw new ArgumentException("value must be of type 'int'!");
            }
            _panel.SetColumnSpan((Control)_theObject, (int)value);
        }

        public override object GetValue(object component)
        {
            return _panel.GetColumnSpan((Control)component);
        }
    }
}

namespace MyXaml4ActionPad.DesignerSupport
{
    /// <summary>
    /// The namespace of the MyXaml support of the action pad designer; the markup itself is read by
    /// MyXaml's Parser through ActionPadUtils and written by MyXamlDesignerLoader.
    /// </summary>
    internal static class NamespaceDoc
    {
    }
}
