using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Resources;
using System.Reflection;
using System.Security.Permissions;
using System.Threading;
using System.Windows.Forms;
using System.Drawing.Design;
using System.CodeDom;
using System.Diagnostics.CodeAnalysis;


namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// Designer host for one panel. The root component is the panel; SelectedButtons and
    /// SelectedPanels split the current selection by whether a component is that root.
    /// </summary>
    public class ActionPadPanelDesignerHost : DesignerHost
    {
        #region Constructors...

        /// <summary>
        /// Initializes a new instance of the <see cref="ActionPadPanelDesignerHost"/> class.
        /// </summary>
        public ActionPadPanelDesignerHost()
            : base(new ServiceContainer())
        {
            AddService(typeof(IMenuCommandService), new DesignerMenuCommandService(this));
        }

        #endregion //Constructors...
        #region Public properties...
        /// <summary>
        /// Gets the components in the form document except the form itself
        /// </summary>
        [Obsolete("From V02.00.00: use method 'GetComponents()' with the correct filter type!")]
        public ComponentCollection ActionButtons
        {
            get
            {
                // Copied so that removing the first entry does not alter the host's own component
                // collection.
                ArrayList allComponents = new ArrayList(Components);

                // The first component is the form itself, so remove it
                if (allComponents.Count > 1)
                {
                    allComponents.RemoveAt(0);
                    return new ComponentCollection(allComponents.ToArray(typeof(IComponent)) as IComponent[]);
                }

                // A count of exactly one means only the panel is present, so an empty collection
                // is returned.
                return new ComponentCollection(new IComponent[0]);
            }
        }

        /// <summary>
        /// Matches by assignability, so a base type or interface also returns derived components,
        /// and the root is included when it matches. Order follows the container. A null filterType
        /// throws.
        /// </summary>
        public List<IComponent> GetComponents(Type filterType)
        {
            List<IComponent> result = new List<IComponent>();

            foreach (IComponent component in Components)
            {
                if (filterType.IsAssignableFrom(component.GetType()))
                {
                    result.Add(component);
                }
            }

            return result;
        }
        #endregion //Public properties...
        #region Internal properties...
        /// <summary>
        /// Returns null, not an empty list, when no selection service is registered. The list is a
        /// copy, so changing it does not change the selection.
        /// </summary>
        internal ArrayList SelectedButtons
        {
            get
            {
                ISelectionService selSvc = GetService(typeof(ISelectionService)) as ISelectionService;

                if (selSvc == null)
                    return null;

                ArrayList selectedComponents = new ArrayList(selSvc.GetSelectedComponents());

                // Remove the form
                if (selectedComponents.Contains(RootComponent))
                {
                    selectedComponents.Remove(RootComponent);
                }

                return selectedComponents;
            }
        }

        /// <summary>
        /// Gets the selected panels.
        /// </summary>
        /// <value>The selected panels.</value>
        internal ArrayList SelectedPanels
        {
            get
            {
                // Holds at most the root panel. It stays empty when the root is not selected, but
                // the property returns null when there is no selection service.
                ArrayList selectedPanels = new ArrayList();

                ISelectionService selSvc = GetService(typeof(ISelectionService)) as ISelectionService;

                if (selSvc == null)
                    return null;

                ArrayList selectedComponents = new ArrayList(selSvc.GetSelectedComponents());

                // Is the current panel selected
                if (selectedComponents.Contains(RootComponent))
                {
                    selectedPanels = new ArrayList(new IComponent[] { RootComponent });
                }

                return selectedPanels;
            }
        }
        #endregion //Internal properties...
        /// <summary>
        /// Gets the root object for the form document as a Control.
        /// </summary>
        /// <returns>The control that represents the Root object.</returns>
        internal Control GetView()
        {
            // Stays null when there is no root, when its designer is not an IRootDesigner, or when
            // the view is not a Control.
            Control result = null;

            IComponent component = RootComponent;

            if (component != null)
            {
                IRootDesigner rootDesigner = GetDesigner(component) as IRootDesigner;

                if (rootDesigner != null)
                {
                    result = rootDesigner.GetView(ViewTechnology.Default) as Control;
                }
            }

            return result;
        }

        /// <summary>
        /// Occurs when selection changes on the form.
        /// </summary>
        internal event EventHandler SelectionsChanged
        {
            // Handlers are forwarded to the selection service and not stored here. If that service
            // is not registered when subscribing, the handler is dropped and never fires.
            add
            {
                // The lockTaken form of Monitor.Enter makes sure Exit runs only if the lock was
                // actually acquired.
                bool lockTaken = false;

                try
                {
                    Monitor.Enter(this, ref lockTaken);

                    object selSvc = GetService(typeof(ISelectionService));

                    if (selSvc is ISelectionService)
                    {
                        ((ISelectionService)selSvc).SelectionChanged += value;
                    }
                }
                finally
                {
                    if (lockTaken) Monitor.Exit(this);
                }
            }
            remove
            {
                bool lockTaken = false;

                try
                {
                    Monitor.Enter(this, ref lockTaken);

                    object selSvc = GetService(typeof(ISelectionService));

                    if (selSvc is ISelectionService)
                    {
                        ((ISelectionService)selSvc).SelectionChanged -= value;
                    }
                }
                finally
                {
                    if (lockTaken) Monitor.Exit(this);
                }
            }
        }

        public override void EndLoad(string baseClassName, bool successful, ICollection errorCollection)
        {
            base.EndLoad(baseClassName, successful, errorCollection);
        }

        /// <summary>
        /// This method should be called for adding new control on the designer using the toolbox
        /// </summary>
        /// <param name="toolboxItem"></param>
        public void AddNewControl(ToolboxItem toolboxItem)
        {
            // If the root designer does not implement IToolboxUser, the picked tool is ignored.
            IToolboxUser designer = GetDesigner(RootComponent) as IToolboxUser;

            if (designer != null)
            {
                designer.ToolPicked(toolboxItem);
            }
        }

        /// <summary>
        /// This method should be called to add a list of controls to the host
        /// </summary>
        /// <remarks>
        /// This is used while adding existing controls to the designer using copy and paste
        /// </remarks>
        /// <param name="controls"></param>
        /// <param name="offset"></param>
        internal void AddControls(ArrayList controls, Point offset)
        {
            // Groups all the adds. Each AddControl below opens its own transaction inside this
            // one.
            DesignerTransaction trans = CreateTransaction("Add Component List");

            try
            {
                // Entries that are not Controls are skipped here, but the whole list, including
                // them, is still passed to SetSelectedComponents.
                foreach (object control in controls)
                {
                    Control c = control as Control;

                    if (c != null)
                    {
                        AddControl(c, offset);
                    }
                }

                ISelectionService selSvc = GetService(typeof(ISelectionService)) as ISelectionService;

                if (selSvc != null)
                {
                    // Select all of the controls that were added
                    selSvc.SetSelectedComponents(controls);
                }

                trans.Commit();
            }
            catch
            {
                // Any exception cancels the transaction and is rethrown, so the caller sees the
                // failure.
                trans.Cancel();
                throw;
            }
        }

        /// <summary>
        /// This method should be called to add a control to the host.
        /// </summary>
        /// <remarks>
        /// This is used while adding existing controls to the designer using copy and paste
        /// </remarks>
        /// <param name="control"></param>
        /// <param name="offset"></param>
        internal void AddControl(Control control, Point offset)
        {
            DesignerTransaction trans = CreateTransaction("Add Component");

            try
            {
                // First find the new position for the control
                Point newLocation = control.Location;

                // Example: with a panel 200 wide, a control at X 180 pasted with offset 30 gives
                // 210, which wraps to 10. A panel with zero width or height makes % throw, which
                // cancels the transaction.
                newLocation.X += offset.X;
                newLocation.Y += offset.Y;

                // Dont want to place the control outside the panel
                newLocation.X = newLocation.X % ((Control)RootComponent).Size.Width;
                newLocation.Y = newLocation.Y % ((Control)RootComponent).Size.Height;

                // Remove the name for the component
                control.Name = String.Empty;

                // Set the new position
                control.Location = newLocation;

                // Shift the tab index so it appears last in the tab order
                control.TabIndex = CalculateNextTabIndex();

                // The tab index was computed before Add, so the new control itself is not counted.
                // Example: existing indexes up to 5 give it 6.
                Add(control);

                ((Control)RootComponent).Controls.Add(control);

                // Bring this control to the front
                control.BringToFront();

                trans.Commit();

            }
            catch
            {
                // The exception is rethrown. The control may already have its new location, name
                // and tab index.
                trans.Cancel();
                throw;
            }
        }

        /// <summary>
        /// This method calculates the next tab index to be used for the new control.
        /// </summary>
        /// <remarks>
        /// This assigns a new tab index as the next larger value than what currently exists on the designer.
        /// </remarks>
        /// <returns></returns>
        private int CalculateNextTabIndex()
        {
            // Starting at -1 makes a designer without controls yield 0. Components that are not
            // Controls are ignored, and the root panel's own tab index counts.
            int largestTabIndex = -1;
            Control c;

            foreach (IComponent comp in Components)
            {
                c = comp as Control;

                if (c != null)
                {
                    largestTabIndex = Math.Max(largestTabIndex, c.TabIndex);
                }
            }

            largestTabIndex++;
            return largestTabIndex;
        }

        internal void LoadFromXmlString(string xmlString)
        {
            LoadFromXmlString(xmlString, null);
        }

        internal void LoadFromXmlString(string xmlString, string panelName)
        {

            // The old loader's extender registration is removed before it is disposed. The new
            // loader's is added only after Reload, so only one loader is registered at a time.
            if (_designerLoader != null)
            {

                if (_designerLoader is IExtenderProvider)
                {
                    RemoveExtenderProvider(_designerLoader as IExtenderProvider);
                }
                _designerLoader.Dispose();
                _designerLoader = null;
            }
            _designerLoader = new MyXamlDesignerLoader(xmlString, panelName);

            Reload();

            if (_designerLoader is IExtenderProvider)
            {
                AddExtenderProvider(_designerLoader as IExtenderProvider);
            }
        }


    }
}
