/*
 * Links one component to a DesignerHost and holds that component's name. It also serves as the
 * component's private IDictionaryService, while every other service request goes to the host. A
 * site is built with a host and a proposed name, then SetComponent attaches the component. If the
 * name fails INameCreationService validation, it is replaced with a generated one. Renames are
 * checked for null, empty and duplicate names before the host is told about the change.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Security.Permissions;

using System.Diagnostics.CodeAnalysis;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// This class is to be used by the host to instantiate components on the design surface.
    /// </summary>
    /// <remarks>
    /// It sets the site using Component.Site = site, and thereafter, when the 
    /// IsValidName() method of the IdentifierCreationServcice is used,
    /// it assigns new name to the component and calls OnComponentRename() on the host.
    /// 
    /// The host holds the site information by storing it as a private member.
    ///</remarks>
    internal class DesignSite : ISite, IServiceProvider, IDictionaryService
    {
        private DesignerHost host;
        private IComponent component;
        private string name = string.Empty;
        private Hashtable dictionary = new Hashtable();
        private DesignSite()
        {
        }

        /// <summary>
        /// The name passed in is stored without checks; validation happens later in SetComponent.
        /// </summary>
        internal DesignSite(DesignerHost host, string name)
        {
            if (host == null)
            {
                throw new ArgumentNullException("host");
            }

            this.host = host;
            this.component = null;
            this.name = name;
        }

        /// <summary>
        /// The component must be assigned before the name check, because a generated name is based
        /// on Component.GetType().
        /// </summary>
        internal void SetComponent(IComponent component)
        {
            this.component = component;

            INameCreationService s = GetService(typeof(INameCreationService)) as INameCreationService;

            if (s != null && !s.IsValidName(Name))
            {
                // The replacement goes through the Name setter, so it gets the duplicate check and
                // the host's rename notification.
                Name = s.CreateName(host.Container, Component.GetType());
            }
        }

        public IComponent Component
        {
            get
            {
                return component;
            }
        }

        public IContainer Container
        {
            get
            {
                return host.Container;
            }
        }

        public bool DesignMode
        {
            get
            {
                return true;
            }
        }

        public string Name
        {
            get
            {
                return name;
            }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("name", "Name must not be null.");
                }

                if (value.Length == 0)
                {
                    // An empty name also throws ArgumentNullException, not ArgumentException.
                    throw new ArgumentNullException("name", "Name must not empty.");
                }

                // This lookup runs before the comparison with the current name, so the duplicate
                // check applies even when the value equals the existing name.
                if (host.Components[value] != null)
                {
                    throw new ArgumentException("A component with this name is already in the container. Name: " + value);
                }

                // The host is notified only when the new value differs from the old one.
                if (name.CompareTo(value) != 0)
                {
                    string oldName = name;
                    this.name = value;

                    host.OnComponentRename(this.Component, oldName, value);
                }
            }
        }


        /// <summary>
        /// Only IDictionaryService is answered locally, so each site keeps its own dictionary.
        /// </summary>
        public object GetService(Type serviceType)
        {
            if (serviceType == typeof(IDictionaryService))
            {
                return this;
            }

            return host.GetService(serviceType);
        }


        public object GetValue(object key)
        {
            // The Hashtable indexer returns null for a missing key.
            return dictionary[key];
        }

        public void SetValue(object key, object value)
        {
            // Assigning to an existing key overwrites it; no entry is ever removed.
            dictionary[key] = value;
        }

        /// <summary>
        /// The lookup is linear. When several keys share a value, which one is returned depends on
        /// the Hashtable's enumeration order.
        /// </summary>
        public object GetKey(object value)
        {
            if (dictionary.ContainsValue(value))
            {
                foreach (DictionaryEntry entry in dictionary)
                {
                    if (object.Equals(entry.Value, value))
                    {
                        return entry.Key;
                    }
                }
            }

            return null;
        }
    }
}
