using TorvoZo.Windows.Forms;
using System;
using System.Windows.Forms;

namespace Torvozo.ConfiguratorPresentationLayer
{
    /// <summary>
    /// Signature used for PropertySheetRequired requests sent to the hosting form.
    /// </summary>
    public delegate void PropertySheetEventHandler(object sender, PropertySheetEventArgs e);

    /// <summary>
    /// Specifies arguments needed
    /// for PropertySheetRequired events.
    /// </summary>
    /// <include file='ITorvoZoDocumentation.xml' path='//class[@name="PropertySheetEventArgs"]/doc/*'/>
    public class PropertySheetEventArgs : EventArgs
    {
        /// <summary>
        /// Stored but exposed by no member of this class.
        /// </summary>
        private readonly Object _windowManager;
        private PropertySheetControl _controls;
        private IStorableObject[] _storableObjects;

        /// <include file='ITorvoZoDocumentation.xml' path='//constructor[@name="Constructor"]/doc/summary/*'/>
        public PropertySheetEventArgs()
            : this(null, null, null)
        {
        }

        /// <summary>
        /// Create a new instance with all required parameters.
        /// </summary>
        public PropertySheetEventArgs(Object windowManager, PropertySheetControl controls, IStorableObject[] storableObjects)
        {
            _windowManager = windowManager;
            _controls = controls;
            // Goes through the setter, the only member that stays writable after construction.
            StorableObjects = storableObjects;
        }

        /// <summary>
        /// Gets the controls.
        /// </summary>
        public PropertySheetControl Controls
        {
            // The form hands this control to the property sheet dialog as it is, null included.
            get { return _controls; }
        }

        /// <summary>
        /// Gets or sets the storable objects.
        /// </summary>
        public IStorableObject[] StorableObjects
        {
            // The same array instance is returned; the form passes it straight to the property
            // sheet dialog.
            get { return _storableObjects; }
            set { _storableObjects = value; }
        }
    }
}
