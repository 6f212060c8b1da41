// Stand-in for the MSComctlLib ListView and TreeView ActiveX controls (AxMSComctlLib.AxListView,
// AxTreeView), over Windows Forms' ListView and TreeView. Design-time state (OcxState, see
// stubs/ActiveX/OcxState.cs): AxListView takes View (0 icons, 1 small icons, 2 list, 3 report)
// and one "ColumnHeader=Text|Width" line a column; AxTreeView takes Checkboxes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxMSComctlLib
{
    /// <summary>
    /// Wraps the Windows Forms list and tree views so that code written against the ActiveX
    /// controls' 1-based, key-or-index collections and their event argument classes runs. ListItems
    /// indexes straight into the list view's own items. Nodes keeps its own list in the order added
    /// alongside the tree's real node collection, so nodes must be added and cleared through Nodes
    /// to keep both in step. Key maps to the item's or node's Name. The key-press wrapper hands the
    /// character to handlers as a short that they may change, and a 0 marks the key as handled.
    /// </summary>
    public class ListViewEvents_KeyPressEvent
    {
        public short keyAscii;
        public ListViewEvents_KeyPressEvent(short keyAscii) { this.keyAscii = keyAscii; }
    }

    public delegate void ListViewEvents_KeyPressEventHandler(object sender, ListViewEvents_KeyPressEvent e);

    public class AxListView : ListView, ISupportInitialize
    {
        private static readonly View[] views = { System.Windows.Forms.View.LargeIcon, System.Windows.Forms.View.SmallIcon, System.Windows.Forms.View.List, System.Windows.Forms.View.Details };
        private AxHost.State ocxState;

        public AxListView()
        {
            ListItems = new MSComctlLib.ListItems(this);
            HideSelection = false;
        }

        public event EventHandler DblClick;
        public event ListViewEvents_KeyPressEventHandler KeyPressEvent;

        public MSComctlLib.ListItems ListItems { get; private set; }

        public new int View
        {
            get { return Array.IndexOf(views, base.View); }
            set { base.View = views[value]; }
        }

        /// <summary>The item with the selection, else the one with the focus, else Nothing.</summary>
        public MSComctlLib.ListItem SelectedItem
        {
            get { return (MSComctlLib.ListItem)(SelectedItems.Count > 0 ? SelectedItems[0] : FocusedItem); }
        }

        public AxHost.State OcxState
        {
            get { return ocxState; }
            set
            {
                ocxState = value;
                ActiveX.OcxState.Apply(value, this, (name, v) =>
                {
                    if (!name.Equals("ColumnHeader", StringComparison.OrdinalIgnoreCase)) return false;
                    string[] f = (v + "|").Split('|');
                    Columns.Add(f[0], f[1] == "" ? 100 : int.Parse(f[1]));
                    return true;
                });
            }
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (DblClick != null) DblClick(this, e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (KeyPressEvent == null) return;
            ListViewEvents_KeyPressEvent args = new ListViewEvents_KeyPressEvent((short)e.KeyChar);
            KeyPressEvent(this, args);
            if (args.keyAscii == 0) e.Handled = true; else e.KeyChar = (char)args.keyAscii;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ITreeViewEvents_NodeCheckEvent
    {
        public MSComctlLib.Node node;
        public ITreeViewEvents_NodeCheckEvent(MSComctlLib.Node node) { this.node = node; }
    }

    public delegate void ITreeViewEvents_NodeCheckEventHandler(object sender, ITreeViewEvents_NodeCheckEvent e);

    public class AxTreeView : TreeView, ISupportInitialize
    {
        private AxHost.State ocxState;

        public AxTreeView()
        {
            Nodes = new MSComctlLib.Nodes(this);
        }

        public event ITreeViewEvents_NodeCheckEventHandler NodeCheck;

        /// <summary>All the tree's nodes, by index from 1 (in the order added) or by key.</summary>
        public new MSComctlLib.Nodes Nodes { get; private set; }

        internal TreeNodeCollection RootNodes { get { return base.Nodes; } }

        public AxHost.State OcxState
        {
            get { return ocxState; }
            set { ocxState = value; ActiveX.OcxState.Apply(value, this, null); }
        }

        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            base.OnAfterCheck(e);
            if (NodeCheck != null && e.Node is MSComctlLib.Node) NodeCheck(this, new ITreeViewEvents_NodeCheckEvent((MSComctlLib.Node)e.Node));
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace MSComctlLib
{
    public enum TreeRelationshipConstants
    {
        tvwFirst = 0,
        tvwLast = 1,
        tvwNext = 2,
        tvwPrevious = 3,
        tvwChild = 4
    }

    public class ListItem : ListViewItem
    {
        public string Key { get { return Name; } set { Name = value; } }
    }

    /// <summary>The list view's items, by index from 1 or by key.</summary>
    public class ListItems : System.Collections.IEnumerable
    {
        private readonly ListView owner;
        internal ListItems(ListView owner) { this.owner = owner; }

        public int Count { get { return owner.Items.Count; } }

        public ListItem Add(object Index = null, string Key = null, string Text = null, object Icon = null, object SmallIcon = null)
        {
            ListItem item = new ListItem { Key = Key ?? "", Text = Text ?? "" };
            if (Index == null) owner.Items.Add(item); else owner.Items.Insert(Convert.ToInt32(Index) - 1, item);
            return item;
        }

        public ListItem this[object index]
        {
            get
            {
                string key = index as string;
                if (key != null)
                {
                    if (!owner.Items.ContainsKey(key)) throw new ArgumentException("Element not found: " + key);
                    return (ListItem)owner.Items[key];
                }
                return (ListItem)owner.Items[Convert.ToInt32(index) - 1];
            }
        }

        public void Clear() { owner.Items.Clear(); }

        public System.Collections.IEnumerator GetEnumerator() { return owner.Items.GetEnumerator(); }
    }

    public class Node : TreeNode
    {
        public string Key { get { return Name; } set { Name = value; } }
    }

    /// <summary>The tree view's nodes, by index from 1 (in the order added) or by key.</summary>
    public class Nodes : System.Collections.IEnumerable
    {
        private readonly AxMSComctlLib.AxTreeView owner;
        private readonly List<Node> items = new List<Node>();
        internal Nodes(AxMSComctlLib.AxTreeView owner) { this.owner = owner; }

        public int Count { get { return items.Count; } }

        /// <summary>Adds a node at the root, or under Relative when Relationship is tvwChild.</summary>
        public Node Add(object Relative = null, object Relationship = null, string Key = null, string Text = null, object Image = null, object SelectedImage = null)
        {
            Node node = new Node { Key = Key ?? "", Text = Text ?? "" };
            if (Relative != null && Relationship != null && Convert.ToInt32(Relationship) == (int)TreeRelationshipConstants.tvwChild)
                this[Relative].Nodes.Add(node);
            else
                owner.RootNodes.Add(node);
            items.Add(node);
            return node;
        }

        public Node this[object index]
        {
            get
            {
                string key = index as string;
                if (key != null)
                {
                    foreach (Node n in items) if (n.Key == key) return n;
                    throw new ArgumentException("Element not found: " + key);
                }
                int i = Convert.ToInt32(index);
                if (i < 1 || i > items.Count) throw new ArgumentOutOfRangeException("index");
                return items[i - 1];
            }
        }

        public void Clear() { items.Clear(); owner.RootNodes.Clear(); }

        public System.Collections.IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }
}
