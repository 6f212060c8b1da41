// Stand-in for DevExpress (DevExpress.Utils): appearances (colours, font, text alignment) and the
// display format of grid columns.
using System;
using System.Drawing;

namespace DevExpress.Utils
{
	public enum HorzAlignment { Default }

	public enum VertAlignment { Default, Center }

	public enum FormatType { None, Custom }

	public enum DefaultBoolean { Default, False }

	/// <summary>Text alignment of an appearance.</summary>
	public class TextOptions
	{
		public HorzAlignment HAlignment { get; set; }
		public VertAlignment VAlignment { get; set; }
	}

	/// <summary>Colours and font of a painted element; unset values take the element's defaults.</summary>
	public class AppearanceObject
	{
		private int _updating;

		public AppearanceObject()
		{
			TextOptions = new TextOptions();
		}

		public Color BackColor { get; set; }
		public Color ForeColor { get; set; }
		public Font Font { get; set; }
		public TextOptions TextOptions { get; private set; }

		/// <summary>Groups several changes; the element is repainted at EndUpdate.</summary>
		public void BeginUpdate() { _updating++; }

		public void EndUpdate()
		{
			if (_updating > 0) _updating--;
			if (_updating == 0 && Changed != null) Changed(this, EventArgs.Empty);
		}

		internal event EventHandler Changed;

		internal AppearanceObject Clone()
		{
			var copy = new AppearanceObject { BackColor = BackColor, ForeColor = ForeColor, Font = Font };
			copy.TextOptions.HAlignment = TextOptions.HAlignment;
			copy.TextOptions.VAlignment = TextOptions.VAlignment;
			return copy;
		}
	}

	/// <summary>How a column formats its values: with FormatType Custom, FormatString is a .NET
	/// format ("N2", or a composite "{0:N2}").</summary>
	public class FormatInfo
	{
		public FormatInfo() { FormatString = ""; }

		public FormatType FormatType { get; set; }
		public string FormatString { get; set; }

		internal string Format(object value)
		{
			if (value == null || value is DBNull) return "";
			if (FormatType == FormatType.None || string.IsNullOrEmpty(FormatString)) return Convert.ToString(value);
			try
			{
				if (FormatString.Contains("{0")) return string.Format(FormatString, value);
				IFormattable formattable = value as IFormattable;
				return formattable != null ? formattable.ToString(FormatString, null) : Convert.ToString(value);
			}
			catch (FormatException)
			{
				return Convert.ToString(value);
			}
		}
	}
}
