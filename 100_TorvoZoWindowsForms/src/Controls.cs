using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>The suite's grid: the DevExpress grid with the place of the images in its cells.</summary>
	public class Grid : DevExpress.XtraGrid.GridControl
	{
		public enum ImageAlignment
		{
			TopLeft,
			TopCenter,
			TopRight,
			MiddleLeft,
			MiddleCenter,
			MiddleRight,
			BottomLeft,
			BottomCenter,
			BottomRight,
		}

		private ImageAlignment _defaultImageAlignment = ImageAlignment.MiddleLeft;

		/// <summary>Where a cell's image lies, for the columns that give none of their own.</summary>
		[DefaultValue(ImageAlignment.MiddleLeft)]
		public ImageAlignment DefaultImageAlignment
		{
			get { return _defaultImageAlignment; }
			set { _defaultImageAlignment = value; }
		}
	}

	/// <summary>A splitter that shows which way it opens (its images) and draws a shadow line.</summary>
	public class Splitter : System.Windows.Forms.Splitter
	{
		private Color _shadowColor = SystemColors.ControlDark;

		public Image ImageHorizontalDown { get; set; }
		public Image ImageHorizontalUp { get; set; }
		public Image ImageVerticalLeft { get; set; }
		public Image ImageVerticalRight { get; set; }

		public Color ShadowColor
		{
			get { return _shadowColor; }
			set { _shadowColor = value; Invalidate(); }
		}

		/// <summary>The image of the way the splitter moves to open (closed at MinSize) or close its panel.</summary>
		private Image CurrentImage
		{
			get
			{
				bool closed = SplitPosition <= MinSize;
				switch (Dock)
				{
					case DockStyle.Top: return closed ? ImageHorizontalDown : ImageHorizontalUp;
					case DockStyle.Bottom: return closed ? ImageHorizontalUp : ImageHorizontalDown;
					case DockStyle.Left: return closed ? ImageVerticalRight : ImageVerticalLeft;
					case DockStyle.Right: return closed ? ImageVerticalLeft : ImageVerticalRight;
					default: return null;
				}
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			using (Pen pen = new Pen(_shadowColor))
			{
				if (Dock == DockStyle.Top || Dock == DockStyle.Bottom)
					e.Graphics.DrawLine(pen, 0, Height - 1, Width, Height - 1);
				else
					e.Graphics.DrawLine(pen, Width - 1, 0, Width - 1, Height);
			}
			Image image = CurrentImage;
			if (image != null)
			{
				e.Graphics.DrawImage(image, (Width - image.Width) / 2, (Height - image.Height) / 2, image.Width, image.Height);
			}
		}

		protected override void OnSplitterMoved(SplitterEventArgs sevent)
		{
			base.OnSplitterMoved(sevent);
			Invalidate();
		}
	}

	/// <summary>The suite's group box (the configurator's title of the topic shown).</summary>
	public class GroupBox : System.Windows.Forms.GroupBox
	{
	}

	public static class ControlsHelper
	{
		/// <summary>Removes the data bindings of the control and of every control inside it.</summary>
		public static void ClearDataBindings(Control control)
		{
			control.DataBindings.Clear();
			foreach (Control child in control.Controls)
			{
				ClearDataBindings(child);
			}
		}
	}

	/// <summary>The controls a Crystal report viewer is made of.</summary>
	public static class CrystalReportControlsHelper
	{
		/// <summary>Whether the control is part of a report viewer (its page tabs, ...).</summary>
		public static bool IsEmbeddedInCrystalReport(Control control)
		{
			for (Control parent = control == null ? null : control.Parent; parent != null; parent = parent.Parent)
			{
				if (parent is CrystalReportViewer) return true;
			}
			return false;
		}

		/// <summary>Disposes every control inside the control, innermost first, and the control itself if asked.</summary>
		public static void DisposeControlsRecursively(Control control, bool disposeControl)
		{
			if (control == null || control.IsDisposed) return;
			Control[] children = new Control[control.Controls.Count];
			control.Controls.CopyTo(children, 0);
			foreach (Control child in children)
			{
				DisposeControlsRecursively(child, true);
			}
			if (disposeControl)
			{
				control.Dispose();
			}
		}
	}
}

namespace TorvoZo.Windows.Forms.GridControls
{
	/// <summary>
	/// The namespace of the grid controls, which the suite's files import beside TorvoZo.Windows.Forms;
	/// the grid itself (Grid) and its columns' display (ColumnDisplay) are in TorvoZo.Windows.Forms.
	/// </summary>
	internal static class NamespaceDoc
	{
	}
}
