/*
 * Lists the rows of an object table supplied by an IObjectPadManager in a grid and lets the user
 * filter, sort, page, open, add, duplicate, delete, preview and print them. The manager owns the
 * data, filtering, sorting, paging and the focused, selected and bold id sets. The control mirrors
 * that state through the manager's events and writes grid focus and selection back into it,
 * detaching its own handler during each write so the change does not come back as an event. Column
 * filter values typed in the filter row or picked in filter dialogs are held locally and only
 * reach the manager when a filter is applied. Opened property sheets and report previews are
 * tracked so their handlers can be unbound and the forms disposed on close or on disposal, and
 * wait cursors are keyed by Guid so nested operations each put back the cursor they replaced.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.ComponentModel;
using CrystalDecisions.CrystalReports.Engine;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Drawing;
using DevExpress.XtraGrid.Repository;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using TorvoZo.Resources;

namespace TorvoZo.Windows.Forms {
	/// <summary>
	/// Represents an object which can display data by popping db objects.
	/// </summary>
	[ToolboxBitmap(typeof(ObjectPadControl), "ObjectPad.ControlObjectPad.ico")]
	public class ObjectPadControl : UserControl {
		#region Nested types

		/// <summary>
		/// Declares Tag with `new`, so the stored value is only reached through a MenuItemWithTag
		/// reference; code holding the item as a plain MenuItem reads the base Tag instead.
		/// </summary>
		[Obsolete("From V02.00.00: use MenuItem instead!")]
		private class MenuItemWithTag : MenuItem {
			private object tag;

			public MenuItemWithTag(string text, EventHandler onClick)
				: base(text, onClick) { }

			public new object Tag
			{
				get { return tag; }
				set { tag = value; }
			}
		}

		/// <summary>
		/// Grid view whose automatic filter row never filters locally: both apply overrides are
		/// empty, so typed values do not become a local row filter. The cells of the filter row
		/// show values from filterRowTable, which the control fills, while the real filtering is
		/// done by the manager when the control applies the filter.
		/// </summary>
		private class MyGridView : GridView {
			/// <summary>
			/// Value shown in the filter row cell of each column, keyed by the GridColumn object
			/// itself; a stored null shows an empty cell, and the only place entries are cleared is
			/// ClearColumnsFilter.
			/// </summary>
			private Dictionary<GridColumn, object> filterRowTable = new Dictionary<GridColumn, object>();

			// Ignored
			public override void ApplyColumnsFilter() { }

			// Ignored
			protected override void ApplyColumnFilter(GridColumn column, FilterItem listBoxItem) { }

			/// <summary>
			/// Returns custom filter editor value.
			/// To clear filter from control, return null object for this column.
			/// </summary>
			/// <param name="column">Sorted column</param>
			/// <returns>Column activated editor filer</returns>
			protected override object GetFilterRowValue(GridColumn column) {
				// Selected column cannot be null
				if (column == null || !filterRowTable.ContainsKey(column))
					return null;
				// Columns never given a value fall through the guard above and get null, so their
				// filter cell is drawn empty.
				return filterRowTable[column];
			}

			/// <summary>
			/// Returns a custom filter repository item is used to FilterRow cell.
			/// </summary>
			/// <param name="column">Displayed column</param>
			/// <param name="current">Repository item based on column edit</param>
			/// <returns></returns>
			protected override RepositoryItem GetFilterRowRepositoryItem(GridColumn column, RepositoryItem current) {
				// When a column has its own editor (one of the filterEditor items assigned in
				// UpdateDisplayColumns), the same editor is reused in the filter row so its combo,
				// ellipsis and delete buttons appear there; only a column without one gets the
				// base editor.
				if (current == null)
					return base.GetFilterRowRepositoryItem(column, current);
				return current;
			}

			public override void ClearColumnsFilter() {
				// Clears the base filter state and then the local value table; callers also clear
				// the control's _filterValues so the two stores stay aligned.
				base.ClearColumnsFilter();

				// Clear internal datas used for custom filter editors
				filterRowTable.Clear();
			}

			/// <summary>
			/// Add custom filter in table.
			/// </summary>
			/// <param name="column">Filtered column</param>
			/// <param name="filterValue">An object used to filter column</param>
			public void AddFilterRowValue(GridColumn column, object filterValue) {
				// Guards against a by-name column lookup that found nothing, as when a default
				// filter or a dialog names a field that has no grid column.
				if (column == null) return;
				// Indexer assignment overwrites, so adding a second value for the same column
				// keeps only the last one.
				filterRowTable[column] = filterValue;
			}

			/// <summary>
			/// Force the execution of GridView internal method DoInternalLayout.
			/// </summary>
			public void UpdateLayout() {
				// Recomputes the view layout so a filter cell repaints with a value just stored;
				// called after filter values change and whenever a filter editor gets focus.
				this.DoInternalLayout();
			}

			/// <summary>
			/// Returns the filter value.
			/// </summary>
			/// <param name="column">Filtered column</param>
			/// <returns>Filter value</returns>
			public object GetFilterValue(GridColumn column) {
				// Makes the protected filter row lookup reachable from the control, which reads it
				// in OnApplyFilter for columns without a dialog-chosen value.
				return this.GetFilterRowValue(column);
			}
		}

		/// <summary>
		/// Selects which of the manager's four paging calls GoToPage makes.
		/// </summary>
		private enum GoToPageEnum {
			First,
			Previous,
			Next,
			Last
		}

		#endregion

		#region Fields

		private const string _cFileName = "HtmlReport.htm";
		/// <summary>
		/// Backing field of ObjectPadManager; it is only assigned through that property so event
		/// handlers are moved from the old manager to the new one.
		/// </summary>
		private IObjectPadManager _objectPadManager;
		/// <summary>
		/// Last open position of the advanced filter splitter; UpdateView restores it when the grid
		/// plus advanced filter layout is chosen.
		/// </summary>
		private int _advancedFilterSplitterLastPosition;
		/// <summary>
		/// Last open position of the report splitter; UpdateView restores it when the grid plus
		/// report sheet layout is chosen.
		/// </summary>
		private int _gridSplitterLastPosition;
		/// <summary>
		/// False only while UpdateBrowser loads a report; during that time
		/// gridView_FocusedRowChanged pulls grid focus back to the manager's FocusedId instead of
		/// pushing the grid's focus into the manager.
		/// </summary>
		private bool _navigateCompleted = true;
		/// <summary>
		/// True between the manager's ObjectTableRefreshing and ObjectTableRefreshed events and
		/// while SelectedIdsChanged rebuilds the selection; focus and selection events seen in that
		/// window are not written back to the manager.
		/// </summary>
		private bool _dataIsRefreshing;
		/// <summary>
		/// Copy of the manager's BoldIds, tested with Contains (which uses Equals) for every
		/// painted cell in gridView_CustomDrawCell.
		/// </summary>
		private readonly ArrayList _boldIds = new ArrayList();
		/// <summary>
		/// Id whose report sheet is currently in the viewer; UpdateBrowser does nothing while the
		/// focused id is still this one.
		/// </summary>
		private object _browsedId;
		/// <summary>
		/// Set after the first resize with a created handle so column display setup runs only once
		/// from OnResize.
		/// </summary>
		private bool _displayColumnsDone;
		/// <summary>
		/// Form hosting the control, captured in OnParentChanged; its KeyPreview and AcceptButton
		/// are saved in the next two fields so they can be restored after UpdateObjectPadActions
		/// overrides them and on reparenting or disposal.
		/// </summary>
		private Form _parentForm;
		private bool _parentFormKeyPreview;
		private IButtonControl _parentFormAcceptButton;
		/// <summary>
		/// Filter objects picked in filter dialogs or given as default column filters, keyed by
		/// column FieldName; in OnApplyFilter an entry here wins over whatever the filter row cell
		/// holds for that column.
		/// </summary>
		private readonly Dictionary<string, object> _filterValues = new Dictionary<string, object>();
		/// <summary>
		/// Set once the first filterable column has received focus while the parent form was
		/// active; until then visibility changes retry it.
		/// </summary>
		private bool _setColumnFocusDone;
		/// <summary>
		/// The one filter dialog currently bound; ManageCurrentFilterDialog moves the
		/// VisibleChanged handler from the old dialog to the new one.
		/// </summary>
		private FilterDialogBase _currentFilterDialog;
		/// <summary>
		/// Property sheet forms that have their handlers bound; entries are removed when a form
		/// closes or the control is disposed.
		/// </summary>
		private readonly List<PropertySheetForm> _openedPropertySheetForms = new List<PropertySheetForm>();
		/// <summary>
		/// Report preview forms that have their Closed handler bound; entries are removed in
		/// ManageReportPreviewForm.
		/// </summary>
		private readonly List<ReportPreviewForm> _openedReportPreviewForms = new List<ReportPreviewForm>();
		/// <summary>
		/// Shared light grey used for even rows and for the read-only string filter editor
		/// background, which gridView_CustomDrawCell copies onto filter row cells.
		/// </summary>
		private static readonly Color _cLightGrey = Color.FromArgb(221, 223, 225);
		/// <summary>
		/// Additional filters accepted in the additional filters window or given as defaults; sent
		/// to the manager on apply when AllowAdditionalFilters is true and cleared by a reset.
		/// </summary>
		private AdditionalFilter[] _lastAdditionalFilters;
		/// <summary>
		/// Whether the manager returns an additional filters control; computed once when the
		/// manager is set and used to enable the matching button and menu item.
		/// </summary>
		private bool _existAdditionalFiltersControl;
		/// <summary>
		/// Last advanced filter seen by the selection handler, so header and buttons are refreshed
		/// only when the selection really changes.
		/// </summary>
		private object _lastUsedAdvancedFilter;
		/// <summary>
		/// When true, UpdateObjectPadActions ends the pending update on the view's active filter
		/// the next time the Apply action becomes disabled.
		/// </summary>
		private bool _activeFilterNeedUpdate;
		// List of columns
		private readonly List<GridColumn> _ascendingSortedColumns = new List<GridColumn>();
		/// <summary>
		/// Sort state owned by this control rather than by the grid: a column sits in at most one
		/// of the two lists, and UpdateSort turns both into the sort sent to the manager.
		/// </summary>
		private readonly List<GridColumn> _descendingSortedColumns = new List<GridColumn>();
		// To set cursor on requested activity
		private Dictionary<Guid, Cursor> _cursorsToRestore = new Dictionary<Guid, Cursor>();
		/// <summary>
		/// Single slot read by the restore methods, which take no arguments because they may be
		/// re-invoked on the UI thread through a MethodInvoker.
		/// </summary>
		private Cursor _cursorToReset = Cursors.Default;
		// Form displayed while navigating between property sheets
		private static Form _formFocus;
		/// <summary>
		/// True only while OnOpenInternal runs ShowPropertySheet; sheets opened from add or
		/// duplicate see false and get item navigation switched off.
		/// </summary>
		private bool _editingMode;
		/// <summary>
		/// Set when a property sheet is shown and cleared when one closes with no navigation
		/// requested; while set, the sheet's Apply button does not refresh the manager's data.
		/// </summary>
		private bool _navigating;

		#endregion

		#region Constructors, destructor, initialization

		// Top-level constructor

		/// <summary>
		/// Creates a new instance of the <see cref="ObjectPadControl"/> class.
		/// </summary>
		public ObjectPadControl() : this(null, false) { }

		/// <summary>
		/// Base OnLoad raises Load (running ObjectPadControl_Load) before texts are localized. When
		/// the constructor already set a manager, the add texts built by the manager setter are
		/// handed to GetText here as the current text along with the resource key.
		/// </summary>
		protected override void OnLoad(EventArgs args) {
			base.OnLoad(args);
			// Passes each designer text with a resource key to Localization.GetText and replaces
			// the text with the result.
			this.Localize();
		}

		/// <summary>
		/// Localize text in resource files by using Localization class directly.
		/// </summary>
		private void Localize() {
			// Change no directly localized button
			buttonAdd.Text = Localization.GetText(buttonAdd.Text, "ObjectPadControl_ButtonAdd_Text");
			buttonAdd.ToolTipText = Localization.GetText(buttonAdd.ToolTipText, "ObjectPadControl_ButtonAdd_ToolTip");

			// The split add button tooltip set here can be replaced again by DropDownMenuTypeClick
			// or a later manager change, which build "Add" plus the chosen type.
			buttonAddSplit.Text = Localization.GetText(buttonAddSplit.Text, "ObjectPadControl_ButtonAddSplit_Text");
			buttonAddSplit.ToolTipText = Localization.GetText(buttonAddSplit.ToolTipText, "ObjectPadControl_ButtonAddSplit_ToolTip");

			buttonApplyFilter.ToolTipText = Localization.GetText(buttonApplyFilter.ToolTipText, "ObjectPadControl_ButtonApplyFilter_ToolTip");

			buttonDelete.Text = Localization.GetText(buttonDelete.Text, "ObjectPadControl_ButtonDelete_Text");
			buttonDelete.ToolTipText = Localization.GetText(buttonDelete.ToolTipText, "ObjectPadControl_ButtonDelete_ToolTip");

			buttonDuplicate.Text = Localization.GetText(buttonDuplicate.Text, "ObjectPadControl_ButtonDuplicate_Text");
			buttonDuplicate.ToolTipText = Localization.GetText(buttonDuplicate.ToolTipText, "ObjectPadControl_ButtonDuplicate_ToolTip");

			buttonOpen.Text = Localization.GetText(buttonOpen.Text, "ObjectPadControl_ButtonOpen_Text");
			buttonOpen.ToolTipText = Localization.GetText(buttonOpen.ToolTipText, "ObjectPadControl_ButtonOpen_ToolTip");

			buttonPreview.ToolTipText = Localization.GetText(buttonPreview.ToolTipText, "ObjectPadControl_ButtonPreview_ToolTip");

			buttonPrint.ToolTipText = Localization.GetText(buttonPrint.ToolTipText, "ObjectPadControl_ButtonPrint_ToolTip");

			buttonResetFilter.ToolTipText = Localization.GetText(buttonResetFilter.ToolTipText, "ObjectPadControl_ButtonResetFilter_ToolTip");

			buttonUpdateAdditionalFilters.ToolTipText = Localization.GetText(buttonUpdateAdditionalFilters.ToolTipText, "ObjectPadControl_ButtonUpdateAdditionalFilters_ToolTip");

			buttonView.ToolTipText = Localization.GetText(buttonView.ToolTipText, "ObjectPadControl_ButtonView_ToolTip");

			// Found from designer (key with prefix).
			contextMenuItemAdd.Text = Localization.GetText(contextMenuItemAdd.Text, "ObjectPadControl_ContextMenuItemAdd_Text");

			contextMenuItemApplyFilter.Text = Localization.GetText(contextMenuItemApplyFilter.Text, "ObjectPadControl_ContextMenuItemApplyFilter_Text");

			contextMenuItemDelete.Text = Localization.GetText(contextMenuItemDelete.Text, "ObjectPadControl_ContextMenuItemDelete_Text");

			contextMenuItemDuplicate.Text = Localization.GetText(contextMenuItemDuplicate.Text, "ObjectPadControl_ContextMenuItemDuplicate_Text");

			contextMenuItemOpen.Text = Localization.GetText(contextMenuItemOpen.Text, "ObjectPadControl_ContextMenuItemOpen_Text");

			contextMenuItemPrintGrid.Text = Localization.GetText(contextMenuItemPrintGrid.Text, "ObjectPadControl_ContextMenuItemPrintGrid_Text");

			contextMenuItemResetFilter.Text = Localization.GetText(contextMenuItemResetFilter.Text, "ObjectPadControl_ContextMenuItemResetFilter_Text");

			contextMenuItemUpdateAdditionalFilters.Text = Localization.GetText(contextMenuItemUpdateAdditionalFilters.Text, "ObjectPadControl_ContextMenuItemUpdateAdditionalFilters_Text");

			labelAdvancedFilter.Text = Localization.GetText(labelAdvancedFilter.Text, "ObjectPadControl_LabelAdvancedFilter_Text");

			labelGridHeader.Text = Localization.GetText(labelGridHeader.Text, "ObjectPadControl_LabelGridHeader_Text");

			labelPages.Text = Localization.GetText(labelPages.Text, "ObjectPadControl_LabelPages_Text");

			menuItemPreviewGrid.Text = Localization.GetText(menuItemPreviewGrid.Text, "ObjectPadControl_MenuItemPreviewGrid_Text");

			menuItemPreviewReportSheet.Text = Localization.GetText(menuItemPreviewReportSheet.Text, "ObjectPadControl_MenuItemPreviewReportSheet_Text");

			menuItemPrintGrid.Text = Localization.GetText(menuItemPrintGrid.Text, "ObjectPadControl_MenuItemPrintGrid_Text");

			menuItemPrintReportSheet.Text = Localization.GetText(menuItemPrintReportSheet.Text, "ObjectPadControl_MenuItemPrintReportSheet_Text");

			menuItemViewGrid.Text = Localization.GetText(menuItemViewGrid.Text, "ObjectPadControl_MenuItemViewGrid_Text");

			menuItemViewGridAdvancedFilter.Text = Localization.GetText(menuItemViewGridAdvancedFilter.Text, "ObjectPadControl_MenuItemViewGridAdvancedFilter_Text");

			menuItemViewGridReportSheet.Text = Localization.GetText(menuItemViewGridReportSheet.Text, "ObjectPadControl_MenuItemViewGridReportSheet_Text");
		}

		// Child-level constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="ObjectPadControl"/> class displayed by using the specified 
		/// <see cref="IObjectPadManager"/> interface.
		/// </summary>
		/// <param name="manager">Provide methods required to manage the instance</param>
		/// <param name="applyFilter">True if filter must be applied automatically</param>
		public ObjectPadControl(IObjectPadManager manager, bool applyFilter) {
			// Required for Windows Form Designer support
			InitializeComponent();

			// Transposed column attributes drawn from explorer style skin
			panelAdvancedFilter.BackColor = SystemColors.Control;

			// Initialize splitter last positions
			_advancedFilterSplitterLastPosition = splitterAdvancedFilter.SplitPosition;
			// Designer split positions become the restore targets before the view setup call below
			// collapses both panes to their minimum sizes.
			_gridSplitterLastPosition = splitterGrid.SplitPosition;

			// Ensure states
			this.DropDownMenuViewClick(menuItemViewGrid, EventArgs.Empty);

			// Transposed grid attributes drawn from explorer style skin
			gridView.Appearance.EvenRow.BackColor = _cLightGrey;
			// The filter row cell backgrounds are copied from each editor's appearance in
			// gridView_CustomDrawCell, so read-only string filter cells show this grey.
			filterEditorStringReadOnly.Appearance.BackColor = _cLightGrey;

			// Finally, attach manager
			this.ObjectPadManager = manager;
			// The property setter has already wired the manager's events and loaded table,
			// columns, filters and buttons; applyFilter then asks the manager to run the first
			// filter so rows appear without user action.
			if (this.ObjectPadManager != null) {
				// With applyFilter false the grid shows whatever ObjectTable the manager already
				// holds.
				if (applyFilter) {
					this.OnApplyFilter();
				}
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false</param>
		protected override void Dispose(bool disposing) {
			// Only managed cleanup happens here: the manager's handlers are detached first so
			// events raised during teardown no longer reach this control, then owned forms and
			// dynamic menu items are released.
			if (disposing) {
				// Remove all event handlers
				this.AddRemoveEventHandlers(true);

				// Remove event handlers
				oneToOneRelationFilter.BrowseButtonClicked -= new EventHandler(this.oneToOneRelationFilter_BrowseButtonClicked);
				// The browse handler may have been attached by
				// ObjectPadManager_AdvancedFilterPadManagerChanged; removing a handler that is not
				// attached is harmless.
				oneToOneRelationFilter.KeyDown -= new KeyEventHandler(this.ControlKeyDown);

				// Puts the parent form's KeyPreview and AcceptButton back to the values saved in
				// OnParentChanged, since UpdateObjectPadActions may have changed them.
				if (_parentForm != null) {
					// Restore original settings before release
					_parentForm.KeyPreview = _parentFormKeyPreview;
					_parentForm.AcceptButton = _parentFormAcceptButton;
					this.AddRemoveEventHandler_ParentForm(true);
					// Clearing the field stops later parent or visibility changes from restoring
					// settings on a form the control no longer manages.
					_parentForm = null;
				}

				// Clean up additional report drop down items
				this.InitializeAdditionalReports(null);

				// Closing with DialogResult Cancel raises each form's Closed event, whose handler
				// unbinds and disposes the form and removes it from the list.
				this.ClosePropertySheets(SaveOption.WithoutSave);

				// Remove all PropertySheet event handlers
				foreach (PropertySheetForm form in _openedPropertySheetForms.ToArray()) {
					// Iterates a copy because ManagePropertySheetForm removes the form from the
					// list being walked.
					this.ManagePropertySheetForm(true, form);
				}

				// Remove all ReportPreview event handlers
				foreach (ReportPreviewForm form in _openedReportPreviewForms.ToArray()) {
					// Iterates a copy for the same reason; each preview raises FormClosed, is
					// closed and disposed.
					this.ManageReportPreviewForm(true, form);
				}

				// Update DropDown buttons and child items
				this.ManageButtonAddSplit(true, null, false);

				// Clean up filter dialog
				this.ManageCurrentFilterDialog(null);

				// Free focus 
				ObjectPadControl.ManageFormFocus(true, null, null);

				// Disposes the designer container, which owns the sort order image list.
				if (components != null) {
					components.Dispose();
				}
			}

			// Base disposal also runs when disposing is false, so the unmanaged part of Control
			// cleanup always happens.
			base.Dispose(disposing);
		}

		#endregion

		#region Component Designer generated code

		private System.Windows.Forms.MenuItem contextMenuItemSeperator1;
		private System.Windows.Forms.MenuItem contextMenuItemDuplicate;
		private System.Windows.Forms.MenuItem contextMenuItemAdd;
		private System.Windows.Forms.ContextMenu contextMenuGrid;
		private System.Windows.Forms.MenuItem contextMenuItemOpen;
		private System.Windows.Forms.MenuItem contextMenuItemDelete;
		private System.Windows.Forms.MenuItem contextMenuItemApplyFilter;
		private System.Windows.Forms.MenuItem contextMenuItemResetFilter;
		private System.Windows.Forms.MenuItem contextMenuItemSeparator2;
		private System.Windows.Forms.MenuItem contextMenuItemPrintGrid;
		private System.Windows.Forms.Panel panelMain;
		private System.Windows.Forms.Panel panelObjectPad;
		private TorvoZo.Windows.Forms.Splitter splitterGrid;
		private System.Windows.Forms.Panel panelBrowser;
		private TorvoZo.Windows.Forms.Splitter splitterAdvancedFilter;
		private System.Windows.Forms.Panel panelAdvancedFilter;
		private System.Windows.Forms.GroupBox groupBoxFilter;
		/// <summary>
		/// Advanced filter picker: its values come from the manager's AdvancedFilters, and a
		/// selected filter replaces the column filters when the filter is applied.
		/// </summary>
		private TorvoZo.Windows.Forms.OneToOneRelation oneToOneRelationFilter;
		private System.Windows.Forms.Label labelAdvancedFilter;
		private System.Windows.Forms.Panel panelBrowserBorders;
		private System.Windows.Forms.Label labelPages;
		private System.Windows.Forms.Panel panelNavigation;
		private System.Windows.Forms.Button buttonNext;
		private System.Windows.Forms.Button buttonLast;
		private System.Windows.Forms.Button buttonPrevious;
		private System.Windows.Forms.Button buttonFirst;
		private System.Windows.Forms.Panel panelGridBorders;
		private TorvoZo.Windows.Forms.Grid grid;
		/// <summary>
		/// Declared as the nested MyGridView so the control can store filter row values and force
		/// layout through its extra methods.
		/// </summary>
		private TorvoZo.Windows.Forms.ObjectPadControl.MyGridView gridView;
		private System.Windows.Forms.ImageList imageListSortOrder;
		private System.Windows.Forms.Panel panelGridHeader;
		private System.Windows.Forms.Label labelGridHeader;
		private System.Windows.Forms.Panel panelGrid;
		private System.Windows.Forms.ToolStrip toolStrip;
		private System.Windows.Forms.ToolStripSplitButton buttonView;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripButton buttonOpen;
		private System.Windows.Forms.ToolStripButton buttonDuplicate;
		private System.Windows.Forms.ToolStripButton buttonDelete;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		private System.Windows.Forms.ToolStripButton buttonApplyFilter;
		private System.Windows.Forms.ToolStripButton buttonResetFilter;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
		private System.Windows.Forms.ToolStripSplitButton buttonPreview;
		private System.Windows.Forms.ToolStripSplitButton buttonPrint;
		private System.Windows.Forms.ToolStripMenuItem menuItemViewGrid;
		private System.Windows.Forms.ToolStripMenuItem menuItemViewGridReportSheet;
		private System.Windows.Forms.ToolStripMenuItem menuItemViewGridAdvancedFilter;
		private System.Windows.Forms.ToolStripMenuItem menuItemPreviewGrid;
		private System.Windows.Forms.ToolStripMenuItem menuItemPreviewReportSheet;
		private System.Windows.Forms.ToolStripMenuItem menuItemPrintGrid;
		private System.Windows.Forms.ToolStripMenuItem menuItemPrintReportSheet;
		private System.Windows.Forms.ToolStripButton buttonAdd;
		private System.Windows.Forms.ToolStripSplitButton buttonAddSplit;
		/// <summary>
		/// Shows the report sheet of the focused object in the lower pane; UpdateBrowser sets its
		/// document.
		/// </summary>
		private TorvoZo.Windows.Forms.ReportViewerControl reportViewer;
		private System.Windows.Forms.ToolStripButton buttonUpdateAdditionalFilters;
		private System.Windows.Forms.MenuItem contextMenuItemUpdateAdditionalFilters;
		/// <summary>
		/// These six editors are handed out per column by UpdateDisplayColumns to give each filter
		/// row cell the buttons matching its filter dialog and AllowFilterString setting.
		/// </summary>
		private DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit filterEditorEllipsisReadOnly;
		private DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit filterEditorComboReadOnly;
		private DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit filterEditorCombo;
		private DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit filterEditorEllipsis;
		private DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit filterEditorString;
		private DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit filterEditorStringReadOnly;
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Builds the layout: toolbar, a main panel stacking grid, report pane and advanced filter
		/// pane with two splitters, and the grid context menu. The view disables grid sorting,
		/// grouping and column menus because sorting is handled by header clicks here, and it shows
		/// the automatic filter row. ControlKeyDown is attached to the grid, view, toolbar, filter
		/// editors, filter picker and the control itself, so F5 or Return can apply a filter from
		/// any of them.
		/// </summary>
		void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ObjectPadControl));
			this.contextMenuItemSeperator1 = new System.Windows.Forms.MenuItem();
			this.contextMenuItemDuplicate = new System.Windows.Forms.MenuItem();
			this.contextMenuItemAdd = new System.Windows.Forms.MenuItem();
			this.contextMenuGrid = new System.Windows.Forms.ContextMenu();
			this.contextMenuItemOpen = new System.Windows.Forms.MenuItem();
			this.contextMenuItemDelete = new System.Windows.Forms.MenuItem();
			this.contextMenuItemUpdateAdditionalFilters = new System.Windows.Forms.MenuItem();
			this.contextMenuItemApplyFilter = new System.Windows.Forms.MenuItem();
			this.contextMenuItemResetFilter = new System.Windows.Forms.MenuItem();
			this.contextMenuItemSeparator2 = new System.Windows.Forms.MenuItem();
			this.contextMenuItemPrintGrid = new System.Windows.Forms.MenuItem();
			this.panelMain = new System.Windows.Forms.Panel();
			this.panelObjectPad = new System.Windows.Forms.Panel();
			this.panelGrid = new System.Windows.Forms.Panel();
			this.panelGridBorders = new System.Windows.Forms.Panel();
			this.grid = new TorvoZo.Windows.Forms.Grid();
			this.gridView = new TorvoZo.Windows.Forms.ObjectPadControl.MyGridView();
			this.filterEditorString = new DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit();
			this.filterEditorStringReadOnly = new DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit();
			this.filterEditorCombo = new DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit();
			this.filterEditorComboReadOnly = new DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit();
			this.filterEditorEllipsis = new DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit();
			this.filterEditorEllipsisReadOnly = new DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit();
			this.panelGridHeader = new System.Windows.Forms.Panel();
			this.labelGridHeader = new System.Windows.Forms.Label();
			this.panelNavigation = new System.Windows.Forms.Panel();
			this.buttonFirst = new System.Windows.Forms.Button();
			this.buttonPrevious = new System.Windows.Forms.Button();
			this.buttonLast = new System.Windows.Forms.Button();
			this.buttonNext = new System.Windows.Forms.Button();
			this.labelPages = new System.Windows.Forms.Label();
			this.splitterGrid = new TorvoZo.Windows.Forms.Splitter();
			this.panelBrowser = new System.Windows.Forms.Panel();
			this.panelBrowserBorders = new System.Windows.Forms.Panel();
			this.reportViewer = new TorvoZo.Windows.Forms.ReportViewerControl();
			this.splitterAdvancedFilter = new TorvoZo.Windows.Forms.Splitter();
			this.panelAdvancedFilter = new System.Windows.Forms.Panel();
			this.groupBoxFilter = new System.Windows.Forms.GroupBox();
			this.oneToOneRelationFilter = new TorvoZo.Windows.Forms.OneToOneRelation();
			this.labelAdvancedFilter = new System.Windows.Forms.Label();
			this.imageListSortOrder = new System.Windows.Forms.ImageList(this.components);
			this.toolStrip = new System.Windows.Forms.ToolStrip();
			this.buttonView = new System.Windows.Forms.ToolStripSplitButton();
			this.menuItemViewGrid = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemViewGridReportSheet = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemViewGridAdvancedFilter = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonOpen = new System.Windows.Forms.ToolStripButton();
			this.buttonAdd = new System.Windows.Forms.ToolStripButton();
			this.buttonAddSplit = new System.Windows.Forms.ToolStripSplitButton();
			this.buttonDuplicate = new System.Windows.Forms.ToolStripButton();
			this.buttonDelete = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonUpdateAdditionalFilters = new System.Windows.Forms.ToolStripButton();
			this.buttonApplyFilter = new System.Windows.Forms.ToolStripButton();
			this.buttonResetFilter = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonPreview = new System.Windows.Forms.ToolStripSplitButton();
			this.menuItemPreviewGrid = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemPreviewReportSheet = new System.Windows.Forms.ToolStripMenuItem();
			this.buttonPrint = new System.Windows.Forms.ToolStripSplitButton();
			this.menuItemPrintGrid = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemPrintReportSheet = new System.Windows.Forms.ToolStripMenuItem();
			this.panelMain.SuspendLayout();
			this.panelObjectPad.SuspendLayout();
			this.panelGrid.SuspendLayout();
			this.panelGridBorders.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.grid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorString)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorStringReadOnly)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorCombo)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorComboReadOnly)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorEllipsis)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorEllipsisReadOnly)).BeginInit();
			this.panelGridHeader.SuspendLayout();
			this.panelNavigation.SuspendLayout();
			this.panelBrowser.SuspendLayout();
			this.panelBrowserBorders.SuspendLayout();
			this.panelAdvancedFilter.SuspendLayout();
			this.groupBoxFilter.SuspendLayout();
			this.toolStrip.SuspendLayout();
			this.SuspendLayout();
			// 
			// contextMenuItemSeperator1
			// 
			this.contextMenuItemSeperator1.Index = 4;
			resources.ApplyResources(this.contextMenuItemSeperator1, "contextMenuItemSeperator1");
			// 
			// contextMenuItemDuplicate
			// 
			this.contextMenuItemDuplicate.Index = 2;
			resources.ApplyResources(this.contextMenuItemDuplicate, "contextMenuItemDuplicate");
			this.contextMenuItemDuplicate.Click += new System.EventHandler(this.contextMenuItemDuplicate_Click);
			// 
			// contextMenuItemAdd
			// 
			this.contextMenuItemAdd.Index = 1;
			resources.ApplyResources(this.contextMenuItemAdd, "contextMenuItemAdd");
			this.contextMenuItemAdd.Click += new System.EventHandler(this.contextMenuItemAdd_Click);
			// 
			// contextMenuGrid
			// 
			this.contextMenuGrid.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.contextMenuItemOpen,
            this.contextMenuItemAdd,
            this.contextMenuItemDuplicate,
            this.contextMenuItemDelete,
            this.contextMenuItemSeperator1,
            this.contextMenuItemUpdateAdditionalFilters,
            this.contextMenuItemApplyFilter,
            this.contextMenuItemResetFilter,
            this.contextMenuItemSeparator2,
            this.contextMenuItemPrintGrid});
			// 
			// contextMenuItemOpen
			// 
			this.contextMenuItemOpen.Index = 0;
			resources.ApplyResources(this.contextMenuItemOpen, "contextMenuItemOpen");
			this.contextMenuItemOpen.Click += new System.EventHandler(this.contextMenuItemOpen_Click);
			// 
			// contextMenuItemDelete
			// 
			this.contextMenuItemDelete.Index = 3;
			resources.ApplyResources(this.contextMenuItemDelete, "contextMenuItemDelete");
			this.contextMenuItemDelete.Click += new System.EventHandler(this.contextMenuItemDelete_Click);
			// 
			// contextMenuItemUpdateAdditionalFilters
			// 
			this.contextMenuItemUpdateAdditionalFilters.Index = 5;
			resources.ApplyResources(this.contextMenuItemUpdateAdditionalFilters, "contextMenuItemUpdateAdditionalFilters");
			this.contextMenuItemUpdateAdditionalFilters.Click += new System.EventHandler(this.contextMenuItemCreateFilter_Click);
			// 
			// contextMenuItemApplyFilter
			// 
			this.contextMenuItemApplyFilter.Index = 6;
			resources.ApplyResources(this.contextMenuItemApplyFilter, "contextMenuItemApplyFilter");
			this.contextMenuItemApplyFilter.Click += new System.EventHandler(this.contextMenuItemApplyFilter_Click);
			// 
			// contextMenuItemResetFilter
			// 
			this.contextMenuItemResetFilter.Index = 7;
			resources.ApplyResources(this.contextMenuItemResetFilter, "contextMenuItemResetFilter");
			this.contextMenuItemResetFilter.Click += new System.EventHandler(this.contextMenuItemResetFilter_Click);
			// 
			// contextMenuItemSeparator2
			// 
			this.contextMenuItemSeparator2.Index = 8;
			resources.ApplyResources(this.contextMenuItemSeparator2, "contextMenuItemSeparator2");
			// 
			// contextMenuItemPrintGrid
			// 
			this.contextMenuItemPrintGrid.Index = 9;
			resources.ApplyResources(this.contextMenuItemPrintGrid, "contextMenuItemPrintGrid");
			this.contextMenuItemPrintGrid.Click += new System.EventHandler(this.contextMenuItemPrintGrid_Click);
			// 
			// panelMain
			// 
			this.panelMain.Controls.Add(this.panelObjectPad);
			this.panelMain.Controls.Add(this.splitterGrid);
			this.panelMain.Controls.Add(this.panelBrowser);
			this.panelMain.Controls.Add(this.splitterAdvancedFilter);
			this.panelMain.Controls.Add(this.panelAdvancedFilter);
			resources.ApplyResources(this.panelMain, "panelMain");
			this.panelMain.Name = "panelMain";
			// 
			// panelObjectPad
			// 
			this.panelObjectPad.BackColor = System.Drawing.Color.White;
			this.panelObjectPad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.panelObjectPad.Controls.Add(this.panelGrid);
			this.panelObjectPad.Controls.Add(this.panelGridHeader);
			this.panelObjectPad.Controls.Add(this.panelNavigation);
			resources.ApplyResources(this.panelObjectPad, "panelObjectPad");
			this.panelObjectPad.Name = "panelObjectPad";
			// 
			// panelGrid
			// 
			this.panelGrid.Controls.Add(this.panelGridBorders);
			resources.ApplyResources(this.panelGrid, "panelGrid");
			this.panelGrid.Name = "panelGrid";
			// 
			// panelGridBorders
			// 
			resources.ApplyResources(this.panelGridBorders, "panelGridBorders");
			this.panelGridBorders.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.panelGridBorders.Controls.Add(this.grid);
			this.panelGridBorders.Name = "panelGridBorders";
			// 
			// grid
			// 
			this.grid.DefaultImageAlignment = TorvoZo.Windows.Forms.Grid.ImageAlignment.MiddleRight;
			resources.ApplyResources(this.grid, "grid");
			// 
			// 
			// 
			this.grid.EmbeddedNavigator.Name = "";
			this.grid.MainView = this.gridView;
			this.grid.Name = "grid";
			this.grid.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.filterEditorString,
            this.filterEditorStringReadOnly,
            this.filterEditorCombo,
            this.filterEditorComboReadOnly,
            this.filterEditorEllipsis,
            this.filterEditorEllipsisReadOnly});
            this.grid.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gridView});
			this.grid.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// gridView
			// 
			this.gridView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
			this.gridView.GridControl = this.grid;
			this.gridView.Name = "gridView";
			this.gridView.OptionsBehavior.Editable = false;
			this.gridView.OptionsCustomization.AllowFilter = false;
			this.gridView.OptionsCustomization.AllowGroup = false;
			this.gridView.OptionsCustomization.AllowSort = false;
			this.gridView.OptionsFilter.AllowColumnMRUFilterList = false;
			this.gridView.OptionsFilter.AllowMRUFilterList = false;
			this.gridView.OptionsLayout.Columns.AddNewColumns = false;
			this.gridView.OptionsLayout.Columns.RemoveOldColumns = false;
			this.gridView.OptionsMenu.EnableColumnMenu = false;
			this.gridView.OptionsMenu.EnableFooterMenu = false;
			this.gridView.OptionsMenu.EnableGroupPanelMenu = false;
			this.gridView.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.gridView.OptionsSelection.EnableAppearanceHideSelection = false;
			this.gridView.OptionsSelection.MultiSelect = true;
			this.gridView.OptionsSelection.UseIndicatorForSelection = false;
			this.gridView.OptionsView.EnableAppearanceEvenRow = true;
			this.gridView.OptionsView.ShowAutoFilterRow = true;
			this.gridView.OptionsView.ShowDetailButtons = false;
			this.gridView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never;
			this.gridView.OptionsView.ShowGroupPanel = false;
			this.gridView.OptionsView.ShowIndicator = false;
			this.gridView.PaintStyleName = "WindowsXP";
			this.gridView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways;
			this.gridView.CustomDrawColumnHeader += new DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventHandler(this.gridView_CustomDrawColumnHeader);
			this.gridView.CustomDrawCell += new DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventHandler(this.gridView_CustomDrawCell);
			this.gridView.ShowGridMenu += new DevExpress.XtraGrid.Views.Grid.GridMenuEventHandler(this.gridView_ShowGridMenu);
			this.gridView.SelectionChanged += new DevExpress.Data.SelectionChangedEventHandler(this.gridView_SelectionChanged);
			this.gridView.FocusedRowChanged += new DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventHandler(this.gridView_FocusedRowChanged);
			this.gridView.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			this.gridView.Click += new System.EventHandler(this.gridView_Click);
			this.gridView.DoubleClick += new System.EventHandler(this.gridView_DoubleClick);
			this.gridView.DataSourceChanged += new System.EventHandler(this.gridView_DataSourceChanged);
			this.gridView.DragObjectDrop += new DevExpress.XtraGrid.Views.Base.DragObjectDropEventHandler(this.gridView_DragObjectDrop);
			// 
			// filterEditorString
			// 
			resources.ApplyResources(this.filterEditorString, "filterEditorString");
			this.filterEditorString.Name = "filterEditorString";
			this.filterEditorString.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard;
			this.filterEditorString.EditValueChanging += new DevExpress.XtraEditors.Controls.ChangingEventHandler(this.FilterEditor_EditValueChanging);
			this.filterEditorString.Enter += new System.EventHandler(this.FilterEditor_Enter);
			this.filterEditorString.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// filterEditorStringReadOnly
			// 
			resources.ApplyResources(this.filterEditorStringReadOnly, "filterEditorStringReadOnly");
			this.filterEditorStringReadOnly.Name = "filterEditorStringReadOnly";
			this.filterEditorStringReadOnly.Enter += new System.EventHandler(this.FilterEditor_Enter);
			this.filterEditorStringReadOnly.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// filterEditorCombo
			// 
			resources.ApplyResources(this.filterEditorCombo, "filterEditorCombo");
			this.filterEditorCombo.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.filterEditorCombo.Name = "filterEditorCombo";
			this.filterEditorCombo.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard;
			this.filterEditorCombo.QueryPopUp += new System.ComponentModel.CancelEventHandler(this.FilterEditor_QueryPopup);
			this.filterEditorCombo.EditValueChanging += new DevExpress.XtraEditors.Controls.ChangingEventHandler(this.FilterEditor_EditValueChanging);
			this.filterEditorCombo.Enter += new System.EventHandler(this.FilterEditor_Enter);
			this.filterEditorCombo.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// filterEditorComboReadOnly
			// 
			resources.ApplyResources(this.filterEditorComboReadOnly, "filterEditorComboReadOnly");
			this.filterEditorComboReadOnly.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo),
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)});
			this.filterEditorComboReadOnly.Name = "filterEditorComboReadOnly";
			this.filterEditorComboReadOnly.QueryPopUp += new System.ComponentModel.CancelEventHandler(this.FilterEditor_QueryPopup);
			this.filterEditorComboReadOnly.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.FilterEditor_ButtonClick);
			this.filterEditorComboReadOnly.Enter += new System.EventHandler(this.FilterEditor_Enter);
			this.filterEditorComboReadOnly.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// filterEditorEllipsis
			// 
			resources.ApplyResources(this.filterEditorEllipsis, "filterEditorEllipsis");
			this.filterEditorEllipsis.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
			this.filterEditorEllipsis.Name = "filterEditorEllipsis";
			this.filterEditorEllipsis.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard;
			this.filterEditorEllipsis.QueryPopUp += new System.ComponentModel.CancelEventHandler(this.FilterEditor_QueryPopup);
			this.filterEditorEllipsis.EditValueChanging += new DevExpress.XtraEditors.Controls.ChangingEventHandler(this.FilterEditor_EditValueChanging);
			this.filterEditorEllipsis.Enter += new System.EventHandler(this.FilterEditor_Enter);
			this.filterEditorEllipsis.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// filterEditorEllipsisReadOnly
			// 
			resources.ApplyResources(this.filterEditorEllipsisReadOnly, "filterEditorEllipsisReadOnly");
			this.filterEditorEllipsisReadOnly.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(),
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)});
			this.filterEditorEllipsisReadOnly.Name = "filterEditorEllipsisReadOnly";
			this.filterEditorEllipsisReadOnly.QueryPopUp += new System.ComponentModel.CancelEventHandler(this.FilterEditor_QueryPopup);
			this.filterEditorEllipsisReadOnly.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.FilterEditor_ButtonClick);
			this.filterEditorEllipsisReadOnly.Enter += new System.EventHandler(this.FilterEditor_Enter);
			this.filterEditorEllipsisReadOnly.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// panelGridHeader
			// 
			this.panelGridHeader.BackColor = System.Drawing.Color.White;
			this.panelGridHeader.Controls.Add(this.labelGridHeader);
			resources.ApplyResources(this.panelGridHeader, "panelGridHeader");
			this.panelGridHeader.Name = "panelGridHeader";
			// 
			// labelGridHeader
			// 
			resources.ApplyResources(this.labelGridHeader, "labelGridHeader");
			this.labelGridHeader.Name = "labelGridHeader";
			// 
			// panelNavigation
			// 
			this.panelNavigation.Controls.Add(this.buttonFirst);
			this.panelNavigation.Controls.Add(this.buttonPrevious);
			this.panelNavigation.Controls.Add(this.buttonLast);
			this.panelNavigation.Controls.Add(this.buttonNext);
			this.panelNavigation.Controls.Add(this.labelPages);
			resources.ApplyResources(this.panelNavigation, "panelNavigation");
			this.panelNavigation.Name = "panelNavigation";
			// 
			// buttonFirst
			// 
			resources.ApplyResources(this.buttonFirst, "buttonFirst");
			this.buttonFirst.Name = "buttonFirst";
			this.buttonFirst.UseVisualStyleBackColor = false;
			this.buttonFirst.Click += new System.EventHandler(this.buttonFirst_Click);
			// 
			// buttonPrevious
			// 
			resources.ApplyResources(this.buttonPrevious, "buttonPrevious");
			this.buttonPrevious.Name = "buttonPrevious";
			this.buttonPrevious.UseVisualStyleBackColor = false;
			this.buttonPrevious.Click += new System.EventHandler(this.buttonPrevious_Click);
			// 
			// buttonLast
			// 
			resources.ApplyResources(this.buttonLast, "buttonLast");
			this.buttonLast.Name = "buttonLast";
			this.buttonLast.UseVisualStyleBackColor = false;
			this.buttonLast.Click += new System.EventHandler(this.buttonLast_Click);
			// 
			// buttonNext
			// 
			resources.ApplyResources(this.buttonNext, "buttonNext");
			this.buttonNext.Name = "buttonNext";
			this.buttonNext.UseVisualStyleBackColor = false;
			this.buttonNext.Click += new System.EventHandler(this.buttonNext_Click);
			// 
			// labelPages
			// 
			resources.ApplyResources(this.labelPages, "labelPages");
			this.labelPages.Name = "labelPages";
			this.labelPages.Resize += new System.EventHandler(this.labelPages_Resize);
			// 
			// splitterGrid
			// 
			resources.ApplyResources(this.splitterGrid, "splitterGrid");
			this.splitterGrid.ImageHorizontalDown = ((System.Drawing.Image)(resources.GetObject("splitterGrid.ImageHorizontalDown")));
			this.splitterGrid.ImageHorizontalUp = ((System.Drawing.Image)(resources.GetObject("splitterGrid.ImageHorizontalUp")));
			this.splitterGrid.ImageVerticalLeft = ((System.Drawing.Image)(resources.GetObject("splitterGrid.ImageVerticalLeft")));
			this.splitterGrid.ImageVerticalRight = ((System.Drawing.Image)(resources.GetObject("splitterGrid.ImageVerticalRight")));
			this.splitterGrid.Name = "splitterGrid";
			this.splitterGrid.ShadowColor = System.Drawing.Color.FromArgb(((int)(((byte)(31)))), ((int)(((byte)(60)))), ((int)(((byte)(97)))));
			this.splitterGrid.TabStop = false;
			this.splitterGrid.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitterGrid_SplitterMoved);
			// 
			// panelBrowser
			// 
			this.panelBrowser.Controls.Add(this.panelBrowserBorders);
			resources.ApplyResources(this.panelBrowser, "panelBrowser");
			this.panelBrowser.Name = "panelBrowser";
			// 
			// panelBrowserBorders
			// 
			resources.ApplyResources(this.panelBrowserBorders, "panelBrowserBorders");
			this.panelBrowserBorders.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.panelBrowserBorders.Controls.Add(this.reportViewer);
			this.panelBrowserBorders.Name = "panelBrowserBorders";
			// 
			// reportViewer
			// 
			this.reportViewer.ActionButtonsLocation = TorvoZo.Windows.Forms.ReportViewerControl.ActionButtonsLocationEnum.None;
			resources.ApplyResources(this.reportViewer, "reportViewer");
			this.reportViewer.Name = "reportViewer";
			this.reportViewer.ReportDocument = null;
			// 
			// splitterAdvancedFilter
			// 
			resources.ApplyResources(this.splitterAdvancedFilter, "splitterAdvancedFilter");
			this.splitterAdvancedFilter.ImageHorizontalDown = ((System.Drawing.Image)(resources.GetObject("splitterAdvancedFilter.ImageHorizontalDown")));
			this.splitterAdvancedFilter.ImageHorizontalUp = ((System.Drawing.Image)(resources.GetObject("splitterAdvancedFilter.ImageHorizontalUp")));
			this.splitterAdvancedFilter.ImageVerticalLeft = ((System.Drawing.Image)(resources.GetObject("splitterAdvancedFilter.ImageVerticalLeft")));
			this.splitterAdvancedFilter.ImageVerticalRight = ((System.Drawing.Image)(resources.GetObject("splitterAdvancedFilter.ImageVerticalRight")));
			this.splitterAdvancedFilter.Name = "splitterAdvancedFilter";
			this.splitterAdvancedFilter.ShadowColor = System.Drawing.Color.FromArgb(((int)(((byte)(31)))), ((int)(((byte)(60)))), ((int)(((byte)(97)))));
			this.splitterAdvancedFilter.TabStop = false;
			this.splitterAdvancedFilter.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitterAdvancedFilter_SplitterMoved);
			// 
			// panelAdvancedFilter
			// 
			this.panelAdvancedFilter.Controls.Add(this.groupBoxFilter);
			resources.ApplyResources(this.panelAdvancedFilter, "panelAdvancedFilter");
			this.panelAdvancedFilter.Name = "panelAdvancedFilter";
			// 
			// groupBoxFilter
			// 
			resources.ApplyResources(this.groupBoxFilter, "groupBoxFilter");
			this.groupBoxFilter.Controls.Add(this.oneToOneRelationFilter);
			this.groupBoxFilter.Controls.Add(this.labelAdvancedFilter);
			this.groupBoxFilter.Name = "groupBoxFilter";
			this.groupBoxFilter.TabStop = false;
			// 
			// oneToOneRelationFilter
			// 
			resources.ApplyResources(this.oneToOneRelationFilter, "oneToOneRelationFilter");
			this.oneToOneRelationFilter.ButtonBrowseImage = ((System.Drawing.Image)(resources.GetObject("oneToOneRelationFilter.ButtonBrowseImage")));
			this.oneToOneRelationFilter.ButtonEditImage = ((System.Drawing.Image)(resources.GetObject("oneToOneRelationFilter.ButtonEditImage")));
			this.oneToOneRelationFilter.ButtonEditVisible = false;
			this.oneToOneRelationFilter.Name = "oneToOneRelationFilter";
			this.oneToOneRelationFilter.SelectedObject = null;
			this.oneToOneRelationFilter.SelectedObjectChanged += new System.EventHandler(this.oneToOneRelationFilter_SelectedObjectChanged);
			this.oneToOneRelationFilter.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// labelAdvancedFilter
			// 
			resources.ApplyResources(this.labelAdvancedFilter, "labelAdvancedFilter");
			this.labelAdvancedFilter.Name = "labelAdvancedFilter";
			// 
			// imageListSortOrder
			// 
			this.imageListSortOrder.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListSortOrder.ImageStream")));
			this.imageListSortOrder.TransparentColor = System.Drawing.Color.Transparent;
			this.imageListSortOrder.Images.SetKeyName(0, "navigate_open.png");
			this.imageListSortOrder.Images.SetKeyName(1, "navigate_close.png");
			// 
			// toolStrip
			// 
			this.toolStrip.CanOverflow = false;
			this.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonView,
            this.toolStripSeparator1,
            this.buttonOpen,
            this.buttonAdd,
            this.buttonAddSplit,
            this.buttonDuplicate,
            this.buttonDelete,
            this.toolStripSeparator2,
            this.buttonUpdateAdditionalFilters,
            this.buttonApplyFilter,
            this.buttonResetFilter,
            this.toolStripSeparator3,
            this.buttonPreview,
            this.buttonPrint});
			resources.ApplyResources(this.toolStrip, "toolStrip");
			this.toolStrip.Name = "toolStrip";
			this.toolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
			this.toolStrip.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			// 
			// buttonView
			// 
			this.buttonView.AutoToolTip = false;
			this.buttonView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.buttonView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuItemViewGrid,
            this.menuItemViewGridReportSheet,
            this.menuItemViewGridAdvancedFilter});
			resources.ApplyResources(this.buttonView, "buttonView");
			this.buttonView.Margin = new System.Windows.Forms.Padding(4);
			this.buttonView.Name = "buttonView";
			this.buttonView.ButtonClick += new System.EventHandler(this.ViewButtonClick);
			// 
			// menuItemViewGrid
			// 
			this.menuItemViewGrid.Checked = true;
			this.menuItemViewGrid.CheckState = System.Windows.Forms.CheckState.Checked;
			this.menuItemViewGrid.Name = "menuItemViewGrid";
			resources.ApplyResources(this.menuItemViewGrid, "menuItemViewGrid");
			this.menuItemViewGrid.Click += new System.EventHandler(this.DropDownMenuViewClick);
			// 
			// menuItemViewGridReportSheet
			// 
			this.menuItemViewGridReportSheet.Name = "menuItemViewGridReportSheet";
			resources.ApplyResources(this.menuItemViewGridReportSheet, "menuItemViewGridReportSheet");
			this.menuItemViewGridReportSheet.Click += new System.EventHandler(this.DropDownMenuViewClick);
			// 
			// menuItemViewGridAdvancedFilter
			// 
			this.menuItemViewGridAdvancedFilter.Name = "menuItemViewGridAdvancedFilter";
			resources.ApplyResources(this.menuItemViewGridAdvancedFilter, "menuItemViewGridAdvancedFilter");
			this.menuItemViewGridAdvancedFilter.Click += new System.EventHandler(this.DropDownMenuViewClick);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Margin = new System.Windows.Forms.Padding(4);
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
			// 
			// buttonOpen
			// 
			this.buttonOpen.AutoToolTip = false;
			resources.ApplyResources(this.buttonOpen, "buttonOpen");
			this.buttonOpen.Margin = new System.Windows.Forms.Padding(4);
			this.buttonOpen.Name = "buttonOpen";
			this.buttonOpen.Click += new System.EventHandler(this.OpenClick);
			// 
			// buttonAdd
			// 
			this.buttonAdd.AutoToolTip = false;
			resources.ApplyResources(this.buttonAdd, "buttonAdd");
			this.buttonAdd.Margin = new System.Windows.Forms.Padding(4);
			this.buttonAdd.Name = "buttonAdd";
			this.buttonAdd.Click += new System.EventHandler(this.AddClick);
			// 
			// buttonAddSplit
			// 
			this.buttonAddSplit.AutoToolTip = false;
			resources.ApplyResources(this.buttonAddSplit, "buttonAddSplit");
			this.buttonAddSplit.Margin = new System.Windows.Forms.Padding(4);
			this.buttonAddSplit.Name = "buttonAddSplit";
			this.buttonAddSplit.ButtonClick += new System.EventHandler(this.AddClick);
			// 
			// buttonDuplicate
			// 
			this.buttonDuplicate.AutoToolTip = false;
			resources.ApplyResources(this.buttonDuplicate, "buttonDuplicate");
			this.buttonDuplicate.Margin = new System.Windows.Forms.Padding(4);
			this.buttonDuplicate.Name = "buttonDuplicate";
			this.buttonDuplicate.Click += new System.EventHandler(this.DuplicateClick);
			// 
			// buttonDelete
			// 
			this.buttonDelete.AutoToolTip = false;
			resources.ApplyResources(this.buttonDelete, "buttonDelete");
			this.buttonDelete.Margin = new System.Windows.Forms.Padding(4);
			this.buttonDelete.Name = "buttonDelete";
			this.buttonDelete.Click += new System.EventHandler(this.DeleteClick);
			// 
			// toolStripSeparator2
			// 
			this.toolStripSeparator2.Margin = new System.Windows.Forms.Padding(4);
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
			// 
			// buttonUpdateAdditionalFilters
			// 
			this.buttonUpdateAdditionalFilters.AutoToolTip = false;
			this.buttonUpdateAdditionalFilters.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			resources.ApplyResources(this.buttonUpdateAdditionalFilters, "buttonUpdateAdditionalFilters");
			this.buttonUpdateAdditionalFilters.Margin = new System.Windows.Forms.Padding(4);
			this.buttonUpdateAdditionalFilters.Name = "buttonUpdateAdditionalFilters";
			this.buttonUpdateAdditionalFilters.Click += new System.EventHandler(this.CreateFilterClick);
			// 
			// buttonApplyFilter
			// 
			this.buttonApplyFilter.AutoToolTip = false;
			this.buttonApplyFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			resources.ApplyResources(this.buttonApplyFilter, "buttonApplyFilter");
			this.buttonApplyFilter.Name = "buttonApplyFilter";
			this.buttonApplyFilter.Click += new System.EventHandler(this.ApplyFilterClick);
			// 
			// buttonResetFilter
			// 
			this.buttonResetFilter.AutoToolTip = false;
			this.buttonResetFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			resources.ApplyResources(this.buttonResetFilter, "buttonResetFilter");
			this.buttonResetFilter.Margin = new System.Windows.Forms.Padding(4);
			this.buttonResetFilter.Name = "buttonResetFilter";
			this.buttonResetFilter.Click += new System.EventHandler(this.ResetFilterClick);
			// 
			// toolStripSeparator3
			// 
			this.toolStripSeparator3.Margin = new System.Windows.Forms.Padding(4);
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
			// 
			// buttonPreview
			// 
			this.buttonPreview.AutoToolTip = false;
			this.buttonPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.buttonPreview.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuItemPreviewGrid,
            this.menuItemPreviewReportSheet});
			resources.ApplyResources(this.buttonPreview, "buttonPreview");
			this.buttonPreview.Margin = new System.Windows.Forms.Padding(4);
			this.buttonPreview.Name = "buttonPreview";
			this.buttonPreview.ButtonClick += new System.EventHandler(this.PreviewPrintButtonClick);
			// 
			// menuItemPreviewGrid
			// 
			this.menuItemPreviewGrid.Checked = true;
			this.menuItemPreviewGrid.CheckState = System.Windows.Forms.CheckState.Checked;
			this.menuItemPreviewGrid.Name = "menuItemPreviewGrid";
			resources.ApplyResources(this.menuItemPreviewGrid, "menuItemPreviewGrid");
			this.menuItemPreviewGrid.Click += new System.EventHandler(this.DropDownMenuPrintClick);
			// 
			// menuItemPreviewReportSheet
			// 
			this.menuItemPreviewReportSheet.Name = "menuItemPreviewReportSheet";
			resources.ApplyResources(this.menuItemPreviewReportSheet, "menuItemPreviewReportSheet");
			this.menuItemPreviewReportSheet.Click += new System.EventHandler(this.DropDownMenuPrintClick);
			// 
			// buttonPrint
			// 
			this.buttonPrint.AutoToolTip = false;
			this.buttonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.buttonPrint.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuItemPrintGrid,
            this.menuItemPrintReportSheet});
			resources.ApplyResources(this.buttonPrint, "buttonPrint");
			this.buttonPrint.Margin = new System.Windows.Forms.Padding(4);
			this.buttonPrint.Name = "buttonPrint";
			this.buttonPrint.ButtonClick += new System.EventHandler(this.PreviewPrintButtonClick);
			// 
			// menuItemPrintGrid
			// 
			this.menuItemPrintGrid.Checked = true;
			this.menuItemPrintGrid.CheckState = System.Windows.Forms.CheckState.Checked;
			this.menuItemPrintGrid.Name = "menuItemPrintGrid";
			resources.ApplyResources(this.menuItemPrintGrid, "menuItemPrintGrid");
			this.menuItemPrintGrid.Click += new System.EventHandler(this.DropDownMenuPrintClick);
			// 
			// menuItemPrintReportSheet
			// 
			this.menuItemPrintReportSheet.Name = "menuItemPrintReportSheet";
			resources.ApplyResources(this.menuItemPrintReportSheet, "menuItemPrintReportSheet");
			this.menuItemPrintReportSheet.Click += new System.EventHandler(this.DropDownMenuPrintClick);
			// 
			// ObjectPadControl
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.Controls.Add(this.panelMain);
			this.Controls.Add(this.toolStrip);
			resources.ApplyResources(this, "$this");
			this.Name = "ObjectPadControl";
			this.Load += new System.EventHandler(this.ObjectPadControl_Load);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ControlKeyDown);
			this.panelMain.ResumeLayout(false);
			this.panelObjectPad.ResumeLayout(false);
			this.panelGrid.ResumeLayout(false);
			this.panelGridBorders.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.grid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorString)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorStringReadOnly)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorCombo)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorComboReadOnly)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorEllipsis)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.filterEditorEllipsisReadOnly)).EndInit();
			this.panelGridHeader.ResumeLayout(false);
			this.panelGridHeader.PerformLayout();
			this.panelNavigation.ResumeLayout(false);
			this.panelBrowser.ResumeLayout(false);
			this.panelBrowserBorders.ResumeLayout(false);
			this.panelAdvancedFilter.ResumeLayout(false);
			this.groupBoxFilter.ResumeLayout(false);
			this.toolStrip.ResumeLayout(false);
			this.toolStrip.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		#region Event handling raise definitions

		/// <summary>
		/// Backing delegate for FormOpening; explicit add and remove keep the field private while
		/// callers subscribe through the event.
		/// </summary>
		private EventHandler<FormOpenEventArgs> formOpening;

		/// <summary>
		/// Raised just before a property sheet, report preview or filter dialog is shown, so
		/// subscribers can change it first.
		/// </summary>
		public event EventHandler<FormOpenEventArgs> FormOpening
		{
			add { formOpening += value; }
			remove { formOpening -= value; }
		}

		/// <summary>
		/// Copies the delegate to a local before the null test so a handler removed between the
		/// test and the call cannot cause a null invocation.
		/// </summary>
		protected virtual void OnRaiseFormOpening(FormOpenEventArgs e) {
			EventHandler<FormOpenEventArgs> handler = formOpening;
			if (handler != null) {
				handler(this, e);
			}
		}

		/// <summary>
		/// Backing delegate for FormOpened.
		/// </summary>
		private EventHandler<FormOpenEventArgs> formOpened;

		/// <summary>
		/// Raised only for property sheets shown modeless, after Show has returned.
		/// </summary>
		public event EventHandler<FormOpenEventArgs> FormOpened
		{
			add { formOpened += value; }
			remove { formOpened -= value; }
		}

		/// <summary>
		/// Same copy-then-invoke pattern as OnRaiseFormOpening.
		/// </summary>
		protected virtual void OnRaiseFormOpened(FormOpenEventArgs e) {
			EventHandler<FormOpenEventArgs> handler = formOpened;
			if (handler != null) {
				handler(this, e);
			}
		}

		/// <summary>
		/// Backing delegate for FormClosed.
		/// </summary>
		private EventHandler<FormCloseEventArgs> formClosed;

		/// <summary>
		/// Raised when a property sheet closes, when a report preview is unbound, and after the
		/// additional filters window has been shown.
		/// </summary>
		public event EventHandler<FormCloseEventArgs> FormClosed
		{
			add { formClosed += value; }
			remove { formClosed -= value; }
		}

		/// <summary>
		/// Same copy-then-invoke pattern as OnRaiseFormOpening.
		/// </summary>
		protected virtual void OnRaiseFormClosed(FormCloseEventArgs e) {
			EventHandler<FormCloseEventArgs> handler = formClosed;
			if (handler != null) {
				handler(this, e);
			}
		}

		#endregion

		#region Public interface

		/// <summary>
		/// Produces a DevExpress Grid filtering.
		/// </summary>
		public void FilterGrid() {
			// Same path as the Apply toolbar button, including wait cursor and button refresh.
			this.OnApplyFilter();
		}

		/// <summary>
		/// Maps the option to the result given to each form before it closes: WithSave gives OK,
		/// WithoutSave gives Cancel, and any other value leaves DialogResult.None.
		/// </summary>
		public void ClosePropertySheets(SaveOption saveOption) {
			var result = DialogResult.None;
			if (saveOption == SaveOption.WithSave) {
				result = DialogResult.OK;
			} else if (saveOption == SaveOption.WithoutSave) {
				result = DialogResult.Cancel;
			}

			// Close all opened PropertySheet forms
			foreach (PropertySheetForm form in _openedPropertySheetForms.ToArray()) {
				// Works on a copy because each Close raises the form's Closed event, whose handler
				// removes it from the list.
				form.DialogResult = result;
				form.Close();
			}
		}

		#endregion

		#region Object injection

		/// <summary>
		/// Gets a value indicating if a property sheet form was opened and need to be saved before quit.
		/// </summary>
		public bool SaveIsRequired
		{
			// True as soon as one open sheet reports unsaved work; false when no sheet is open.
			get {
				foreach (PropertySheetForm form in _openedPropertySheetForms) {
					if (form.SaveIsRequired)
						return true;
				}

				return false;
			}
		}

		/// <summary>
		/// Gets a value indicating if the object table contains the object id column.
		/// </summary>
		private bool IsIdPropertyOK
		{
			get {
				// Precondition for all id-to-row work (FindRow, UpdateFocusedId,
				// UpdateSelectedIds, bold drawing): a manager, a non-empty id property name, a
				// table, and a table column with that name.
				return this.ObjectPadManager != null && !string.IsNullOrEmpty(this.ObjectPadManager.ObjectIdProperty) && this.ObjectPadManager.ObjectTable != null && this.ObjectPadManager.ObjectTable.Columns.Contains(this.ObjectPadManager.ObjectIdProperty);
			}
		}

		/// <summary>
		/// Represents pad manager which will provide methods required to manage ObjectPadControl.
		/// </summary>
		[Browsable(false)]
		public IObjectPadManager ObjectPadManager
		{
			get { return _objectPadManager; }
			// Handlers are removed from the old manager before the field changes, because
			// AddRemoveEventHandlers always works on the current manager; the new manager's
			// handlers are added afterwards and then every handler is run once to pull the new
			// state in.
			set {
				// Remove all event handlers
				this.AddRemoveEventHandlers(true);

				// Initialize internal add button and its drop down menu items
				this.ManageButtonAddSplit(true, null, false);

				// Set manager
				_objectPadManager = value;
				// A null manager skips setup, and the calls below then clear the grid, disable
				// actions and show zero totals.
				if (this.ObjectPadManager != null) {
					// Prior to add event handlers
					using (UserControl ctlAdditionalFilters = this.ObjectPadManager.GetAdditionalFiltersControl()) {
						// The control is created only to learn whether one exists and is disposed
						// at once by the using block; the answer is cached for
						// UpdateObjectPadActions.
						_existAdditionalFiltersControl = (ctlAdditionalFilters != null);
					}

					// Clean up additional report drop down items and initialize new.
					this.InitializeAdditionalReports(this.ObjectPadManager.AdditionalReports);

					// Initialize internal add button and its drop down menu items
					this.ManageButtonAddSplit(true, null, false);
					// Cleared first so that with no handled types the add texts stay empty.
					contextMenuItemAdd.Text = buttonAdd.ToolTipText = buttonAddSplit.ToolTipText = string.Empty;
					// One drop-down item per handled type, the first one checked. Example: types A
					// and B give two items with A checked, and the tooltip reads "Add" plus A's
					// singular text.
					if (this.ObjectPadManager.HandledTypes != null && this.ObjectPadManager.HandledTypes.Length > 0) {
						for (int iType = 0; iType < this.ObjectPadManager.HandledTypes.Length; iType++) {
							this.ManageButtonAddSplit(false, this.ObjectPadManager.HandledTypes[iType], iType == 0);
						}
						// Index 0 is safe here because the loop above added at least one item.
						contextMenuItemAdd.Text = buttonAdd.ToolTipText = buttonAddSplit.ToolTipText = Localization.GetText(Properties.Resources.ControlObjectPad_Add, "ObjectPadControl_Add") + ' ' + buttonAddSplit.DropDownItems[0].Text;
					}

					// Display a split button for multiobject instance, a simple button otherwise.
					buttonAddSplit.Available = this.ObjectPadManager.HandledTypes != null && this.ObjectPadManager.HandledTypes.Length > 1;
					// Exactly one of the two add buttons is available: the split button for more
					// than one type, otherwise the plain button, which OnAdd and
					// UpdateObjectPadActions still disable when no type item exists.
					buttonAdd.Available = !buttonAddSplit.Available;
				}

				// Add all event handlers
				this.AddRemoveEventHandlers(false);

				// Skipped once the control is disposed so no grid or label is touched after
				// disposal.
				if (!this.IsDisposed) {
					// Initialize datas
					this.ObjectPadManager_ObjectTableChanged(this.ObjectPadManager, EventArgs.Empty);
					this.ObjectPadManager_TotalObjectsNumberChanged(this.ObjectPadManager, EventArgs.Empty);
					this.ObjectPadManager_AdvancedFiltersChanged(this.ObjectPadManager, EventArgs.Empty);
					this.ObjectPadManager_AdvancedFilterPadManagerChanged(this.ObjectPadManager, EventArgs.Empty);
					this.ObjectPadManager_FocusedIdChanged(this.ObjectPadManager, EventArgs.Empty);
					this.ObjectPadManager_SelectedIdsChanged(this.ObjectPadManager, EventArgs.Empty);
					this.ObjectPadManager_BoldIdsChanged(this.ObjectPadManager, EventArgs.Empty);

					// Initialize visibility
					buttonUpdateAdditionalFilters.Visible = this.ObjectPadManager != null && this.ObjectPadManager.AllowAdditionalFilters;
					// Visibility follows the manager's Allow flags; with no manager every optional
					// pane, menu item and button is hidden.
					contextMenuItemUpdateAdditionalFilters.Visible = this.ObjectPadManager != null && this.ObjectPadManager.AllowAdditionalFilters;
					panelAdvancedFilter.Visible = this.ObjectPadManager != null && this.ObjectPadManager.AllowAdvancedFilters;
					splitterAdvancedFilter.Visible = this.ObjectPadManager != null && this.ObjectPadManager.AllowAdvancedFilters;
					menuItemViewGridReportSheet.Visible = this.ObjectPadManager != null && this.ObjectPadManager.AllowReportSheet;
					menuItemViewGridAdvancedFilter.Visible = this.ObjectPadManager != null && this.ObjectPadManager.AllowAdvancedFilters;
					panelNavigation.Visible = this.ObjectPadManager != null && this.ObjectPadManager.AllowNavigation;

					// Initialize buttons
					this.UpdateObjectPadActions(buttonApplyFilter.Enabled);
					// Runs after the action update so header counts reflect the selection just
					// restored.
					this.UpdateGridHeaderFooter();

					// Initialize filters
					this.SetDefaultFilters();
				}
			}
		}

		/// <summary>
		/// Copies the manager's default filters into the controls without applying them; they reach
		/// the manager on the next apply.
		/// </summary>
		private void SetDefaultFilters() {
			if (this.ObjectPadManager != null) {
				if (this.ObjectPadManager.DefaultAdvancedFilter != null) {
					// A default advanced filter is only set, never cleared, so a null default
					// keeps the current selection.
					oneToOneRelationFilter.SelectedObject = this.ObjectPadManager.DefaultAdvancedFilter;
				}

				if (this.ObjectPadManager.DefaultAdditionalFilters != null) {
					// Stored for OnApplyFilter and shown in the header when AllowAdditionalFilters
					// is true.
					_lastAdditionalFilters = this.ObjectPadManager.DefaultAdditionalFilters;
				}

				// Defaults replace all earlier column filter values in both the view's table and
				// _filterValues.
				if (this.ObjectPadManager.DefaultColumnFilters != null) {
					// Clear previous filter
					gridView.ActiveFilter.Clear();
					gridView.ClearColumnsFilter();
					_filterValues.Clear();

					// Add column filters
					foreach (ColumnFilter columnFilter in this.ObjectPadManager.DefaultColumnFilters) {
						// Both stores get the value: the view so the filter row displays it,
						// _filterValues so OnApplyFilter sends it. A name with no grid column is
						// ignored by the view, and OnApplyFilter only walks existing columns, so
						// it is never sent.
						gridView.AddFilterRowValue(gridView.Columns[columnFilter.ColumnName], columnFilter.FilterObject);
						_filterValues[columnFilter.ColumnName] = columnFilter.FilterObject;
					}
				}
			}
		}

		#endregion

		#region DevExpress.Grid.GridView control behaviors

		/// <summary>
		/// The manager's list of advanced filters may have changed while focus was elsewhere, so
		/// the picker is refilled, keeping its selection.
		/// </summary>
		protected override void OnEnter(EventArgs e) {
			base.OnEnter(e);

			// Refresh advanced filter list
			this.ObjectPadManager_AdvancedFiltersChanged(this.ObjectPadManager, EventArgs.Empty);
		}

		/// <summary>
		/// DrawRectangle with a one-pixel pen covers width plus one pixels, so Width - 1 and Height
		/// - 1 keep the border inside the control.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);
			e.Graphics.DrawRectangle(Pens.Black, 0, 0, this.Width - 1, this.Height - 1);
		}

		/// <summary>
		/// Column display setup needs the handle; ObjectPadManager_ObjectTableChanged also runs it
		/// whenever the table changes.
		/// </summary>
		protected override void OnResize(EventArgs e) {
			base.OnResize(e);

			// Display columns
			if (this.IsHandleCreated && !_displayColumnsDone) {
				this.UpdateDisplayColumns();
				_displayColumnsDone = true;
			}
		}

		/// <summary>
		/// The parent form is captured here too, in case ParentChanged fired before the control was
		/// placed on a form.
		/// </summary>
		protected override void OnVisibleChanged(EventArgs e) {
			base.OnVisibleChanged(e);
			if (_parentForm == null && this.Visible) {
				this.OnParentChanged(e);
			}
			// ParentForm_Shown returns early once focus setup succeeded, so this retries only
			// until then.
			if (!_setColumnFocusDone && this.Visible) {
				this.ParentForm_Shown(_parentForm, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Moving to a different form first restores and unhooks the old one, then saves the new
		/// form's KeyPreview and AcceptButton before UpdateObjectPadActions may change them.
		/// </summary>
		protected override void OnParentChanged(EventArgs e) {
			base.OnParentChanged(e);

			// Restore keypreview and accept button thus ObjectPad will received key event first and event raising key pressed events for hotkeys in forms
			if (_parentForm != null && _parentForm != this.ParentForm) {
				_parentForm.KeyPreview = _parentFormKeyPreview;
				_parentForm.AcceptButton = _parentFormAcceptButton;
				this.AddRemoveEventHandler_ParentForm(true);
			}

			if (this.ParentForm != null) {
				_parentForm = this.ParentForm;
				_parentFormKeyPreview = _parentForm.KeyPreview;
				_parentFormAcceptButton = _parentForm.AcceptButton;
				this.AddRemoveEventHandler_ParentForm(false);
			}
		}

		/// <summary>
		/// Activation of the parent form means focus left the filter dialog popup, so the dialog is
		/// hidden and released without applying anything.
		/// </summary>
		private void ParentForm_Activated(object sender, EventArgs e) {
			// Close any existing filter dialog
			if (_currentFilterDialog != null) {
				_currentFilterDialog.Hide();
				this.ManageCurrentFilterDialog(null);
			}
		}

		/// <summary>
		/// Also called from OnVisibleChanged with EventArgs.Empty, so it can run before the form's
		/// Shown event.
		/// </summary>
		private void ParentForm_Shown(object sender, EventArgs e) {
			if (_setColumnFocusDone)
				return;

			// Try to focus first found column if form is activated
			this.SetFocusOnColumnFilter();

			// Mark as done when form is activated
			_setColumnFocusDone = _parentForm != null && Form.ActiveForm == _parentForm;
		}

		/// <summary>
		/// Focuses the filter row cell of the first visible column whose ColumnDisplay allows
		/// filtering and asks for focus on display, then opens its editor so typing starts there;
		/// the loop stops after that column, and nothing happens when none qualifies.
		/// </summary>
		private void SetFocusOnColumnFilter() {
			if (this.ObjectPadManager == null)
				return;

			// On grid, FilterRow needs to display editor firstly then required editor must have focus
			foreach (GridColumn column in gridView.VisibleColumns) {
				if (column.Tag is ColumnDisplay) {
					ColumnDisplay columnDisplay = (ColumnDisplay)column.Tag;

					if (columnDisplay.AllowFilter && columnDisplay.FocusedOnDisplay) {
						gridView.FocusedColumn = column;
						gridView.FocusedRowHandle = GridControl.AutoFilterRowHandle;
						if (grid.CanSelect)
							grid.Select();
						if (grid.CanFocus)
							grid.Focus();
						gridView.ShowEditor();
						if (gridView.ActiveEditor != null && ((Control)gridView.ActiveEditor).CanSelect)
							((Control)gridView.ActiveEditor).Select();
						if(gridView.ActiveEditor != null && ((Control)gridView.ActiveEditor).CanFocus) {
							((Control)gridView.ActiveEditor).Focus();
						}

						break;
					}
				}
			}
		}

		#endregion

		#region Event handling management

		/// <summary>
		/// Initializes event handler according to the enabled visibility of this control to remove them 
		/// used before deleting this instance.
		/// </summary>
		/// <param name="remove">Indicates the expected action</param>
		private void AddRemoveEventHandlers(bool remove) {
			// Removing with a new delegate works because delegates compare equal when they share
			// target and method; the setter calls this with true before changing the manager and
			// with false after.
			if (this.ObjectPadManager == null)
				return;

			// Remove event listener
			if (remove) {
				this.ObjectPadManager.ObjectTableChanged -= new EventHandler(this.ObjectPadManager_ObjectTableChanged);
				this.ObjectPadManager.ObjectTableRefreshing -= new EventHandler(this.ObjectPadManager_ObjectTableRefreshing);
				this.ObjectPadManager.ObjectTableRefreshed -= new EventHandler(this.ObjectPadManager_ObjectTableRefreshed);
				this.ObjectPadManager.TotalObjectsNumberChanged -= new EventHandler(this.ObjectPadManager_TotalObjectsNumberChanged);
				this.ObjectPadManager.AdvancedFiltersChanged -= new EventHandler(this.ObjectPadManager_AdvancedFiltersChanged);
				this.ObjectPadManager.AdvancedFilterPadManagerChanged -= new EventHandler(this.ObjectPadManager_AdvancedFilterPadManagerChanged);
				this.ObjectPadManager.FocusedIdChanged -= new EventHandler(this.ObjectPadManager_FocusedIdChanged);
				this.ObjectPadManager.SelectedIdsChanged -= new EventHandler(this.ObjectPadManager_SelectedIdsChanged);
				this.ObjectPadManager.BoldIdsChanged -= new EventHandler(this.ObjectPadManager_BoldIdsChanged);

				// Only the concrete ObjectPadManager exposes AbortableTask, so other
				// implementations get no waiting-form setup.
				if (this.ObjectPadManager is ObjectPadManager) {
					((ObjectPadManager)this.ObjectPadManager).AbortableTask.WaitingFormIsRequired -= new EventHandler(ObjectPadControl_WaitingFormIsRequired);
				}
			}
			// Add event listener
			else {
				this.ObjectPadManager.ObjectTableChanged += new EventHandler(this.ObjectPadManager_ObjectTableChanged);
				this.ObjectPadManager.ObjectTableRefreshing += new EventHandler(ObjectPadManager_ObjectTableRefreshing);
				this.ObjectPadManager.ObjectTableRefreshed += new EventHandler(ObjectPadManager_ObjectTableRefreshed);
				this.ObjectPadManager.TotalObjectsNumberChanged += new EventHandler(this.ObjectPadManager_TotalObjectsNumberChanged);
				this.ObjectPadManager.AdvancedFiltersChanged += new EventHandler(this.ObjectPadManager_AdvancedFiltersChanged);
				this.ObjectPadManager.AdvancedFilterPadManagerChanged += new EventHandler(this.ObjectPadManager_AdvancedFilterPadManagerChanged);
				this.ObjectPadManager.FocusedIdChanged += new EventHandler(this.ObjectPadManager_FocusedIdChanged);
				this.ObjectPadManager.SelectedIdsChanged += new EventHandler(this.ObjectPadManager_SelectedIdsChanged);
				this.ObjectPadManager.BoldIdsChanged += new EventHandler(this.ObjectPadManager_BoldIdsChanged);

				if (this.ObjectPadManager is ObjectPadManager) {
					((ObjectPadManager)this.ObjectPadManager).AbortableTask.WaitingFormIsRequired += new EventHandler(ObjectPadControl_WaitingFormIsRequired);
				}
			}
		}

		/// <summary>
		/// Single place that binds a property sheet (handlers plus list entry) or unbinds it
		/// (handlers off, Dispose, list entry removed); a null form is ignored.
		/// </summary>
		private void ManagePropertySheetForm(bool dispose, PropertySheetForm form) {
			if (form == null)
				return;

			// Free events
			if (dispose) {
				form.ApplyButtonClick -= new EventHandler(FormPropertySheet_ApplyButtonClick);
				form.Closed -= new EventHandler(FormPropertySheet_Closed);
				form.ItemNavigation -= new EventHandler(FormPropertySheet_ItemNavigation);
				// Disposed before removal from the list; the Contains check makes a second unbind
				// of the same form harmless.
				form.Dispose();

				// Remove opened form
				if (_openedPropertySheetForms.Contains(form))
					_openedPropertySheetForms.Remove(form);
			}
			// Bind events
			else {
				form.ApplyButtonClick += new EventHandler(FormPropertySheet_ApplyButtonClick);
				form.Closed += new EventHandler(FormPropertySheet_Closed);
				form.ItemNavigation += new EventHandler(FormPropertySheet_ItemNavigation);

				// Add new opened form
				_openedPropertySheetForms.Add(form);
			}
		}

		/// <summary>
		/// Unbinding raises FormClosed first, then removes the Closed handler before calling Close,
		/// so this close does not re-enter through FormReportPreview_Closed.
		/// </summary>
		private void ManageReportPreviewForm(bool dispose, ReportPreviewForm form) {
			if (form == null)
				return;

			// Free events
			if (dispose) {
				this.OnRaiseFormClosed(new FormCloseEventArgs(form));
				form.Closed -= new EventHandler(FormReportPreview_Closed);
				form.Close();	// To display printing window thread
				form.Dispose();

				// Remove opened form
				if (_openedReportPreviewForms.Contains(form))
					_openedReportPreviewForms.Remove(form);
			}
			// Bind events
			else {
				form.Closed += new EventHandler(FormReportPreview_Closed);

				// Add new opened form
				_openedReportPreviewForms.Add(form);
			}
		}

		/// <summary>
		/// With dispose true, frees the shared screenshot form and its bitmap. Otherwise it
		/// replaces any earlier one with a borderless form that has the linked form's bounds and a
		/// capture of its screen area as background, shown owned by ownerForm and kept out of the
		/// taskbar.
		/// </summary>
		internal static void ManageFormFocus(bool dispose, Form linkedForm, Form ownerForm) {
			if (dispose) {
				// Dispose
				if (_formFocus != null) {
					if (_formFocus.BackgroundImage != null)
						_formFocus.BackgroundImage.Dispose();

					_formFocus.Close();
					_formFocus.Dispose();
					_formFocus = null;
				}
			} else {
				// Dispose if needed previous object
				if (_formFocus != null)
					ManageFormFocus(true, null, null);

				// Create new form to focus
				_formFocus = new Form();

				// Linked form properties
				if (linkedForm != null) {
					// Take a picture of linked form
					Bitmap bitmapPictureCapture = new Bitmap(linkedForm.Width, linkedForm.Height);
					// CopyFromScreen copies the screen rectangle at the linked form's location
					// into the bitmap origin, giving a still image of the form as it looked on
					// screen.
					using (Graphics graphics = Graphics.FromImage(bitmapPictureCapture))
						graphics.CopyFromScreen(linkedForm.Location, Point.Empty, linkedForm.Size);

					// Set image for form to focus
					_formFocus.BackgroundImage = bitmapPictureCapture;

					// Use the same size for form to focus
					_formFocus.Bounds = linkedForm.Bounds;
				}

				// Display form to focus
				_formFocus.FormBorderStyle = FormBorderStyle.None;
				_formFocus.ShowInTaskbar = false;
				_formFocus.StartPosition = FormStartPosition.Manual;
				_formFocus.Show(ownerForm);
			}
		}

		/// <summary>
		/// Handlers are added or removed on _parentForm, so OnParentChanged must update that field
		/// only after removing the old ones.
		/// </summary>
		private void AddRemoveEventHandler_ParentForm(bool remove) {
			if (_parentForm == null)
				return;

			// Remove event listener
			if (remove) {
				_parentForm.Activated -= new EventHandler(ParentForm_Activated);
				_parentForm.Shown -= new EventHandler(ParentForm_Shown);
			}
			// Add event listener
			else {
				_parentForm.Activated += new EventHandler(ParentForm_Activated);
				_parentForm.Shown += new EventHandler(ParentForm_Shown);
			}
		}

		/// <summary>
		/// Moves the VisibleChanged handler from the previous dialog to the new one; passing null
		/// just releases the current dialog.
		/// </summary>
		private void ManageCurrentFilterDialog(FilterDialogBase filterDialogBase) {
			// Unbind old filter dialog object
			if (_currentFilterDialog != null)
				_currentFilterDialog.VisibleChanged -= new EventHandler(this.DialogFilter_VisibleChanged);

			// Use a new filter dialog object
			_currentFilterDialog = filterDialogBase;
			if (_currentFilterDialog != null)
				_currentFilterDialog.VisibleChanged += new EventHandler(this.DialogFilter_VisibleChanged);
		}

		/// <summary>
		/// With dispose true, removes and disposes every type item; otherwise adds one item
		/// labelled with the type's singular text, with the Type in Tag and the given checked
		/// state.
		/// </summary>
		private void ManageButtonAddSplit(bool dispose, TypeDisplay? newTypeDisplay, bool isChecked) {
			// Remove all drop down menu items
			if (dispose) {
				if (buttonAddSplit.DropDownItems.Count > 0) {
					// Items are copied to an array first because removing from the collection
					// while enumerating it would invalidate the enumeration.
					ToolStripMenuItem[] menuItems = new ToolStripMenuItem[buttonAddSplit.DropDownItems.Count];
					buttonAddSplit.DropDownItems.CopyTo(menuItems, 0);
					foreach (ToolStripMenuItem menu in menuItems) {
						buttonAddSplit.DropDownItems.Remove(menu);
						menu.Click -= new EventHandler(DropDownMenuTypeClick);
						menu.Dispose();
					}
				}
			}
			// Add a new drop down menu item
			else if (newTypeDisplay != null && newTypeDisplay.HasValue) {
				ToolStripMenuItem menuItem = new ToolStripMenuItem(newTypeDisplay.Value.SingularText);
				menuItem.Click += new EventHandler(DropDownMenuTypeClick);
				// OnAdd reads the Type back from the Tag of whichever item is checked.
				menuItem.Tag = newTypeDisplay.Value.Type;
				menuItem.Checked = isChecked;
				buttonAddSplit.DropDownItems.Add(menuItem);
			}
		}

		#endregion

		#region ObjectPadManager event handler management

		/// <summary>
		/// Gives the abortable task the message from the manager and the owner, icon and caption of
		/// the form hosting this control; nothing is set when the control is not on a form.
		/// </summary>
		private void ObjectPadControl_WaitingFormIsRequired(object sender, EventArgs e) {
			System.Windows.Forms.Form thisForm = this.FindForm();
			if (thisForm != null) {
				AbortableTask task = (AbortableTask)sender;
				task.WaitingFormMessage = ((ObjectPadManager)this.ObjectPadManager).WaitingMessage;
				task.WaitingFormOwner = thisForm;
				task.WaitingFormIcon = thisForm.Icon;
				task.WaitingFormCaption = thisForm.Text;
			}
		}

		/// <summary>
		/// The table or its columns changed, so the old sort lists refer to stale columns and are
		/// cleared before rebinding. Columns are then repopulated, display settings applied and the
		/// manager's default sort rebuilt.
		/// </summary>
		private void ObjectPadManager_ObjectTableChanged(object sender, EventArgs e) {
			// Clear sort
			_ascendingSortedColumns.Clear();
			_descendingSortedColumns.Clear();

			if (this.ObjectPadManager == null) {
				grid.DataSource = null;
				gridView.PopulateColumns();
				return;
			}

			// Binding first and populating after lets the view create one column per table column,
			// which UpdateDisplayColumns then shows or hides.
			grid.DataSource = this.ObjectPadManager.ObjectTable;
			gridView.PopulateColumns();
			this.UpdateDisplayColumns();

			// Set default columns sorting
			ColumnSort[] columnsSort = this.ObjectPadManager.GetDefaultColumnsToSort();
			// Default sorts skip missing, hidden or unsortable columns without using up the
			// single-sort slot. Example: AllowMultiSort false, defaults Name ascending then Date
			// descending, both valid: only Name ascending is kept.
			if (columnsSort != null && columnsSort.Length > 0) {
				GridColumn column;
				foreach (ColumnSort columnSort in columnsSort) {
					if (columnSort != null) {
						column = gridView.Columns[columnSort.ColumnName];
						if (column != null && column.Visible) {
							if (!(column.Tag is ColumnDisplay) || ((ColumnDisplay)column.Tag).AllowSort) {
								if (columnSort.SortDirection == ListSortDirection.Ascending) {
									_ascendingSortedColumns.Add(column);
								} else if (columnSort.SortDirection == ListSortDirection.Descending) {
									_descendingSortedColumns.Add(column);
								}

								// Add sorted column and stop if only one column is requested
								if (!this.ObjectPadManager.AllowMultiSort)
									break;
							}
						}
					}
				}
			}

			// New sort order must be directly set on grid control.
			this.UpdateSort();
		}

		/// <summary>
		/// Starts a batch on the view so row changes during the manager's refresh are not processed
		/// one by one; paired with EndDataUpdate in the next handler.
		/// </summary>
		void ObjectPadManager_ObjectTableRefreshing(object sender, EventArgs e) {
			// Forbid updating data or refreshing controller data to suppress DevExpress warning synchronization
			// message in data row changing system
			_dataIsRefreshing = true;
			gridView.BeginDataUpdate();
		}

		/// <summary>
		/// After the batch ends, focus and selection are re-applied from the manager's ids because
		/// the refreshed rows may be in different positions.
		/// </summary>
		void ObjectPadManager_ObjectTableRefreshed(object sender, EventArgs e) {
			// Allow updating data or refreshing controller data to suppress DevExpress warning synchronization
			// message in data row changing system
			gridView.EndDataUpdate();
			_dataIsRefreshing = false;

			// Focus on grid row
			// Select focused row
			ObjectPadManager_FocusedIdChanged(this, EventArgs.Empty);
			ObjectPadManager_SelectedIdsChanged(this, EventArgs.Empty);
		}

		private void ObjectPadManager_TotalObjectsNumberChanged(object sender, EventArgs e) {
			this.UpdateGridHeaderFooter();
		}

		/// <summary>
		/// Refills the picker with the manager's current filters (none without a manager) and puts
		/// the previous selection back afterwards.
		/// </summary>
		private void ObjectPadManager_AdvancedFiltersChanged(object sender, EventArgs e) {
			IAdvancedFilter[] newAdvancedFilters = this.ObjectPadManager != null ? this.ObjectPadManager.AdvancedFilters : null;

			object selectedValue = oneToOneRelationFilter.SelectedObject;
			oneToOneRelationFilter.FillValuesList(newAdvancedFilters);
			oneToOneRelationFilter.SelectedObject = selectedValue;
		}

		/// <summary>
		/// The handler is removed before being added so repeated calls never attach it twice; with
		/// no advanced filter pad manager the browse button does nothing.
		/// </summary>
		private void ObjectPadManager_AdvancedFilterPadManagerChanged(object sender, EventArgs e) {
			if (this.ObjectPadManager != null && this.ObjectPadManager.AdvancedFilterPadManager != null) {
				oneToOneRelationFilter.BrowseButtonClicked -= new EventHandler(this.oneToOneRelationFilter_BrowseButtonClicked);
				oneToOneRelationFilter.BrowseButtonClicked += new EventHandler(this.oneToOneRelationFilter_BrowseButtonClicked);
			} else {
				oneToOneRelationFilter.BrowseButtonClicked -= new EventHandler(this.oneToOneRelationFilter_BrowseButtonClicked);
			}
		}

		/// <summary>
		/// Maps the manager's FocusedId to a visible row via FindRow and then refreshes report pane
		/// and header. Example: id on row 3 of 10 focuses row 3; an id filtered out or on another
		/// page gives -1 and the focus becomes InvalidRowHandle.
		/// </summary>
		private void ObjectPadManager_FocusedIdChanged(object sender, EventArgs e) {
			if (this.ObjectPadManager == null || this.ObjectPadManager.ObjectTable == null)
				return;

			// Initialize focused row
			int newFocusedRow = this.FindRow(this.ObjectPadManager.FocusedId);
			// Focus moves only when the id is found, the index is inside the table's row count,
			// focus actually differs, and no refresh is in progress. In every other case,
			// including an id that is no longer visible, focus is cleared to InvalidRowHandle
			// unless it is already on that row.
			if (newFocusedRow >= 0 && newFocusedRow < this.ObjectPadManager.ObjectTable.Rows.Count && gridView.FocusedRowHandle != newFocusedRow && !_dataIsRefreshing) {
				gridView.FocusedRowHandle = newFocusedRow;
			} else if (gridView.FocusedRowHandle != newFocusedRow) {
				gridView.FocusedRowHandle = GridControl.InvalidRowHandle;
			}

			// Reset browser
			this.UpdateBrowser();

			// Reset header
			this.UpdateGridHeaderFooter();
		}

		/// <summary>
		/// Rebuilds the grid selection from the manager's ids; _dataIsRefreshing keeps the
		/// SelectionChanged events raised meanwhile from writing a partial selection back.
		/// </summary>
		private void ObjectPadManager_SelectedIdsChanged(object sender, EventArgs e) {
			_dataIsRefreshing = true;
			gridView.ClearSelection();

			// Select focused row
			if (this.ObjectPadManager != null && this.ObjectPadManager.SelectedIds != null && this.ObjectPadManager.SelectedIds.Length > 0 && gridView.DataRowCount > 0) {
				// Prevent from exceptions such as key not found
				gridView.BeginSelection();
				// Ids not visible in the grid are skipped. Example: manager ids 7 and 9 with 9 on
				// another page select only row of 7, and UpdateSelectedIds below then writes just
				// id 7 back.
				foreach (object id in this.ObjectPadManager.SelectedIds) {
					int recordRow = this.FindRow(id);

					// Prevent from exceptions such as index out of range
					if (recordRow >= 0) {
						gridView.SelectRow(recordRow);
					}
				}
				gridView.EndSelection();
			}

			// An empty selection falls back to the focused row, so a focused row is never left
			// unselected while rows exist.
			if (gridView.SelectedRowsCount == 0 && gridView.DataRowCount > 0)
				gridView.SelectRow(gridView.FocusedRowHandle);

			_dataIsRefreshing = false;

			// Reset announcer
			this.UpdateSelectedIds();

			// Reset announcer time
			this.UpdateGridHeaderFooter();
		}

		/// <summary>
		/// Copies the manager's bold ids, then RefreshData makes the view repaint so
		/// gridView_CustomDrawCell applies or removes the bold font.
		/// </summary>
		private void ObjectPadManager_BoldIdsChanged(object sender, EventArgs e) {
			_boldIds.Clear();
			if (this.ObjectPadManager != null && this.ObjectPadManager.BoldIds != null) {
				_boldIds.AddRange(this.ObjectPadManager.BoldIds);
			}
			gridView.RefreshData();
		}

		#endregion

		#region PropertySheet methods

		/// <summary>
		/// Method which must be invoked when need to show property sheet edition on a <see cref="IStorableObject"/> object. 
		/// Several property sheet may be opened in the meantime.
		/// Before leaving validation of validator must be asked. If the answer is positive, check if save is required, 
		/// but detect if just need to save a duplicated object or an object really modified. 
		/// </summary>
		private void OnOpen() {
			// Prepare loop based on attribute
			bool stillInLoop = true;
			// ShowPropertySheet resets RequestedItem to None before showing, so the loop only
			// repeats when a modal sheet closed with a Next or Previous request; the selection
			// then moves one row and the next object opens.
			while (stillInLoop) {
				// Update grid according to new current row
				this.OnOpenInternal();

				// Define focus if a form is requested
				if (PropertySheetControl.RequestedItem != PropertySheetControl.RequestedItemType.None) {
					this.ActivateRequestedItem();
				} else {
					stillInLoop = false;
				}
			}
		}

		/// <summary>
		/// Opens the manager's selected objects in one property sheet after checking that opening
		/// is enabled, ids are usable, multi-edit is allowed for several ids, and every object
		/// resolves and has the same runtime type.
		/// </summary>
		private void OnOpenInternal() {
			if (this.ObjectPadManager == null || this.ObjectPadManager.SelectedIds == null || this.ObjectPadManager.SelectedIds.Length == 0)
				return;

			// When opening is disabled, the request is turned into a click on the parent form's
			// accept button.
			if (!this.ObjectPadManager.OpenEnabled) {
				// Closing automatically modal windows
				if (this.ParentForm.AcceptButton != null)
					this.ParentForm.AcceptButton.PerformClick();
				return;
			}

			// Without a usable id column, rows cannot be mapped back to objects, so nothing opens.
			if (!this.IsIdPropertyOK)
				return;

			// Several selected ids need AllowMassiveEdition; otherwise a warning box is shown and
			// nothing opens.
			if (this.ObjectPadManager.SelectedIds.Length > 1 && !this.ObjectPadManager.AllowMassiveEdition) {
				// Message title defaults to the localized inventory text, replaced by the title of
				// the hosting secondary window when there is one.
				string titleText = Localization.GetText(Properties.Resources.ControlObjectPad_Inventory, "ObjectPadControl_Inventory");
				if (this.ParentForm is SecondaryWindowForm && ((SecondaryWindowForm)this.ParentForm).Manager != null) {
					titleText = ((SecondaryWindowForm)this.ParentForm).Manager.TitleText;
				}

				// Display a message box
				StandardMessageBox.Show(
					this.ParentForm,
					Localization.GetText(Properties.Resources.ControlObjectPad_NotMoreThanOne, "ObjectPadControl_NotMoreThanOne"),
					titleText,
					MessageBoxButtons.OK,
					MessageBoxIcon.Exclamation,
					string.Empty
				);

				// Close
				return;
			}

			// Set cursor to wait cursor
			Guid guid = Guid.NewGuid();
			this.SetWaitCursor(guid);

			// Retrieve objects from id, skip if object does not exists in table anymore
			try {
				// Ids whose object no longer exists are dropped; if all are dropped the method
				// returns without a message.
				ArrayList objects = new ArrayList(this.ObjectPadManager.SelectedIds.Length);
				foreach (object id in this.ObjectPadManager.SelectedIds) {
					IStorableObject storableObject = this.ObjectPadManager.GetObject(id);
					if (storableObject != null) {
						objects.Add(storableObject);
					}
				}
				if (objects.Count == 0) {
					this.RestoreCursor(guid);
					return;
				}

				// Retrieve types of the objects
				Type mutualType = null;
				// Type.GetTypeArray gives the runtime type of each object. Example: two objects of
				// one class and one of another stop at the third with the not-same-type warning.
				foreach (Type objectType in Type.GetTypeArray(objects.ToArray())) {
					// Initialize type
					if (mutualType == null) {
						mutualType = objectType;
					}

					// If all selected objects are not of the same type error
					if (objectType != mutualType) {
						string titleText = Localization.GetText(Properties.Resources.ControlObjectPad_Inventory, "ObjectPadControl_Inventory");
						if (this.ParentForm is SecondaryWindowForm && ((SecondaryWindowForm)this.ParentForm).Manager != null) {
							titleText = ((SecondaryWindowForm)this.ParentForm).Manager.TitleText;
						}

						// Restore cursor
						this.RestoreCursor(guid);

						// Display a message box
						StandardMessageBox.Show(
							this.ParentForm,
							Localization.GetText(Properties.Resources.ControlObjectPad_NotOfTheSameType, "ObjectPadControl_NotOfTheSameType"),
							titleText,
							MessageBoxButtons.OK,
							MessageBoxIcon.Exclamation,
							string.Empty
						);

						// Close
						return;
					}
				}

				// Open objects in a PropertySheet form
				_editingMode = true;
				// The only path with _editingMode true, so only sheets opened on existing
				// selections keep item navigation.
				this.ShowPropertySheet(objects.ToArray(typeof(IStorableObject)) as IStorableObject[]);
				_editingMode = false;
			} finally {
				// Restore cursor
				this.RestoreCursor(guid);
			}
		}

		/// <summary>
		/// The manager picks the sheet control and default size from the first object's UniqueId;
		/// when it returns no control nothing is shown and the cursor is restored.
		/// </summary>
		private void ShowPropertySheet(IStorableObject[] storableObjects) {
			Guid guid = Guid.NewGuid();
			this.SetWaitCursor(guid);

			// Get property sheet control to display
			Size windowSize;
			// windowSize is an out value; Size.Empty means no default size and leaves the form's
			// own size.
			PropertySheetControl propertySheetControl = this.ObjectPadManager.GetPropertySheetControl(storableObjects[0].UniqueId, out windowSize);
			if (propertySheetControl != null) {
				// Not all rules may be applied yet
				if (!_editingMode)
					propertySheetControl.AllowItemNavigation = false;

				// Create property sheet and look if it need to be applied default size and location
				PropertySheetForm propertySheetForm = new PropertySheetForm(storableObjects);
				propertySheetForm.WindowState = this.ObjectPadManager.PropertySheetWindowState;
				// The navigation test uses the first selected grid row. Example: row 0 of 5
				// disables Previous and enables Next; row 4 of 5 disables Next.
				if (storableObjects.Length > 0) {
					// Allow item navigation amongst visible grid items
					propertySheetForm.PropertySheetControl = propertySheetControl;
					if (propertySheetForm.PropertySheetControl.AllowItemNavigation) {
						// GetSelectedRows is indexed at 0 here on the assumption that the grid
						// still has a selected row when navigation is allowed.
						int selectedRow = gridView.GetSelectedRows()[0];
						propertySheetForm.PropertySheetControl.NextEnabled = selectedRow < gridView.RowCount - 1;
						propertySheetForm.PropertySheetControl.PreviousEnabled = selectedRow > 0;
					}

					// Set size to default if provided
					if (windowSize != Size.Empty) {
						propertySheetForm.Size = windowSize;
					}
				}

				// Set default location to either property sheet form size or observer location
				if (PropertySheetForm.BoundsToRestore == Rectangle.Empty) {
					if (_openedPropertySheetForms.Count == 0) {
						if (this.ObjectPadManager.PropertySheetLocation != Point.Empty) {
							propertySheetForm.StartPosition = FormStartPosition.Manual;
							propertySheetForm.Location = this.ObjectPadManager.PropertySheetLocation;
						} else {
							propertySheetForm.StartPosition = FormStartPosition.CenterScreen;
						}
					} else {
						propertySheetForm.StartPosition = FormStartPosition.WindowsDefaultLocation;
					}
				} else {
					propertySheetForm.StartPosition = FormStartPosition.Manual;
					propertySheetForm.Bounds = PropertySheetForm.BoundsToRestore;
				}

				// Update static requested item
				PropertySheetControl.RequestedItem = PropertySheetControl.RequestedItemType.None;
				PropertySheetForm.UniqueIdForNavigation = null;
				PropertySheetForm.BoundsToRestore = Rectangle.Empty;

				// Manage form event
				this.ManagePropertySheetForm(false, propertySheetForm);

				// Display PropertySheet
				propertySheetForm.CreateControl();
				// The hosting form becomes the owner so the sheet stays above it.
				Form parentForm = this.FindForm();
				if (parentForm != null) {
					propertySheetForm.Owner = parentForm;
				}

				// Let others to modify property sheet control
				this.OnRaiseFormOpening(new FormOpenEventArgs(propertySheetForm));

				// Tell that form is navigating before displaying
				if (!_navigating)
					_navigating = true;

				// Modal form
				if (propertySheetForm.PropertySheetControl.ShowAsModalDialog) {
					// Release wait cursor for concurrence like with a MessageBox class
					this.RestoreCursor(guid);
					// The wait cursor is released while the modal sheet is up and set again after
					// it returns; DoEvents then lets pending repaints run before the rest of the
					// work.
					propertySheetForm.ShowDialog(parentForm);
					this.SetWaitCursor(guid);

					// Refresh screen
					Application.DoEvents();
				}
				// Modeless form
				else {
					// Modeless sheets return at once, so navigation from them arrives later
					// through the ItemNavigation event instead of the OnOpen loop.
					propertySheetForm.Show(this.FindForm());
					this.OnRaiseFormOpened(new FormOpenEventArgs(propertySheetForm));
				}
			}

			// Restore cursor
			this.RestoreCursor(guid);
		}

		/// <summary>
		/// Modeless sheets ask to navigate through this event: the requested row is selected and
		/// opened, which may loop again through OnOpen.
		/// </summary>
		private void FormPropertySheet_ItemNavigation(object sender, EventArgs e) {
			// Select a new grid row according to navigation request
			this.ActivateRequestedItem();

			// Reopen new current position
			this.OnOpen();
		}

		/// <summary>
		/// Moves focus and selection one row from the row of UniqueIdForNavigation. Example: the id
		/// on row 4 with Next goes to row 5, with Previous to row 3.
		/// </summary>
		private void ActivateRequestedItem() {
			// Retrieve viewable index from ID
			int selectedRow = this.FindRow(PropertySheetForm.UniqueIdForNavigation);

			// Move index to newer one
			selectedRow += PropertySheetControl.RequestedItem == PropertySheetControl.RequestedItemType.Next ? +1 : -1;

			// Set focus and navigate without knowing row handle is really visible
			gridView.ClearSelection();
			// The visible index is turned into a row handle for focus, while SelectRow is given
			// the index itself.
			gridView.FocusedRowHandle = gridView.GetRowHandle(selectedRow);
			gridView.SelectRow(selectedRow);
		}

		/// <summary>
		/// On close: raise FormClosed, refresh data when no navigation is pending, cover the gap
		/// with a screenshot form when a modal sheet closed to navigate (otherwise reactivate the
		/// owner), dispose the sheet control, then unbind the form.
		/// </summary>
		private void FormPropertySheet_Closed(object sender, EventArgs e) {
			if (sender is PropertySheetForm) {
				PropertySheetForm form = (PropertySheetForm)sender;

				this.OnRaiseFormClosed(new FormCloseEventArgs(form));

				// Refresh data when no navigation is requested
				if (PropertySheetControl.RequestedItem == PropertySheetControl.RequestedItemType.None) {
					// Refreshing only when no item is requested avoids reloading the table between
					// two sheets of the same navigation.
					this.ObjectPadManager.RefreshData();

					// Release navigation step
					_navigating = false;
				}

				// Release modale dialog
				if (form.Modal && PropertySheetControl.RequestedItem != PropertySheetControl.RequestedItemType.None) {
					// The screenshot form stands in for the closed modal sheet until the next one
					// is shown.
					ManageFormFocus(false, form, this.ParentForm);
				} else if (form.Modal && form.Owner != null) {
					form.Owner.Activate();
				}

				// Dispose form control before
				if (form.PropertySheetControl != null) {
					// The sheet control is disposed and detached before the form itself is
					// disposed in ManagePropertySheetForm.
					form.PropertySheetControl.Dispose();
					form.PropertySheetControl = null;
				}

				// Unbind form
				this.ManagePropertySheetForm(true, form);
			}
		}

		/// <summary>
		/// Applying in a sheet reloads the grid so edits show at once, except while navigating
		/// between sheets.
		/// </summary>
		private void FormPropertySheet_ApplyButtonClick(object sender, EventArgs e) {
			// Do not update if navigating between property sheet window
			if (!_navigating && this.ObjectPadManager != null) {
				this.ObjectPadManager.RefreshData();
			}
		}

		#endregion

		#region Object management methods

		/// <summary>
		/// Method which must be invoked when need to create a new <see cref="IStorableObject"/> object and show it. 
		/// Several property sheet may be opened in the meantime.
		/// </summary>
		private void OnAdd() {
			// Needs a manager, at least one type item and AddEnabled; the type item list is filled
			// from HandledTypes when the manager is set.
			if (this.ObjectPadManager == null || buttonAddSplit.DropDownItems.Count == 0 || !this.ObjectPadManager.AddEnabled) {
				return;
			}
			Guid guid = Guid.NewGuid();
			this.SetWaitCursor(guid);
			Type newType = null;
			// Even the plain add button uses this list: with a single type its one item was added
			// checked in the manager setter.
			foreach (ToolStripMenuItem menu in this.buttonAddSplit.DropDownItems) {
				if (menu.Checked) {
					newType = menu.Tag as Type;
					break;
				}
			}
			// newType stays null when no item is checked; the manager decides what that means.
			IStorableObject storableObject = this.ObjectPadManager.AddNewObject(newType);
			// Create a new instance
			if (storableObject != null) {
				this.ObjectPadManager.RefreshData();
				this.UpdateObjectPadActions(buttonApplyFilter.Enabled);
				this.UpdateBrowser();
				this.UpdateGridHeaderFooter();

				// Focus immediatily
				int newFocusedRow = this.FindRow(storableObject.UniqueId);
				if (newFocusedRow != -1) {
					gridView.FocusedRowHandle = newFocusedRow;
					gridView.ClearSelection();
					gridView.SelectRow(newFocusedRow);
				}

				// Create form
				this.ShowPropertySheet(new IStorableObject[] { storableObject });

				// Re-focus
				newFocusedRow = this.FindRow(storableObject.UniqueId);
				// Focus is set again after the sheet returns because closing it may refresh data
				// and move the row.
				if (newFocusedRow != -1) {
					gridView.FocusedRowHandle = newFocusedRow;
					gridView.ClearSelection();
					gridView.SelectRow(newFocusedRow);
				}
			}
			this.RestoreCursor(guid);
		}

		/// <summary>
		/// Method which must be invoked when need to duplicate a <see cref="IStorableObject"/> object, refresh grid 
		/// data and show it. Several property sheet may be opened in the meantime.
		/// </summary>
		private void OnDuplicate() {
			// Duplicates the focused object: Clone, then Save on the copy when it is an
			// IStorableObject, then the same refresh, focus and open steps as OnAdd; a clone of
			// another type is neither saved nor shown.
			if (this.ObjectPadManager == null || this.ObjectPadManager.FocusedObject == null || !this.ObjectPadManager.DuplicateEnabled) {
				return;
			}
			Guid guid = Guid.NewGuid();
			this.SetWaitCursor(guid);
			IStorableObject storableObject = this.ObjectPadManager.FocusedObject;
			if (storableObject != null) {
				// Clone returns object, hence the IStorableObject checks below.
				object duplicate = storableObject.Clone();
				if (duplicate is IStorableObject) {
					// Use specific save in case some object maintain identity between local and high level objects
					(duplicate as IStorableObject).Save();

					// Refresh grid and focus immediately on new item
					this.ObjectPadManager.RefreshData();
					this.UpdateObjectPadActions(buttonApplyFilter.Enabled);
					this.UpdateBrowser();
					this.UpdateGridHeaderFooter();

					// Focus immediatily
					int newFocusedRow = this.FindRow((duplicate as IStorableObject).UniqueId);
					if (newFocusedRow != -1) {
						gridView.FocusedRowHandle = newFocusedRow;
						gridView.ClearSelection();
						gridView.SelectRow(newFocusedRow);
					}

					// Create form
					this.ShowPropertySheet(new IStorableObject[] { duplicate as IStorableObject });

					// Re-focus
					newFocusedRow = this.FindRow((duplicate as IStorableObject).UniqueId);
					if (newFocusedRow != -1) {
						gridView.FocusedRowHandle = newFocusedRow;
						gridView.ClearSelection();
						gridView.SelectRow(newFocusedRow);
					}
				}
			}
			this.RestoreCursor(guid);
		}

		/// <summary>
		/// Method which must be invoked when need to delete a <see cref="IStorableObject"/> object and refresh grid datas.
		/// </summary>
		private void OnDelete() {
			// Needs a selection and DeleteEnabled, then asks for confirmation in a Yes/No box
			// titled like the other messages.
			if (this.ObjectPadManager == null || this.ObjectPadManager.SelectedIds == null || this.ObjectPadManager.SelectedIds.Length == 0 || !this.ObjectPadManager.DeleteEnabled) {
				return;
			}
			string titleText = Localization.GetText(Properties.Resources.ControlObjectPad_Inventory, "ObjectPadControl_Inventory");
			if (this.ParentForm is SecondaryWindowForm && ((SecondaryWindowForm)this.ParentForm).Manager != null) {
				titleText = ((SecondaryWindowForm)this.ParentForm).Manager.TitleText;
			}
			StandardMessageBoxButtons result = StandardMessageBox.Show(
				this.ParentForm,
				Localization.GetText(Properties.Resources.ControlObjectPad_ReallyDelete, "ObjectPadControl_ReallyDelete"),
				titleText,
				MessageBoxButtons.YesNo,
				MessageBoxIcon.Question,
				string.Empty
			);
			if (result == StandardMessageBoxButtons.Yes) {
				Guid guid = Guid.NewGuid();
				this.SetWaitCursor(guid);
				bool isDeleted = false;
				// Ids that no longer resolve are skipped; data is refreshed only when at least one
				// object was deleted.
				foreach (object selectedId in this.ObjectPadManager.SelectedIds) {
					IStorableObject storableObject = this.ObjectPadManager.GetObject(selectedId);
					if (storableObject != null) {
						storableObject.Delete();
						isDeleted = true;
					}
				}
				if (isDeleted) {
					this.ObjectPadManager.RefreshData();
					this.UpdateObjectPadActions(buttonApplyFilter.Enabled);
					this.UpdateBrowser();
					this.UpdateGridHeaderFooter();
				}
				this.RestoreCursor(guid);
			}
		}

		/// <summary>
		/// Method which must be invoked when need to start filter construction dialog.
		/// </summary>
		private void OnUpdateAdditionalFilters() {
			// Shows the manager's additional filters control in a modal window; on OK the updated
			// filters are kept and Apply becomes enabled, but nothing is filtered until the user
			// applies.
			if (this.ObjectPadManager == null)
				return;

			Guid guid = Guid.NewGuid();
			this.SetWaitCursor(guid);

			// Closes any open filter row editor before the modal window takes focus.
			gridView.HideEditor();

			// The window is explicitly closed and disposed at the end as well as by the using
			// block.
			using (SecondaryWindowForm secondaryWindowForm = new SecondaryWindowForm()) {

				// Define user control
				secondaryWindowForm.UserControl = this.ObjectPadManager.GetAdditionalFiltersControl();
				// Title icon and definition image come from the same resource key.
				secondaryWindowForm.Manager.TitleIcon = Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Actions.Filter-Add");
				secondaryWindowForm.Manager.TitleText = Localization.GetText(Properties.Resources.ControlObjectPad_AdditionalFilters, "ObjectPadControl_AdditionalFilters");
				secondaryWindowForm.UserControlHeader = this.ObjectPadManager.MyTypeDisplay.PluralText;

				// Define head icons
				secondaryWindowForm.Manager.DefinitionImage = Resources.ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.Filter-Add");
				secondaryWindowForm.Manager.DefinitionText = Localization.GetText(Properties.Resources.ControlObjectPad_AdditionalFiltersDefinition, "ObjectPadControl_AdditionalFiltersDefinition");
				// Touch screen mode is copied from the hosting secondary window when there is one.
				if (this.ParentForm is SecondaryWindowForm && ((SecondaryWindowForm)this.ParentForm).Manager != null) {
					ISecondaryWindowManager manager = ((SecondaryWindowForm)this.ParentForm).Manager;
					secondaryWindowForm.Manager.UseTouchScreenExtension = manager.UseTouchScreenExtension;
				}

				// Set owner
				secondaryWindowForm.CreateControl();
				Form parentForm = this.FindForm();
				if (parentForm != null) {
					secondaryWindowForm.Owner = parentForm;
				}

				this.RestoreCursor(guid);
				// Display form
				secondaryWindowForm.ShowDialog(parentForm);
				this.SetWaitCursor(guid);

				// Refresh screen
				Application.DoEvents();

				// Any result other than OK discards the changes made in the window.
				if (secondaryWindowForm.DialogResult == DialogResult.OK) {
					// Keep updated filters
					_lastAdditionalFilters = this.ObjectPadManager.GetUpdatedAdditionalFilters();
					this.UpdateObjectPadActions(true);
					this.UpdateGridHeaderFooter();
				}

				// Inform that form is closed
				this.OnRaiseFormClosed(new FormCloseEventArgs(secondaryWindowForm));
				secondaryWindowForm.Close();
				secondaryWindowForm.Dispose();
			}
			this.RestoreCursor(guid);
		}

		/// <summary>
		/// Method which must be invoked when need to start filter process.
		/// </summary>
		private void OnApplyFilter() {
			// Sends the current filter to the manager: the selected advanced filter if any,
			// otherwise the column filters plus, when allowed, the last additional filters.
			if (this.ObjectPadManager == null || this.ObjectPadManager.ObjectTable == null)
				return;

			// Use wait cursor until grid is displayed
			Guid guid = Guid.NewGuid();
			this.SetWaitCursor(guid);

			// A filter row editor open before applying is reopened afterwards with its caret at
			// the end, so typing can continue.
			bool isFilterActive = gridView.IsEditing;
			gridView.HideEditor();

			// cancelledByUser later drives the Apply button: a completed filter disables it
			// (nothing pending), a cancelled one leaves it enabled so the user can try again.
			bool cancelledByUser = false;
			// Filter datas from user control filter
			if (oneToOneRelationFilter.SelectedObject is IAdvancedFilter) {
				this.ObjectPadManager.ApplyFilter(
					oneToOneRelationFilter.SelectedObject as IAdvancedFilter,
					out cancelledByUser
				);
			}
			// Filter from grid
			else {
				// Add column filters
				List<ColumnFilter> columnFilters = new List<ColumnFilter>(gridView.Columns.Count);
				// For each column, a dialog or default value in _filterValues wins and is sent
				// even if null; otherwise a non-empty filter row value is used. Example: Name
				// typed "abc" and City picked as object X send two filters, Name "abc" and City X.
				foreach (GridColumn column in gridView.Columns) {
					if (_filterValues.ContainsKey(column.FieldName)) {
						columnFilters.Add(new ColumnFilter(column.FieldName, _filterValues[column.FieldName]));
					} else if (gridView.GetFilterValue(column) != null) {
						object rowValue = gridView.GetFilterValue(column);
						// Empty text counts as no filter for that column.
						if (rowValue is String && string.Empty.Equals(rowValue))
							rowValue = null;
						if (rowValue != null)
							columnFilters.Add(new ColumnFilter(column.FieldName, rowValue));
					}
				}

				// Filter datas
				if (this.ObjectPadManager.AllowAdditionalFilters) {
					// Filter with list with none or some additional filters
					this.ObjectPadManager.ApplyFilter(
						columnFilters.ToArray(),
						_lastAdditionalFilters,
						out cancelledByUser
					);
				} else {
					// Filter with list with none filtered additional filters
					this.ObjectPadManager.ApplyFilter(
						columnFilters.ToArray(),
						out cancelledByUser
					);
				}
			}

			// Update label pages if button re-sized
			this.UpdateLabelPages();

			// Update apply filter enabled actions
			this.UpdateObjectPadActions(cancelledByUser);

			// Update grid title
			this.UpdateGridHeaderFooter();

			// Only when an editor was open before, so applying from the toolbar does not open one.
			if (isFilterActive) {
				gridView.ShowEditor();
				if (gridView.ActiveEditor is TextEdit) {
					TextEdit textEdit = (TextEdit)gridView.ActiveEditor;
					textEdit.SelectionStart = textEdit.Text.Length;
				}
			}

			// Restores the cursor saved at the start of this method.
			this.RestoreCursor(guid);
		}

		/// <summary>
		/// Sizes the page label to twice the measured width of "/" plus the page total. Example: 12
		/// pages measures "/12", leaving room for "12/12". Any exception is swallowed, leaving the
		/// width unchanged.
		/// </summary>
		private void UpdateLabelPages() {
			try {
				// Only update UI if created
				if (labelPages.InvokeRequired) {
					// Off the UI thread the method re-invokes itself on the label's thread and
					// returns.
					labelPages.Invoke(new MethodInvoker(UpdateLabelPages));
					return;
				}

				// Use label pages to resize navigation zone
				using (Graphics graphics = Graphics.FromHwnd(labelPages.Handle))
					labelPages.Width = (int)(2 * graphics.MeasureString("/" + this.ObjectPadManager.TotalPagesNumber.ToString(), labelPages.Font).Width);
			} catch {
			}

		}

		/// <summary>
		/// Method which must be invoked when need to reset applied filter.
		/// </summary>
		private void OnResetFilter() {
			// Reset grid filter
			gridView.ActiveFilter.Clear();
			// Clears the active filter, the view's filter row values and dialog values; RefreshRow
			// repaints the filter row so the cleared cells show at once.
			gridView.ClearColumnsFilter();
			gridView.RefreshRow(GridControl.AutoFilterRowHandle);
			_filterValues.Clear();

			// Grid action
			_lastAdditionalFilters = null;
			// The visible splitter is used as the sign that the advanced filter pane is in use.
			if (splitterAdvancedFilter.Visible && oneToOneRelationFilter.SelectedObject != null) {
				oneToOneRelationFilter.SelectedObject = null;
			}

			// Update applied filter according new loaded current filter (state may be changed depending covered filter state)
			this.OnApplyFilter();
			// The reset is applied immediately, so the manager reloads without filters, then focus
			// goes back to the first filterable column.
			this.SetFocusOnColumnFilter();
		}

		/// <summary>
		/// Applies sort style as a <see cref="ColumnSort"/> object array.
		/// </summary>
		private void UpdateSort() {
			// Builds the sort sent to the manager from the two lists, ordered by on-screen column
			// position rather than click order. Example: Date (visible index 3) ascending and Name
			// (index 1) descending give Name descending, then Date ascending.
			if (this.ObjectPadManager == null || this.ObjectPadManager.ObjectTable == null)
				return;

			// SortedList orders its entries by key, here the VisibleIndex; columns with an empty
			// FieldName are left out.
			SortedList sortedList = new SortedList(gridView.Columns.Count);
			foreach (GridColumn column in _ascendingSortedColumns) {
				if (column.FieldName.Length > 0) {
					sortedList.Add(column.VisibleIndex, new ColumnSort(column.FieldName, ListSortDirection.Ascending));
				}
			}
			foreach (GridColumn column in _descendingSortedColumns) {
				if (column.FieldName.Length > 0) {
					sortedList.Add(column.VisibleIndex, new ColumnSort(column.FieldName, ListSortDirection.Descending));
				}
			}
			// Trimming only shrinks capacity; Values.CopyTo then fills the array in key order.
			sortedList.TrimToSize();
			ColumnSort[] cS = new ColumnSort[sortedList.Count];
			sortedList.Values.CopyTo(cS, 0);

			// The manager reorders the data; the lines after it push the grid's focus and
			// selection, whose rows have moved, back to the manager.
			this.ObjectPadManager.ApplySort(cS);

			// Update current selection state, because list changed
			this.UpdateFocusedId();
			// Keeps the last selected row scrolled into view after reordering.
			this.UpdateSelectedIds();

			// Always keep latest item visible
			this.SetLastSelectedRowToVisible();
		}

		/// <summary>
		/// Update display columns.
		/// </summary>
		private void UpdateDisplayColumns() {
			// Matches each grid column to a ColumnDisplay by FieldName: matched columns are shown
			// with caption, format, width and a filter editor, unmatched ones are hidden. Without
			// display definitions the columns keep their automatic settings.
			if (this.ObjectPadManager == null)
				return;

			ColumnDisplay[] columnsToDisplay = this.ObjectPadManager.GetColumnsToDisplay();
			// Grid sorting is turned off per column only for tables that have display definitions.
			if (columnsToDisplay == null || columnsToDisplay.Length == 0)
				return;

			// Configure columns
			foreach (GridColumn column in gridView.Columns) {
				// Grid sorting is handled by this control
				column.OptionsColumn.AllowSort = DefaultBoolean.False;

				// Search caption and filter state
				ColumnDisplay cD = null;
				foreach (ColumnDisplay columnToDisplay in columnsToDisplay) {
					// Columns with an empty FieldName never match, so they are hidden.
					if (column.FieldName != null && column.FieldName.Length > 0 && column.FieldName == columnToDisplay.ColumnName) {
						cD = columnToDisplay;
						break;
					}
				}

				// Display by polling definitions
				if (cD != null) {
					// For sort function
					column.Tag = cD;

					// Always visible
					column.Visible = true;

					// Set caption
					column.Caption = cD.Caption;

					// Set format
					column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom;
					// Custom format type makes the format string from ColumnDisplay apply to any
					// value type.
					column.DisplayFormat.FormatString = cD.Format;

					// Set size
					column.Width = cD.Width;

					// Set UI filter editor
					column.OptionsFilter.ImmediateUpdateAutoFilter = false;
					// Immediate update off keeps typed values from filtering on each key; values
					// are collected and sent on apply.
					column.OptionsFilter.AllowAutoFilter = true;
					// Read-only string editor is the default, used when filtering is not allowed
					// or no case below applies.
					column.ColumnEdit = filterEditorStringReadOnly;

					// Associate special editor according to column datas
					if (cD.AllowFilter) {
						// The dialog is fetched here only to pick an editor type; ShowFilterDialog
						// asks the manager again when the popup opens.
						FilterDialogBase filterDialogValue = this.ObjectPadManager.GetFilterDialog(cD.ColumnName);

						// Editor with a drodpown filter dialog
						if (filterDialogValue is ObjectFilterDialog && cD.AllowFilterString) {
							// ObjectFilterDialog with typed text allowed: combo editor. Example:
							// ObjectFilterDialog without typed text gets the read-only combo with
							// combo and delete buttons.
							column.ColumnEdit = filterEditorCombo;
						}
						// Editor with a drodpown filter dialog on a readonly state
						else if (filterDialogValue is ObjectFilterDialog && !cD.AllowFilterString) {
							column.ColumnEdit = filterEditorComboReadOnly;
						}
						// Editor with a dialog box filter dialog plus internal editor
						else if (filterDialogValue != null && cD.AllowFilterString) {
							// Any other dialog with typed text: ellipsis editor; without typed
							// text the read-only ellipsis with a delete button.
							column.ColumnEdit = filterEditorEllipsis;
						}
						// Editor with a dialog box filter dialog without internal editor
						else if (filterDialogValue != null && !cD.AllowFilterString) {
							column.ColumnEdit = filterEditorEllipsisReadOnly;
						}
						// Editor without filter dialog
						else if (cD.AllowFilterString) {
							// No dialog but typed text allowed: plain string editor; no dialog and
							// no typed text keeps the read-only default.
							column.ColumnEdit = filterEditorString;
						}
					}
				}
				// Do not display
				else {
					// Hidden columns stay in the table, so their values remain readable by field
					// name, as the id property is.
					column.Visible = false;
				}
			}
		}

		/// <summary>
		/// Update grid header and page label made of ObjectPad occurrences total and current page index.
		/// </summary>
		private void UpdateGridHeaderFooter() {
			// Header parts are joined with "  -  ". Example: "Orders  -  Total: 250  -  Page: 50
			// -  Selection: 3  -  Filter: 120  -  <filter text>"; Page appears only with
			// navigation and Selection only above one row. The page label shows at least 1 for
			// both numbers: page 0 of 0 reads "1/1", page 3 of 2 reads "3/3".
			StringBuilder gridHeader = new StringBuilder();

			// The plural type text comes from the manager; with no manager the header starts with
			// an empty name.
			gridHeader.Append(this.ObjectPadManager != null ? this.ObjectPadManager.MyTypeDisplay.PluralText : string.Empty);
			gridHeader.Append("  -  ");
			gridHeader.Append(Localization.GetText(Properties.Resources.ControlObjectPad_Total, "ObjectPadControl_Total"));
			gridHeader.Append(": ");
			gridHeader.Append(this.ObjectPadManager == null ? "0" : this.ObjectPadManager.TotalObjectsNumber.ToString());
			// Display entry number if only the number in a page if navigation is required
			if (this.ObjectPadManager != null && this.ObjectPadManager.AllowNavigation) {
				gridHeader.Append("  -  ");
				gridHeader.Append(Localization.GetText(Properties.Resources.ControlObjectPad_Page, "ObjectPadControl_Page"));
				gridHeader.Append(": ");
				gridHeader.Append(gridView.DataRowCount);
			}
			// Display selected entry number only if there is more of one
			if (gridView.SelectedRowsCount > 1) {
				gridHeader.Append("  -  ");
				gridHeader.Append(Localization.GetText(Properties.Resources.ControlObjectPad_Selection, "ObjectPadControl_Selection"));
				gridHeader.Append(": ");
				gridHeader.Append(gridView.SelectedRowsCount);
			}
			// Display filter necessarily
			gridHeader.Append("  -  ");
			gridHeader.Append(Localization.GetText(Properties.Resources.ControlObjectPad_Filter, "ObjectPadControl_Filter"));
			gridHeader.Append(": ");
			// Filtered count comes from the manager's FilteredObjectsNumber, not from the grid.
			gridHeader.Append(this.ObjectPadManager == null ? "0" : this.ObjectPadManager.FilteredObjectsNumber.ToString());

			// Display filter description
			if (oneToOneRelationFilter.SelectedObject != null) {
				gridHeader.Append("  -  ");
				gridHeader.Append(oneToOneRelationFilter.SelectedObject.ToString());
			} else if (this.ObjectPadManager != null && this.ObjectPadManager.AllowAdditionalFilters && _lastAdditionalFilters != null && _lastAdditionalFilters.Length > 0) {
				string dynamicFilterString = this.ObjectPadManager.GetAdditionalFiltersString(_lastAdditionalFilters);
				if (!string.IsNullOrEmpty(dynamicFilterString)) {
					gridHeader.Append("  -  ");
					gridHeader.Append(dynamicFilterString);
				}
			}

			// Update label
			labelGridHeader.Text = gridHeader.ToString();

			// Update text labels
			labelPages.Text = this.ObjectPadManager == null ? "1/1" : Math.Max(this.ObjectPadManager.CurrentPage, 1).ToString() + '/' + Math.Max(this.ObjectPadManager.TotalPagesNumber, Math.Max(this.ObjectPadManager.CurrentPage, 1)).ToString();
		}

		/// <summary>
		/// Enable or disable action buttons.
		/// </summary>
		/// <param name="filterIsOn">True if filter is on</param>
		private void UpdateObjectPadActions(bool filterIsOn) {
			// Update filter button enabled action
			bool buttonFilterEnabled = this.ObjectPadManager != null && _existAdditionalFiltersControl && this.oneToOneRelationFilter.SelectedObject == null;
			// Additional filters can be edited only when the manager supplies their control and no
			// advanced filter is selected.
			buttonUpdateAdditionalFilters.Enabled = buttonFilterEnabled;
			contextMenuItemUpdateAdditionalFilters.Enabled = buttonFilterEnabled;

			// Update apply filter button enabled action
			buttonFilterEnabled = this.ObjectPadManager == null ? false : filterIsOn;
			// filterIsOn means a filter change is pending, so Apply is enabled exactly while there
			// is something to apply.
			buttonApplyFilter.Enabled = buttonFilterEnabled;
			contextMenuItemApplyFilter.Enabled = buttonFilterEnabled;

			// Manage key pressed action.
			if (this.ParentForm != null && buttonFilterEnabled != false) {
				// While a filter is pending, the parent form's key preview and accept button are
				// switched off so Return reaches ControlKeyDown and applies the filter; once
				// nothing is pending the saved values are restored.
				this.ParentForm.KeyPreview = false;
				this.ParentForm.AcceptButton = null;
			} else if (this.ParentForm != null) {
				this.ParentForm.KeyPreview = _parentFormKeyPreview;
				this.ParentForm.AcceptButton = _parentFormAcceptButton;
			}

			// Finish pending active filter update
			if (!buttonFilterEnabled && _activeFilterNeedUpdate) {
				// Ends an open update batch on the active filter once no filter is pending.
				gridView.ActiveFilter.EndUpdate();
				_activeFilterNeedUpdate = false;
			}

			// Update reset filter button enabled action
			buttonFilterEnabled = this.ObjectPadManager != null;
			// Reset stays enabled whenever a manager exists, even with no filter set.
			buttonResetFilter.Enabled = buttonFilterEnabled;
			contextMenuItemResetFilter.Enabled = buttonFilterEnabled;

			// Update print grid actions
			buttonFilterEnabled = this.ObjectPadManager != null && this.ObjectPadManager.AllowGridReport;
			// Grid printing and preview depend on AllowGridReport, report sheet printing and
			// preview on AllowReportSheet.
			menuItemPreviewGrid.Enabled = buttonFilterEnabled;
			menuItemPrintGrid.Enabled = buttonFilterEnabled;
			contextMenuItemPrintGrid.Enabled = buttonFilterEnabled;

			// Update print report actions
			buttonFilterEnabled = this.ObjectPadManager != null && this.ObjectPadManager.AllowReportSheet;
			menuItemPreviewReportSheet.Enabled = buttonFilterEnabled;
			menuItemPrintReportSheet.Enabled = buttonFilterEnabled;

			// Preview and print buttons are enabled as soon as one of the children is
			// And then update their tooltip text
			buttonPreview.Enabled = false;
			// A split button is enabled when any of its items is, and its tooltip names the
			// checked item.
			foreach (ToolStripMenuItem menu in buttonPreview.DropDownItems) {
				buttonPreview.Enabled |= menu.Enabled;
				if (menu.Checked) {
					buttonPreview.ToolTipText = Localization.GetText(Properties.Resources.ControlObjectPad_Preview, "ObjectPadControl_Preview") + ' ' + menu.Text;
				}
			}
			buttonPrint.Enabled = false;
			foreach (ToolStripMenuItem menu in buttonPrint.DropDownItems) {
				buttonPrint.Enabled |= menu.Enabled;
				if (menu.Checked) {
					buttonPrint.ToolTipText = Localization.GetText(Properties.Resources.ControlObjectPad_Print, "ObjectPadControl_Print") + ' ' + menu.Text;
				}
			}

			// Update object management actions
			buttonFilterEnabled = this.ObjectPadManager != null;

			bool isEnabled = this.buttonAddSplit.DropDownItems.Count > 0 && this.ObjectPadManager.AddEnabled;
			buttonAddSplit.Enabled = buttonAdd.Enabled = buttonFilterEnabled ? isEnabled : false;
			contextMenuItemAdd.Enabled = buttonFilterEnabled ? isEnabled : false;

			// Row-bound actions need a focused data row; the filter row and an invalid focus have
			// negative handles.
			buttonFilterEnabled = buttonFilterEnabled && gridView.FocusedRowHandle >= 0;

			isEnabled = this.ObjectPadManager != null && this.ObjectPadManager.DeleteEnabled;
			buttonDelete.Enabled = buttonFilterEnabled ? isEnabled : false;
			contextMenuItemDelete.Enabled = buttonFilterEnabled ? isEnabled : false;
			isEnabled = this.ObjectPadManager != null && this.ObjectPadManager.DuplicateEnabled;
			buttonDuplicate.Enabled = buttonFilterEnabled ? isEnabled : false;
			contextMenuItemDuplicate.Enabled = buttonFilterEnabled ? isEnabled : false;
			isEnabled = this.ObjectPadManager != null && this.ObjectPadManager.OpenEnabled;
			buttonOpen.Enabled = buttonFilterEnabled ? isEnabled : false;
			contextMenuItemOpen.Enabled = buttonFilterEnabled ? isEnabled : false;

			// Update navigation button enabled
			buttonFilterEnabled = this.ObjectPadManager != null && this.ObjectPadManager.AllowNavigation;
			// Example: page 1 of 5 disables First and Previous and enables Next and Last; page 5
			// of 5 does the reverse; a single page disables all four.
			buttonFirst.Enabled = buttonFilterEnabled && this.ObjectPadManager.CurrentPage > 1;
			buttonPrevious.Enabled = buttonFirst.Enabled;
			buttonNext.Enabled = buttonFilterEnabled && this.ObjectPadManager.CurrentPage < this.ObjectPadManager.TotalPagesNumber;
			buttonLast.Enabled = buttonNext.Enabled;
		}

		/// <summary>
		/// Update layout display.
		/// </summary>
		private void UpdateView() {
			// The three view items act like radio buttons. Grid only collapses both panes; grid
			// plus advanced filter restores that splitter's last position; grid plus report sheet
			// restores the report splitter's last position.
			if (menuItemViewGrid.Checked) {
				// Going to minimal size
				splitterGrid.SplitPosition = splitterGrid.MinSize;
				splitterAdvancedFilter.SplitPosition = splitterAdvancedFilter.MinSize;
			} else if (menuItemViewGridAdvancedFilter.Checked) {
				// Going to minimal size
				splitterGrid.SplitPosition = splitterGrid.MinSize;
				splitterAdvancedFilter.SplitPosition = _advancedFilterSplitterLastPosition;
			} else if (menuItemViewGridReportSheet.Checked) {
				// Going to previous size
				splitterGrid.SplitPosition = _gridSplitterLastPosition;
				splitterAdvancedFilter.SplitPosition = splitterAdvancedFilter.MinSize;
			}
		}

		/// <summary>
		/// Update browser preview.
		/// </summary>
		private void UpdateBrowser() {
			// Stop if id is not well known and if split control is not displayed
			if (!this.IsIdPropertyOK || splitterGrid.SplitPosition == splitterGrid.MinSize || panelBrowser.Height <= 0 || _browsedId == this.ObjectPadManager.FocusedId)
				return;

			// Do not reset grid focus if it is user click
			_navigateCompleted = false;

			// Set cursor to wait cursor
			Guid guid = Guid.NewGuid();
			// Reaching this point means the id column is usable, the report pane is open with a
			// positive height, and the focused id differs from the one last shown.
			this.SetWaitCursor(guid);

			// Remembered before loading so a repeat call for the same id returns early.
			_browsedId = this.ObjectPadManager.FocusedId;

			// A manager without report sheets clears any document left in the viewer.
			if (this.ObjectPadManager.AllowReportSheet) {
				// Set browser content according to current row
				reportViewer.ReportDocument = this.ObjectPadManager.GetReportSheet(this._browsedId);
			} else if (reportViewer.ReportDocument != null) {
				// Cleared only when a document is present, avoiding a needless viewer update.
				reportViewer.ReportDocument = null;
			}

			// Give back focus to grid
			grid.Focus();

			// Restore cursor
			this.RestoreCursor(guid);

			// Do not reset grid if it is user click
			_navigateCompleted = true;
		}

		/// <summary>
		/// Initialize all menu items addded when report is requested.
		/// </summary>
		/// <param name="pAdditionalReports"></param>
		private void InitializeAdditionalReports(List<OneToOneRelationStruct> pAdditionalReports) {
			// Clean up additional report drop down items
			ToolStripMenuItem[] tempToolStripItems = new ToolStripMenuItem[buttonPreview.DropDownItems.Count];
			// Removes every item except the two built-in ones; a copy is walked because items are
			// removed from the collection.
			buttonPreview.DropDownItems.CopyTo(tempToolStripItems, 0);
			foreach (ToolStripMenuItem menu in tempToolStripItems) {
				// Keep builtin menu items raised from designer
				if (menu != menuItemPreviewReportSheet && menu != menuItemPreviewGrid) {
					buttonPreview.DropDownItems.Remove(menu);
					menu.Click -= new EventHandler(DropDownMenuPrintClick);
					menu.Dispose();
				}
			}
			tempToolStripItems = new ToolStripMenuItem[buttonPrint.DropDownItems.Count];
			buttonPrint.DropDownItems.CopyTo(tempToolStripItems, 0);
			foreach (ToolStripMenuItem menu in tempToolStripItems) {
				// Keep builtin menu items raised from designer
				if (menu != menuItemPrintReportSheet && menu != menuItemPrintGrid) {
					buttonPrint.DropDownItems.Remove(menu);
					menu.Click -= new EventHandler(DropDownMenuPrintClick);
					menu.Dispose();
				}
			}

			// Initialize additional report drop down items
			if (pAdditionalReports != null && pAdditionalReports.Count > 0) {
				// Each additional report gets one unchecked item in both split buttons, carrying
				// the same report struct in Tag for DropDownMenuPrintClick.
				foreach (OneToOneRelationStruct additionalReport in pAdditionalReports) {
					ToolStripMenuItem menuItemWithTag1 = new ToolStripMenuItem(additionalReport.DisplayedName);
					menuItemWithTag1.Checked = false;
					menuItemWithTag1.Tag = additionalReport;
					menuItemWithTag1.Click += new EventHandler(DropDownMenuPrintClick);
					buttonPreview.DropDownItems.Add(menuItemWithTag1);

					ToolStripMenuItem menuItemWithTag2 = new ToolStripMenuItem(additionalReport.DisplayedName);
					menuItemWithTag2.Checked = false;
					menuItemWithTag2.Tag = additionalReport;
					buttonPrint.DropDownItems.Add(menuItemWithTag2);
					menuItemWithTag2.Click += new EventHandler(DropDownMenuPrintClick);
				}
			}
		}

		#endregion

		#region UI Component events

		/// <summary>
		/// Event handler called when a drop down menu view item is clicked.
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void DropDownMenuViewClick(object sender, EventArgs e) {
			// Ignores senders that are not menu items; the constructor calls this with the grid
			// item to set the initial layout.
			ToolStripMenuItem menuItem = sender as ToolStripMenuItem;
			if (menuItem != null) {
				this.CheckMenuItem(menuItem);
				buttonView.ToolTipText = Localization.GetText(Properties.Resources.ControlObjectPad_View, "ObjectPadControl_View") + ' ' + menuItem.Text;
				this.UpdateView();
			}
		}

		/// <summary>
		/// Event handler called when a drop down menu type item is clicked.
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void DropDownMenuTypeClick(object sender, EventArgs e) {
			// Choosing a type both makes it the default for the main add button and starts adding
			// an object of it at once.
			ToolStripMenuItem menuItem = sender as ToolStripMenuItem;
			if (menuItem != null) {
				this.CheckMenuItem(menuItem);
				contextMenuItemAdd.Text = buttonAddSplit.ToolTipText = Localization.GetText(Properties.Resources.ControlObjectPad_Add, "ObjectPadControl_Add") + ' ' + menuItem.Text;
				this.OnAdd();
			}
		}

		/// <summary>
		/// Event handler called when a drop down menu preview print item is clicked.
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void DropDownMenuPrintClick(object sender, EventArgs e) {
			// Marks the item as the default of its split button, builds the document (grid report,
			// report sheet of the focused id, or an additional report from Tag) and either opens a
			// maximized preview or prints one uncollated copy directly, the 0, 0 page range
			// printing every page. The wait cursor here is saved and restored locally rather than
			// by Guid.
			ToolStripMenuItem menuItem = sender as ToolStripMenuItem;
			if (this.ObjectPadManager == null || menuItem == null)
				return;

			var previousCur = this.Cursor;
			if (this.ParentForm != null) {
				previousCur = this.ParentForm.Cursor;
				this.ParentForm.Cursor = Cursors.WaitCursor;
			} else {
				this.Cursor = Cursors.WaitCursor;
			} 

			this.CheckMenuItem(menuItem);
			// An item belongs to the preview button or the print button, never to both, so
			// membership decides preview versus print.
			bool isPreview = buttonPreview.DropDownItems.Contains(menuItem);
			if (isPreview) {
				buttonPreview.ToolTipText = Localization.GetText(Properties.Resources.ControlObjectPad_Preview, "ObjectPadControl_Preview") + ' ' + menuItem.Text;
			} else {
				buttonPrint.ToolTipText = Localization.GetText(Properties.Resources.ControlObjectPad_Print, "ObjectPadControl_Print") + ' ' + menuItem.Text;
			}
			ReportDocument document = null;
			// A null document, including from an item matching none of these cases, leads to
			// neither preview nor print.
			if (menuItem == menuItemPrintGrid || menuItem == menuItemPreviewGrid) {
				document = this.ObjectPadManager.GetGridReport();
			} else if (menuItem == menuItemPrintReportSheet || menuItem == menuItemPreviewReportSheet) {
				document = this.ObjectPadManager.GetReportSheet(this.ObjectPadManager.FocusedId);
			} else if (menuItem.Tag is OneToOneRelationStruct) {
				document = this.ObjectPadManager.GetAdditionalReport((OneToOneRelationStruct)menuItem.Tag);
			}
			// Print
			if (document != null) {
				// Display
				if (isPreview) {
					// Create a new form
					ReportPreviewForm reportPreview = new ReportPreviewForm(document);
					// Bound before Show so its Closed handler later raises FormClosed, unbinds and
					// disposes it.
					this.ManageReportPreviewForm(false, reportPreview);
					// Configure window
					reportPreview.WindowState = FormWindowState.Maximized;
					if (this.ObjectPadManager != null) {
						reportPreview.Icon = this.ObjectPadManager.MyTypeDisplay.Icon;
						// Grid previews use the plural type text, report sheet and additional
						// report previews the singular.
						if (sender == this.menuItemPreviewGrid) {
							reportPreview.Text = this.ObjectPadManager.MyTypeDisplay.PluralText + " - " + Localization.GetText(Properties.Resources.ControlObjectPad_Grid, "ObjectPadControl_Grid");
						} else if (sender == this.menuItemPreviewReportSheet) {
							reportPreview.Text = this.ObjectPadManager.MyTypeDisplay.SingularText + " - " + Localization.GetText(Properties.Resources.ControlObjectPad_ReportSheet, "ObjectPadControl_ReportSheet");
						} else {
							reportPreview.Text = this.ObjectPadManager.MyTypeDisplay.SingularText + " - " + menuItem.Text;

						}
					}

					// Inform of new form is openning
					this.OnRaiseFormOpening(new FormOpenEventArgs(reportPreview));
					// Shown modeless without an owner, so several previews can stay open together.
					reportPreview.Show();
				}
				// Print
				else {
					// Send document to default printer
					document.PrintToPrinter(1, false, 0, 0);
				}
			}

			// Restore cursor
			if (this.ParentForm != null) this.ParentForm.Cursor = previousCur;
			else this.Cursor  = previousCur;
		}

		/// <summary>
		/// Radio-style check across the items of the drop-down that owns the item; the item must
		/// belong to a drop-down button's list.
		/// </summary>
		private void CheckMenuItem(ToolStripMenuItem menuItem) {
			foreach (ToolStripMenuItem item in ((ToolStripDropDownItem)menuItem.OwnerItem).DropDownItems) {
				item.Checked = item == menuItem;
			}
		}

		/// <summary>
		/// Event handler called when splitter advanced filter SplitterMoved event occurred.
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void splitterAdvancedFilter_SplitterMoved(object sender, SplitterEventArgs e) {
			// Keep last position
			if (splitterAdvancedFilter.SplitPosition != splitterAdvancedFilter.MinSize) {
				// Positions at MinSize are not recorded, so restoring a layout returns to the last
				// open size, not a collapsed one.
				_advancedFilterSplitterLastPosition = splitterAdvancedFilter.SplitPosition;
			}
		}

		/// <summary>
		/// Event handler called when splitter grid SplitterMoved event occurred.
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void splitterGrid_SplitterMoved(object sender, SplitterEventArgs e) {
			// Update report viewer
			this.UpdateBrowser();
			// The report is loaded first so dragging the pane open shows the focused object's
			// sheet at once.
			if (splitterGrid.SplitPosition != splitterGrid.MinSize) {
				_gridSplitterLastPosition = splitterGrid.SplitPosition;
			}
		}

		/// <summary>
		/// Context menu items run the same actions as their toolbar buttons.
		/// </summary>
		private void contextMenuItemOpen_Click(object sender, EventArgs e) {
			this.OnOpen();
		}

		private void contextMenuItemAdd_Click(object sender, EventArgs e) {
			this.OnAdd();
		}

		private void contextMenuItemDuplicate_Click(object sender, EventArgs e) {
			this.OnDuplicate();
		}

		private void contextMenuItemDelete_Click(object sender, EventArgs e) {
			this.OnDelete();
		}

		private void contextMenuItemCreateFilter_Click(object sender, EventArgs e) {
			this.OnUpdateAdditionalFilters();
		}

		private void contextMenuItemApplyFilter_Click(object sender, EventArgs e) {
			this.OnApplyFilter();
		}

		private void contextMenuItemResetFilter_Click(object sender, EventArgs e) {
			this.OnResetFilter();
		}

		private void contextMenuItemPrintGrid_Click(object sender, EventArgs e) {
			// Goes through the grid print item, so the context menu prints directly and makes grid
			// printing the print button's default.
			this.DropDownMenuPrintClick(menuItemPrintGrid, EventArgs.Empty);
		}

		/// <summary>
		/// Event handler called when advanced filter changed. 
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void oneToOneRelationFilter_SelectedObjectChanged(object sender, EventArgs e) {
			// Hide filter row when an advanced filter is selected
			if (panelAdvancedFilter.Visible && oneToOneRelationFilter.SelectedObject != null) {
				// A selected advanced filter replaces column filtering, so the filter row is
				// hidden; clearing the selection or hiding the pane shows it again.
				gridView.OptionsView.ShowAutoFilterRow = false;
			} else {
				gridView.OptionsView.ShowAutoFilterRow = true;
			}

			// Update header description text
			if (_lastUsedAdvancedFilter != oneToOneRelationFilter.SelectedObject) {
				// Runs only on a real change, marking Apply as pending and updating the header's
				// filter text.
				_lastUsedAdvancedFilter = oneToOneRelationFilter.SelectedObject;
				this.UpdateObjectPadActions(true);
				this.UpdateGridHeaderFooter();
			}
		}

		/// <summary>
		/// Opens a modal object pad over the advanced filters' own manager so filters can be
		/// edited; the picker list is then refilled, and on OK the filter focused in that pad
		/// becomes the selection.
		/// </summary>
		private void oneToOneRelationFilter_BrowseButtonClicked(object sender, EventArgs e) {
			if (this.ObjectPadManager.AdvancedFilterPadManager != null) {
				// Set cursor to wait cursor
				Guid guid = Guid.NewGuid();
				this.SetWaitCursor(guid);

				IObjectPadManager filterPadManager = this.ObjectPadManager.AdvancedFilterPadManager;

				// Openning a new dialog box maily used to edit object and put life back into list
				DialogResult result;
				using (ObjectPadForm objectPadForm = new ObjectPadForm(filterPadManager)) {
					// Set owner
					objectPadForm.CreateControl();
					Form parentForm = this.FindForm();
					if (parentForm != null) {
						objectPadForm.Owner = parentForm;
					}

					// Display
					this.RestoreCursor(guid);
					// Wait cursor is released during the modal dialog and taken again afterwards,
					// as in ShowPropertySheet.
					result = objectPadForm.ShowDialog(parentForm);
					this.SetWaitCursor(guid);

					// Refresh screen
					Application.DoEvents();
				}

				// Refresh associated list
				this.ObjectPadManager_AdvancedFiltersChanged(this.ObjectPadManager, EventArgs.Empty);

				if (result == DialogResult.OK) {
					// Keep focused object
					oneToOneRelationFilter.SelectedObject = filterPadManager.FocusedObject;
				}
				this.RestoreCursor(guid);
			}
		}

		/// <summary>
		/// Event handler called when a report preview form is closed.
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void FormReportPreview_Closed(object sender, EventArgs e) {
			// Closing a preview raises FormClosed, unbinds and disposes it, and removes it from
			// the list.
			if (sender is ReportPreviewForm) {
				ReportPreviewForm form = (ReportPreviewForm)sender;

				// Unbind form
				this.ManageReportPreviewForm(true, form);
			}
		}

		#endregion

		#region Work with Id and row indexes

		/// <summary>
		/// Returns the visible grid index of the row with the given id, or -1 when the id is null,
		/// ids are unusable, the id is not in the table, or its row is not shown, as on another
		/// page or filtered out. The id column is set as primary key on each call so Rows.Find
		/// works after the table is replaced.
		/// </summary>
		private int FindRow(object id) {
			if (id == null || !this.IsIdPropertyOK)
				return -1;

			// First try to find record by polling primary key
			// This create datatable primary key and must be updated when ObjectTable changed
			System.Data.DataTable objectTable = this.ObjectPadManager.ObjectTable;
			{
				// Polling
				objectTable.PrimaryKey = new System.Data.DataColumn[] { this.ObjectPadManager.ObjectTable.Columns[this.ObjectPadManager.ObjectIdProperty] };
				// Rows.Find searches the whole table through the primary key; visibility is
				// checked below.
				System.Data.DataRow dataRow = this.ObjectPadManager.ObjectTable.Rows.Find(id);
				if (dataRow == null)
					return -1;

				// At least check row is visible
				for (int row = 0; row < gridView.RowCount; row++) {
					// Linear scan over visible rows comparing DataRow references. Example: with 50
					// rows shown, a row at index 12 returns 12 after 13 checks.
					if (dataRow.Equals(gridView.GetDataRow(row)))
						return row;
				}
				return -1;
			}
		}

		#endregion

		#region UI Interactions

		/// <summary>
		/// Set current cursor on ParentForm to WaitCursor.
		/// </summary>
		private void SetWaitCursor(Guid guid) {
			// Saves the cursor of the parent form, or of the control when there is no form, under
			// this operation's Guid. Example: OnAdd saves Default under A and sets Wait;
			// ShowPropertySheet then saves Wait under B. Restoring B keeps Wait, and restoring A
			// gives back Default.
			_cursorsToRestore[guid] = Cursors.Default;
			if (this.ParentForm != null) {
				_cursorsToRestore[guid] = this.ParentForm.Cursor;
				this.UpdateParentFormCursorToWaitCursor();
			} else {
				_cursorsToRestore[guid] = this.Cursor;
				this.UpdateCursorToWaitCursor();
			}
		}

		private void UpdateParentFormCursorToWaitCursor() {
			if (this.ParentForm == null)
				return;

			try {
				// Only update UI if created
				if (this.ParentForm.InvokeRequired) {
					// Off the UI thread the method re-invokes itself through the form and returns;
					// any exception, such as on a form without a handle, is swallowed.
					this.ParentForm.Invoke(new MethodInvoker(UpdateParentFormCursorToWaitCursor));
					return;
				}
				this.ParentForm.Cursor = Cursors.WaitCursor;
			} catch {
			}
		}

		private void UpdateCursorToWaitCursor() {
			try {
				// Only update UI if created
				if (this.InvokeRequired) {
					// Same thread handling as for the parent form, applied to the control itself.
					this.Invoke(new MethodInvoker(UpdateCursorToWaitCursor));
					return;
				}
				this.Cursor = Cursors.WaitCursor;
			} catch {
			}
		}

		private void RestoreCursor(Guid guid) {
			// An unknown Guid restores the Default cursor; the value goes through the shared field
			// because the restore methods take no arguments.
			_cursorToReset = Cursors.Default;
			if (_cursorsToRestore.ContainsKey(guid)) {
				_cursorToReset = _cursorsToRestore[guid];
			}

			// Set current cursor on ParentForm to its origin
			if (this.ParentForm != null) {
				this.RestoreParentFormCursor();
			} else {
				this.RestoreThisCursor();
			}
		}

		private void RestoreParentFormCursor() {
			if (this.ParentForm == null)
				return;

			try {
				// Only update UI if created
				if (this.ParentForm.InvokeRequired) {
					this.ParentForm.Invoke(new MethodInvoker(RestoreParentFormCursor));
					return;
				}
				// Applies the saved cursor on the UI thread; failures are swallowed as when
				// setting the wait cursor.
				this.ParentForm.Cursor = this._cursorToReset;
			} catch {
			}
		}

		private void RestoreThisCursor() {
			try {
				// Only update UI if created
				if (this.InvokeRequired) {
					this.Invoke(new MethodInvoker(RestoreThisCursor));
					return;
				}
				// Same restore for the control when it has no parent form.
				this.Cursor = this._cursorToReset;
			} catch {
			}
		}
		#endregion

		#region UI Component event handler management

		/// <summary>
		/// Centres the page label and places the buttons around it with 4 pixel gaps. Example:
		/// panel 200 wide, label 40 wide gives label left 80, Next at 124, Previous ending at 76.
		/// </summary>
		private void labelPages_Resize(object sender, EventArgs e) {
			const int margin = 4;

			labelPages.Left = Math.Max(0, panelNavigation.Width / 2 - labelPages.Width / 2);
			buttonNext.Left = labelPages.Right + margin;
			buttonLast.Left = buttonNext.Right + margin;
			buttonPrevious.Left = labelPages.Left - buttonPrevious.Width - margin;
			buttonFirst.Left = buttonPrevious.Left - buttonFirst.Width - margin;
		}

		/// <summary>
		/// Asks the manager for the page, then refreshes buttons, header and scroll position; with
		/// no manager nothing happens.
		/// </summary>
		private void GoToPage(GoToPageEnum pageEnum) {
			if (this.ObjectPadManager == null)
				return;

			switch (pageEnum) {
				case GoToPageEnum.First:
					this.ObjectPadManager.GoToFirstPage();
					break;
				case GoToPageEnum.Previous:
					this.ObjectPadManager.GoToPreviousPage();
					break;
				case GoToPageEnum.Next:
					this.ObjectPadManager.GoToNextPage();
					break;
				case GoToPageEnum.Last:
					this.ObjectPadManager.GoToLastPage();
					break;
			}

			this.UpdateObjectPadActions(buttonApplyFilter.Enabled);
			this.UpdateGridHeaderFooter();
			// The selection is not rebuilt here; the manager's FocusedIdChanged and
			// SelectedIdsChanged events do that if it raises them.
			this.SetLastSelectedRowToVisible();
		}

		private void buttonLast_Click(object sender, EventArgs e) {
			this.GoToPage(GoToPageEnum.Last);
		}

		private void buttonNext_Click(object sender, EventArgs e) {
			this.GoToPage(GoToPageEnum.Next);
		}

		private void buttonPrevious_Click(object sender, EventArgs e) {
			this.GoToPage(GoToPageEnum.Previous);
		}

		private void buttonFirst_Click(object sender, EventArgs e) {
			this.GoToPage(GoToPageEnum.First);
		}

		/// <summary>
		/// While a report loads, focus is pulled back to the manager's focused id; otherwise,
		/// outside a data refresh, the grid's new focus is pushed into the manager.
		/// </summary>
		private void gridView_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e) {
			// Try to find id item again
			if (!_navigateCompleted) {
				// A focused id that is not visible leaves the grid focus unchanged.
				int newFocusedRow = this.FindRow(this.ObjectPadManager.FocusedId);
				if (newFocusedRow != -1 && gridView.FocusedRowHandle != newFocusedRow) {
					gridView.FocusedRowHandle = newFocusedRow;
				}
			}
			// Retrieve id from grid
			else if (!_dataIsRefreshing) {
				this.UpdateFocusedId();
			}

			// When focus changed, selection may be cleared
			if (gridView.FocusedRowHandle < 0) {
				// A negative handle, such as the filter row or no row, clears the selection so no
				// row stays selected without focus.
				gridView.ClearSelection();
			}
		}

		/// <summary>
		/// Reads the id cell of the focused row (null without a usable id column or a valid focus)
		/// and writes it to the manager with this control's handler detached, so the manager's
		/// event does not re-enter ObjectPadManager_FocusedIdChanged.
		/// </summary>
		private void UpdateFocusedId() {
			object focusedId = null;
			if (this.IsIdPropertyOK && gridView.FocusedRowHandle != GridControl.InvalidRowHandle) {
				// Retrieve id from grid
				focusedId = gridView.GetRowCellValue(gridView.FocusedRowHandle, this.ObjectPadManager.ObjectIdProperty);
			}

			// Raise new row action
			if (this.ObjectPadManager != null) {
				this.ObjectPadManager.FocusedIdChanged -= new EventHandler(this.ObjectPadManager_FocusedIdChanged);
				this.ObjectPadManager.FocusedId = focusedId;
				this.ObjectPadManager.FocusedIdChanged += new EventHandler(this.ObjectPadManager_FocusedIdChanged);
			}

			// Must update navigation button enable state here when ObjectPadManager is not defined and 
			// all navigation buttons need to be disabled.
			this.UpdateObjectPadActions(buttonApplyFilter.Enabled);

			// Reset browser
			this.UpdateBrowser();

			// Reset status bar messages
			this.UpdateGridHeaderFooter();
		}

		/// <summary>
		/// A new data source leaves a filter pending, so Apply is enabled and the other actions are
		/// recomputed for the current manager state.
		/// </summary>
		private void gridView_DataSourceChanged(object sender, EventArgs e) {
			// Must update navigation button enable state here when ObjectPadManager is not defined and 
			// all navigation buttons need to be disabled.
			this.UpdateObjectPadActions(true);
		}

		/// <summary>
		/// Only a double-click on a data row opens; headers and the filter row have negative
		/// handles.
		/// </summary>
		private void gridView_DoubleClick(object sender, EventArgs e) {
			// Retrieve focused grid row
			if (gridView.CalcHitInfo(grid.PointToClient(Control.MousePosition)).RowHandle >= 0) {
				// Action is equal of clicking
				this.OnOpen();
			}
		}

		/// <summary>
		/// Ignored while a refresh or a selection rebuild from the manager is running.
		/// </summary>
		private void gridView_SelectionChanged(object sender, DevExpress.Data.SelectionChangedEventArgs e) {
			if (!_dataIsRefreshing) {
				this.UpdateSelectedIds();
			}
		}

		/// <summary>
		/// Writes the ids of selected rows to the manager with its handler detached. Example: rows
		/// 2 and 5 selected send their two id cells; no selection sends null.
		/// </summary>
		private void UpdateSelectedIds() {
			object[] selectedIds = null;
			if (this.IsIdPropertyOK && gridView.SelectedRowsCount > 0) {
				selectedIds = new object[gridView.SelectedRowsCount];
				int idIndex = 0;
				int[] rows = gridView.GetSelectedRows();
				foreach (int recordRow in rows) {
					selectedIds[idIndex++] = gridView.GetRowCellValue(recordRow, this.ObjectPadManager.ObjectIdProperty);
				}
			}

			if (this.ObjectPadManager != null) {
				this.ObjectPadManager.SelectedIdsChanged -= new EventHandler(this.ObjectPadManager_SelectedIdsChanged);
				this.ObjectPadManager.SelectedIds = selectedIds;
				this.ObjectPadManager.SelectedIdsChanged += new EventHandler(this.ObjectPadManager_SelectedIdsChanged);
			}

			// Update status bar messages
			this.UpdateGridHeaderFooter();

			// Reset action
			this.UpdateObjectPadActions(buttonApplyFilter.Enabled);
		}

		/// <summary>
		/// Rows whose id is in _boldIds get a bold copy of the cell font; filter row cells take the
		/// background of their column's editor.
		/// </summary>
		private void gridView_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e) {
			if (!this.IsIdPropertyOK)
				return;

			// Draw rows of bold ids with a bold font
			if (e.RowHandle >= 0 && _boldIds.Contains(gridView.GetRowCellValue(e.RowHandle, this.ObjectPadManager.ObjectIdProperty))) {
				e.Appearance.Font = new Font(e.Appearance.Font, FontStyle.Bold);
			}

			// Update colors to block aspect
			if (e.RowHandle == GridControl.AutoFilterRowHandle) {
				e.Appearance.BackColor = e.Column.RealColumnEdit.Appearance.BackColor;
			}
		}

		/// <summary>
		/// The context menu appears only over a data row or the empty area below the rows; headers
		/// and the filter row get none.
		/// </summary>
		private void gridView_ShowGridMenu(object sender, GridMenuEventArgs e) {
			// Initialize grid custom menu
			if (e.HitInfo.HitTest == GridHitTest.EmptyRow || e.HitInfo.InRow && e.HitInfo.RowHandle >= 0) {
				grid.ContextMenu = contextMenuGrid;
			} else {
				grid.ContextMenu = null;
			}
		}

		/// <summary>
		/// Header clicks cycle a column through ascending, descending and unsorted. Example with
		/// AllowMultiSort false: first click clears other sorts and sorts A ascending, the second
		/// switches A to descending, the third removes it. Column resizing and unsortable columns
		/// do nothing.
		/// </summary>
		private void gridView_Click(object sender, EventArgs e) {
			if (this.ObjectPadManager == null || gridView.IsSizingState)
				return;

			GridHitInfo mouseOver = gridView.CalcHitInfo(grid.PointToClient(Control.MousePosition));
			if (mouseOver.HitTest == GridHitTest.Column) {
				if (mouseOver.Column.Tag is ColumnDisplay && !((ColumnDisplay)mouseOver.Column.Tag).AllowSort) {
					// Stop sorting if column do not want to sort
					return;
				}

				if (_ascendingSortedColumns.Contains(mouseOver.Column)) {
					// Clear sort if it is a single sort
					if (!this.ObjectPadManager.AllowMultiSort) {
						_ascendingSortedColumns.Clear();
						_descendingSortedColumns.Clear();
					} else {
						_ascendingSortedColumns.Remove(mouseOver.Column);
					}
					// With single sort, clearing both lists before adding keeps exactly one sorted
					// column.
					_descendingSortedColumns.Add(mouseOver.Column);
				} else if (_descendingSortedColumns.Contains(mouseOver.Column)) {
					_descendingSortedColumns.Remove(mouseOver.Column);
				} else {
					// Clear sort if it is a single sort
					if (!this.ObjectPadManager.AllowMultiSort) {
						_ascendingSortedColumns.Clear();
						_descendingSortedColumns.Clear();
					}
					_ascendingSortedColumns.Add(mouseOver.Column);
				}

				// It is updated new order that need to be set here
				this.UpdateSort();
			}
		}
		/// <summary>
		/// Dragging a column changes visible indexes, which set the sort order in UpdateSort.
		/// </summary>
		private void gridView_DragObjectDrop(object sender, DragObjectDropEventArgs e) {
			if (!e.Canceled && e.DragObject is GridColumn) {
				this.UpdateSort();
			}
		}

		/// <summary>
		/// Draws headers itself: the grid's built-in sort arrow is hidden by emptying its bounds
		/// while the header paints, the caption is narrowed when sorted, then the bounds are
		/// restored and an image from imageListSortOrder (0 ascending, 1 descending) is drawn at
		/// the right.
		/// </summary>
		private void gridView_CustomDrawColumnHeader(object sender, ColumnHeaderCustomDrawEventArgs e) {
			if (e.Column == null)
				return;

			e.Handled = true;

			// Do not draw sorted arrow on column not allowing sorting order
			if (e.Column.Tag is ColumnDisplay && !((ColumnDisplay)e.Column.Tag).AllowSort) {
				// Columns that disallow sorting are painted in the normal state with no sort
				// image.
				e.Info.State = DevExpress.Utils.Drawing.ObjectState.Normal;

				// Let weak arrow be painted
				e.Painter.DrawObject(e.Info);
				return;
			}

			// Looking for sort element
			DrawElementInfo drawElementInfo = null;
			foreach (DrawElementInfo currentDrawElementInfo in e.Info.InnerElements) {
				if (currentDrawElementInfo.ElementPainter is SortedShapeObjectPainter) {
					drawElementInfo = currentDrawElementInfo;
					break;
				}
			}
			if (drawElementInfo == null) {
				// Create header painter
				SortedShapeObjectPainter shapeObjectPainter = new SortedShapeObjectPainter();

				// Create default header and hide it to initialize datas
				SortedShapeObjectInfoArgs shapeObjectInfo = new SortedShapeObjectInfoArgs();
				// A sort shape element is created when the header has none, so its bounds give the
				// arrow position used below.
				shapeObjectInfo.Ascending = _ascendingSortedColumns.Contains(e.Column);
				shapeObjectInfo.Cache = e.Cache;
				shapeObjectInfo.Graphics = e.Graphics;
				shapeObjectInfo.Bounds = e.Bounds;
				shapeObjectPainter.DrawObject(shapeObjectInfo);

				// Create handler and add custom element
				drawElementInfo = e.Info.InnerElements.Add(shapeObjectPainter, shapeObjectInfo);
			}

			// Draw weak arrow
			Rectangle originalSortedArrowRectangle = drawElementInfo.ElementInfo.Bounds;
			// Empty bounds keep the built-in arrow from painting while DrawObject renders the
			// header.
			drawElementInfo.ElementInfo.Bounds = Rectangle.Empty;

			// Draw text
			if (_ascendingSortedColumns.Contains(e.Column) || _descendingSortedColumns.Contains(e.Column))
				e.Info.CaptionRect = new Rectangle(e.Info.CaptionRect.X, e.Info.CaptionRect.Y, e.Bounds.X + e.Bounds.Width - e.Info.CaptionRect.X - imageListSortOrder.ImageSize.Width - 5, e.Info.CaptionRect.Height);
			e.Painter.DrawObject(e.Info);

			// Restore forced non visible drawing arrow from be rendered above caption text
			drawElementInfo.ElementInfo.Bounds = originalSortedArrowRectangle;

			// Draw alternate arrow
			if (_ascendingSortedColumns.Contains(e.Column) || _descendingSortedColumns.Contains(e.Column)) {
				// Example: arrow area X 100, width 20, Y 4, height 20 with a 16 pixel image puts
				// the image at X 99 and Y 6.
				int index = _descendingSortedColumns.Contains(e.Column) ? 1 : 0;
				e.Graphics.DrawImageUnscaled(imageListSortOrder.Images[index],
					originalSortedArrowRectangle.X + originalSortedArrowRectangle.Width - imageListSortOrder.ImageSize.Width - 5,
					originalSortedArrowRectangle.Y + (originalSortedArrowRectangle.Height - imageListSortOrder.ImageSize.Height) / 2);
			}
		}

		/// <summary>
		/// Typing in a filter cell marks a filter as pending and drops any dialog value for that
		/// column, so the typed text is what OnApplyFilter sends; empty text is stored as null.
		/// </summary>
		private void FilterEditor_EditValueChanging(object sender, ChangingEventArgs e) {
			this.UpdateObjectPadActions(true);

			// Put filter in table
			_filterValues.Remove(gridView.FocusedColumn.FieldName);

			object newValue = e.NewValue;
			if (newValue is String && string.Empty.Equals(newValue))
				newValue = null;

			gridView.AddFilterRowValue(gridView.FocusedColumn, newValue);
		}

		/// <summary>
		/// Force layout on all columns to correctly display editor.
		/// </summary>
		/// <param name="sender">Event observer</param>
		/// <param name="e">Event arguments</param>
		private void FilterEditor_Enter(object sender, EventArgs e) {
			// Forces layout so the entered cell shows its editor and stored value correctly.
			gridView.UpdateLayout();
		}

		/// <summary>
		/// Opening an editor's popup shows the column's filter dialog positioned under the editor
		/// instead.
		/// </summary>
		private void FilterEditor_QueryPopup(object sender, CancelEventArgs e) {
			this.ShowFilterDialog(gridView.FocusedColumn, sender as Control);
		}

		/// <summary>
		/// The delete button clears a dialog-chosen value; a cell holding only typed text is not
		/// affected.
		/// </summary>
		private void FilterEditor_ButtonClick(object sender, ButtonPressedEventArgs e) {
			// Repository item has a delete button
			if (e.Button.Kind == DevExpress.XtraEditors.Controls.ButtonPredefines.Delete && _filterValues.ContainsKey(gridView.FocusedColumn.FieldName)) {
				_filterValues.Remove(gridView.FocusedColumn.FieldName);
				gridView.AddFilterRowValue(gridView.FocusedColumn, null);
				gridView.UpdateLayout();

				// Update ObjectPad commands
				this.UpdateObjectPadActions(true);
			}
		}

		/// <summary>
		/// Show filter dialog box to select a filter value.
		/// </summary>
		/// <param name="gridColumn">GridColumn object where row was clicked</param>
		private void ShowFilterDialog(GridColumn gridColumn, Control editorControl) {
			// Places the dialog below the editor with right edges aligned, moved right to the
			// screen's working area when needed. Example: editor at x 500 and 120 wide with a 300
			// wide dialog gives x 320; an editor at x 50 gives -130, moved to the working area
			// left.
			if (gridColumn == null || editorControl == null)
				return;

			// Release previous filter dialog
			this.ManageCurrentFilterDialog(null);

			// Retrieve new filter dialog
			if (this.ObjectPadManager != null) {
				this.ManageCurrentFilterDialog(this.ObjectPadManager.GetFilterDialog(gridColumn.FieldName));
			}

			// Add new filter dialog and display it
			if (_currentFilterDialog != null) {
				// Ecran correspondant aux éléments d'affichage de la grille
				Screen screen = Screen.FromControl(grid);

				// Positionnement en x sur le bord droit interne de l'icône
				// Positionnement en y directement sous lui
				Point newFilterDialogLocation = grid.PointToScreen(editorControl.Location);
				int xLocation = newFilterDialogLocation.X + editorControl.Width - _currentFilterDialog.Width;
				if (xLocation < screen.WorkingArea.Left) {
					xLocation = screen.WorkingArea.Left;
				}
				_currentFilterDialog.Location = new Point(xLocation, newFilterDialogLocation.Y + editorControl.Height);

				// The parent form becomes the popup owner; its Activated event hides the dialog
				// again.
				_currentFilterDialog.PopupOwner = this.ParentForm;

				// Update filter dialog datas
				_currentFilterDialog.ColumnName = gridView.FocusedColumn.FieldName;
				// An earlier non-null choice for the column is preselected in the dialog.
				if (_filterValues.ContainsKey(_currentFilterDialog.ColumnName) && _filterValues[_currentFilterDialog.ColumnName] != null) {
					_currentFilterDialog.SelectedObject = _filterValues[_currentFilterDialog.ColumnName];
				}

				// Inject filter dialog
				this.OnRaiseFormOpening(new FormOpenEventArgs(_currentFilterDialog));

				// Display
				_currentFilterDialog.Show();
			}
		}

		/// <summary>
		/// Event handler called when filter dialog visibility is changed from shown to hidden.
		/// It is final and must be reseted when reused.
		/// </summary>
		/// <param name="sender">Event listener</param>
		/// <param name="e">Event arguments</param>
		private void DialogFilter_VisibleChanged(object sender, EventArgs e) {
			// Acts when the dialog hides: its handler is removed, and on OK the filter row shows
			// the chosen object or the NullObjectString placeholder while _filterValues keeps the
			// raw choice, which OnApplyFilter sends, and a filter is marked as pending.
			FilterDialogBase filterDialog = sender as FilterDialogBase;
			if (filterDialog != null && !filterDialog.Visible) {
				filterDialog.VisibleChanged -= new EventHandler(this.DialogFilter_VisibleChanged);
				if (filterDialog.DialogResult == DialogResult.OK) {
					// Retrieve associated editor
					object val = filterDialog.SelectedObject != null ? filterDialog.SelectedObject : FilterDialogBase.NullObjectString;
					// The placeholder keeps the cell from looking empty when the choice is null.
					gridView.AddFilterRowValue(gridView.Columns[filterDialog.ColumnName], val);
					_filterValues[filterDialog.ColumnName] = filterDialog.SelectedObject;
					gridView.UpdateLayout();

					// Update ObjectPad actions
					this.UpdateObjectPadActions(true);
				}

				// Fix bug showing empty windows when clicking modal window
				if (this.ParentForm != null) {
					// The parent form is reactivated after the dialog hides, whatever the result.
					this.ParentForm.Activate();
				}
			}
		}

		/// <summary>
		/// Scrolls the last selected row into view once the control is loaded.
		/// </summary>
		private void ObjectPadControl_Load(object sender, EventArgs e) {
			// Set focus in grid on last selected item
			this.SetLastSelectedRowToVisible();
		}

		/// <summary>
		/// The last entry of GetSelectedRows is scrolled into view; nothing happens without a
		/// selection.
		/// </summary>
		private void SetLastSelectedRowToVisible() {
			int[] selectedRows = gridView.GetSelectedRows();
			if (selectedRows != null && selectedRows.Length > 0) {
				gridView.MakeRowVisible(selectedRows[selectedRows.Length - 1], true);
			}
		}

		#endregion

		#region Toolbar button events

		/// <summary>
		/// Clicking the main part reapplies the layout of the checked view item.
		/// </summary>
		private void ViewButtonClick(object sender, EventArgs e) {
			UpdateView();
		}

		/// <summary>
		/// Toolbar buttons run the same actions as the context menu items.
		/// </summary>
		private void OpenClick(object sender, EventArgs e) {
			OnOpen();
		}

		private void AddClick(object sender, EventArgs e) {
			OnAdd();
		}

		private void DuplicateClick(object sender, EventArgs e) {
			OnDuplicate();
		}

		private void DeleteClick(object sender, EventArgs e) {
			OnDelete();
		}

		private void CreateFilterClick(object sender, EventArgs e) {
			OnUpdateAdditionalFilters();
		}

		private void ApplyFilterClick(object sender, EventArgs e) {
			OnApplyFilter();
		}

		private void ResetFilterClick(object sender, EventArgs e) {
			OnResetFilter();
		}

		/// <summary>
		/// The main part of the preview or print button runs its checked item; with none checked
		/// nothing happens.
		/// </summary>
		private void PreviewPrintButtonClick(object sender, EventArgs e) {
			foreach (ToolStripMenuItem menu in ((ToolStripDropDownItem)sender).DropDownItems) {
				if (menu.Checked) {
					this.DropDownMenuPrintClick(menu, EventArgs.Empty);
					break;
				}
			}
		}

		/// <summary>
		/// Apply filter when F5 or Return key is pressed and filter can be applied.
		/// </summary>
		/// <param name="sender">Event controller</param>
		/// <param name="e">Event arguments</param>
		private void ControlKeyDown(object sender, KeyEventArgs e) {
			// F5 and Return apply the filter only while one is pending; marking the key handled
			// stops the other controls this handler is attached to from applying it again.
			if (!e.Handled && e.KeyCode == Keys.F5 && buttonApplyFilter.Enabled) {
				this.OnApplyFilter();
				e.Handled = true;
			} else if (!e.Handled && e.KeyCode == Keys.Return && buttonApplyFilter.Enabled) {
				this.OnApplyFilter();
				e.Handled = true;
			}
		}

		#endregion
	}
}
