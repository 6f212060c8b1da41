using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// The application's side of a window: the window shows what its manager holds (read again by
	/// name on PropertyChanged) and does what the manager asks (close, show a message box).
	/// </summary>
	public interface IWindowManager
	{
		event EventHandler CloseWindowRequired;
		event EventHandler<StandardMessageBoxEventArgs> StandardMessageBoxRequired;
	}

	public class WindowManager : IWindowManager, INotifyPropertyChanged
	{
		public event PropertyChangedEventHandler PropertyChanged;
		public event EventHandler CloseWindowRequired;
		public event EventHandler<StandardMessageBoxEventArgs> StandardMessageBoxRequired;

		protected virtual void OnPropertyChanged(string propertyName)
		{
			if (PropertyChanged != null) PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
		}

		/// <summary>Asks the window to close.</summary>
		protected virtual void OnCloseWindowRequired(EventArgs e)
		{
			if (CloseWindowRequired != null) CloseWindowRequired(this, e);
		}

		/// <summary>
		/// Asks the window to show a message box; with no window to handle it, the box is shown here.
		/// </summary>
		protected virtual StandardMessageBoxButtons ShowStandardMessageBox(StandardMessageBoxParameters parameters)
		{
			StandardMessageBoxEventArgs e = new StandardMessageBoxEventArgs(parameters);
			if (StandardMessageBoxRequired != null) StandardMessageBoxRequired(this, e);
			return e.Handled ? e.Result : StandardMessageBox.Show(parameters);
		}
	}

	/// <summary>The manager of a SecondaryWindowForm: its title, definition, buttons and touch screen.</summary>
	public interface ISecondaryWindowManager : IWindowManager
	{
		string TitleText { get; set; }
		Icon TitleIcon { get; set; }
		Image DefinitionImage { get; set; }
		string DefinitionText { get; set; }
		SecondaryWindowForm.EnabledActionsEnum AvailableActions { get; set; }
		ValidationLayoutEnum ValidationLayout { get; set; }
		/// <summary>The window's fields get the touch screen pads (TouchScreenExtension) when shown.</summary>
		bool UseTouchScreenExtension { get; set; }
	}

	public class SecondaryWindowManager : WindowManager, ISecondaryWindowManager
	{
		private string _titleText;
		private Icon _titleIcon;
		private Image _definitionImage;
		private string _definitionText;
		private SecondaryWindowForm.EnabledActionsEnum _availableActions = SecondaryWindowForm.EnabledActionsEnum.Ok | SecondaryWindowForm.EnabledActionsEnum.Save;
		private ValidationLayoutEnum _validationLayout = ValidationLayoutEnum.OkCancel;
		private bool _useTouchScreenExtension;

		public string TitleText
		{
			get { return _titleText; }
			set { _titleText = value; OnPropertyChanged("TitleText"); }
		}

		public Icon TitleIcon
		{
			get { return _titleIcon; }
			set { _titleIcon = value; OnPropertyChanged("TitleIcon"); }
		}

		public Image DefinitionImage
		{
			get { return _definitionImage; }
			set { _definitionImage = value; OnPropertyChanged("DefinitionImage"); }
		}

		public string DefinitionText
		{
			get { return _definitionText; }
			set { _definitionText = value; OnPropertyChanged("DefinitionText"); }
		}

		public SecondaryWindowForm.EnabledActionsEnum AvailableActions
		{
			get { return _availableActions; }
			set { _availableActions = value; OnPropertyChanged("AvailableActions"); }
		}

		public ValidationLayoutEnum ValidationLayout
		{
			get { return _validationLayout; }
			set { _validationLayout = value; OnPropertyChanged("ValidationLayout"); }
		}

		public bool UseTouchScreenExtension
		{
			get { return _useTouchScreenExtension; }
			set { _useTouchScreenExtension = value; OnPropertyChanged("UseTouchScreenExtension"); }
		}
	}

	/// <summary>The buttons at the foot of a SecondaryWindowForm.</summary>
	public enum ValidationLayoutEnum
	{
		OkCancel,
		HelpOkCancel,
		OkApplyCancel,
		HelpOkApplyCancel,
		Cancel,
		HelpCancel,
		Close,
		HelpClose,
	}

	/// <summary>The same layouts, as the form's ValidationButtons property names them.</summary>
	public enum ValidationButtonsEnum
	{
		OkCancel = ValidationLayoutEnum.OkCancel,
		HelpOkCancel = ValidationLayoutEnum.HelpOkCancel,
		OkApplyCancel = ValidationLayoutEnum.OkApplyCancel,
		HelpOkApplyCancel = ValidationLayoutEnum.HelpOkApplyCancel,
		Cancel = ValidationLayoutEnum.Cancel,
		HelpCancel = ValidationLayoutEnum.HelpCancel,
		Close = ValidationLayoutEnum.Close,
		HelpClose = ValidationLayoutEnum.HelpClose,
	}
}
