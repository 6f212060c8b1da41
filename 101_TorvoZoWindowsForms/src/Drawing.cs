using System.Drawing;

namespace TorvoZo.Drawing
{
	/// <summary>The suite's fonts.</summary>
	public static class Fonts
	{
		private static readonly Font _defaultFont = new Font("Tahoma", 8.25F);

		public static Font DefaultFont
		{
			get { return _defaultFont; }
		}
	}

	/// <summary>The suite's colours.</summary>
	public static class Colors
	{
		/// <summary>The dark grey of the suite's window backgrounds and pads.</summary>
		public static readonly Color Anthracite = Color.FromArgb(56, 63, 70);
		public static readonly Color DarkGrey = Color.FromArgb(96, 96, 96);
	}
}
