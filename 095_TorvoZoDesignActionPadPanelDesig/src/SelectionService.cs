/*
 * Tracks which design-surface components are selected, keeping them in an ordered list whose first
 * entry is the primary selection. SetSelectedComponents merges a requested collection into that
 * list according to the selection type and the live Ctrl and Shift keys, replacing, toggling or
 * reordering entries. The host's root component is kept apart: it may only be selected on its own
 * and is dropped as soon as anything else joins it. Each call raises SelectionChanging at most
 * once, before its first mutation, and SelectionChanged only when something changed.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    internal class SelectionService : ISelectionService
    {
        /// <summary>
        /// Supplies RootComponent, which the selection logic treats as a component that can only be
        /// selected alone.
        /// </summary>
        private DesignerHost _host;
        /// <summary>
        /// Ordered selection; index 0 is what PrimarySelection reports, so inserting at 0 makes a
        /// component primary.
        /// </summary>
        private ArrayList _selectedComponents = new ArrayList();

        #region Con- / Destructor

        internal SelectionService(DesignerHost host)
        {
            if (host == null)
            {
                throw new ArgumentNullException("host", "host must not be null!");
            }
            _host = host;
        }

        #endregion

        #region ISelectionService Members

        public object PrimarySelection
        {
            get
            {
                // Null when nothing is selected; otherwise the first list entry.
                IComponent result = null;
                if (_selectedComponents.Count > 0)
                {
                    result = ((IComponent)_selectedComponents[0]);
                }
                return result;
            }
        }
        public event EventHandler SelectionChanging;
        public bool GetComponentSelected(object component)
        {
            // A null argument is never considered selected.
            return ((component != null) && _selectedComponents.Contains(component));
        }
        public void SetSelectedComponents(ICollection components)
        {
            if (components == null)
            {
                throw new ArgumentNullException("components");
            }

            // Auto lets the live modifier keys decide between replacing and toggling.
            SetSelectedComponents(components, SelectionTypes.Auto);
        }
        public void SetSelectedComponents(ICollection components, SelectionTypes selectionType)
        {
            // Vorbereitungen:

            if (components == null)
            {
                throw new ArgumentNullException("components");
            }

            // Control.ModifierKeys is read at call time, so the current keyboard state, not
            // anything in the arguments, decides the mode.
            bool isControlDown = (((selectionType & SelectionTypes.Auto) == SelectionTypes.Auto || (selectionType & SelectionTypes.Click) == SelectionTypes.Click) && ((Control.ModifierKeys & Keys.Control) == Keys.Control));
            bool isClickDown = ((selectionType & SelectionTypes.Click) == SelectionTypes.Click);
            // Set by either Ctrl or Shift, but only for a single-component request; it enables
            // toggling, e.g. Ctrl-clicking a selected component removes it, while an unselected
            // one is inserted at the front.
            bool isShiftDown = (((selectionType & SelectionTypes.Auto) == SelectionTypes.Auto || (selectionType & SelectionTypes.Click) == SelectionTypes.Click) && (((Control.ModifierKeys & Keys.Control) != 0) || ((Control.ModifierKeys & Keys.Shift) != 0)) && (components.Count == 1));
            bool isChanged = false;
            // Keeps SelectionChanging to one firing per call, just before the first change.
            bool selectionChangingFired = false;

            // Spezialfall, wenn nur ein Element selektiert ist:

            ArrayList components2 = new ArrayList(components);

            // Selecting just the root replaces the whole selection and raises both events even if
            // the root was already the sole selection.
            if ((components2.Count == 1))
            {
                // Wenn es der Root:

                if (components2[0] == _host.RootComponent)
                {
                    OnSelectionChanging();
                    _selectedComponents.Clear();
                    _selectedComponents.Add(components2[0]);
                    OnSelectionChanged();
                    return;
                }
            }

            // Wenn der 'Root' aktuell selektiert ist, wird dieser aus der Selektion entfernt.

            if ((components2.Count > 0) && (GetComponentSelected(_host.RootComponent)))
            {
                if (!selectionChangingFired)
                {
                    OnSelectionChanging();
                    selectionChangingFired = true;
                }
                // Any non-empty request first drops the root, since it cannot share the selection;
                // an empty request leaves it in place.
                _selectedComponents.Remove(_host.RootComponent);
                isChanged = true;
            }

            // Entfernen aller Items die nicht mehr selektiert sind:

            if (!isShiftDown && !isControlDown)
            {
                // A plain click on an already-selected single component keeps the rest of the
                // selection and only promotes that component to primary by moving it to index 0.
                if (isClickDown && (components2.Count == 1) && (GetComponentSelected(components2[0])))
                {
                    if (!selectionChangingFired)
                    {
                        OnSelectionChanging();
                        selectionChangingFired = true;
                    }
                    _selectedComponents.Remove(components2[0]);
                    _selectedComponents.Insert(0, components2[0]);
                    isChanged = true;
                }
                else
                {
                    // Otherwise this is a replace; iterating the ToArray snapshot lets entries be
                    // removed from the live list inside the loop.
                    foreach (IComponent comp in _selectedComponents.ToArray())
                    {
                        if (!components2.Contains(comp))
                        {
                            if (!selectionChangingFired)
                            {
                                OnSelectionChanging();
                                selectionChangingFired = true;
                            }
                            _selectedComponents.Remove(comp);
                            isChanged = true;
                        }
                    }
                }
            }

            // Alle selektierten Component in die _selectedComponents Liste übertragen.

            foreach (IComponent comp in components2)
            {
                // Null entries in the request are skipped.
                if (comp != null)
                {
                    if (!_selectedComponents.Contains(comp) && (comp != _host.RootComponent))
                    {
                        if (!selectionChangingFired)
                        {
                            OnSelectionChanging();
                            selectionChangingFired = true;
                        }

                        if (isControlDown || isShiftDown)
                        {
                            // With a modifier active, new components become primary; in replace
                            // mode they are appended after the already-selected ones that stayed.
                            _selectedComponents.Insert(0, comp);
                        }
                        else
                        {
                            _selectedComponents.Add(comp);
                        }
                        isChanged = true;
                    }
                    else if (_selectedComponents.Contains(comp))
                    {
                        if (isShiftDown)
                        {
                            if (!selectionChangingFired)
                            {
                                OnSelectionChanging();
                                selectionChangingFired = true;
                            }
                            // Toggle-off: a single requested component that is already selected is
                            // removed while Ctrl or Shift is held.
                            _selectedComponents.Remove(comp);
                            isChanged = true;
                        }
                    }
                }
            }

            // Wenn es mehr als 1 Items selektiert ist, und der 'Root' Komponente in der Liste der selektierten Komponenten enthalten ist:

            if ((_selectedComponents.Count > 1) && (GetComponentSelected(_host.RootComponent)))
            {
                if (!selectionChangingFired)
                {
                    OnSelectionChanging();
                    selectionChangingFired = true;
                }
                // Restores the rule that the root never shares the selection with other
                // components.
                _selectedComponents.Remove(_host.RootComponent);
                isChanged = true;
            }

            // An Auto request with no modifier keys that names exactly the current selection
            // changes nothing and raises neither event.
            if (isChanged)
            {
                OnSelectionChanged();
            }
        }
        public ICollection GetSelectedComponents()
        {
            // Returns a fresh array, so callers cannot alter the internal list through it.
            return (_selectedComponents.ToArray(typeof(IComponent)) as IComponent[]);
        }
        public int SelectionCount
        {
            get
            {
                return _selectedComponents.Count;
            }
        }
        public event EventHandler SelectionChanged;

        #endregion

        #region Event Helper

        protected void OnSelectionChanging()
        {
            if (SelectionChanging != null)
            {
                SelectionChanging(this, EventArgs.Empty);
            }
        }
        protected void OnSelectionChanged()
        {
            if (SelectionChanged != null)
            {
                SelectionChanged(this, EventArgs.Empty);
            }
        }

        #endregion
    }
}
