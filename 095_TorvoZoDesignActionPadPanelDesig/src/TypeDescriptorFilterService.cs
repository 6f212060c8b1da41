/*
 * Routes type-descriptor filtering of properties, attributes and events to the designer the host
 * holds for a component. When that designer implements IDesignerFilter, its pre-filter and then
 * post-filter steps edit the passed dictionary in place; otherwise the dictionary is left as it
 * came in.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    internal class TypeDescriptorFilterService : ITypeDescriptorFilterService
    {
        /// <summary>
        /// Looked up on every call, so filtering follows whatever designer the host currently
        /// returns.
        /// </summary>
        private DesignerHost _host;

        #region Con- / Destructor

        internal TypeDescriptorFilterService(DesignerHost host)
        {
            if (host == null)
            {
                throw new ArgumentNullException("host");
            }
            _host = host;
        }

        #endregion

        #region ITypeDescriptorFilterService Members

        public bool FilterProperties(IComponent component, IDictionary properties)
        {
            IDesignerFilter f = (_host.GetDesigner(component) as IDesignerFilter);
            if (f != null)
            {
                f.PreFilterProperties(properties);
                f.PostFilterProperties(properties);
                // True signals that a designer filtered the dictionary; the same pattern holds for
                // attributes and events below.
                return true;
            }
            // No designer, or one without IDesignerFilter, yields false with properties unchanged.
            return false;
        }
        public bool FilterAttributes(IComponent component, IDictionary attributes)
        {
            IDesignerFilter f = (_host.GetDesigner(component) as IDesignerFilter);
            if (f != null)
            {
                f.PreFilterAttributes(attributes);
                f.PostFilterAttributes(attributes);
                return true;
            }
            return false;
        }
        public bool FilterEvents(IComponent component, IDictionary events)
        {
            IDesignerFilter f = (_host.GetDesigner(component) as IDesignerFilter);
            if (f != null)
            {
                f.PreFilterEvents(events);
                f.PostFilterEvents(events);
                return true;
            }
            return false;
        }

        #endregion
    }
}
