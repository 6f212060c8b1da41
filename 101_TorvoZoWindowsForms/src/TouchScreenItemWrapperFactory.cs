/*
 * Keeps one wrapper per control or tool strip item in a static dictionary, so repeated lookups of
 * the same item return the same wrapper object until it is removed. GetItem makes a ControlWrapper
 * for a Control or a ToolStripItemWrapper for a ToolStripItem on first request. GetItemKey turns a
 * wrapper back into its item, and RemoveItem uses that key to drop the entry. Both wrappers give
 * the same position, size, state and mouse enter and leave events: one forwards to the control,
 * the other to the item's bounds within its owning strip.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// One ITouchScreenItemWrapper per control or tool strip item that has a touch screen pad, so
	/// the item is found again under the same wrapper.
	/// </summary>
	internal static class TouchScreenItemWrapperFactory
	{
		/// <summary>
		/// Keyed by the item object itself; an entry stays until RemoveItem drops it.
		/// </summary>
		private static readonly Dictionary<object, ITouchScreenItemWrapper> _wrappers = new Dictionary<object, ITouchScreenItemWrapper>();

		/// <summary>The item's wrapper, made on first use.</summary>
		public static ITouchScreenItemWrapper GetItem(object item)
		{
			return GetItem(item, true);
		}

		/// <summary>The item's wrapper; made when there is none only if create is set (else null).</summary>
		public static ITouchScreenItemWrapper GetItem(object item, bool create)
		{
			if (item == null) return null;
			ITouchScreenItemWrapper wrapper;
			// A stored wrapper is returned whatever create says; when none is stored and create is
			// false, TryGetValue has left wrapper null and null is returned.
			if (!_wrappers.TryGetValue(item, out wrapper) && create)
			{
				if (item is Control)
				{
					wrapper = new ControlWrapper((Control)item);
				}
				else if (item is ToolStripItem)
				{
					wrapper = new ToolStripItemWrapper((ToolStripItem)item);
				}
				// An item that is neither a Control nor a ToolStripItem leaves wrapper null, so
				// nothing is stored and the next call tests the item again.
				if (wrapper != null) _wrappers[item] = wrapper;
			}
			return wrapper;
		}

		/// <summary>The control or tool strip item of a wrapper.</summary>
		public static object GetItemKey(ITouchScreenItemWrapper wrapper)
		{
			// Any other kind of wrapper gives null, and RemoveItem then removes nothing.
			if (wrapper is ControlWrapper) return ((ControlWrapper)wrapper).Control;
			if (wrapper is ToolStripItemWrapper) return ((ToolStripItemWrapper)wrapper).Item;
			return null;
		}

		public static void RemoveItem(ITouchScreenItemWrapper wrapper)
		{
			object key = GetItemKey(wrapper);
			if (key != null) _wrappers.Remove(key);
		}

		private class ControlWrapper : ITouchScreenItemWrapper
		{
			public ControlWrapper(Control control)
			{
				Control = control;
			}

			public Control Control { get; private set; }
			public Point Location { get { return Control.Location; } }
			public Size Size { get { return Control.Size; } }
			public Control Parent { get { return Control.Parent; } }
			public bool Enabled { get { return Control.Enabled; } }
			public bool IsDisposed { get { return Control.IsDisposed; } }
			public Point PointToScreen(Point point) { return Control.PointToScreen(point); }
			public int Width { get { return Control.Width; } }
			public int Height { get { return Control.Height; } }
			public Form FindForm { get { return Control.FindForm(); } }
			public bool Visible { get { return Control.Visible; } }
			public void AddMouseEnterEventHandler(EventHandler handler) { Control.MouseEnter += handler; }
			public void RemoveMouseEnterEventHandler(EventHandler handler) { Control.MouseEnter -= handler; }
			public void AddMouseLeaveEventHandler(EventHandler handler) { Control.MouseLeave += handler; }
			public void RemoveMouseLeaveEventHandler(EventHandler handler) { Control.MouseLeave -= handler; }
		}

		/// <summary>A tool strip item, placed by its bounds in its strip.</summary>
		private class ToolStripItemWrapper : ITouchScreenItemWrapper
		{
			public ToolStripItemWrapper(ToolStripItem item)
			{
				Item = item;
			}

			public ToolStripItem Item { get; private set; }
			/// <summary>
			/// Bounds are relative to the owning strip, not to the screen or the form.
			/// </summary>
			public Point Location { get { return Item.Bounds.Location; } }
			public Size Size { get { return Item.Size; } }
			public Control Parent { get { return Item.Owner; } }
			public bool Enabled { get { return Item.Enabled; } }
			public bool IsDisposed { get { return Item.IsDisposed; } }
			public Point PointToScreen(Point point)
			{
				// Moves the point from item coordinates to strip coordinates before the strip
				// converts it, e.g. point (5,5) on an item at (30,0) becomes (35,5) in the strip.
				point.Offset(Item.Bounds.Location);
				return Item.Owner.PointToScreen(point);
			}
			public int Width { get { return Item.Width; } }
			public int Height { get { return Item.Height; } }
			public Form FindForm { get { return Item.Owner == null ? null : Item.Owner.FindForm(); } }
			public bool Visible { get { return Item.Visible; } }
			public void AddMouseEnterEventHandler(EventHandler handler) { Item.MouseEnter += handler; }
			public void RemoveMouseEnterEventHandler(EventHandler handler) { Item.MouseEnter -= handler; }
			public void AddMouseLeaveEventHandler(EventHandler handler) { Item.MouseLeave += handler; }
			public void RemoveMouseLeaveEventHandler(EventHandler handler) { Item.MouseLeave -= handler; }
		}
	}
}
