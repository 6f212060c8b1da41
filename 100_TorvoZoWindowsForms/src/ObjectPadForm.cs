/*
 * Hosts an ObjectPadControl inside a secondary window and binds it to an IObjectPadManager,
 * copying the manager's accept-button text and type display into the window. Setting
 * ObjectPadManager pushes the manager into the control and refilters its grid. When the manager is
 * non-null it then updates the accept button and, if Manager is present, the title, icon, image
 * and definition text. Closing runs through Close(SaveOption), which turns the option into a
 * DialogResult; OnClosing reads that result to save or discard open property sheets, or to keep
 * the form open. FormObjectPad is an obsolete subclass that only forwards its constructors.
 */
using SD = TorvoZo;
using SDW = System.Windows.Forms;
using _Interfaces = TorvoZo.Windows.Forms;
using _Resources = TorvoZo.Resources;
using _prop = TorvoZo.Windows.Forms.Properties;

namespace TorvoZo.Windows.Forms
{
		public class ObjectPadForm : SecondaryWindowForm
		{
				private ObjectPadControl controlObjectPad;
				private System.ComponentModel.IContainer components;

				/// <summary>
				/// Default constructor
				/// </summary>
				public ObjectPadForm ()	:	this (null)
				{
				}

				/// <summary>
				/// InitializeComponent has to run before the manager is assigned, because the
				/// ObjectPadManager setter dereferences controlObjectPad, which is created there.
				/// </summary>
				public ObjectPadForm (IObjectPadManager objectPadManager)
				{
						this.InitializeComponent ();
						this.ObjectPadManager = objectPadManager;
				}
				public IObjectPadManager ObjectPadManager
				{
						// The form keeps no copy of the manager; both accessors go through the
						// control.
						get { return controlObjectPad.ObjectPadManager; }
						set
						{
								this.controlObjectPad.ObjectPadManager = value;
								// The grid is refiltered before the null check, so it also runs
								// when the manager is cleared.
								controlObjectPad.FilterGrid ();
								if (controlObjectPad.ObjectPadManager != null)
								{
										// When no AcceptButton is set, buttonOK is used; any
										// AcceptButton that is set must be a Button for the cast
										// to succeed.
										SDW.Button buttonAccept = (this.AcceptButton == null) ? buttonOK: (SDW.Button)AcceptButton;
										buttonAccept.AutoSize = true;

										// A null or empty AcceptButtonText leaves the button's
										// existing caption in place.
										if (! string.IsNullOrEmpty (controlObjectPad.ObjectPadManager.AcceptButtonText))
										{
												buttonAccept.Text = controlObjectPad.ObjectPadManager.AcceptButtonText;
										}
										if (Manager != null)
										{
												Manager.TitleText = controlObjectPad.ObjectPadManager.MyTypeDisplay.PluralText;
												Manager.TitleIcon = controlObjectPad.ObjectPadManager.MyTypeDisplay.Icon;
												Manager.DefinitionImage = controlObjectPad.ObjectPadManager.MyTypeDisplay.Image;
												Manager.DefinitionText = controlObjectPad.ObjectPadManager.MyTypeDisplay.GlossaryDefinition;
										}
								}
						}
				}
				public override SDW.UserControl UserControl
				{
						get	{	return this.controlObjectPad;	}
				}
				/// <summary>
				/// Clean up any resources being used.
				/// </summary>
				protected override void Dispose( bool disposing )
				{
						if( disposing && (components != null))
						{
								components.Dispose();
						}
						base.Dispose( disposing );
				}

				/// <summary>
				/// Required method for Designer support - do not modify
				/// the contents of this method with the code editor.
				/// </summary>
				private void InitializeComponent()
				{
						System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TorvoZo.Windows.Forms.ObjectPadForm));
						this.controlObjectPad = new TorvoZo.Windows.Forms.ObjectPadControl();
						((System.ComponentModel.ISupportInitialize)(this.pictureBoxObjectImage)).BeginInit();
						this.panelHeader.SuspendLayout();
						this.panelMain.SuspendLayout();
						this.panelUserControl.SuspendLayout();
						this.SuspendLayout();
						// 
						// panelUserControl
						// 
						this.panelUserControl.Controls.Add(this.controlObjectPad);
						resources.ApplyResources(this.panelUserControl, "panelUserControl");
						// 
						// controlObjectPad
						// 
						resources.ApplyResources(this.controlObjectPad, "controlObjectPad");
						this.controlObjectPad.Name = "controlObjectPad";
						this.controlObjectPad.ObjectPadManager = null;
						// 
						// formObjectPad
						// 
						resources.ApplyResources(this, "$this");
						this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
						this.Name = "ObjectPadForm";
						this.ShowUserControlHeader = false;
						((System.ComponentModel.ISupportInitialize)(this.pictureBoxObjectImage)).EndInit();
						this.panelHeader.ResumeLayout(false);
						this.panelHeader.PerformLayout();
						this.panelMain.ResumeLayout(false);
						this.panelUserControl.ResumeLayout(false);
						this.ResumeLayout(false);
						this.PerformLayout();
				}

				/// <summary>
				/// Maps WithSave to OK, WithoutSave to Cancel and WithQuestion to None, which makes
				/// OnClosing ask the user. Any other value leaves DialogResult unchanged. Because
				/// this method is declared with new, a call made through a base-type reference runs
				/// the base Close instead.
				/// </summary>
				public new void Close (SaveOption saveOption)
				{
						switch (saveOption)
						{
								case SaveOption.WithSave:
										DialogResult = System.Windows.Forms.DialogResult.OK;
										break;
								case SaveOption.WithoutSave:
										DialogResult = System.Windows.Forms.DialogResult.Cancel;
										break;
								case SaveOption.WithQuestion:
										DialogResult = System.Windows.Forms.DialogResult.None;
										break;
						}
						base.Close ();
				}

				protected override void OnClosing (System.ComponentModel.CancelEventArgs e)
				{
						// Base handlers run first, and a Cancel they set does not stop the save
						// check below.
						base.OnClosing (e);

						// Without pending changes in the control, nothing is asked and the close
						// goes ahead.
						if (controlObjectPad.SaveIsRequired)
						{
								// Zero stands for no answer, and it stays zero whenever
								// DialogResult is already OK or Cancel, so the prompt is skipped
								// in those cases.
								SDW.StandardMessageBoxButtons messageBoxButton = 0;
								if (DialogResult == System.Windows.Forms.DialogResult.None)
								{
										string title = (Manager != null) ? Manager.TitleText : _prop.Resources.ControlObjectPad_Inventory;
										messageBoxButton = StandardMessageBox.Show (this, 
												_Resources.Localization.GetText(_prop.Resources.FormObjectPad_SaveBeforeClose, "ObjectPadForm_SaveBeforeClose"),
												title, 
												SDW.MessageBoxButtons.YesNoCancel, SDW.MessageBoxIcon.Question, string.Empty);
								}
								// Example: Close(WithQuestion) sets None and the user is asked;
								// Yes saves the sheets, No discards them, and Cancel falls to
								// e.Cancel. Any DialogResult other than OK, Cancel or None also
								// cancels the close.
								if (DialogResult == SDW.DialogResult.OK || (DialogResult == System.Windows.Forms.DialogResult.None && messageBoxButton == SDW.StandardMessageBoxButtons.Yes))
								{
										controlObjectPad.ClosePropertySheets (SaveOption.WithSave);
								}
								else if (DialogResult == SDW.DialogResult.Cancel || (DialogResult == System.Windows.Forms.DialogResult.None && messageBoxButton == SDW.StandardMessageBoxButtons.No))
								{
										controlObjectPad.ClosePropertySheets (SaveOption.WithoutSave);
								}
								else
								{
										e.Cancel = true;
								}
						}
				}
		}
		[System.Obsolete ("From V02.02.00: Use ObjectPadForm instead")]
		public class FormObjectPad : ObjectPadForm
		{
				/// <summary>
				/// Default constructor
				/// </summary>
				public FormObjectPad () : base ()
				{
				}
				public FormObjectPad (IObjectPadManager pObjectPadManager) : base (pObjectPadManager)
				{
				}
		}
}
