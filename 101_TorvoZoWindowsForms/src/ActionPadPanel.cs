using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using MyXaml;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// A panel of action buttons, designed in the ActionPad panel designer and kept as MyXaml markup.
	/// A button's ShortcutKey clicks it; SmartResize scales the buttons with the panel; ShadeGroups
	/// draws each button's group colour behind it.
	/// </summary>
	[Designer("TorvoZo.Design.ActionPadPanelDesigner.ActionPadPanelRootDesigner, TorvoZo.Design.ActionPadPanelDesigner", typeof(IRootDesigner))]
	public class ActionPadPanel : Panel
	{
		private Size _lastSize;

		public ActionPadPanel()
		{
			BackColor = TorvoZo.Drawing.Colors.Anthracite;
		}

		/// <summary>The buttons cannot be moved in the designer.</summary>
		[DefaultValue(false)]
		public bool Locked { get; set; }

		[DefaultValue(false)]
		public bool SmartResize { get; set; }

		[DefaultValue(false)]
		public bool ShadeGroups { get; set; }

		/// <summary>Draws the background: the group colours of the buttons, when ShadeGroups is set.</summary>
		public void ActivateBackgroundImage()
		{
			Image old = BackgroundImage;
			BackgroundImage = null;
			if (old != null) old.Dispose();
			if (!ShadeGroups || Width <= 0 || Height <= 0) return;
			Bitmap image = new Bitmap(Width, Height);
			using (Graphics graphics = Graphics.FromImage(image))
			{
				graphics.Clear(BackColor);
				foreach (Control control in ActionPadUtils.GatherAllChildControls(this))
				{
					ActionButton button = control as ActionButton;
					if (button == null || button.GroupBackColor.A == 0) continue;
					Rectangle bounds = RectangleToClient(button.Parent.RectangleToScreen(button.Bounds));
					bounds.Inflate(button.Margin.Horizontal / 2, button.Margin.Vertical / 2);
					using (SolidBrush brush = new SolidBrush(button.GroupBackColor)) graphics.FillRectangle(brush, bounds);
				}
			}
			BackgroundImage = image;
		}

		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged(e);
			if (SmartResize && _lastSize.Width > 0 && _lastSize.Height > 0 && Size != _lastSize)
			{
				SizeF factor = new SizeF((float)Width / _lastSize.Width, (float)Height / _lastSize.Height);
				foreach (Control control in Controls) control.Scale(factor);
			}
			_lastSize = Size;
		}

		protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
		{
			foreach (Control control in ActionPadUtils.GatherAllChildControls(this))
			{
				ActionButton button = control as ActionButton;
				if (button != null && button.ShortcutKey != Keys.None && button.ShortcutKey == keyData && button.Enabled && button.Visible)
				{
					button.PerformClick();
					return true;
				}
			}
			return base.ProcessCmdKey(ref msg, keyData);
		}
	}

	/// <summary>The list of the panels a MyXaml action pad file holds (its element "theContents").</summary>
	public class ActionPadContents
	{
		private readonly List<string> _panels = new List<string>();

		/// <summary>The version of the markup's format.</summary>
		public string Version { get; set; }

		public List<string> Panels
		{
			get { return _panels; }
		}
	}

	/// <summary>
	/// The object the action buttons of a loaded panel send their clicks to: it raises ActionClicked
	/// with the button as sender, for the application to start the button's ActionId.
	/// </summary>
	public class ActionPadEventDispatcher
	{
		public static event EventHandler ActionClicked;

		public void Button_Clicked(object sender, EventArgs e)
		{
			if (ActionClicked != null) ActionClicked(sender, e);
		}
	}

	public static class ActionPadUtils
	{
		/// <summary>The control and every control inside it, parents before their children.</summary>
		public static List<Control> GatherAllChildControls(Control control)
		{
			List<Control> controls = new List<Control>();
			controls.Add(control);
			foreach (Control child in control.Controls)
			{
				controls.AddRange(GatherAllChildControls(child));
			}
			return controls;
		}

		/// <summary>The contents of a MyXaml action pad file.</summary>
		public static ActionPadContents LoadActionPadContents(Parser parser, string fileName)
		{
			return (ActionPadContents)parser.Instantiate(fileName, "theContents");
		}

		/// <summary>The named panel of a MyXaml action pad file; null when the file has none of that name.</summary>
		public static Control LoadActionPadPanel(Parser parser, string fileName, string panelName)
		{
			return parser.Instantiate(fileName, panelName) as Control;
		}
	}
}
