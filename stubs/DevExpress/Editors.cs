// Stand-in for DevExpress (DevExpress.XtraEditors, .Controls, .Repository): the in-place editors
// of the grid. A repository item describes an editor (its buttons, whether its text can be typed,
// its events); the grid creates the editor control from it when a cell is edited.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Controls
{
	public enum ButtonPredefines { Ellipsis, Combo, Delete }

	/// <summary>Standard lets the user type the text; DisableTextEditor leaves it to the buttons.</summary>
	public enum TextEditStyles { Standard, DisableTextEditor }

	/// <summary>A button of a button editor; Width -1 sizes it by itself.</summary>
	public class EditorButton
	{
		public EditorButton() : this(ButtonPredefines.Ellipsis) { }
		public EditorButton(ButtonPredefines kind) { Kind = kind; Width = -1; }

		public ButtonPredefines Kind { get; set; }
		public int Width { get; set; }

		internal string Glyph
		{
			get
			{
				switch (Kind)
				{
					case ButtonPredefines.Combo: return "\u25BC";
					case ButtonPredefines.Delete: return "\u00D7";
					default: return "...";
				}
			}
		}
	}

	public class EditorButtonCollection : IEnumerable
	{
		private readonly List<EditorButton> _buttons = new List<EditorButton>();

		internal int Count { get { return _buttons.Count; } }
		internal EditorButton this[int index] { get { return _buttons[index]; } }
		public void AddRange(EditorButton[] buttons) { _buttons.AddRange(buttons); }
		public IEnumerator GetEnumerator() { return _buttons.GetEnumerator(); }
	}

	public delegate void ChangingEventHandler(object sender, ChangingEventArgs e);

	/// <summary>Raised while an editor's value changes: NewValue is the value it takes.</summary>
	public class ChangingEventArgs : EventArgs
	{
		public ChangingEventArgs(object newValue) { NewValue = newValue; }
		public object NewValue { get; private set; }
	}

	public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

	/// <summary>Raised when a button of a button editor is pressed.</summary>
	public class ButtonPressedEventArgs : EventArgs
	{
		public ButtonPressedEventArgs(EditorButton button) { Button = button; }
		public EditorButton Button { get; private set; }
	}
}

namespace DevExpress.XtraEditors.Repository
{
	/// <summary>Describes an in-place text editor: its name, look and events.</summary>
	public class RepositoryItem : Component, ISupportInitialize
	{
		public RepositoryItem()
		{
			Name = "";
			Appearance = new AppearanceObject();
		}

		public string Name { get; set; }
		public AppearanceObject Appearance { get; private set; }

		public event EventHandler Enter;
		public event KeyEventHandler KeyDown;
		public event ChangingEventHandler EditValueChanging;

		public void BeginInit() { }
		public void EndInit() { }

		internal virtual bool TextEditable { get { return true; } }

		/// <summary>Makes the editor control this item describes.</summary>
		internal virtual BaseEdit CreateEditor() { return new TextEdit(this); }

		internal void RaiseEnter(BaseEdit editor) { if (Enter != null) Enter(editor, EventArgs.Empty); }
		internal void RaiseKeyDown(BaseEdit editor, KeyEventArgs e) { if (KeyDown != null) KeyDown(editor, e); }
		internal void RaiseEditValueChanging(BaseEdit editor, ChangingEventArgs e) { if (EditValueChanging != null) EditValueChanging(editor, e); }
	}

	/// <summary>A text editor with buttons at its right.</summary>
	public class RepositoryItemButtonEdit : RepositoryItem
	{
		public RepositoryItemButtonEdit()
		{
			Buttons = new EditorButtonCollection();
			TextEditStyle = TextEditStyles.Standard;
		}

		public EditorButtonCollection Buttons { get; private set; }
		public TextEditStyles TextEditStyle { get; set; }

		public event ButtonPressedEventHandler ButtonClick;

		internal override bool TextEditable { get { return TextEditStyle == TextEditStyles.Standard; } }
		internal override BaseEdit CreateEditor() { return new ButtonEdit(this); }

		/// <summary>A pressed button: a button editor reports it through ButtonClick.</summary>
		internal virtual void OnButtonPressed(BaseEdit editor, EditorButton button)
		{
			if (ButtonClick != null) ButtonClick(editor, new ButtonPressedEventArgs(button));
		}
	}

	/// <summary>A button editor whose first button opens a popup: pressing it raises QueryPopUp
	/// (the owner shows its own popup window); the other buttons raise ButtonClick. Its text is
	/// typed only with TextEditStyle Standard.</summary>
	public class RepositoryItemPopupContainerEdit : RepositoryItemButtonEdit
	{
		public RepositoryItemPopupContainerEdit()
		{
			TextEditStyle = TextEditStyles.DisableTextEditor;
		}

		public event CancelEventHandler QueryPopUp;

		internal override void OnButtonPressed(BaseEdit editor, EditorButton button)
		{
			if (Buttons.Count > 0 && button == Buttons[0])
			{
				if (QueryPopUp != null) QueryPopUp(editor, new CancelEventArgs());
			}
			else base.OnButtonPressed(editor, button);
		}
	}

	/// <summary>The repository items a grid's columns use.</summary>
	public class RepositoryItemCollection
	{
		private readonly List<RepositoryItem> _items = new List<RepositoryItem>();

		public void AddRange(RepositoryItem[] items) { _items.AddRange(items); }
	}
}

namespace DevExpress.XtraEditors
{
	/// <summary>An in-place editor control made from a repository item.</summary>
	public class BaseEdit : Control
	{
		internal BaseEdit(RepositoryItem item) { Properties = item; }

		internal RepositoryItem Properties { get; private set; }

		/// <summary>Sets the shown value without raising the item's events.</summary>
		internal virtual void SetEditValue(object value) { }
	}

	/// <summary>A text editor: a text box that reports its changes through its repository item.</summary>
	public class TextEdit : BaseEdit
	{
		private readonly TextBox _box;
		private bool _loading;
		private object _value;

		internal TextEdit(RepositoryItem item) : base(item)
		{
			_box = new TextBox();
			_box.BorderStyle = BorderStyle.None;
			_box.Dock = DockStyle.Fill;
			_box.ReadOnly = !item.TextEditable;
			if (!item.Appearance.BackColor.IsEmpty) _box.BackColor = item.Appearance.BackColor;
			else if (_box.ReadOnly) _box.BackColor = SystemColors.Window;
			Controls.Add(_box);
			_box.TextChanged += OnBoxTextChanged;
			_box.KeyDown += (s, e) => item.RaiseKeyDown(this, e);
			_box.Enter += (s, e) => item.RaiseEnter(this);
		}

		public int SelectionStart
		{
			get { return _box.SelectionStart; }
			set { _box.SelectionStart = value; }
		}

		public override string Text
		{
			get { return _box.Text; }
			set { _box.Text = value; }
		}

		internal override void SetEditValue(object value)
		{
			_loading = true;
			try
			{
				_value = value;
				_box.Text = value == null || value is DBNull ? "" : Convert.ToString(value);
			}
			finally { _loading = false; }
		}

		private void OnBoxTextChanged(object sender, EventArgs e)
		{
			if (_loading) return;
			_value = _box.Text;
			Properties.RaiseEditValueChanging(this, new ChangingEventArgs(_value));
			OnTextChanged(EventArgs.Empty);
		}

		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);
			_box.Focus();
		}

		internal TextBox Box { get { return _box; } }
	}

	/// <summary>A text editor with the buttons of its repository item at its right.</summary>
	internal sealed class ButtonEdit : TextEdit
	{
		internal ButtonEdit(RepositoryItemButtonEdit item) : base(item)
		{
			Box.Dock = DockStyle.None;
			foreach (EditorButton button in item.Buttons)
			{
				EditorButton pressed = button;
				var b = new Button();
				b.Text = button.Glyph;
				b.FlatStyle = FlatStyle.Flat;
				b.Font = new Font(FontFamily.GenericSansSerif, 6f);
				b.TabStop = false;
				b.Tag = button;
				b.Click += (s, e) => item.OnButtonPressed(this, pressed);
				Controls.Add(b);
			}
		}

		protected override void OnLayout(LayoutEventArgs e)
		{
			base.OnLayout(e);
			int right = ClientSize.Width;
			foreach (Control c in Controls)
			{
				EditorButton button = c.Tag as EditorButton;
				if (button == null) continue;
				int width = button.Width > 0 ? button.Width : Math.Max(14, ClientSize.Height);
				right -= width;
			}
			int x = Math.Max(0, right);
			foreach (Control c in Controls)
			{
				EditorButton button = c.Tag as EditorButton;
				if (button == null) continue;
				int width = button.Width > 0 ? button.Width : Math.Max(14, ClientSize.Height);
				c.SetBounds(x, 0, width, ClientSize.Height);
				x += width;
			}
			Box.SetBounds(1, Math.Max(0, (ClientSize.Height - Box.PreferredHeight) / 2), Math.Max(1, right - 2), Box.PreferredHeight);
		}
	}
}
