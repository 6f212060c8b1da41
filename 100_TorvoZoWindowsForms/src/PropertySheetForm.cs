/*
 * Hosts a property-sheet control for one or more storable objects in a secondary window, tracks
 * whether those objects need saving, and offers preview and print of report documents from a
 * toolbar. Assigning the control through UserControl binds the objects, rebuilds the report
 * drop-down menus, picks the validation buttons and subscribes to the control's events. The event
 * handlers keep the Manager's title, definition and enabled OK/Apply actions in step with the
 * control. The save-required flag they maintain drives SaveStorableObjects, which OnClosing calls
 * to save, ask the user or re-retrieve the objects. Item navigation writes the form bounds and the
 * object id into static fields shared by all instances before raising ItemNavigation.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using TorvoZo.Resources;
using TorvoZo.Windows.Forms.GridControls;

namespace TorvoZo.Windows.Forms {
	using TorvoZo.Windows.Forms.Properties;

	/// <summary>
	/// Property-sheet window: the bound objects, the hosted PropertySheetControl and the report
	/// menus are linked through the UserControl setter, and every open preview window is owned by
	/// this form.
	/// </summary>
	public class PropertySheetForm : SecondaryWindowForm {
		#region Fields
		/// <summary>
		/// Backing store for BoundObjects. It stays null until a non-empty array is assigned,
		/// because null and empty arrays are ignored.
		/// </summary>
		IStorableObject[] boundObjects;
		private System.Windows.Forms.ImageList imageListToolBar;
		private System.Windows.Forms.ToolBar toolBar;
		private System.Windows.Forms.ToolBarButton toolBarButtonPreview;
		private System.Windows.Forms.ToolBarButton toolBarButtonPrint;
		private System.Windows.Forms.ContextMenu dropDownMenuPreviewReport;
		private System.Windows.Forms.MenuItem dropDownMenuItemPreviewReportSheet;
		private System.Windows.Forms.ContextMenu dropDownMenuPrintReport;
		private System.Windows.Forms.MenuItem dropDownMenuItemPrintReportSheet;
		private System.Windows.Forms.Panel panelToolBar;
		private System.ComponentModel.IContainer components;
		#endregion Fields

		/// <summary>
		/// Passes a null array, which the BoundObjects setter ignores, so BoundObjects stays null
		/// and the caption is empty.
		/// </summary>
		public PropertySheetForm()
			: this((IStorableObject[]) null) {
		}

		/// <summary>
		/// Localization runs at load time, after InitializeComponent has given the menu items and
		/// buttons their resource texts.
		/// </summary>
		protected override void OnLoad(EventArgs args) {
			base.OnLoad(args);
			Localize();
		}
		/// <summary>
		/// Each call passes the current designer text together with a resource key, and the result
		/// replaces the menu item text or button tooltip.
		/// </summary>
		private void Localize() {
			this.dropDownMenuItemPreviewReportSheet.Text = Localization.GetText(this.dropDownMenuItemPreviewReportSheet.Text, "PropertySheetForm_MenuItemPreviewReportSheet_Text");
			this.dropDownMenuItemPrintReportSheet.Text = Localization.GetText(this.dropDownMenuItemPrintReportSheet.Text, "PropertySheetForm_MenuItemPrintReportSheet_Text");
			this.toolBarButtonPreview.ToolTipText = Localization.GetText(this.toolBarButtonPreview.ToolTipText, "PropertySheetForm_ToolBarButtonPreview_ToolTip");
			this.toolBarButtonPrint.ToolTipText = Localization.GetText(this.toolBarButtonPrint.ToolTipText, "PropertySheetForm_ToolBarButtonPrint_ToolTip");
		}

		/// <summary>
		/// Wraps the single object in a one-element array. A null object gives an array holding one
		/// null entry, which UpdateGui shows with an empty caption.
		/// </summary>
		public PropertySheetForm(IStorableObject pObject)
			: this(new IStorableObject[] { pObject }) {
		}

		/// <summary>
		/// Preview windows opened from this form. ManageReportPreviewForm adds and removes entries,
		/// and Dispose closes any that are still listed.
		/// </summary>
		private readonly List<ReportPreviewForm> _openedReportPreviewForms = new List<ReportPreviewForm>();
		/// <summary>
		/// InitializeComponent must run first, because the BoundObjects setter touches the toolbar
		/// buttons.
		/// </summary>
		public PropertySheetForm(IStorableObject[] pObjects) {
			InitializeComponent();
			BoundObjects = pObjects;
		}

		[Obsolete("From V02.03.06: Use constructor PropertySheetForm(IStorableObject[]) instead.")]
		public PropertySheetForm(IStorableObject[] pObjects, ReportDocument pReport)
			: this(pObjects) {
			// Goes through the ReportSheet setter, so UpdateGui re-evaluates the preview and print
			// buttons with this report as a fallback source.
			this.ReportSheet = pReport;
		}

		[System.ComponentModel.Browsable(false)]
		public override UserControl UserControl {
			get {
				return base.UserControl;
			}
			// Handlers are detached from the old control before the swap, so a replaced control no
			// longer drives this form.
			set {
				AddRemoveEventHandlers(this.PropertySheetControl, true);
				// Any value that is not a PropertySheetControl is stored as null, so the form only
				// ever hosts a property sheet or nothing.
				if (!(value is PropertySheetControl)) {
					value = null;
				}
				base.UserControl = value;
				PropertySheetControl lPropertySheet = this.PropertySheetControl;
				if (lPropertySheet != null) {
					// Rebuilds the preview and print menus from the new control's additional
					// reports before binding, so UpdateGui sees the final menu state.
					InitializeAdditionalReports(lPropertySheet.AdditionalReports);
					lPropertySheet.BindTo(this.BoundObjects);
					// A read-only sheet gets Close, or HelpClose when the help file exists on
					// disk. An editable sheet switches to HelpOkApplyCancel only when the help
					// file exists, and otherwise keeps whatever ValidationButtons was set to
					// before.
					if (lPropertySheet.IsReadOnly) {
						this.ValidationButtons = ValidationButtonsEnum.Close;
						if (lPropertySheet.HelpFilePath != null && lPropertySheet.HelpFilePath != string.Empty && System.IO.File.Exists(lPropertySheet.HelpFilePath)) {
							this.ValidationButtons = ValidationButtonsEnum.HelpClose;
						}
					} else {
						if (lPropertySheet.HelpFilePath != null && lPropertySheet.HelpFilePath != string.Empty && System.IO.File.Exists(lPropertySheet.HelpFilePath)) {
							this.ValidationButtons = ValidationButtonsEnum.HelpOkApplyCancel;
						}
					}
					AddRemoveEventHandlers(lPropertySheet, false);
					// The handlers are called once by hand, so the Manager's OK/Apply actions and
					// title reflect the new control at once instead of waiting for the control to
					// raise its events.
					this.PropertySheetControl_MandatoryDataFilledChanged(this, EventArgs.Empty);
					this.PropertySheetControl_TypeDisplayChanged(this, EventArgs.Empty);
					this.PropertySheetControl_SaveNoLongerRequired(this, EventArgs.Empty);
					UpdateGui();
				}
			}
		}
		/// <summary>
		/// Gets and sets the value, how the PropertySheetControl shall be displayed by the PropertySheetForm.
		/// </summary>
		[System.ComponentModel.DefaultValue(null)]
		public PropertySheetControl PropertySheetControl {
			get {
				return this.UserControl as PropertySheetControl;
			}
			set {
				this.UserControl = value;
			}
		}
		/// <summary>
		/// Holds the last assigned value. The TypeDisplayChanged handler reads the control's own
		/// TypeDisplay, not this field.
		/// </summary>
		private TypeDisplay _typeDisplay;
		[System.ComponentModel.Browsable(false)]
		public TypeDisplay TypeDisplay {
			get { return this._typeDisplay; }
			// The value is pushed to the Manager's title icon, title text, definition image and
			// definition text only when a Manager exists.
			set {
				this._typeDisplay = value;
				if (this.Manager != null) {
					this.Manager.TitleIcon = this.TypeDisplay.Icon;
					this.Manager.TitleText = this.TypeDisplay.SingularText;
					this.Manager.DefinitionImage = this.TypeDisplay.Image;
					this.Manager.DefinitionText = this.TypeDisplay.GlossaryDefinition;
				}
			}
		}

		/// <summary>
		/// Gets or sets the values to be managed by the FormPropertySheet.
		/// </summary>
		public IStorableObject[] BoundObjects {
			get {
				return this.boundObjects;
			}
			// A null or empty array is ignored and the previous objects stay bound. Assigning new
			// objects clears the save-required flag and moves focus to the first property.
			set {
				if (value != null && value.Length > 0) {
					this.boundObjects = value;
					// Provisional enablement for zero or one object. UpdateGui below recomputes
					// both buttons and also requires a report source.
					this.toolBarButtonPreview.Enabled = this.BoundObjects.Length <= 1;
					this.toolBarButtonPrint.Enabled = this.BoundObjects.Length <= 1;

					if (this.PropertySheetControl != null) {
						this.PropertySheetControl.BindTo(this.BoundObjects);
					}
					this._saveIsRequired = false;
					this.UpdateGui();
					if (this.PropertySheetControl != null) {
						this.PropertySheetControl.SetFocusOnFirstProperty();
					}
				}
			}
		}

		public bool SaveIsRequired {
			get { return this._saveIsRequired; }
		}
		// Variable gets true, when new data for one of objects is submitted.
		// It means that one of objects required a save.
		private bool _saveIsRequired;

		[Obsolete("From V02.03.06: Implement 'AllowReportSheet' property and 'GetReportSheet()' method from PropertySheetControl property instead, because report is directly managed on PropertySheetControl.")]
		public ReportDocument ReportSheet {
			// The legacy report. PrintPropertySheet uses it only when the control does not allow a
			// report sheet.
			get { return this._report; }
			set {
				this._report = value;
				this.UpdateGui();
			}
		}
		private ReportDocument _report;

		public event EventHandler<FormOpenEventArgs> FormOpening;
		/// <summary>
		/// Standard raise pattern. Subscribers receive the preview form before it is shown.
		/// </summary>
		protected virtual void OnRaiseFormOpening(FormOpenEventArgs e) {
			if (FormOpening != null) {
				FormOpening(this, e);
			}
		}

		/// <summary>
		/// The order matters: handlers are detached first, so clearing the control and the report
		/// cannot fire handlers on a half-disposed form.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (disposing) {
				this.AddRemoveEventHandlers(this.PropertySheetControl, true);
				this.InitializeAdditionalReports(null);
				// Iterates over a copy, because ManageReportPreviewForm removes each form from the
				// list, and changing a List during foreach throws.
				foreach (ReportPreviewForm lReport in this._openedReportPreviewForms.ToArray()) {
					this.ManageReportPreviewForm(true, lReport);
				}
				ObjectPadControl.ManageFormFocus(true, null, null);
				// Goes through the UserControl setter, which detaches handlers again and leaves
				// the form without a control.
				this.PropertySheetControl = null;
				this.ReportSheet = null;
				if (this.components != null) {
					this.components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		
		#region Windows Form Designer generated code
		/// <summary>
		/// Creates the toolbar with the preview and print buttons, and the two drop-down menus that
		/// each start with only their report-sheet item. It applies layout from resources and wires
		/// the toolbar click and form Paint handlers.
		/// </summary>
		private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			global::System.ComponentModel.ComponentResourceManager lRes = new global::System.ComponentModel.ComponentResourceManager(typeof(PropertySheetForm));
			this.imageListToolBar = new global::System.Windows.Forms.ImageList(this.components);
			this.toolBar = new global::System.Windows.Forms.ToolBar();
			this.toolBarButtonPreview = new global::System.Windows.Forms.ToolBarButton();
			this.toolBarButtonPrint = new global::System.Windows.Forms.ToolBarButton();
			this.dropDownMenuPreviewReport = new global::System.Windows.Forms.ContextMenu();
			this.dropDownMenuItemPreviewReportSheet = new global::System.Windows.Forms.MenuItem();
			this.dropDownMenuPrintReport = new global::System.Windows.Forms.ContextMenu();
			this.dropDownMenuItemPrintReportSheet = new global::System.Windows.Forms.MenuItem();
			this.panelToolBar = new global::System.Windows.Forms.Panel();
			((global::System.ComponentModel.ISupportInitialize)(this.pictureBoxObjectImage)).BeginInit();
			this.panelHeader.SuspendLayout();
			this.panelMain.SuspendLayout();
			this.panelToolBar.SuspendLayout();
			this.SuspendLayout();
			// 
			// labelGlossaryDefinition
			// 
			lRes.ApplyResources(this.labelGlossaryDefinition, "labelGlossaryDefinition");
			// 
			// pictureBoxObjectImage
			// 
			lRes.ApplyResources(this.pictureBoxObjectImage, "pictureBoxObjectImage");
			// 
			// panelHeader
			// 
			lRes.ApplyResources(this.panelHeader, "panelHeader");
			// 
			// panelMain
			// 
			lRes.ApplyResources(this.panelMain, "panelMain");
			// 
			// panelUserControl
			// 
			lRes.ApplyResources(this.panelUserControl, "panelUserControl");
			// 
			// imageListToolBar
			// 
			this.imageListToolBar.ImageStream = ((global::System.Windows.Forms.ImageListStreamer)(lRes.GetObject("imageListToolBar.ImageStream")));
			this.imageListToolBar.TransparentColor = global::System.Drawing.Color.Transparent;
			this.imageListToolBar.Images.SetKeyName(0, "");
			this.imageListToolBar.Images.SetKeyName(1, "");
			this.imageListToolBar.Images.SetKeyName(2, "");
			this.imageListToolBar.Images.SetKeyName(3, "");
			this.imageListToolBar.Images.SetKeyName(4, "");
			this.imageListToolBar.Images.SetKeyName(5, "");
			this.imageListToolBar.Images.SetKeyName(6, "");
			this.imageListToolBar.Images.SetKeyName(7, "");
			this.imageListToolBar.Images.SetKeyName(8, "");
			// 
			// toolBar
			// 
			lRes.ApplyResources(this.toolBar, "toolBar");
			this.toolBar.Buttons.AddRange(new global::System.Windows.Forms.ToolBarButton[] {
            this.toolBarButtonPreview,
            this.toolBarButtonPrint});
			this.toolBar.Divider = false;
			this.toolBar.ImageList = this.imageListToolBar;
			this.toolBar.Name = "toolBar";
			this.toolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.toolBar_ButtonClick);
			// 
			// toolBarButtonPreview
			// 
			lRes.ApplyResources(this.toolBarButtonPreview, "toolBarButtonPreview");
			this.toolBarButtonPreview.Name = "toolBarButtonPreview";
			// 
			// toolBarButtonPrint
			// 
			lRes.ApplyResources(this.toolBarButtonPrint, "toolBarButtonPrint");
			this.toolBarButtonPrint.Name = "toolBarButtonPrint";
			// 
			// dropDownMenuPreviewReport
			// 
			this.dropDownMenuPreviewReport.MenuItems.AddRange(new global::System.Windows.Forms.MenuItem[] {
            this.dropDownMenuItemPreviewReportSheet});
			// 
			// dropDownMenuItemPreviewReportSheet
			// 
			this.dropDownMenuItemPreviewReportSheet.Checked = true;
			this.dropDownMenuItemPreviewReportSheet.DefaultItem = true;
			this.dropDownMenuItemPreviewReportSheet.Index = 0;
			this.dropDownMenuItemPreviewReportSheet.RadioCheck = true;
			lRes.ApplyResources(this.dropDownMenuItemPreviewReportSheet, "dropDownMenuItemPreviewReportSheet");
			// 
			// dropDownMenuPrintReport
			// 
			this.dropDownMenuPrintReport.MenuItems.AddRange(new global::System.Windows.Forms.MenuItem[] {
            this.dropDownMenuItemPrintReportSheet});
			// 
			// dropDownMenuItemPrintReportSheet
			// 
			this.dropDownMenuItemPrintReportSheet.Checked = true;
			this.dropDownMenuItemPrintReportSheet.DefaultItem = true;
			this.dropDownMenuItemPrintReportSheet.Index = 0;
			this.dropDownMenuItemPrintReportSheet.RadioCheck = true;
			lRes.ApplyResources(this.dropDownMenuItemPrintReportSheet, "dropDownMenuItemPrintReportSheet");
			// 
			// panelToolBar
			// 
			this.panelToolBar.BackColor = global::System.Drawing.SystemColors.Control;
			this.panelToolBar.Controls.Add(this.toolBar);
			lRes.ApplyResources(this.panelToolBar, "panelToolBar");
			this.panelToolBar.Name = "panelToolBar";
			// 
			// $this
			// 
			lRes.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.Controls.Add(this.panelToolBar);
			this.Name = "PropertySheetForm";
			this.ShowUserControlHeader = false;
			this.Paint += new global::System.Windows.Forms.PaintEventHandler(this.FormPropertySheet_Paint);
			this.Controls.SetChildIndex(this.panelToolBar, 0);
			this.Controls.SetChildIndex(this.panelMain, 0);
			this.Controls.SetChildIndex(this.pictureBoxObjectImage, 0);
			this.Controls.SetChildIndex(this.labelGlossaryDefinition, 0);
			((global::System.ComponentModel.ISupportInitialize)(this.pictureBoxObjectImage)).EndInit();
			this.panelHeader.ResumeLayout(false);
			this.panelHeader.PerformLayout();
			this.panelMain.ResumeLayout(false);
			this.panelToolBar.ResumeLayout(false);
			this.panelToolBar.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion Windows Form Designer generated code

		/// <summary>
		/// Central place for subscribing or unsubscribing all six control events, so add and remove
		/// always cover the same set. A null control is a no-op.
		/// </summary>
		private void AddRemoveEventHandlers(PropertySheetControl propertySheet, bool remove) {
			if (propertySheet == null) {
				return;
			}
			if (remove) {
				// Remove event handling.
				propertySheet.SaveRequired						-= new EventHandler(this.PropertySheetControl_SaveRequired);
				propertySheet.SaveNoLongerRequired				-= new EventHandler(this.PropertySheetControl_SaveNoLongerRequired);
				propertySheet.MandatoryDataFilledChanged		-= new EventHandler(this.PropertySheetControl_MandatoryDataFilledChanged);
				propertySheet.TypeDisplayChanged				-= new EventHandler(this.PropertySheetControl_TypeDisplayChanged);
				propertySheet.ParentChanged						-= new EventHandler(this.PropertySheetControl_ParentChanged);
				propertySheet.ItemNavigation					-= new EventHandler(this.PropertySheetControl_ItemNavigation);
			} else {
				// Add event handling.
				propertySheet.SaveRequired						+= new EventHandler(this.PropertySheetControl_SaveRequired);
				propertySheet.SaveNoLongerRequired				+= new EventHandler(this.PropertySheetControl_SaveNoLongerRequired);
				propertySheet.MandatoryDataFilledChanged		+= new EventHandler(this.PropertySheetControl_MandatoryDataFilledChanged);
				propertySheet.TypeDisplayChanged				+= new EventHandler(this.PropertySheetControl_TypeDisplayChanged);
				propertySheet.ParentChanged						+= new EventHandler(this.PropertySheetControl_ParentChanged);
				propertySheet.ItemNavigation					+= new EventHandler(this.PropertySheetControl_ItemNavigation);
			}
		}

		/// <summary>
		/// Preview and print are enabled only for exactly one bound object that has at least one
		/// report source: the control's report sheet, at least one additional report, or the legacy
		/// ReportSheet.
		/// </summary>
		private void UpdateGui() {
			if (this.BoundObjects != null && this.BoundObjects.Length == 1 && ((this.PropertySheetControl != null && this.PropertySheetControl.AllowReportSheet) || (this.PropertySheetControl != null && this.PropertySheetControl.AdditionalReports != null && this.PropertySheetControl.AdditionalReports.Count > 0) || this.ReportSheet != null)) {
				this.toolBarButtonPreview.Enabled = true;
				this.toolBarButtonPrint.Enabled = true;
			} else {
				this.toolBarButtonPreview.Enabled = false;
				this.toolBarButtonPrint.Enabled = false;
			}

			String lCaption = string.Empty;
			if (this.BoundObjects != null && this.BoundObjects.Length == 1) {
				String lDescription = string.Empty;
				if (this.BoundObjects[0] != null) {
					lDescription = this.BoundObjects[0].ToString();
					// The default object.ToString returns the type's full name. In that case, or
					// when the text is empty, the object's UniqueId is shown instead.
					if (string.IsNullOrEmpty(lDescription) || BoundObjects[0].GetType().FullName.CompareTo(lDescription) == 0) {
						lDescription = this.BoundObjects[0].UniqueId.ToString();
					}
				}
				lCaption = lDescription;
			} else {
				if (this.BoundObjects != null && this.BoundObjects.Length > 0) {
					// For several objects the caption is the count plus the Manager's title, e.g.
					// three objects with TitleText "Customer" give "3 Customer".
					lCaption = this.BoundObjects.Length.ToString() + " " + (this.Manager != null ? this.Manager.TitleText : string.Empty);
				} else {
					lCaption = string.Empty;
				}
			}
			// A read-only sheet appends the localized read-only text, preceded by a space only
			// when the caption is not empty.
			if (this.PropertySheetControl != null && this.PropertySheetControl.IsReadOnly) {
				if (!string.IsNullOrEmpty(lCaption)) {
					lCaption += " ";
				}
				lCaption += TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_ReadOnly, "PropertySheetForm_ReadOnly");
			}
			this.Text = lCaption;
		}
		/// <summary>
		/// Returns the user's answer as a DialogResult. The result is None whenever no question was
		/// asked, for example with WithSave or WithoutSave, or when nothing needs saving.
		/// </summary>
		public DialogResult SaveStorableObjects(SaveOption option) {
			StandardMessageBoxButtons lSaveOption = 0;
			// Focus is moved from the property editors to the toolbar before the save-required
			// flag is read.
			this.toolBar.Focus();
			if (this.BoundObjects != null && this.BoundObjects.Length > 0) {
				if (this._saveIsRequired && option == SaveOption.WithQuestion) {
					// The question names the first object. For more than one object it is replaced
					// by the generic save-all text.
					String lQuestion = string.Format(TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Save, "PropertySheetForm_Save"), this.BoundObjects[0]);
					if (this.BoundObjects.Length > 1) {
						lQuestion = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_SaveAll, "PropertySheetForm_SaveAll");
					}
					String lCaption = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Inventory, "PropertySheetForm_Inventory");
					if (this.Manager != null && this.Manager.TitleText != null) {
						lCaption = this.Manager.TitleText;
					}
					lSaveOption = StandardMessageBox.Show(this, lQuestion, lCaption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, string.Empty);
				}

				// Saving goes through OnApplyButtonClick, so it also clears the save-required flag
				// and refreshes the caption.
				if (this._saveIsRequired && (option == SaveOption.WithSave || (option == SaveOption.WithQuestion && lSaveOption == StandardMessageBoxButtons.Yes))) {
					this.OnApplyButtonClick(EventArgs.Empty);
				} else {
					// Discarding covers both WithoutSave and a No answer. Each bound object is
					// re-read through Retrieve, and the flag itself is left as it was.
					if (this._saveIsRequired && (option == SaveOption.WithoutSave || (option == SaveOption.WithQuestion && lSaveOption == StandardMessageBoxButtons.No))) {
						// Revoke request to change object (required for Cancel of submask)
						foreach (IStorableObject lObject in this.BoundObjects) {
							lObject.Retrieve();
						}
					}
				} 
			}
			switch (lSaveOption) {
				case StandardMessageBoxButtons.Yes:
					return DialogResult.Yes;
				case StandardMessageBoxButtons.No:
					return DialogResult.No;
				case StandardMessageBoxButtons.Cancel:
					return DialogResult.Cancel;
				default:
					return DialogResult.None;
			}
		}

		/// <summary>
		/// When the control reports that state must be restored, the first property gets focus only
		/// if RestoreState returns true. Otherwise focus is always set.
		/// </summary>
		protected override void OnShown(EventArgs e) {
			base.OnShown(e);
			ObjectPadControl.ManageFormFocus(true, null, null);
			if (this.PropertySheetControl != null) {
				if (PropertySheetControl.RestoreStateNeeded ? PropertySheetControl.RestoreState() : true) {
					this.PropertySheetControl.SetFocusOnFirstProperty();
				}
			}
		}
		/// <summary>
		/// Layouts that have an OK button save on OK and ask otherwise, and a Cancel answer keeps
		/// the form open. All other layouts force DialogResult.Cancel and discard pending changes.
		/// </summary>
		protected override void OnClosing(System.ComponentModel.CancelEventArgs e) {
			base.OnClosing(e);
			if (this.Manager != null && (this.Manager.ValidationLayout == ValidationLayoutEnum.OkApplyCancel ||
					this.Manager.ValidationLayout == ValidationLayoutEnum.HelpOkApplyCancel  || 
					this.Manager.ValidationLayout == ValidationLayoutEnum.OkCancel ||
					this.Manager.ValidationLayout == ValidationLayoutEnum.HelpOkCancel)) {
				SaveOption lOption = SaveOption.WithQuestion;
				if (this.DialogResult == DialogResult.OK) {
					lOption = SaveOption.WithSave;
				}
				// Only the question path can cancel closing, because WithSave never shows a
				// message box and so never returns Cancel.
				if (this.SaveStorableObjects(lOption) == DialogResult.Cancel && lOption == SaveOption.WithQuestion) {
					e.Cancel = true;
					return;
				}
			} else {
				base.DialogResult = DialogResult.Cancel;
				this.SaveStorableObjects(SaveOption.WithoutSave);
			}
		}
	
		/// <summary>
		/// Starts a process with the help file path as its file name, so the file opens in whatever
		/// program is associated with it. Disposing the Process object does not close that program.
		/// </summary>
		protected override void OnHelpButtonClick(EventArgs e) {
			using (System.Diagnostics.Process lProcess = new System.Diagnostics.Process()) {
				lProcess.StartInfo.FileName = PropertySheetControl.HelpFilePath;
				lProcess.StartInfo.CreateNoWindow = true;
				lProcess.Start();
			}
			base.OnHelpButtonClick(e);
		}
		/// <summary>
		/// Saves through the control, then runs the save-no-longer-required handler, which clears
		/// the flag and removes the Apply action.
		/// </summary>
		protected override void OnApplyButtonClick(EventArgs e) {
			PropertySheetControl.SaveBoundObjects();
			this.PropertySheetControl_SaveNoLongerRequired(this, e);
			this.UpdateGui();
			base.OnApplyButtonClick(e);
		}

		/// <summary>
		/// Apply is enabled only while the Manager also allows Save, because the flag was just set
		/// to true.
		/// </summary>
		private void PropertySheetControl_SaveRequired(object sender, EventArgs e) {
			this._saveIsRequired = true;
			if (this.Manager != null) {
				if ((this.Manager.AvailableActions & SecondaryWindowForm.EnabledActionsEnum.Save) != 0 && this.SaveIsRequired) {
					this.Manager.AvailableActions |= SecondaryWindowForm.EnabledActionsEnum.Apply;
				} else {
					this.Manager.AvailableActions &= ~SecondaryWindowForm.EnabledActionsEnum.Apply;
				}
			}
		}
		/// <summary>
		/// Since the flag is set to false first, the condition below is always false and Apply is
		/// always removed.
		/// </summary>
		private void PropertySheetControl_SaveNoLongerRequired(object sender, EventArgs e) {
			this._saveIsRequired = false;
			if (this.Manager != null) {
				if ((this.Manager.AvailableActions & SecondaryWindowForm.EnabledActionsEnum.Save) != 0 && this.SaveIsRequired) {
					this.Manager.AvailableActions |= SecondaryWindowForm.EnabledActionsEnum.Apply;
				} else {
					this.Manager.AvailableActions &= ~SecondaryWindowForm.EnabledActionsEnum.Apply;
				}
			}
		}

		/// <summary>
		/// The first checked item in the button's drop-down decides what runs. With no drop-down
		/// items, or a checked report-sheet item, the report sheet is previewed or printed.
		/// </summary>
		private void toolBar_ButtonClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e) {
			if (e.Button == this.toolBarButtonPreview || e.Button == this.toolBarButtonPrint) {
				System.Windows.Forms.MenuItem lCheckedMenuItem = null;
				if (e.Button.DropDownMenu != null) {
					foreach (System.Windows.Forms.MenuItem loMenuitem in e.Button.DropDownMenu.MenuItems) {
						if (loMenuitem.Checked) {
							lCheckedMenuItem = loMenuitem;
							break;
						}
					}
				}
				// Going through DropDownMenu_Click also re-checks the item and refreshes the
				// button tooltip.
				if (lCheckedMenuItem != null && lCheckedMenuItem.Tag != null) {
					// If Additional Report is checked, then open this report.
					this.DropDownMenu_Click(lCheckedMenuItem, EventArgs.Empty);
				} else {
					// Otherwise print or preview Report Sheet.
					if (e.Button == this.toolBarButtonPreview) {
						this.PrintPropertySheet(true);
					} else {
						if (e.Button == this.toolBarButtonPrint) {
							this.PrintPropertySheet(false);
						}
					}
				}
			}
		}

		/// <summary>
		/// Used both as the Click handler for additional-report items and by the toolbar. Preview
		/// is assumed unless the item belongs to the print menu.
		/// </summary>
		private void DropDownMenu_Click(object sender, EventArgs e) {
			if (sender is System.Windows.Forms.MenuItem) {
				System.Windows.Forms.MenuItem lItem = (System.Windows.Forms.MenuItem)sender;
				bool lIsPreview = true;
				this.CheckMenuItem(lItem);
				if (this.dropDownMenuPreviewReport.MenuItems.Contains(lItem)) {
					// As menu dropDownMenuPreviewReport is connected with button toolBarButtonPreview, set tooltip.
					this.toolBarButtonPreview.ToolTipText = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Preview, "PropertySheetForm_Preview") + ' ' + lItem.Text;
				} else {
					if (this.dropDownMenuPrintReport.MenuItems.Contains(lItem)) {
						// As menu dropDownMenuPrintReport is connected with button toolBarButtonPrint, set tooltip.
						this.toolBarButtonPrint.ToolTipText = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Print, "PropertySheetForm_Print") + ' ' + lItem.Text;
						lIsPreview = false;
					}
				}

				// The Tag holds the OneToOneRelationStruct set in InitializeAdditionalReports, and
				// only the report-sheet items have no Tag.
				if (lItem.Tag == null) {
					// No additional report saved, so print or preview Report Sheet.
					this.PrintPropertySheet(lIsPreview);
				} else {
					// Additional report saved.
					this.PrintAdditionalReport(lIsPreview, (OneToOneRelationStruct)lItem.Tag);
				}
			}
		}
		/// <summary>
		/// Check the menu item in the given context menu.
		/// </summary>
		/// <param name="menuItem">Menu Item that has to be checked.</param>
		private void CheckMenuItem(System.Windows.Forms.MenuItem menuItem) {
			// Radio behaviour within one parent menu: every sibling is unchecked, then the chosen
			// item is checked, so exactly one item per menu stays checked.
			foreach (System.Windows.Forms.MenuItem lItem in menuItem.Parent.MenuItems) {
				// Uncheck all items.
				lItem.Checked = false;
			}
			// Check wanted item.
			menuItem.Checked = true;
		}
		
		/// <summary>
		/// The control's report sheet takes precedence over the legacy ReportSheet. When neither
		/// yields a report nothing happens, apart from the wait cursor being shown and restored.
		/// </summary>
		private void PrintPropertySheet(bool withPreview) {
			System.Windows.Forms.Cursor lOldCursor = this.Cursor;
			this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
			ReportDocument lReport = null;
			if (this.PropertySheetControl != null && this.PropertySheetControl.AllowReportSheet) {
				lReport = this.PropertySheetControl.GetReportSheet();
			} else {
				if (this.ReportSheet != null) {
					lReport = this.ReportSheet;
				}
			}
			if (lReport != null) {
				if (withPreview) {
					ReportPreviewForm lReportPreview = new ReportPreviewForm(lReport);
					// Registered before showing, so closing the preview or disposing this form
					// disposes it.
					this.ManageReportPreviewForm(false, lReportPreview);
					lReportPreview.WindowState = System.Windows.Forms.FormWindowState.Maximized;
					lReportPreview.Icon = this.Manager != null ? this.Manager.TitleIcon : null;
					// Build Report Title.
					String lTitle = string.Empty;
					if (this.Manager != null && !string.IsNullOrEmpty(this.Manager.TitleText)) {
						// The title is "<TitleText> - <localized report-sheet text>", or only the
						// report-sheet text when there is no Manager title.
						lTitle = this.Manager.TitleText + " - ";
					}
					lTitle += TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_ReportSheet, "PropertySheetForm_ReportSheet");
					lReportPreview.Text = lTitle;
					this.OnRaiseFormOpening(new FormOpenEventArgs(lReportPreview));
					lReportPreview.Show();
				} else {
					// Prints straight to the printer with one copy, not collated.
					lReport.PrintToPrinter(1, false, 0, 0);
				}
			}
			this.Cursor = lOldCursor;
		}
		/// <summary>
		/// Every preview closed by the user is disposed and removed from the tracking list.
		/// </summary>
		private void FormReportPreview_FormClosed(object sender, FormClosedEventArgs e) {
			if (sender is ReportPreviewForm) {
				ReportPreviewForm lForm = (ReportPreviewForm)sender;
				this.ManageReportPreviewForm(true, lForm);
			}
		}
		/// <summary>
		/// With dispose false the form is tracked and its FormClosed event hooked. With dispose
		/// true the hook is removed first, so disposing does not re-enter this method, and then the
		/// form is hidden, disposed and untracked.
		/// </summary>
		private void ManageReportPreviewForm(bool dispose, ReportPreviewForm form) {
			if (form == null) {
				return;
			}
			if (dispose) {
				form.FormClosed -= new FormClosedEventHandler(FormReportPreview_FormClosed);
				form.Hide();
				form.Dispose();
				if (this._openedReportPreviewForms.Contains(form)) {
					this._openedReportPreviewForms.Remove(form);
				}
			} else {
				form.FormClosed += new FormClosedEventHandler(FormReportPreview_FormClosed);
				this._openedReportPreviewForms.Add(form);
			}
		}

		/// <summary>
		/// Fetches the report for the relation from the control. A null report is neither previewed
		/// nor printed.
		/// </summary>
		private void PrintAdditionalReport(bool withPreview, OneToOneRelationStruct report) {
			System.Windows.Forms.Cursor lOldCursor = this.Cursor;
			this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
			ReportDocument lReport = this.PropertySheetControl.GetAdditionalReport(report);
			if (withPreview && lReport != null) {
				ReportPreviewForm lReportPreview = new ReportPreviewForm(lReport);
				this.ManageReportPreviewForm(false, lReportPreview);
				lReportPreview.WindowState = System.Windows.Forms.FormWindowState.Maximized;
				lReportPreview.Icon = this.Manager != null ? this.Manager.TitleIcon : null;
				// Build Report Title.
				String lTitle = string.Empty;
				if (this.Manager != null && !string.IsNullOrEmpty(this.Manager.TitleText)) {
					lTitle = this.Manager.TitleText;
				}
				// The Manager title and the report's own title are joined with " - " only when
				// both are non-empty, e.g. "Order" and "Invoice" give "Order - Invoice", and
				// "Invoice" alone gives "Invoice".
				if (lReport.SummaryInfo.ReportTitle != null && lReport.SummaryInfo.ReportTitle != string.Empty) {
					if (lTitle != string.Empty) {
						lTitle += " - ";
					}
					lTitle += lReport.SummaryInfo.ReportTitle;
				}
				lReportPreview.Text = lTitle;
				this.OnRaiseFormOpening(new FormOpenEventArgs(lReportPreview));
				lReportPreview.Show();
			} else {
				if (lReport != null) {
					lReport.PrintToPrinter(1, false, 0, 0);
				}
			}
			this.Cursor = lOldCursor;
		}

		/// <summary>
		/// Resets both menus to their report-sheet item, then appends one preview item and one
		/// print item for each relation. Called with null from Dispose, it only clears.
		/// </summary>
		private void InitializeAdditionalReports(List<OneToOneRelationStruct> pAdditionalReports) {
			// PreviewReport - Remove all additional reports.
			if (this.dropDownMenuPreviewReport.MenuItems.Count > 0) {
				// Items are copied to an array first, because removing from the collection while
				// enumerating it would break the loop.
				System.Windows.Forms.MenuItem[] lArray = new System.Windows.Forms.MenuItem[this.dropDownMenuPreviewReport.MenuItems.Count];
				this.dropDownMenuPreviewReport.MenuItems.CopyTo(lArray, 0);

				foreach (System.Windows.Forms.MenuItem lItem in lArray) {
					if (lItem != this.dropDownMenuItemPreviewReportSheet) {
						this.dropDownMenuPreviewReport.MenuItems.Remove(lItem);
						lItem.Click -= new EventHandler(DropDownMenu_Click);
						lItem.Dispose();
					}
				}
			}
			// PrintReport - Remove all additional reports.
			if (this.dropDownMenuPrintReport.MenuItems.Count > 0) {
				System.Windows.Forms.MenuItem[] lArray = new System.Windows.Forms.MenuItem[this.dropDownMenuPrintReport.MenuItems.Count];
				this.dropDownMenuPrintReport.MenuItems.CopyTo(lArray, 0);

				foreach (System.Windows.Forms.MenuItem lItem in lArray) {
					if (lItem != this.dropDownMenuItemPrintReportSheet) {
						this.dropDownMenuPrintReport.MenuItems.Remove(lItem);
						lItem.Click -= new EventHandler(DropDownMenu_Click);
						lItem.Dispose();
					}
				}
			}

			{
				// The report-sheet items are checked and made default only when the control allows
				// a report sheet. Otherwise the first additional report takes the check.
				bool lAtLeastOneChecked = this.PropertySheetControl != null && this.PropertySheetControl.AllowReportSheet;
				// Add MenuItem for PropertySheetForm, if not existing yet.
				if (!this.dropDownMenuPreviewReport.MenuItems.Contains(this.dropDownMenuItemPreviewReportSheet)) {
					this.dropDownMenuItemPreviewReportSheet.Checked = lAtLeastOneChecked;
					this.dropDownMenuItemPreviewReportSheet.Enabled = lAtLeastOneChecked;
					this.dropDownMenuItemPreviewReportSheet.Text = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_ReportSheet, "PropertySheetForm_ReportSheet");
					this.dropDownMenuItemPreviewReportSheet.DefaultItem = lAtLeastOneChecked;
					this.dropDownMenuPreviewReport.MenuItems.Add(this.dropDownMenuItemPreviewReportSheet);
				}
				// Applied again outside the block above, because the items are normally already in
				// the menu and would otherwise keep their previous state.
				this.dropDownMenuItemPreviewReportSheet.Checked = lAtLeastOneChecked;
				this.dropDownMenuItemPreviewReportSheet.DefaultItem = lAtLeastOneChecked;
				if (lAtLeastOneChecked) {
					this.toolBarButtonPreview.ToolTipText = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Preview, "PropertySheetForm_Preview") + ' ' + TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_ReportSheet, "PropertySheetForm_ReportSheet");
				}
				// Add MenuItem for PropertySheetForm, if not existing yet.
				if (!this.dropDownMenuPrintReport.MenuItems.Contains(this.dropDownMenuItemPrintReportSheet)) {
					this.dropDownMenuItemPrintReportSheet.Checked = lAtLeastOneChecked;
					this.dropDownMenuItemPrintReportSheet.Enabled = lAtLeastOneChecked;
					this.dropDownMenuItemPrintReportSheet.Text = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_ReportSheet, "PropertySheetForm_ReportSheet");
					this.dropDownMenuItemPrintReportSheet.DefaultItem = lAtLeastOneChecked;
					this.dropDownMenuPrintReport.MenuItems.Add(this.dropDownMenuItemPrintReportSheet);
				}
				this.dropDownMenuItemPrintReportSheet.Checked = lAtLeastOneChecked;
				this.dropDownMenuItemPrintReportSheet.DefaultItem = lAtLeastOneChecked;
				if (lAtLeastOneChecked) {
					this.toolBarButtonPrint.ToolTipText = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Print, "PropertySheetForm_Print") + ' ' + TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_ReportSheet, "PropertySheetForm_ReportSheet");
				}

				// Add all possible MenuItems for additional reports.
				if (pAdditionalReports != null && pAdditionalReports.Count > 0) {
					foreach (OneToOneRelationStruct lRelation in pAdditionalReports) {
						System.Windows.Forms.MenuItem lPreviewMitem = new System.Windows.Forms.MenuItem(lRelation.DisplayedName);
						lPreviewMitem.RadioCheck = true;
						lPreviewMitem.Tag = lRelation;
						lPreviewMitem.Click += new EventHandler(DropDownMenu_Click);
						this.dropDownMenuPreviewReport.MenuItems.Add(lPreviewMitem);
						System.Windows.Forms.MenuItem lPrintMitem = new System.Windows.Forms.MenuItem(lRelation.DisplayedName);
						lPrintMitem.RadioCheck = true;
						lPrintMitem.Tag = lRelation;
						lPrintMitem.Click += new EventHandler(DropDownMenu_Click);
						this.dropDownMenuPrintReport.MenuItems.Add(lPrintMitem);
						// Only the first relation is checked when no report sheet is allowed,
						// which keeps one checked item per menu for toolBar_ButtonClick to find.
						if (!lAtLeastOneChecked) {
							lAtLeastOneChecked = true;
							lPreviewMitem.DefaultItem = true;
							lPreviewMitem.Checked = true;
							this.toolBarButtonPreview.ToolTipText = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Preview, "PropertySheetForm_Preview") + ' ' + lPreviewMitem.Text;
							lPrintMitem.DefaultItem = true;
							lPrintMitem.Checked = true;
							this.toolBarButtonPrint.ToolTipText = TorvoZo.Resources.Localization.GetText(Resources.FormPropertySheet_Print, "PropertySheetForm_Print") + ' ' + lPreviewMitem.Text;
						}
					}
				}
				// This block initializes dropdown for preview button.
				if (this.dropDownMenuPreviewReport.MenuItems == null || this.dropDownMenuPreviewReport.MenuItems.Count == 1) {
					// An empty menu stands for none: Mono's ToolBarButton refuses a null DropDownMenu.
					this.toolBarButtonPreview.DropDownMenu = new ContextMenu();
					// With only the report-sheet item left, the button becomes a plain push
					// button, and a click then takes the report-sheet path.
					this.toolBarButtonPreview.Style = System.Windows.Forms.ToolBarButtonStyle.PushButton;
				} else {
					// With additional reports present, the button becomes a drop-down so the user
					// can pick which report it runs.
					this.toolBarButtonPreview.DropDownMenu = this.dropDownMenuPreviewReport;
					this.toolBarButtonPreview.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton;
				}
				// This block initializes dropdown for print button.
				if (this.dropDownMenuPrintReport.MenuItems == null || this.dropDownMenuPrintReport.MenuItems.Count == 1) {
					// Same rule for print: one item gives a push button with an empty menu, more
					// items give a drop-down.
					this.toolBarButtonPrint.DropDownMenu = new ContextMenu();
					this.toolBarButtonPrint.Style = System.Windows.Forms.ToolBarButtonStyle.PushButton;
				} else {
					this.toolBarButtonPrint.DropDownMenu = this.dropDownMenuPrintReport;
					this.toolBarButtonPrint.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton;
				}
				// Recomputes the button enablement, which now depends on whether additional
				// reports exist.
				this.UpdateGui();
			}
		}

		/// <summary>
		/// OK is enabled exactly while the control reports mandatory data filled. Apply needs both
		/// the Manager's Save action and a pending save.
		/// </summary>
		private void PropertySheetControl_MandatoryDataFilledChanged(object sender, EventArgs e) {
			if (Manager != null) {
				if (this.PropertySheetControl.MandatoryDataFilled) {
					Manager.AvailableActions |= SecondaryWindowForm.EnabledActionsEnum.Ok;
				} else {
					Manager.AvailableActions &= ~SecondaryWindowForm.EnabledActionsEnum.Ok;
				}
				if ((Manager.AvailableActions & SecondaryWindowForm.EnabledActionsEnum.Save) != 0 && SaveIsRequired) {
					Manager.AvailableActions |= SecondaryWindowForm.EnabledActionsEnum.Apply;
				} else {
					Manager.AvailableActions &= ~SecondaryWindowForm.EnabledActionsEnum.Apply;
				}
			}
		}

		/// <summary>
		/// Copies the control's TypeDisplay into the Manager. With no control, all four values are
		/// cleared to null.
		/// </summary>
		private void PropertySheetControl_TypeDisplayChanged(object sender, EventArgs e) {
			if (this.Manager != null) {
				this.Manager.TitleIcon = this.PropertySheetControl != null ? this.PropertySheetControl.TypeDisplay.Icon : null;
				this.Manager.TitleText = this.PropertySheetControl != null ? this.PropertySheetControl.TypeDisplay.SingularText : null;
				this.Manager.DefinitionImage = this.PropertySheetControl != null ? this.PropertySheetControl.TypeDisplay.Image : null;
				this.Manager.DefinitionText = this.PropertySheetControl != null ? this.PropertySheetControl.TypeDisplay.GlossaryDefinition : null;
			}
		}

		/// <summary>
		/// Once the control is moved to another parent, the form stops reacting to its events.
		/// </summary>
		private void PropertySheetControl_ParentChanged(object sender, EventArgs e) {
			this.AddRemoveEventHandlers(sender as PropertySheetControl, true);
		}

		/// <summary>
		/// Draws a black line one pixel below the toolbar across its full width.
		/// </summary>
		private void FormPropertySheet_Paint(object sender, System.Windows.Forms.PaintEventArgs e) {
			// Simplest workaround I have been able to find to display a line between toolbar and formular above.
			e.Graphics.DrawLine(System.Drawing.Pens.Black, this.toolBar.Left, this.toolBar.Bottom + 1, this.toolBar.Right, this.toolBar.Bottom + 1);
		}

		/// <summary>
		/// Static, so it is shared by all instances. It is written just before ItemNavigation is
		/// raised, so subscribers can read the bounds and object id of the form being left.
		/// </summary>
		public static System.Drawing.Rectangle BoundsToRestore;
		public static object UniqueIdForNavigation;
		/// <summary>
		/// After recording state and raising the event, the form closes itself through the button
		/// that matches its layout, preferring OK (which saves), then Cancel, and calling Close
		/// only when those buttons are disabled.
		/// </summary>
		private void PropertySheetControl_ItemNavigation(object sender, EventArgs e) {
			// ItemNavigation works only for one selected object.
			if (BoundObjects.Length == 1) {
				BoundsToRestore = this.Bounds;
				UniqueIdForNavigation = BoundObjects[0].UniqueId;
				// The event is not raised for a modal form, although the form still closes below.
				if (!this.Modal && ItemNavigation != null) {
					ItemNavigation(this, EventArgs.Empty);
				}
				switch (Manager.ValidationLayout) {
					case ValidationLayoutEnum.Cancel:
					case ValidationLayoutEnum.HelpCancel:
						if (this.buttonCancel.Enabled) {
							this.buttonCancel.PerformClick();
						} else {
							this.Close();
						}
						break;

					case ValidationLayoutEnum.Close:
					case ValidationLayoutEnum.HelpClose:
						if (this.buttonClose.Enabled) {
							this.buttonClose.PerformClick();
						} else {
							this.Close();
						}
						break;

                    case ValidationLayoutEnum.OkApplyCancel:
                    case ValidationLayoutEnum.HelpOkCancel:
					case ValidationLayoutEnum.HelpOkApplyCancel:
					case ValidationLayoutEnum.OkCancel:
						// OK goes through OnClosing with DialogResult.OK and therefore saves.
						// Cancel falls back to asking the user about pending changes.
						if (this.buttonOK.Enabled) { 
							this.buttonOK.PerformClick(); }
						else if (this.buttonCancel.Enabled) {
							this.buttonCancel.PerformClick();
						} else {
							this.Close();
						}
						break;

					default:
						this.Close();
						break;
				}
			}
		}

		/// <summary>
		/// Raised from the item-navigation handler for a single, non-modal bound object, after the
		/// static fields above have been set.
		/// </summary>
		public event EventHandler ItemNavigation;
	}
}
