using System;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// A borderless window that is never activated: the window that has the focus keeps it while
	/// the user taps this one (touch screen pads, drop-down panels).
	/// </summary>
	public class NoActivationForm : Form
	{
		private const int WM_MOUSEACTIVATE = 0x0021;
		private const int MA_NOACTIVATE = 3;
		private const int WS_EX_TOOLWINDOW = 0x00000080;
		private const int WS_EX_TOPMOST = 0x00000008;
		private const int WS_EX_NOACTIVATE = 0x08000000;

		public NoActivationForm()
		{
			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;
			TopMost = true;
		}

		protected override bool ShowWithoutActivation
		{
			get { return true; }
		}

		/// <summary>
		/// Mono's Form gives the focus to a form it shows, whatever ShowWithoutActivation says:
		/// disabled while it is shown, this one cannot take it.
		/// </summary>
		protected override void SetVisibleCore(bool value)
		{
			bool enabled = Enabled;
			if (value) Enabled = false;
			base.SetVisibleCore(value);
			Enabled = enabled;
		}

		protected override CreateParams CreateParams
		{
			get
			{
				CreateParams createParams = base.CreateParams;
				createParams.ExStyle |= WS_EX_NOACTIVATE | WS_EX_TOOLWINDOW | WS_EX_TOPMOST;
				return createParams;
			}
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

	/// <summary>The surface the touch screen pads and their buttons lie on.</summary>
	public class ActionPadGui : UserControl
	{
		private const int WM_MOUSEACTIVATE = 0x0021;
		private const int MA_NOACTIVATE = 3;

		public ActionPadGui()
		{
			AllowActivation = true;
			BackColor = TorvoZo.Drawing.Colors.Anthracite;
		}

		/// <summary>False: a tap on the surface does not activate its window.</summary>
		public bool AllowActivation { get; set; }

		protected override void WndProc(ref Message m)
		{
			if (!AllowActivation && m.Msg == WM_MOUSEACTIVATE)
			{
				m.Result = (IntPtr)MA_NOACTIVATE;
				return;
			}
			base.WndProc(ref m);
		}
	}

	/// <summary>
	/// The panel laid over a field the mouse enters: a tap on it opens the field's pad, and is
	/// passed on to the field (RouteMouse) for lists whose rows are tapped.
	/// </summary>
	internal class OverlayPanel : Panel
	{
		public bool RouteMouse { get; set; }

		public OverlayPanel()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			BackColor = Color.Transparent;
		}
	}

	/// <summary>The Windows function that replays a tap for the control under an overlay.</summary>
	internal static class User32
	{
		[System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "mouse_event")]
		private static extern void NativeMouseEvent(uint dwFlags, uint dx, uint dy, uint dwData, UIntPtr dwExtraInfo);

		/// <summary>Where user32 is not to be had (X11 under Mono), no tap is replayed.</summary>
		public static void mouse_event(ulong dwFlags, ulong dx, ulong dy, ulong dwData, ulong dwExtraInfo)
		{
			try
			{
				NativeMouseEvent((uint)dwFlags, (uint)dx, (uint)dy, (uint)dwData, (UIntPtr)dwExtraInfo);
			}
			catch (DllNotFoundException)
			{
			}
			catch (EntryPointNotFoundException)
			{
			}
		}
	}

	/// <summary>A text box for numbers: it takes only digits, the sign and the decimal separator.</summary>
	public class NumericBox : TextBox
	{
		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			string separator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
			if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '-' && e.KeyChar.ToString() != separator)
			{
				e.Handled = true;
			}
			base.OnKeyPress(e);
		}
	}

	/// <summary>A panel around fields that must be filled.</summary>
	public class MandatoryPanel : Panel
	{
	}
}
