namespace TorvoZo.Resources
{
	using System.Drawing;
	using System.IO;
	using System.Reflection;

	/// <summary>
	/// The suite's pictures, by name ("TorvoZo.Resources.Objects.Picture"): the resource of that name
	/// in this assembly (".ico" added for an icon), else the blank placeholder (the pictures
	/// themselves are not in the first commit).
	/// </summary>
	public abstract class ResourceAccessorBase
	{
		public Icon GetIcon(string name)
		{
			using (Stream stream = Open(name + ".ico") ?? Open("TorvoZo.Resources.Blank.ico"))
			{
				return new Icon(stream);
			}
		}

		public Bitmap GetBitmap(string name)
		{
			using (Stream stream = Open(name) ?? Open("TorvoZo.Resources.Blank.png"))
			{
				return new Bitmap(stream);
			}
		}

		private static Stream Open(string name)
		{
			return typeof(ResourceAccessorBase).Assembly.GetManifestResourceStream(name);
		}
	}

	/// <summary>The general pictures (objects, actions, states).</summary>
	public sealed class ResourceAccessorNew : ResourceAccessorBase
	{
		private static readonly ResourceAccessorNew _myInstance = new ResourceAccessorNew();

		public static ResourceAccessorNew MyInstance
		{
			get { return _myInstance; }
		}
	}
}

namespace TorvoZo.Resources.CashDeskServices
{
	/// <summary>The pictures of the cash desk's services.</summary>
	public sealed class ResourceAccessor : TorvoZo.Resources.ResourceAccessorBase
	{
		private static readonly ResourceAccessor _myInstance = new ResourceAccessor();

		public static ResourceAccessor MyInstance
		{
			get { return _myInstance; }
		}
	}
}

namespace TorvoZo.Resources.Flexible
{
	/// <summary>The products' logos.</summary>
	public sealed class ResourceAccessor : TorvoZo.Resources.ResourceAccessorBase
	{
		private static readonly ResourceAccessor _myInstance = new ResourceAccessor();

		public static ResourceAccessor MyInstance
		{
			get { return _myInstance; }
		}
	}
}
