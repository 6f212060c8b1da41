/*
 * Builds a window with a white header, a main panel holding one user control and a row of
 * validation buttons, then fills its texts, picture, icon and buttons from an
 * ISecondaryWindowManager. Setting Manager subscribes to the manager's PropertyChanged and replays
 * six property names through Manager_PropertyChanged, so the controls show the manager's current
 * values at once and follow later changes. The button layout is worked out from the name of a
 * ValidationLayoutEnum value. Showing the window adds it to TouchScreenExtension when the manager
 * asks for that, and disposing removes it and detaches the manager.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// A window of the suite around one user control: a header with the title, the definition text
	/// and picture of what it shows, the user control, and the validation buttons at the foot. What
	/// it shows comes from its Manager.
	/// </summary>
	public class SecondaryWindowForm : Form
	{
		/// <summary>The actions the window's buttons may do now.</summary>
		[Flags]
		public enum EnabledActionsEnum
		{
			/// <summary>
			/// Each action is its own bit, so several combine with bitwise or; None leaves OK and
			/// Apply both disabled.
			/// </summary>
			None = 0,
			Ok = 1,
			Apply = 2,
			/// <summary>The objects shown can be saved: Apply is offered while they have changes.</summary>
			Save = 4,
		}

		protected Panel panelHeader;
		protected Label labelTitle;
		protected Label labelGlossaryDefinition;
		protected PictureBox pictureBoxObjectImage;
		protected Panel panelMain;
		protected Label labelUserControlHeader;
		protected Panel panelUserControl;
		protected FlowLayoutPanel panelButtons;
		protected Button buttonHelp;
		protected Button buttonOK;
		protected Button buttonApply;
		protected Button buttonCancel;
		protected Button buttonClose;

		/// <summary>
		/// Source of everything the header and buttons show; replaced only through Manager so the
		/// PropertyChanged subscription moves with it.
		/// </summary>
		private ISecondaryWindowManager _manager;
		/// <summary>
		/// The control now docked in panelUserControl, kept so the next assignment can remove it.
		/// </summary>
		private UserControl _userControl;

		public event EventHandler ApplyButtonClick;
		public event EventHandler HelpButtonClick;

		public SecondaryWindowForm()
		{
			panelHeader = new Panel();
			labelTitle = new Label();
			labelGlossaryDefinition = new Label();
			pictureBoxObjectImage = new PictureBox();
			panelMain = new Panel();
			labelUserControlHeader = new Label();
			panelUserControl = new Panel();
			panelButtons = new FlowLayoutPanel();
			buttonHelp = NewButton("buttonHelp", "Help");
			buttonOK = NewButton("buttonOK", "OK");
			buttonApply = NewButton("buttonApply", "Apply");
			buttonCancel = NewButton("buttonCancel", "Cancel");
			buttonClose = NewButton("buttonClose", "Close");
			SuspendLayout();

			panelHeader.Name = "panelHeader";
			panelHeader.BackColor = Color.White;
			panelHeader.Dock = DockStyle.Top;
			panelHeader.Height = 60;
			labelTitle.Name = "labelTitle";
			labelTitle.Font = new Font(Font, FontStyle.Bold);
			labelTitle.Location = new Point(8, 6);
			labelTitle.AutoSize = true;
			panelHeader.Controls.Add(labelTitle);

			labelGlossaryDefinition.Name = "labelGlossaryDefinition";
			labelGlossaryDefinition.BackColor = Color.White;
			labelGlossaryDefinition.Location = new Point(8, 26);
			// The label ends 68 pixels short of the right edge and the 48-pixel picture starts 56
			// short of it, leaving a 12-pixel gap that the right anchors keep as the window is
			// resized.
			labelGlossaryDefinition.Size = new Size(ClientSize.Width - 76, 30);
			labelGlossaryDefinition.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			pictureBoxObjectImage.Name = "pictureBoxObjectImage";
			pictureBoxObjectImage.BackColor = Color.White;
			pictureBoxObjectImage.SizeMode = PictureBoxSizeMode.Zoom;
			pictureBoxObjectImage.Size = new Size(48, 48);
			pictureBoxObjectImage.Location = new Point(ClientSize.Width - 56, 6);
			pictureBoxObjectImage.Anchor = AnchorStyles.Top | AnchorStyles.Right;

			panelMain.Name = "panelMain";
			panelMain.Dock = DockStyle.Fill;
			panelMain.Padding = new Padding(6);
			labelUserControlHeader.Name = "labelUserControlHeader";
			labelUserControlHeader.Dock = DockStyle.Top;
			labelUserControlHeader.Visible = false;
			panelUserControl.Name = "panelUserControl";
			panelUserControl.Dock = DockStyle.Fill;
			panelMain.Controls.Add(panelUserControl);
			// The header label is added last, so it docks first and takes the top strip; the fill
			// panel gets the rest.
			panelMain.Controls.Add(labelUserControlHeader);

			panelButtons.Name = "panelButtons";
			panelButtons.Dock = DockStyle.Bottom;
			panelButtons.FlowDirection = FlowDirection.RightToLeft;
			panelButtons.Height = 36;
			// In a right-to-left flow the first control added is the rightmost, so these show as
			// Help, OK, Apply, Cancel, Close from left to right.
			panelButtons.Controls.AddRange(new Control[] { buttonClose, buttonCancel, buttonApply, buttonOK, buttonHelp });
			buttonOK.Click += delegate { DialogResult = DialogResult.OK; Close(); };
			buttonCancel.Click += delegate { DialogResult = DialogResult.Cancel; Close(); };
			// Close gives the same DialogResult as Cancel, so a caller cannot tell the two apart
			// by the result.
			buttonClose.Click += delegate { DialogResult = DialogResult.Cancel; Close(); };
			buttonApply.Click += delegate { OnApplyButtonClick(EventArgs.Empty); };
			buttonHelp.Click += delegate { OnHelpButtonClick(EventArgs.Empty); };
			// Starting values for Enter and Escape; UpdateValidationButtons replaces them from the
			// manager's layout.
			AcceptButton = buttonOK;
			CancelButton = buttonCancel;

			// The header and buttons dock first, the main panel fills what is left; the definition
			// and picture lie over the header.
			Controls.Add(labelGlossaryDefinition);
			Controls.Add(pictureBoxObjectImage);
			Controls.Add(panelMain);
			Controls.Add(panelButtons);
			Controls.Add(panelHeader);
			Name = "SecondaryWindowForm";
			ShowInTaskbar = false;
			ResumeLayout(false);

			// Going through the Manager setter pushes the default manager's values into the
			// controls, so a window left with it shows OK enabled, Apply disabled and the OkCancel
			// buttons.
			Manager = new SecondaryWindowManager();
		}

		private static Button NewButton(string name, string text)
		{
			Button button = new Button();
			button.Name = name;
			button.Text = text;
			// The top margin of 6 lowers the buttons inside the 36-pixel button panel.
			button.Margin = new Padding(3, 6, 3, 3);
			return button;
		}

		[Browsable(false)]
		public ISecondaryWindowManager Manager
		{
			get { return _manager; }
			set
			{
				// Detach from the old manager first so it no longer updates this window once
				// replaced.
				if (_manager is INotifyPropertyChanged)
				{
					((INotifyPropertyChanged)_manager).PropertyChanged -= Manager_PropertyChanged;
				}
				_manager = value;
				if (_manager != null)
				{
					if (_manager is INotifyPropertyChanged)
					{
						((INotifyPropertyChanged)_manager).PropertyChanged += Manager_PropertyChanged;
					}
					// UseTouchScreenExtension is not replayed; it is read only when the window is
					// shown and disposed.
					foreach (string name in new string[] { "TitleText", "TitleIcon", "DefinitionImage", "DefinitionText", "AvailableActions", "ValidationLayout" })
					{
						// Runs even for a manager without INotifyPropertyChanged, which then sets
						// the controls once and never updates them.
						Manager_PropertyChanged(_manager, new PropertyChangedEventArgs(name));
					}
				}
			}
		}

		private void Manager_PropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// Any other name, such as UseTouchScreenExtension, falls through and changes nothing.
			switch (e.PropertyName)
			{
				case "TitleText":
					labelTitle.Text = _manager.TitleText;
					break;
				case "TitleIcon":
					// A null icon leaves the window's current icon in place.
					if (_manager.TitleIcon != null) Icon = _manager.TitleIcon;
					break;
				case "DefinitionImage":
					pictureBoxObjectImage.Image = _manager.DefinitionImage;
					break;
				case "DefinitionText":
					labelGlossaryDefinition.Text = _manager.DefinitionText;
					break;
				case "AvailableActions":
					// Save moves neither button; with the default Ok|Save, which is 5, OK is
					// enabled (5 & 1) and Apply disabled (5 & 2 is 0).
					buttonOK.Enabled = (_manager.AvailableActions & EnabledActionsEnum.Ok) != 0;
					buttonApply.Enabled = (_manager.AvailableActions & EnabledActionsEnum.Apply) != 0;
					break;
				case "ValidationLayout":
					UpdateValidationButtons(_manager.ValidationLayout);
					break;
			}
		}

		private void UpdateValidationButtons(ValidationLayoutEnum layout)
		{
			// Example: HelpOkApplyCancel shows Help, OK, Apply and Cancel; HelpClose shows only
			// Help and Close, because it neither contains Ok nor ends with Cancel.
			string name = layout.ToString();
			buttonHelp.Visible = name.StartsWith("Help");
			buttonOK.Visible = name.Contains("Ok");
			buttonApply.Visible = name.Contains("Apply");
			buttonCancel.Visible = name.EndsWith("Cancel");
			buttonClose.Visible = name.EndsWith("Close");
			AcceptButton = buttonOK.Visible ? buttonOK : null;
			// Every layout ends in Cancel or Close, so Escape always has a visible button; Enter
			// has none when OK is hidden.
			CancelButton = buttonCancel.Visible ? buttonCancel : buttonClose;
		}

		/// <summary>The buttons at the foot of the window (the manager's ValidationLayout).</summary>
		[Browsable(false)]
		public ValidationButtonsEnum ValidationButtons
		{
			// Both enums share values member for member, so the casts map one to one; a null
			// Manager makes this throw.
			get { return (ValidationButtonsEnum)Manager.ValidationLayout; }
			set { Manager.ValidationLayout = (ValidationLayoutEnum)value; }
		}

		/// <summary>The control the window shows, filling its main panel.</summary>
		[Browsable(false)]
		public virtual UserControl UserControl
		{
			get { return _userControl; }
			set
			{
				// The old control is only taken out, not disposed; ownership stays with the
				// caller.
				if (_userControl != null && panelUserControl.Controls.Contains(_userControl))
				{
					panelUserControl.Controls.Remove(_userControl);
				}
				_userControl = value;
				if (_userControl != null)
				{
					// Any Dock the control had is replaced so it fills the panel.
					_userControl.Dock = DockStyle.Fill;
					panelUserControl.Controls.Add(_userControl);
				}
			}
		}

		/// <summary>The text shown above the user control, when ShowUserControlHeader is set.</summary>
		public string UserControlHeader
		{
			get { return labelUserControlHeader.Text; }
			set
			{
				labelUserControlHeader.Text = value;
				// Setting the text also sets the label's visibility: null or empty hides it.
				ShowUserControlHeader = !string.IsNullOrEmpty(value);
			}
		}

		[DefaultValue(false)]
		public bool ShowUserControlHeader
		{
			get { return labelUserControlHeader.Visible; }
			set { labelUserControlHeader.Visible = value; }
		}

		protected virtual void OnApplyButtonClick(EventArgs e)
		{
			if (ApplyButtonClick != null) ApplyButtonClick(this, e);
		}

		protected virtual void OnHelpButtonClick(EventArgs e)
		{
			if (HelpButtonClick != null) HelpButtonClick(this, e);
		}

		protected override void OnShown(EventArgs e)
		{
			base.OnShown(e);
			// The flag is read when the window appears, not when the manager is set.
			if (Manager != null && Manager.UseTouchScreenExtension)
			{
				TouchScreenExtension.Add(this);
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// This must run before Manager is cleared, since the flag is read from the
				// manager.
				if (Manager != null && Manager.UseTouchScreenExtension)
				{
					TouchScreenExtension.Remove(this);
				}
				// Clearing through the setter unsubscribes from the manager, so a manager that
				// outlives the window holds no handler of it.
				Manager = null;
			}
			base.Dispose(disposing);
		}
	}
}
