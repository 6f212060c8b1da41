using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Runtime.Serialization;
using System.Security.Permissions;
using TorvoZo.Windows.Forms;

using System.Diagnostics.CodeAnalysis;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// This class should be used by the form designer control to communicate with the IDE toolbox.
    /// </summary>
    /// <remarks>
    /// This is implemented to hold a reference to the FormDesigner,
    /// so that when the toolbox item is double clicked, it will go to 
    /// the FormDesigner rather than adding the control to the designer
    /// and if the tool box item is dragged on the form designer surface,
    /// it will add the selected control on the surface, rather than adding
    /// a window to the designer.
    /// </remarks>
    [Serializable()]
    internal class ActionPadPanelToolboxItem : ToolboxItem
    {
        #region Constructors...
        public ActionPadPanelToolboxItem()
            : base(typeof(ActionPadPanel))
        {
        }

        /// <summary>
        /// Copies every entry into Properties. A null dictionary throws, and so does a key that is
        /// already present.
        /// </summary>
        public ActionPadPanelToolboxItem(IDictionary dict)
            : base(typeof(ActionPadPanel))
        {
            foreach (DictionaryEntry entry in dict)
            {
                this.Properties.Add(entry.Key, entry.Value);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ActionPadPanelToolboxItem"/> class.
        /// </summary>
        /// <param name="type">The type.</param>
        public ActionPadPanelToolboxItem(Type type)
            : base(type)
        {

        }

        /// <summary>
        /// Needed because the class is Serializable and ToolboxItem implements ISerializable. State
        /// is restored through Deserialize.
        /// </summary>
        private ActionPadPanelToolboxItem(SerializationInfo info, StreamingContext context)
        {
           base.Deserialize(info, context);
        }
        #endregion //Constructors...
        #region IToolboxUser Members...

        protected override IComponent[] CreateComponentsCore(
                                   IDesignerHost host, IDictionary defaultValues)
        {
            IComponent[] newComponents =
                base.CreateComponentsCore(host, defaultValues);

            // Only the first created component is checked, and its name is cleared only if it is
            // an ActionPadPanel. An empty array from the base would throw at index 0.
            ActionPadPanel apm = newComponents[0] as ActionPadPanel;
            if (apm != null)
            {
                apm.Name = String.Empty;
            }
            return newComponents;
        }
        #endregion //IToolboxUser Members...

    }
}
