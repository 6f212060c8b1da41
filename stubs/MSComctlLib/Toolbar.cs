// Stand-in for the MSComctlLib Toolbar and ImageList ActiveX controls (AxMSComctlLib.AxToolbar,
// AxImageList), over Windows Forms' ToolStrip and ImageList. Design-time state (OcxState, see
// stubs/ActiveX/OcxState.cs): AxToolbar takes "ImageList=<name of an AxImageList on the form>" and
// one "Button=Key|Caption|ToolTipText|Image" line a button (Image: index from 1 or key in the
// list); AxImageList takes ImageWidth, ImageHeight and one "ListImage=Key" line an image (a blank
// placeholder picture: the control's own images can't be read here).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AxMSComctlLib
{
    /// <summary>
    /// Keeps toolbar buttons and image-list pictures in their own 1-based lists, and each Button
    /// wraps a ToolStripButton whose click is passed on to the toolbar's ButtonClick. The image
    /// list name read from design-time state is resolved only when the toolbar's handle is created.
    /// At that point the toolbar searches its form's controls for that name and gives each button
    /// whose Image is set the matching picture. If the list is missing, is not an AxImageList, or
    /// an Image is assigned after that point, the pictures stay unset. ListImages tries a string as
    /// a key first and then as a number, so "2" finds an image keyed "2" before the second image.
    /// </summary>
    public class IToolbarEvents_ButtonClickEvent
    {
        public MSComctlLib.Button button;
        public IToolbarEvents_ButtonClickEvent(MSComctlLib.Button button) { this.button = button; }
    }

    public delegate void IToolbarEvents_ButtonClickEventHandler(object sender, IToolbarEvents_ButtonClickEvent e);

    public class AxToolbar : ToolStrip, ISupportInitialize
    {
        private AxHost.State ocxState;
        private string imageListName;

        public AxToolbar()
        {
            Buttons = new MSComctlLib.Buttons(this);
        }

        public event IToolbarEvents_ButtonClickEventHandler ButtonClick;

        public MSComctlLib.Buttons Buttons { get; private set; }

        public AxHost.State OcxState
        {
            get { return ocxState; }
            set
            {
                ocxState = value;
                ActiveX.OcxState.Apply(value, this, ReadState);
            }
        }

        private bool ReadState(string name, string value)
        {
            if (name.Equals("ImageList", StringComparison.OrdinalIgnoreCase)) { imageListName = value; return true; }
            if (!name.Equals("Button", StringComparison.OrdinalIgnoreCase)) return false;
            string[] f = (value + "|||").Split('|');
            MSComctlLib.Button b = Buttons.Add(Key: f[0], Caption: f[1]);
            b.ToolTipText = f[2];
            b.Image = f[3] == "" ? null : f[3];
            return true;
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            Form form = FindForm();
            if (imageListName == null || form == null) return;
            Control[] found = form.Controls.Find(imageListName, true);
            AxImageList list = found.Length > 0 ? found[0] as AxImageList : null;
            if (list == null) return;
            foreach (MSComctlLib.Button b in Buttons)
                if (b.Image != null) b.Item.Image = list.ListImages[b.Image].Picture;
        }

        internal void OnButtonClick(MSComctlLib.Button b)
        {
            if (ButtonClick != null) ButtonClick(this, new IToolbarEvents_ButtonClickEvent(b));
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class AxImageList : Control, ISupportInitialize
    {
        private AxHost.State ocxState;

        public AxImageList()
        {
            ImageWidth = 16;
            ImageHeight = 16;
            ListImages = new MSComctlLib.ListImages(this);
        }

        public int ImageWidth { get; set; }
        public int ImageHeight { get; set; }
        public MSComctlLib.ListImages ListImages { get; private set; }

        public AxHost.State OcxState
        {
            get { return ocxState; }
            set
            {
                ocxState = value;
                ActiveX.OcxState.Apply(value, this, (name, v) =>
                {
                    if (!name.Equals("ListImage", StringComparison.OrdinalIgnoreCase)) return false;
                    ListImages.Add(Key: v);
                    return true;
                });
            }
        }

        /// <summary>Like the control, shown only at design time.</summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Visible = false;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace MSComctlLib
{
    public class Button
    {
        internal readonly ToolStripButton Item;
        internal object Image;
        internal Button(ToolStripButton item) { Item = item; }
        public string Key { get { return Item.Name; } set { Item.Name = value; } }
        public string Caption { get { return Item.Text; } set { Item.Text = value; } }
        public string ToolTipText { get { return Item.ToolTipText; } set { Item.ToolTipText = value; } }
        public bool Visible { get { return Item.Available; } set { Item.Available = value; } }
        public bool Enabled { get { return Item.Enabled; } set { Item.Enabled = value; } }
        public int Index { get; internal set; }
    }

    /// <summary>The toolbar's buttons, by index from 1 or by key.</summary>
    public class Buttons : System.Collections.IEnumerable
    {
        private readonly AxMSComctlLib.AxToolbar strip;
        private readonly List<Button> items = new List<Button>();
        internal Buttons(AxMSComctlLib.AxToolbar strip) { this.strip = strip; }

        public int Count { get { return items.Count; } }

        public Button Add(object Index = null, string Key = null, string Caption = null)
        {
            Button b = new Button(new ToolStripButton(Caption ?? ""));
            b.Key = Key ?? "";
            b.Index = items.Count + 1;
            items.Add(b);
            strip.Items.Add(b.Item);
            b.Item.Click += (sender, e) => strip.OnButtonClick(b);
            return b;
        }

        public Button ControlDefault(object index) { return this[index]; }

        public Button this[object index]
        {
            get
            {
                string key = index as string;
                if (key != null)
                {
                    foreach (Button b in items) if (b.Key == key) return b;
                    throw new ArgumentException("Element not found: " + key);
                }
                int i = Convert.ToInt32(index);
                if (i < 1 || i > items.Count) throw new ArgumentOutOfRangeException("index");
                return items[i - 1];
            }
        }

        public System.Collections.IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ListImage
    {
        public string Key { get; set; }
        public int Index { get; internal set; }
        public Image Picture { get; set; }
    }

    /// <summary>The image list's pictures, by index from 1 or by key.</summary>
    public class ListImages : System.Collections.IEnumerable
    {
        private readonly AxMSComctlLib.AxImageList owner;
        private readonly List<ListImage> items = new List<ListImage>();
        internal ListImages(AxMSComctlLib.AxImageList owner) { this.owner = owner; }

        public int Count { get { return items.Count; } }

        public ListImage Add(object Index = null, string Key = null, Image Picture = null)
        {
            ListImage image = new ListImage { Key = Key ?? "", Index = items.Count + 1 };
            image.Picture = Picture ?? new Bitmap(owner.ImageWidth, owner.ImageHeight);
            items.Add(image);
            return image;
        }

        public ListImage this[object index]
        {
            get
            {
                string key = index as string;
                if (key != null)
                {
                    foreach (ListImage image in items) if (image.Key == key) return image;
                    int n;
                    if (!int.TryParse(key, out n)) throw new ArgumentException("Element not found: " + key);
                    index = n;
                }
                int i = Convert.ToInt32(index);
                if (i < 1 || i > items.Count) throw new ArgumentOutOfRangeException("index");
                return items[i - 1];
            }
        }

        public System.Collections.IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }
}
