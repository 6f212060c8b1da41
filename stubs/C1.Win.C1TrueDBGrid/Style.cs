// Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid): Style, the look of cells, headings
// and footers. A value left unset falls back to the one it derives from (the grid's font and colours).
using System;
using System.Collections.Generic;
using System.Drawing;

namespace C1.Win.C1TrueDBGrid
{
	/// <summary>
	/// Each of the four values (back colour, fore colour, font, horizontal alignment) is kept only
	/// once set; unset ones are read from the style the parent function returns at that moment,
	/// ending at the window colours, the root font or the control default font, and left alignment.
	/// Each setter runs the change callback, but CopyTo does not.
	/// </summary>
	public class Style
	{
		private readonly Func<Style> _parent;
		private readonly Action _changed;
		private readonly Func<Font> _rootFont;
		private Color _backColor = Color.Empty;
		private Color _foreColor = Color.Empty;
		private Font _font;
		private AlignHorzEnum? _alignment;

		internal Style(Func<Style> parent, Action changed, Func<Font> rootFont = null)
		{
			_parent = parent;
			_changed = changed;
			_rootFont = rootFont;
		}

		internal bool HasBackColor { get { return !_backColor.IsEmpty; } }
		internal bool HasForeColor { get { return !_foreColor.IsEmpty; } }
		internal bool HasFont { get { return _font != null; } }
		internal bool HasAlignment { get { return _alignment.HasValue; } }
		internal Style Parent { get { return _parent == null ? null : _parent(); } }

		public Color BackColor
		{
			get { return HasBackColor ? _backColor : (Parent != null ? Parent.BackColor : SystemColors.Window); }
			set { _backColor = value; Changed(); }
		}

		public Color ForeColor
		{
			get { return HasForeColor ? _foreColor : (Parent != null ? Parent.ForeColor : SystemColors.WindowText); }
			set { _foreColor = value; Changed(); }
		}

		public Font Font
		{
			get { return _font ?? (Parent != null ? Parent.Font : (_rootFont != null ? _rootFont() : System.Windows.Forms.Control.DefaultFont)); }
			set { _font = value; Changed(); }
		}

		public AlignHorzEnum HorizontalAlignment
		{
			get { return _alignment ?? (Parent != null ? Parent.HorizontalAlignment : AlignHorzEnum.Near); }
			set { _alignment = value; Changed(); }
		}

		private void Changed() { if (_changed != null) _changed(); }

		/// <summary>Copies the values set on this style onto another.</summary>
		internal void CopyTo(Style other)
		{
			if (HasBackColor) other._backColor = _backColor;
			if (HasForeColor) other._foreColor = _foreColor;
			if (HasFont) other._font = _font;
			if (HasAlignment) other._alignment = _alignment;
		}

		internal static System.Windows.Forms.DataGridViewContentAlignment ToContentAlignment(AlignHorzEnum a)
		{
			switch (a)
			{
				case AlignHorzEnum.Center: return System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
				case AlignHorzEnum.Far: return System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
				default: return System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			}
		}
	}

	/// <summary>The grid's named styles ("Normal", "Heading", "Footer", "Selected", "HighlightRow", ...), made on first use.</summary>
	public class GridStyleCollection
	{
		private readonly Dictionary<string, Style> _styles = new Dictionary<string, Style>(StringComparer.OrdinalIgnoreCase);
		private readonly Func<string, Style> _create;

		internal GridStyleCollection(Func<string, Style> create) { _create = create; }

		public Style this[string name]
		{
			get
			{
				Style s;
				if (!_styles.TryGetValue(name, out s))
				{
					s = _create(name);
					_styles[name] = s;
				}
				return s;
			}
		}

	}
}
