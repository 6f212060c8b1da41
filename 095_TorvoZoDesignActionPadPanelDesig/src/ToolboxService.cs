/*
 * Keeps toolbox items in lists keyed by category, with a null category stored under
 * DefaultCategory, plus one picked item and a map from data formats to creator callbacks. The
 * overloads that take a host ignore it and call the ones without a host, so every host sees the
 * same items. The picked item stays set until SetSelectedToolboxItem, SelectedToolboxItemUsed or
 * the removal of that item changes it, and SetCursor shows a cross only while one is picked.
 * Serialized items travel in data objects: a ToolboxItem stored directly is read first, and other
 * formats go through the registered creators.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// The host's toolbox: the tools offered by category and the one picked. The panel's designer
    /// asks it which tool the user picked (to draw it on the panel) and tells it when that tool is used.
    /// </summary>
    internal class ToolboxService : IToolboxService
    {
        private const string DefaultCategory = "";
        /// <summary>
        /// Lists are created on the first add to a category and are never removed, even once they
        /// are empty.
        /// </summary>
        private readonly Dictionary<string, List<ToolboxItem>> _items = new Dictionary<string, List<ToolboxItem>>();
        /// <summary>
        /// Holds one callback per format; AddCreator replaces an earlier one for the same format.
        /// </summary>
        private readonly Dictionary<string, ToolboxItemCreatorCallback> _creators = new Dictionary<string, ToolboxItemCreatorCallback>();
        private ToolboxItem _selectedItem;
        /// <summary>
        /// Only stored and returned here; no other member of this class reads it.
        /// </summary>
        private string _selectedCategory = DefaultCategory;

        internal ToolboxService()
        {
        }

        #region Items

        public CategoryNameCollection CategoryNames
        {
            // A category whose items were all removed is still listed, because its empty list
            // remains.
            get { return new CategoryNameCollection(new List<string>(_items.Keys).ToArray()); }
        }

        public string SelectedCategory
        {
            get { return _selectedCategory; }
            set { _selectedCategory = value; }
        }

        public void AddToolboxItem(ToolboxItem toolboxItem)
        {
            AddToolboxItem(toolboxItem, DefaultCategory);
        }

        public void AddToolboxItem(ToolboxItem toolboxItem, string category)
        {
            List<ToolboxItem> items;
            // The same item is kept once per category but can sit in several categories, and
            // GetToolboxItems() then returns it once for each.
            if (!_items.TryGetValue(category ?? DefaultCategory, out items))
            {
                items = new List<ToolboxItem>();
                _items[category ?? DefaultCategory] = items;
            }
            if (!items.Contains(toolboxItem)) items.Add(toolboxItem);
        }

        public void AddLinkedToolboxItem(ToolboxItem toolboxItem, IDesignerHost host)
        {
            AddToolboxItem(toolboxItem);
        }

        public void AddLinkedToolboxItem(ToolboxItem toolboxItem, string category, IDesignerHost host)
        {
            AddToolboxItem(toolboxItem, category);
        }

        public void RemoveToolboxItem(ToolboxItem toolboxItem)
        {
            // Removes the item from every category; the picked item is cleared only if it is this
            // one.
            foreach (List<ToolboxItem> items in _items.Values) items.Remove(toolboxItem);
            if (_selectedItem == toolboxItem) _selectedItem = null;
        }

        public void RemoveToolboxItem(ToolboxItem toolboxItem, string category)
        {
            List<ToolboxItem> items;
            // Removes the item only from the named category, yet the picked item is cleared even
            // if this item remains in other categories.
            if (_items.TryGetValue(category ?? DefaultCategory, out items)) items.Remove(toolboxItem);
            if (_selectedItem == toolboxItem) _selectedItem = null;
        }

        public ToolboxItemCollection GetToolboxItems()
        {
            List<ToolboxItem> all = new List<ToolboxItem>();
            // Items come in the order of the dictionary's enumeration, category by category.
            foreach (List<ToolboxItem> items in _items.Values) all.AddRange(items);
            return new ToolboxItemCollection(all.ToArray());
        }

        public ToolboxItemCollection GetToolboxItems(IDesignerHost host)
        {
            return GetToolboxItems();
        }

        public ToolboxItemCollection GetToolboxItems(string category)
        {
            List<ToolboxItem> items;
            // An unknown category gives an empty collection, not null.
            return new ToolboxItemCollection(_items.TryGetValue(category ?? DefaultCategory, out items) ? items.ToArray() : new ToolboxItem[0]);
        }

        public ToolboxItemCollection GetToolboxItems(string category, IDesignerHost host)
        {
            return GetToolboxItems(category);
        }

        public bool IsSupported(object serializedObject, IDesignerHost host)
        {
            return IsToolboxItem(serializedObject, host);
        }

        /// <summary>
        /// The filter attributes are not consulted; only whether the object deserializes counts.
        /// </summary>
        public bool IsSupported(object serializedObject, ICollection filterAttributes)
        {
            return IsToolboxItem(serializedObject);
        }

        public void Refresh()
        {
        }

        #endregion

        #region Picked tool

        /// <summary>The tool the user picked and has not yet drawn (null for the pointer).</summary>
        public ToolboxItem GetSelectedToolboxItem()
        {
            return _selectedItem;
        }

        public ToolboxItem GetSelectedToolboxItem(IDesignerHost host)
        {
            return _selectedItem;
        }

        public void SetSelectedToolboxItem(ToolboxItem toolboxItem)
        {
            _selectedItem = toolboxItem;
        }

        /// <summary>The picked tool has made its control: the pointer is the tool again.</summary>
        public void SelectedToolboxItemUsed()
        {
            _selectedItem = null;
        }

        /// <summary>A picked tool shows the cross over the panel; the pointer leaves the cursor to the designer.</summary>
        public bool SetCursor()
        {
            // Returning false leaves the cursor to the caller.
            if (_selectedItem == null) return false;
            Cursor.Current = Cursors.Cross;
            return true;
        }

        #endregion

        #region Serialized tools (drag and drop)

        public object SerializeToolboxItem(ToolboxItem toolboxItem)
        {
            // Wraps the item in a DataObject; DeserializeToolboxItem first looks in such a data
            // object for a ToolboxItem.
            return new DataObject(toolboxItem);
        }

        public ToolboxItem DeserializeToolboxItem(object serializedObject)
        {
            return DeserializeToolboxItem(serializedObject, null);
        }

        public ToolboxItem DeserializeToolboxItem(object serializedObject, IDesignerHost host)
        {
            IDataObject data = serializedObject as IDataObject;
            // Anything that is not an IDataObject gives null, so IsToolboxItem returns false for
            // it.
            if (data == null) return null;
            ToolboxItem item = data.GetData(typeof(ToolboxItem)) as ToolboxItem;
            if (item != null) return item;
            // The first registered format present in the data wins, and its callback's result is
            // returned even when it is null.
            foreach (KeyValuePair<string, ToolboxItemCreatorCallback> creator in _creators)
            {
                if (data.GetDataPresent(creator.Key)) return creator.Value(data, creator.Key);
            }
            return null;
        }

        public bool IsToolboxItem(object serializedObject)
        {
            return DeserializeToolboxItem(serializedObject) != null;
        }

        public bool IsToolboxItem(object serializedObject, IDesignerHost host)
        {
            return DeserializeToolboxItem(serializedObject, host) != null;
        }

        public void AddCreator(ToolboxItemCreatorCallback creator, string format)
        {
            _creators[format] = creator;
        }

        public void AddCreator(ToolboxItemCreatorCallback creator, string format, IDesignerHost host)
        {
            AddCreator(creator, format);
        }

        public void RemoveCreator(string format)
        {
            // Removing a format that has no creator does nothing.
            _creators.Remove(format);
        }

        public void RemoveCreator(string format, IDesignerHost host)
        {
            RemoveCreator(format);
        }

        #endregion
    }
}
