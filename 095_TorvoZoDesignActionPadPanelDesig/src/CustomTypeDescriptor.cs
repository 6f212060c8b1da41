/*
 * Wraps an object and a list of property descriptors so that component-model consumers see exactly
 * that list as the object's properties. Every other metadata query is forwarded to TypeDescriptor
 * for the wrapped object. The list is held by reference and exposed through PropertyDescriptors,
 * so adding to it changes what GetProperties returns next. Derived classes use the parameterless
 * constructor and assign the two protected fields themselves.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    class CustomTypeDescriptor : ICustomTypeDescriptor
    {
        protected object _theObject;
        /// <summary>
        /// Starts empty, so a subclass that never assigns it still returns an empty collection from
        /// GetProperties instead of failing on a null list.
        /// </summary>
        protected List<PropertyDescriptor> _propertyDescriptors = new List<PropertyDescriptor>();

        #region Constructors

        /// <summary>
        /// protected standard ctor - do not use
        /// </summary>
        protected CustomTypeDescriptor()
        {
            //nothing to do
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="obj">the controlled custom component</param>
        /// <param name="propDescriptors">the property descriptors</param>
        internal CustomTypeDescriptor(object obj, List<PropertyDescriptor> propDescriptors)
        {
            _theObject = obj;
            _propertyDescriptors = propDescriptors;
        }

        #endregion Constructors
        #region Properties

        public List<PropertyDescriptor> PropertyDescriptors
        {
            get
            {
                return _propertyDescriptors;
            }
        }
        #endregion Properties

        #region ICustomTypeDescriptor Members

        /// <summary>
        /// The attribute filter is ignored: every descriptor in the list is returned, whatever
        /// attributes are asked for.
        /// </summary>
        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
        {
            return GetProperties();
        }

        public PropertyDescriptorCollection GetProperties()
        {
            PropertyDescriptor[] propDescriptors = _propertyDescriptors.ToArray();

            // ToArray makes a fresh array, so later changes to the list don't alter an array
            // already handed out. Passing true makes the collection read-only for callers.
            return new PropertyDescriptorCollection(propDescriptors, true);
        }

        public AttributeCollection GetAttributes()
        {
            // Passing true for noCustomTypeDesc makes TypeDescriptor skip any custom type
            // descriptor the object supplies and read its own class metadata instead.
            return TypeDescriptor.GetAttributes(_theObject, true);
        }

        public string GetClassName()
        {
            return TypeDescriptor.GetClassName(_theObject, true);
        }

        public string GetComponentName()
        {
            return TypeDescriptor.GetComponentName(_theObject, true);
        }

        public TypeConverter GetConverter()
        {
            return TypeDescriptor.GetConverter(_theObject, true);
        }

        public EventDescriptor GetDefaultEvent()
        {
            return TypeDescriptor.GetDefaultEvent(_theObject, true);
        }

        public PropertyDescriptor GetDefaultProperty()
        {
            return TypeDescriptor.GetDefaultProperty(_theObject, true);
        }

        public object GetEditor(Type editorBaseType)
        {
            // Editor lookup is made on the wrapped object.
            return TypeDescriptor.GetEditor(_theObject, editorBaseType, true);
        }

        public EventDescriptorCollection GetEvents(Attribute[] attributes)
        {
            return TypeDescriptor.GetEvents(_theObject, attributes, true);
        }

        public EventDescriptorCollection GetEvents()
        {
            return TypeDescriptor.GetEvents(_theObject, true);
        }

        /// <summary>
        /// Every descriptor is reported as belonging to the wrapped object, including the added
        /// ones that its class does not declare.
        /// </summary>
        public object GetPropertyOwner(PropertyDescriptor pd)
        {
            return _theObject;
        }

        #endregion
    }
}
