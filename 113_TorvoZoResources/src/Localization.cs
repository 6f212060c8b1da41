using System.Drawing;
using System.Reflection;

namespace TorvoZo.Resources
{
	/// <summary>
	/// The texts of the TorvoZo controls: GetText(text, key) gives the text under its key, the text
	/// of the control's resources (already in the user's language) being the one there is.
	/// </summary>
	public static class Localization
	{
		public static string GetText(string text, string key)
		{
			return text;
		}
	}

	/// <summary>Pictures of any assembly, and the screen's scale.</summary>
	public static class UniversalResourceAccessor
	{
		/// <summary>
		/// The icon embedded in the assembly whose resource name ends with "." + name + ".ico"
		/// (or is name); the blank placeholder when there is none.
		/// </summary>
		public static Icon GetIcon(Assembly assembly, string name)
		{
			foreach (string resourceName in assembly.GetManifestResourceNames())
			{
				if (resourceName == name || resourceName.EndsWith("." + name + ".ico"))
				{
					return new Icon(assembly.GetManifestResourceStream(resourceName));
				}
			}
			return ResourceAccessorNew.MyInstance.GetIcon(name);
		}

		/// <summary>The screen's resolution against 96 dpi, which the controls are laid out for.</summary>
		public static SizeF ScalingFactor
		{
			get
			{
				using (Graphics graphics = Graphics.FromHwnd(System.IntPtr.Zero))
				{
					return new SizeF(graphics.DpiX / 96F, graphics.DpiY / 96F);
				}
			}
		}
	}

	public static class ResourceAccessorExtensions
	{
		/// <summary>The picture at the given size.</summary>
		public static Bitmap GetBitmap(this ResourceAccessorBase accessor, string name, Size size)
		{
			using (Bitmap bitmap = accessor.GetBitmap(name))
			{
				return new Bitmap(bitmap, size);
			}
		}

		public static Bitmap GetBitmap(this ResourceAccessorBase accessor, string name, int width, int height)
		{
			return GetBitmap(accessor, name, new Size(width, height));
		}
	}
}
