// Stand-in for the MSComctlLib StatusBar ActiveX control (AxMSComctlLib.AxStatusBar), over Windows
// Forms' StatusStrip. Design-time state (OcxState, see stubs/ActiveX/OcxState.cs): Style (0 panels,
// 1 simple: SimpleText alone), SimpleText, and one "Panel=Text|Width" line a panel.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AxMSComctlLib
{
    /// <summary>
    /// Adds a hidden spring label for the simple style ahead of the panel labels. A label's
    /// Available depends on both Style and the panel's Visible, so a panel hidden while Style is 1
    /// stays hidden when Style goes back to 0. Panels keeps its own 1-based list and adds each
    /// panel's label to the strip in order, and a panel's Index is its position when it was added.
    /// </summary>
    public class AxStatusBar : StatusStrip, ISupportInitialize
    {
        private AxHost.State ocxState;
        private readonly ToolStripStatusLabel simple = new ToolStripStatusLabel();
        private int style;

        public AxStatusBar()
        {
            Panels = new MSComctlLib.Panels(this);
            simple.Spring = true;
            simple.TextAlign = ContentAlignment.MiddleLeft;
            simple.Available = false;
            Items.Add(simple);
        }

        public MSComctlLib.Panels Panels { get; private set; }

        /// <summary>0: the panels; 1: one simple panel showing SimpleText.</summary>
        public int Style
        {
            get { return style; }
            set
            {
                style = value;
                simple.Available = value == 1;
                foreach (MSComctlLib.Panel p in Panels) p.Item.Available = value != 1 && p.Visible;
            }
        }

        public string SimpleText { get { return simple.Text; } set { simple.Text = value; } }

        public AxHost.State OcxState
        {
            get { return ocxState; }
            set
            {
                ocxState = value;
                ActiveX.OcxState.Apply(value, this, (name, v) =>
                {
                    if (!name.Equals("Panel", StringComparison.OrdinalIgnoreCase)) return false;
                    string[] f = (v + "|").Split('|');
                    MSComctlLib.Panel p = Panels.Add(Text: f[0]);
                    if (f[1] != "") p.Width = int.Parse(f[1]);
                    return true;
                });
            }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace MSComctlLib
{
    public class Panel
    {
        internal readonly ToolStripStatusLabel Item = new ToolStripStatusLabel();
        private readonly AxMSComctlLib.AxStatusBar owner;
        private bool visible = true;
        internal Panel(AxMSComctlLib.AxStatusBar owner)
        {
            this.owner = owner;
            Item.TextAlign = ContentAlignment.MiddleLeft;
            Item.ImageAlign = ContentAlignment.MiddleLeft;
        }
        public string Key { get; set; }
        public int Index { get; internal set; }
        public string Text { get { return Item.Text; } set { Item.Text = value; } }
        public Image Picture { get { return Item.Image; } set { Item.Image = value; } }
        public int Width { get { return Item.Width; } set { Item.AutoSize = false; Item.Width = value; } }
        public bool Visible
        {
            get { return visible; }
            set { visible = value; Item.Available = value && owner.Style != 1; }
        }
    }

    /// <summary>The status bar's panels, by index from 1 or by key.</summary>
    public class Panels : System.Collections.IEnumerable
    {
        private readonly AxMSComctlLib.AxStatusBar owner;
        private readonly List<Panel> items = new List<Panel>();
        internal Panels(AxMSComctlLib.AxStatusBar owner) { this.owner = owner; }

        public int Count { get { return items.Count; } }

        public Panel Add(object Index = null, string Key = null, string Text = null)
        {
            Panel p = new Panel(owner) { Key = Key ?? "", Text = Text ?? "", Index = items.Count + 1 };
            items.Add(p);
            owner.Items.Add(p.Item);
            p.Visible = true;
            return p;
        }

        public Panel this[object index]
        {
            get
            {
                string key = index as string;
                if (key != null)
                {
                    foreach (Panel p in items) if (p.Key == key) return p;
                    throw new ArgumentException("Element not found: " + key);
                }
                int i = Convert.ToInt32(index);
                if (i < 1 || i > items.Count) throw new ArgumentOutOfRangeException("index");
                return items[i - 1];
            }
        }

        public System.Collections.IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }
}
