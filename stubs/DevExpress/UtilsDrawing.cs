// Stand-in for DevExpress (DevExpress.Utils.Drawing): painters and the information they paint
// from (a column header with its inner elements, the sort arrow).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.Utils.Drawing
{
	public enum ObjectState { Normal }

	/// <summary>The graphics a paint event draws on.</summary>
	public class GraphicsCache
	{
		internal GraphicsCache(Graphics graphics) { Graphics = graphics; }
		internal Graphics Graphics { get; private set; }
	}

	/// <summary>What a painter draws: where, on which graphics, in which state.</summary>
	public class ObjectInfoArgs
	{
		public Rectangle Bounds { get; set; }
		public GraphicsCache Cache { get; set; }
		public Graphics Graphics { get; set; }
		public ObjectState State { get; set; }

		internal Graphics Target { get { return Graphics ?? (Cache != null ? Cache.Graphics : null); } }
	}

	/// <summary>A column header: its caption, where the caption goes, and its inner elements (the sort arrow).</summary>
	public class HeaderObjectInfoArgs : ObjectInfoArgs
	{
		public HeaderObjectInfoArgs()
		{
			InnerElements = new DrawElementInfoCollection();
			Caption = "";
			Appearance = new AppearanceObject();
		}

		internal string Caption { get; set; }
		public Rectangle CaptionRect { get; set; }
		public DrawElementInfoCollection InnerElements { get; private set; }
		internal AppearanceObject Appearance { get; set; }
	}

	/// <summary>The sort arrow: up when ascending, down when descending.</summary>
	public class SortedShapeObjectInfoArgs : ObjectInfoArgs
	{
		public bool Ascending { get; set; }
	}

	public class ObjectPainter
	{
		public virtual void DrawObject(ObjectInfoArgs e) { }
	}

	/// <summary>Draws the sort arrow of a header in the middle of its bounds.</summary>
	public class SortedShapeObjectPainter : ObjectPainter
	{
		public override void DrawObject(ObjectInfoArgs e)
		{
			SortedShapeObjectInfoArgs info = e as SortedShapeObjectInfoArgs;
			Graphics g = e.Target;
			if (info == null || g == null || e.Bounds.Width <= 0 || e.Bounds.Height <= 0) return;
			int size = Math.Min(8, Math.Min(e.Bounds.Width, e.Bounds.Height));
			int x = e.Bounds.X + (e.Bounds.Width - size) / 2;
			int y = e.Bounds.Y + (e.Bounds.Height - size / 2) / 2;
			Point[] arrow = info.Ascending
				? new[] { new Point(x, y + size / 2), new Point(x + size, y + size / 2), new Point(x + size / 2, y) }
				: new[] { new Point(x, y), new Point(x + size, y), new Point(x + size / 2, y + size / 2) };
			g.FillPolygon(SystemBrushes.ControlDark, arrow);
		}
	}

	/// <summary>An inner element of a painted object: its painter and what it paints.</summary>
	public class DrawElementInfo
	{
		internal DrawElementInfo(ObjectPainter painter, ObjectInfoArgs info) { ElementPainter = painter; ElementInfo = info; }
		public ObjectPainter ElementPainter { get; private set; }
		public ObjectInfoArgs ElementInfo { get; private set; }
	}

	public class DrawElementInfoCollection : IEnumerable
	{
		private readonly List<DrawElementInfo> _items = new List<DrawElementInfo>();

		public DrawElementInfo Add(ObjectPainter painter, ObjectInfoArgs info)
		{
			var item = new DrawElementInfo(painter, info);
			_items.Add(item);
			return item;
		}

		public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
	}
}
