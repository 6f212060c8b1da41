/*
 * Builds and shows a modal message box from StandardMessageBoxParameters: an optional system icon,
 * the text, one button per answer of the requested MessageBoxButtons set, and a Help button when a
 * help file is given. Each answer button carries its StandardMessageBoxButtons value in Tag;
 * clicking it stores that value in _result and closes the box. Show creates the box, runs it
 * modally over the owner, reads _result and disposes it. StandardMessageBoxEventArgs lets a window
 * manager ask its window to show the box and hand back the answer.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace System.Windows.Forms
{
	/// <summary>The button a StandardMessageBox was closed with (0: none, no box was shown).</summary>
	[Flags]
	public enum StandardMessageBoxButtons
	{
		OK = 1,
		Cancel = 2,
		Abort = 4,
		Retry = 8,
		Ignore = 16,
		Yes = 32,
		No = 64,
	}
}

namespace TorvoZo.Windows.Forms
{
	/// <summary>What a StandardMessageBox shows.</summary>
	public class StandardMessageBoxParameters
	{
		public StandardMessageBoxParameters(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, string helpFilePath)
		{
			Owner = owner;
			Text = text;
			Caption = caption;
			Buttons = buttons;
			Icon = icon;
			HelpFilePath = helpFilePath;
		}

		public IWin32Window Owner { get; set; }
		public string Text { get; set; }
		public string Caption { get; set; }
		public MessageBoxButtons Buttons { get; set; }
		public MessageBoxIcon Icon { get; set; }
		/// <summary>A help file the box's Help button opens (empty: no Help button).</summary>
		public string HelpFilePath { get; set; }
	}

	/// <summary>A window manager asks its window to show a message box and give back the answer.</summary>
	public class StandardMessageBoxEventArgs : EventArgs
	{
		public StandardMessageBoxEventArgs(StandardMessageBoxParameters parameters)
		{
			Parameters = parameters;
		}

		public StandardMessageBoxParameters Parameters { get; private set; }
		/// <summary>
		/// Meaningful only once Handled is set.
		/// </summary>
		public StandardMessageBoxButtons Result { get; set; }
		/// <summary>Set by the window that showed the box: Result holds the answer.</summary>
		public bool Handled { get; set; }
	}

	/// <summary>
	/// The suite's message box: the text beside the icon, one button per answer. Each button is
	/// named "button" + its answer (buttonYes, buttonNo, ...).
	/// </summary>
	public class StandardMessageBox : Form
	{
		private readonly FlowLayoutPanel _panelButtons = new FlowLayoutPanel();
		/// <summary>
		/// Kept for the Help button's click handler.
		/// </summary>
		private readonly string _helpFilePath;
		/// <summary>
		/// Preset by AddButtons to the first answer added, so closing the box without clicking a
		/// button, for example by its title bar, returns that answer.
		/// </summary>
		private StandardMessageBoxButtons _result;

		private StandardMessageBox(StandardMessageBoxParameters parameters)
		{
			Text = parameters.Caption;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			// With no owner the box centres on the screen instead of its parent.
			StartPosition = parameters.Owner == null ? FormStartPosition.CenterScreen : FormStartPosition.CenterParent;
			AutoSize = true;
			// The window grows or shrinks to fit the layout, so its size follows the text and the
			// number of buttons.
			AutoSizeMode = AutoSizeMode.GrowAndShrink;
			Padding = new Padding(12);
			_helpFilePath = parameters.HelpFilePath;

			TableLayoutPanel layout = new TableLayoutPanel();
			layout.AutoSize = true;
			layout.ColumnCount = 2;
			layout.RowCount = 2;
			// Aliases such as Warning, Hand and Asterisk share values with the cases handled, so
			// only None yields no picture.
			Icon icon = GetSystemIcon(parameters.Icon);
			if (icon != null)
			{
				PictureBox picture = new PictureBox();
				picture.Image = icon.ToBitmap();
				picture.Size = new Size(icon.Width, icon.Height);
				layout.Controls.Add(picture, 0, 0);
			}
			Label label = new Label();
			label.Name = "labelText";
			label.AutoSize = true;
			// A height of 0 sets no height limit: long text wraps at 480 pixels wide and grows
			// downward.
			label.MaximumSize = new Size(480, 0);
			label.Margin = new Padding(8, 8, 8, 16);
			label.Text = parameters.Text;
			layout.Controls.Add(label, 1, 0);

			_panelButtons.AutoSize = true;
			_panelButtons.FlowDirection = FlowDirection.RightToLeft;
			_panelButtons.Dock = DockStyle.Fill;
			layout.Controls.Add(_panelButtons, 0, 1);
			// The button row spans both columns, under the icon and the text.
			layout.SetColumnSpan(_panelButtons, 2);
			Controls.Add(layout);

			// Added right to left: the last answer of the set is the rightmost button.
			switch (parameters.Buttons)
			{
				case MessageBoxButtons.OKCancel:
					AddButtons(StandardMessageBoxButtons.Cancel, StandardMessageBoxButtons.OK);
					break;
				case MessageBoxButtons.AbortRetryIgnore:
					AddButtons(StandardMessageBoxButtons.Ignore, StandardMessageBoxButtons.Retry, StandardMessageBoxButtons.Abort);
					break;
				case MessageBoxButtons.YesNoCancel:
					AddButtons(StandardMessageBoxButtons.Cancel, StandardMessageBoxButtons.No, StandardMessageBoxButtons.Yes);
					break;
				case MessageBoxButtons.YesNo:
					AddButtons(StandardMessageBoxButtons.No, StandardMessageBoxButtons.Yes);
					break;
				case MessageBoxButtons.RetryCancel:
					AddButtons(StandardMessageBoxButtons.Cancel, StandardMessageBoxButtons.Retry);
					break;
				// OK and any other value give a single OK button, which is then both the Escape
				// and the Enter button.
				default:
					AddButtons(StandardMessageBoxButtons.OK);
					break;
			}
			if (!string.IsNullOrEmpty(_helpFilePath))
			{
				Button help = new Button();
				help.Name = "buttonHelp";
				help.Text = "?";
				help.Click += delegate { using (System.Diagnostics.Process.Start(_helpFilePath)) { } };
				// Added last, so it sits leftmost; it has no Tag and no ButtonClick handler, so
				// clicking it leaves the box open and _result unchanged.
				_panelButtons.Controls.Add(help);
			}
		}

		private void AddButtons(params StandardMessageBoxButtons[] answers)
		{
			foreach (StandardMessageBoxButtons answer in answers)
			{
				Button button = new Button();
				button.Name = "button" + answer;
				button.Text = answer.ToString();
				button.Tag = answer;
				button.Click += ButtonClick;
				_panelButtons.Controls.Add(button);
				// The first answer given (Cancel, No, OK alone) is the one Escape gives; the last, the default.
				if (CancelButton == null)
				{
					CancelButton = button;
					// Example: for YesNoCancel, Cancel comes first and so is the Escape button and
					// the preset result; Yes comes last and is the Enter button.
					_result = answer;
				}
				AcceptButton = button;
			}
		}

		private void ButtonClick(object sender, EventArgs e)
		{
			// The answer comes from the Tag that AddButtons set, not from the button's text.
			_result = (StandardMessageBoxButtons)((Button)sender).Tag;
			// Every answer closes with DialogResult.OK; the answer itself is read from _result.
			DialogResult = DialogResult.OK;
			Close();
		}

		private static Icon GetSystemIcon(MessageBoxIcon icon)
		{
			switch (icon)
			{
				case MessageBoxIcon.Error: return SystemIcons.Error;
				case MessageBoxIcon.Question: return SystemIcons.Question;
				case MessageBoxIcon.Exclamation: return SystemIcons.Exclamation;
				case MessageBoxIcon.Information: return SystemIcons.Information;
				default: return null;
			}
		}

		public static StandardMessageBoxButtons Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, string helpFilePath)
		{
			return Show(new StandardMessageBoxParameters(owner, text, caption, buttons, icon, helpFilePath));
		}

		public static StandardMessageBoxButtons Show(StandardMessageBoxParameters parameters)
		{
			using (StandardMessageBox box = new StandardMessageBox(parameters))
			{
				box.ShowDialog(parameters.Owner);
				// _result is a plain field, so it can still be read after the box has closed,
				// before using disposes it.
				return box._result;
			}
		}
	}
}
