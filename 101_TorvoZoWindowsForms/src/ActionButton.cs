using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TorvoZo.Resources;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// The touch button of the action pads: predefined sizes, a pressed (toggled) look, shading,
	/// a blocked state, a shortcut key shown in its corner, the id of the action it starts, and a
	/// drop-down panel it opens (a sub-menu).
	/// </summary>
	[Designer("TorvoZo.Design.ActionPadPanelDesigner.ActionButtonDesigner, TorvoZo.Design.ActionPadPanelDesigner")]
	public class ActionButton : Button
	{
		/// <summary>The button's size: one of the pad's sizes, or a size of its own (custom).</summary>
		public enum SizeType
		{
			SizeTypeCustom,
			SizeTypeNormal,
			SizeTypeLarge,
			SizeTypeBroad,
		}

		/// <summary>How the shortcut key is shown: its name in the button's corner, in its tool tip, or both.</summary>
		public enum ShortcutKeyDisplay
		{
			Never,
			WithText,
			WithToolTip,
			WithTextAndToolTip,
		}

		public static readonly Size NormalSize = new Size(96, 48);
		public static readonly Size LargeSize = new Size(96, 96);
		public static readonly Size BroadSize = new Size(192, 48);

		public static new readonly Font DefaultFont = new Font("Tahoma", 9.75F, FontStyle.Bold);
		public static new readonly Color DefaultBackColor = Color.FromArgb(230, 230, 230);
		public static readonly Color DefaultGroupBackColor = Color.Transparent;
		public static readonly ContentAlignment DefaultTextAlign = ContentAlignment.MiddleCenter;
		public static readonly ContentAlignment DefaultImageAlign = ContentAlignment.MiddleCenter;
		public static readonly TextImageRelation DefaultTextImageRelation = TextImageRelation.Overlay;
		public static readonly bool DefaultPressed = false;
		public static readonly bool DefaultShade = false;
		public static readonly bool DefaultBlocked = false;
		public static readonly bool DefaultUseBlocked = false;
		public static readonly ShortcutKeyDisplay DefaultDisplayShortcutKey = ShortcutKeyDisplay.Never;
		public static readonly Keys DefaultShortcutKey = Keys.None;
		public static readonly string DefaultToolTipText = string.Empty;
		public static readonly AnchorStyles DefaultAnchor = AnchorStyles.Top | AnchorStyles.Left;
		public static readonly DockStyle DefaultDock = DockStyle.None;
		public static readonly bool DefaultTabStop = true;
		public static readonly string DefaultActionId = string.Empty;

		private SizeType _predefinedSize = SizeType.SizeTypeCustom;
		private bool _pressed;
		private bool _shade;
		private bool _blocked;
		private bool _useBlocked;
		private Keys _shortcutKey = Keys.None;
		private ShortcutKeyDisplay _displayShortcutKey = ShortcutKeyDisplay.Never;
		private string _toolTipText = string.Empty;
		private string _actionId = string.Empty;
		private string _imageResourceKey;
		private Size _customImageSize = Size.Empty;
		private Color _groupBackColor = Color.Transparent;
		private Form _dropDownPanel;
		private readonly StringDictionary _userTagTable = new StringDictionary();
		private ToolTip _toolTip;

		public ActionButton()
		{
			Size = NormalSize;
			Font = DefaultFont;
			BackColor = DefaultBackColor;
			FlatStyle = FlatStyle.Flat;
			Margin = new Padding(3);
			AutoCloseDropDown = true;
		}

		[DefaultValue(SizeType.SizeTypeCustom)]
		public SizeType PredefinedSize
		{
			get { return _predefinedSize; }
			set
			{
				_predefinedSize = value;
				switch (value)
				{
					case SizeType.SizeTypeNormal: Size = NormalSize; break;
					case SizeType.SizeTypeLarge: Size = LargeSize; break;
					case SizeType.SizeTypeBroad: Size = BroadSize; break;
				}
			}
		}

		/// <summary>Shown pressed in (a toggle that is on).</summary>
		[DefaultValue(false)]
		public bool Pressed
		{
			get { return _pressed; }
			set { _pressed = value; Invalidate(); }
		}

		/// <summary>Shown shaded (darker).</summary>
		[DefaultValue(false)]
		public bool Shade
		{
			get { return _shade; }
			set { _shade = value; Invalidate(); }
		}

		/// <summary>Blocked: with UseBlocked set, the button is crossed out and does nothing.</summary>
		[DefaultValue(false)]
		public bool Blocked
		{
			get { return _blocked; }
			set { _blocked = value; Invalidate(); }
		}

		[DefaultValue(false)]
		public bool UseBlocked
		{
			get { return _useBlocked; }
			set { _useBlocked = value; Invalidate(); }
		}

		/// <summary>The key that clicks the button on its action pad panel.</summary>
		[DefaultValue(Keys.None)]
		public Keys ShortcutKey
		{
			get { return _shortcutKey; }
			set { _shortcutKey = value; UpdateToolTip(); Invalidate(); }
		}

		[DefaultValue(ShortcutKeyDisplay.Never)]
		public ShortcutKeyDisplay DisplayShortcutKey
		{
			get { return _displayShortcutKey; }
			set { _displayShortcutKey = value; UpdateToolTip(); Invalidate(); }
		}

		[DefaultValue("")]
		public string ToolTipText
		{
			get { return _toolTipText; }
			set
			{
				_toolTipText = value ?? string.Empty;
				UpdateToolTip();
			}
		}

		/// <summary>The tool tip: its text, followed by the shortcut key when it is shown there.</summary>
		private void UpdateToolTip()
		{
			string text = _toolTipText;
			if ((_displayShortcutKey == ShortcutKeyDisplay.WithToolTip || _displayShortcutKey == ShortcutKeyDisplay.WithTextAndToolTip) && _shortcutKey != Keys.None)
			{
				text = (text + " (" + _shortcutKey + ")").Trim();
			}
			if (_toolTip == null && text.Length == 0) return;
			if (_toolTip == null) _toolTip = new ToolTip();
			_toolTip.SetToolTip(this, text);
		}

		/// <summary>The id of the action the button starts (ActionPadEventDispatcher raises it).</summary>
		[DefaultValue("")]
		public string ActionId
		{
			get { return _actionId; }
			set { _actionId = value ?? string.Empty; }
		}

		/// <summary>The name of the suite's picture the button shows (TorvoZo.Resources).</summary>
		[DefaultValue(null)]
		public string ImageResourceKey
		{
			get { return _imageResourceKey; }
			set
			{
				_imageResourceKey = value;
				if (!string.IsNullOrEmpty(value)) Image = ResourceAccessorNew.MyInstance.GetBitmap(value);
			}
		}

		/// <summary>The room the image takes in the button's layout (empty: the image's own size).</summary>
		public Size CustomImageSize
		{
			get { return _customImageSize; }
			set { _customImageSize = value; Invalidate(); }
		}

		/// <summary>The colour of the group of buttons this one belongs to (drawn behind it by ShadeGroups).</summary>
		public Color GroupBackColor
		{
			get { return _groupBackColor; }
			set { _groupBackColor = value; if (Parent != null) Parent.Invalidate(); }
		}

		/// <summary>Texts the application keeps with the button (keys in lower case).</summary>
		[Browsable(false)]
		public StringDictionary UserTagTable
		{
			get { return _userTagTable; }
		}

		/// <summary>The window a click on the button shows under it, or hides again (a sub-menu).</summary>
		[Browsable(false)]
		[DefaultValue(null)]
		public Form DropDownPanel
		{
			get { return _dropDownPanel; }
			set { _dropDownPanel = value; }
		}

		/// <summary>The drop-down panel hides when a button inside it is clicked.</summary>
		[DefaultValue(true)]
		public bool AutoCloseDropDown { get; set; }

		protected override void OnClick(EventArgs e)
		{
			if (_blocked && _useBlocked) return;
			if (_dropDownPanel != null && !_dropDownPanel.IsDisposed)
			{
				if (_dropDownPanel.Visible)
				{
					_dropDownPanel.Hide();
				}
				else
				{
					_dropDownPanel.Location = PointToScreen(new Point(0, Height));
					_dropDownPanel.Show();
				}
			}
			base.OnClick(e);
			if (AutoCloseDropDown && _dropDownPanel == null)
			{
				ActionButton owner = FindForm() == null ? null : FindForm().Tag as ActionButton;
				if (owner != null && owner.DropDownPanel == FindForm()) FindForm().Hide();
			}
		}

		protected override void OnPaint(PaintEventArgs pevent)
		{
			base.OnPaint(pevent);
			Graphics g = pevent.Graphics;
			if (_shade)
			{
				using (SolidBrush brush = new SolidBrush(Color.FromArgb(64, Color.Black))) g.FillRectangle(brush, ClientRectangle);
			}
			if (_pressed)
			{
				using (Pen pen = new Pen(SystemColors.Highlight, 3)) g.DrawRectangle(pen, 1, 1, Width - 3, Height - 3);
			}
			if (_blocked && _useBlocked)
			{
				using (Pen pen = new Pen(Color.Red, 2))
				{
					g.DrawLine(pen, 0, 0, Width, Height);
					g.DrawLine(pen, 0, Height, Width, 0);
				}
			}
			if ((_displayShortcutKey == ShortcutKeyDisplay.WithText || _displayShortcutKey == ShortcutKeyDisplay.WithTextAndToolTip) && _shortcutKey != Keys.None)
			{
				string text = _shortcutKey.ToString();
				using (Font font = new Font(Font.FontFamily, 7F))
				{
					Size size = TextRenderer.MeasureText(text, font);
					TextRenderer.DrawText(g, text, font, AlignRectangle(ClientRectangle, size, ContentAlignment.TopRight), ForeColor);
				}
			}
		}

		private static Rectangle AlignRectangle(Rectangle area, Size size, ContentAlignment alignment)
		{
			int x = area.X + 2, y = area.Y + 2;
			string name = alignment.ToString();
			if (name.EndsWith("Center")) x = area.X + (area.Width - size.Width) / 2;
			if (name.EndsWith("Right")) x = area.Right - size.Width - 2;
			if (name.StartsWith("Middle")) y = area.Y + (area.Height - size.Height) / 2;
			if (name.StartsWith("Bottom")) y = area.Bottom - size.Height - 2;
			return new Rectangle(new Point(x, y), size);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && _toolTip != null) _toolTip.Dispose();
			base.Dispose(disposing);
		}
	}

	/// <summary>An action button a tap on which does not activate its window (nor take the focus).</summary>
	public class NoActivationActionButton : ActionButton
	{
		private const int WM_MOUSEACTIVATE = 0x0021;
		private const int MA_NOACTIVATE = 3;

		public NoActivationActionButton()
		{
			SetStyle(ControlStyles.Selectable, false);
			UpdateStyles();
		}

		protected override void WndProc(ref Message m)
		{
			if (m.Msg == WM_MOUSEACTIVATE)
			{
				m.Result = (IntPtr)MA_NOACTIVATE;
				return;
			}
			base.WndProc(ref m);
		}
	}
}
