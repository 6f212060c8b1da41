// Stand-in for DevExpress (DevExpress.XtraGrid.Views.Base, .Views.Grid, .Views.Grid.ViewInfo): the
// grid view, which shows the grid control's data source in its DataGridView (virtual mode).
//
// Rows have handles: 0..RowCount-1 in the order shown, after the auto filter row's filters and the
// columns' sort orders; the auto filter row (ShowAutoFilterRow) is the first row, with handle
// GridControl.AutoFilterRowHandle. Clicking one of its cells opens the column's editor there
// (GetFilterRowRepositoryItem); what the user types becomes the column's filter value
// (GetFilterRowValue) and, with ImmediateUpdateAutoFilter, filters the rows (those whose text
// starts with it) through ApplyColumnsFilter. Cells and headers are painted through the
// CustomDrawCell and CustomDrawColumnHeader events.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Drawing;
using DevExpress.XtraGrid.Repository;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Base
{
	/// <summary>
	/// Imitates the DevExpress grid view by driving a Windows Forms DataGridView in virtual mode.
	/// _rows lists data source indexes in the order shown, so a row handle is an index into _rows.
	/// A view row is that handle plus one when the auto filter row takes view row 0. SyncRows
	/// rebuilds _rows through ComputeRows, which keeps the rows whose formatted text starts with
	/// each applied filter and then sorts them stably over the sorted columns in SortIndex order;
	/// focus and selection are carried across by data source index. Every change the view makes to
	/// the DataGridView sets _syncing, so the DataGridView's own events do not feed it back. The
	/// auto filter row's editor is a control laid over that row's cell, and its text becomes the
	/// column's filter value.
	/// </summary>
	public enum ShowFilterPanelMode { Default, Never }

	public enum ShowButtonModeEnum { Default, ShowAlways }

	public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);

	/// <summary>Raised before a cell is painted: change Appearance, or paint it and set Handled.</summary>
	public class RowCellCustomDrawEventArgs : EventArgs
	{
		/// <summary>
		/// These arguments give no Graphics, Bounds, cell value or display text, unlike DevExpress,
		/// where a handler gets them so it can paint the cell itself. Here a handler that sets
		/// Handled leaves the cell unpainted, because PaintCell then draws nothing.
		/// </summary>
		internal RowCellCustomDrawEventArgs(int rowHandle, GridColumn column, AppearanceObject appearance)
		{
			RowHandle = rowHandle;
			Column = column;
			Appearance = appearance;
		}

		public int RowHandle { get; private set; }
		public GridColumn Column { get; private set; }
		public AppearanceObject Appearance { get; private set; }
		public bool Handled { get; set; }
	}

	/// <summary>
	/// The arguments carry no row handles in this stub, unlike DevExpress, whose
	/// FocusedRowChangedEventArgs give the previous and the new focused row handle. Here a handler
	/// can only read FocusedRowHandle from the view.
	/// </summary>
	public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);

	/// <summary>Raised when another row gets the focus.</summary>
	public class FocusedRowChangedEventArgs : EventArgs
	{
	}

	public delegate void DragObjectDropEventHandler(object sender, DragObjectDropEventArgs e);

	/// <summary>Raised when the user has dragged an object (a column header) and dropped it.</summary>
	public class DragObjectDropEventArgs : EventArgs
	{
		internal DragObjectDropEventArgs(object dragObject, bool canceled) { DragObject = dragObject; Canceled = canceled; }
		public object DragObject { get; private set; }
		public bool Canceled { get; private set; }
	}

	/// <summary>A view of a grid control's data.</summary>
	public class BaseView : Component, ISupportInitialize
	{
		public BaseView()
		{
			Name = "";
			PaintStyleName = "";
		}

		public string Name { get; set; }
		/// <summary>The look's name (the stand-in draws one look).</summary>
		public string PaintStyleName { get; set; }

		public GridControl GridControl
		{
			get { return Grid; }
			set { if (value != null && value.MainView == null) value.MainView = this; }
		}

		internal GridControl Grid { get; private set; }

		public event EventHandler Click;
		public event EventHandler DoubleClick;
		public event KeyEventHandler KeyDown;
		public event EventHandler DataSourceChanged;

		public void BeginInit() { }
		public void EndInit() { }

		internal virtual void Attach(GridControl grid) { Grid = grid; }
		internal virtual void Detach() { Grid = null; }
		internal virtual void OnDataSourceChanged() { if (DataSourceChanged != null) DataSourceChanged(this, EventArgs.Empty); }

		internal void RaiseClick(EventArgs e) { if (Click != null) Click(this, e); }
		internal void RaiseDoubleClick(EventArgs e) { if (DoubleClick != null) DoubleClick(this, e); }
		internal void RaiseKeyDown(KeyEventArgs e) { if (KeyDown != null) KeyDown(this, e); }
	}
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
	public enum GridHitTest { None, Column, RowCell, EmptyRow }

	/// <summary>What lies at a point of the grid.</summary>
	public class GridHitInfo
	{
		internal GridHitInfo() { RowHandle = GridControl.InvalidRowHandle; }

		public GridHitTest HitTest { get; internal set; }
		public GridColumn Column { get; internal set; }
		public int RowHandle { get; internal set; }
		public bool InRow { get; internal set; }
	}
}

namespace DevExpress.XtraGrid.Views.Grid
{
	public enum DrawFocusRectStyle { Default, RowFocus }

	public delegate void ColumnHeaderCustomDrawEventHandler(object sender, ColumnHeaderCustomDrawEventArgs e);

	/// <summary>Raised before a column header is painted: paint it (with Painter and Info) and set Handled.</summary>
	public class ColumnHeaderCustomDrawEventArgs : EventArgs
	{
		internal ColumnHeaderCustomDrawEventArgs(Graphics graphics, Rectangle bounds, GridColumn column, HeaderObjectInfoArgs info, ObjectPainter painter)
		{
			Graphics = graphics;
			Cache = info.Cache;
			Bounds = bounds;
			Column = column;
			Info = info;
			Painter = painter;
			Appearance = info.Appearance;
		}

		public Graphics Graphics { get; private set; }
		public GraphicsCache Cache { get; private set; }
		public Rectangle Bounds { get; private set; }
		public GridColumn Column { get; private set; }
		public HeaderObjectInfoArgs Info { get; private set; }
		public ObjectPainter Painter { get; private set; }
		public AppearanceObject Appearance { get; private set; }
		public bool Handled { get; set; }
	}

	public delegate void GridMenuEventHandler(object sender, GridMenuEventArgs e);

	/// <summary>Raised on a right click, before the grid's context menu shows.</summary>
	public class GridMenuEventArgs : EventArgs
	{
		internal GridMenuEventArgs(GridHitInfo hitInfo) { HitInfo = hitInfo; }
		public GridHitInfo HitInfo { get; private set; }
	}

	/// <summary>The view's appearances: EvenRow colours every second row when EnableAppearanceEvenRow is on.</summary>
	public class GridViewAppearances
	{
		internal GridViewAppearances() { EvenRow = new AppearanceObject(); }
		public AppearanceObject EvenRow { get; private set; }
	}

	public class GridOptionsBehavior
	{
		private readonly Action _changed;
		private bool _editable = true;
		internal GridOptionsBehavior(Action changed) { _changed = changed; }
		public bool Editable { get { return _editable; } set { _editable = value; _changed(); } }
	}

	public class GridOptionsCustomization
	{
		private readonly Action _changed;
		private bool _allowColumnMoving = true;
		internal GridOptionsCustomization(Action changed) { _changed = changed; AllowFilter = true; AllowGroup = true; AllowSort = true; }
		/// <summary>
		/// Only stored in this stub: headers get no filter buttons, unlike DevExpress, where this
		/// option lets each column header show its filter dropdown button.
		/// </summary>
		public bool AllowFilter { get; set; }
		public bool AllowGroup { get; set; }
		/// <summary>A click on a header sorts by the column.</summary>
		public bool AllowSort { get; set; }
		public bool AllowColumnMoving { get { return _allowColumnMoving; } set { _allowColumnMoving = value; _changed(); } }
	}

	public class GridOptionsFilter
	{
		public bool AllowColumnMRUFilterList { get; set; }
		public bool AllowMRUFilterList { get; set; }
	}

	public class OptionsColumnLayout
	{
		public bool AddNewColumns { get; set; }
		public bool RemoveOldColumns { get; set; }
	}

	public class GridOptionsLayout
	{
		internal GridOptionsLayout() { Columns = new OptionsColumnLayout(); }
		public OptionsColumnLayout Columns { get; private set; }
	}

	public class GridOptionsMenu
	{
		/// <summary>
		/// Only stored in this stub: a right click on a header shows no column menu, only the grid
		/// control's ContextMenu (see OnMouseUp). In DevExpress, this option enables the column
		/// header context menu.
		/// </summary>
		public bool EnableColumnMenu { get; set; }
		public bool EnableFooterMenu { get; set; }
		public bool EnableGroupPanelMenu { get; set; }
	}

	public class GridOptionsPrint
	{
		public bool UsePrintStyles { get; set; }
	}

	public class GridOptionsSelection
	{
		private readonly Action _changed;
		private bool _multiSelect;
		internal GridOptionsSelection(Action changed) { _changed = changed; EnableAppearanceFocusedCell = true; EnableAppearanceHideSelection = true; UseIndicatorForSelection = true; }
		public bool EnableAppearanceFocusedCell { get; set; }
		public bool EnableAppearanceHideSelection { get; set; }
		public bool MultiSelect { get { return _multiSelect; } set { _multiSelect = value; _changed(); } }
		public bool UseIndicatorForSelection { get; set; }
	}

	public class GridOptionsView
	{
		private readonly Action _changed;
		private bool _showAutoFilterRow;
		private bool _showIndicator = true;
		private bool _enableAppearanceEvenRow;
		private bool _rowAutoHeight;
		internal GridOptionsView(Action changed) { _changed = changed; ShowGroupPanel = true; ShowDetailButtons = true; }
		public bool EnableAppearanceEvenRow { get { return _enableAppearanceEvenRow; } set { _enableAppearanceEvenRow = value; _changed(); } }
		public bool ShowAutoFilterRow { get { return _showAutoFilterRow; } set { _showAutoFilterRow = value; _changed(); } }
		public bool ShowIndicator { get { return _showIndicator; } set { _showIndicator = value; _changed(); } }
		public bool RowAutoHeight { get { return _rowAutoHeight; } set { _rowAutoHeight = value; _changed(); } }
		public bool ShowDetailButtons { get; set; }
		/// <summary>
		/// Only stored in this stub: no filter panel is drawn, unlike DevExpress, which by default
		/// shows one below the rows while a filter is applied.
		/// </summary>
		public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
		/// <summary>The panel for grouping by dragged columns (the stand-in does not group).</summary>
		public bool ShowGroupPanel { get; set; }
	}

	/// <summary>The filter applied to the rows.</summary>
	public class ViewFilter
	{
		private readonly GridView _view;
		internal ViewFilter(GridView view) { _view = view; }

		/// <summary>Removes the filter from the rows.</summary>
		public void Clear() { _view.ClearAppliedFilter(); }

		/// <summary>Shows the rows as the current filter leaves them.</summary>
		public void EndUpdate() { _view.RefreshData(); }
	}

	/// <summary>A view of rows and columns.</summary>
	public class GridView : BaseView
	{
		private DataGridView _view;
		private IList _list;
		private IBindingList _bindingList;
		private PropertyDescriptorCollection _fields;
		private readonly List<GridColumn> _order = new List<GridColumn>();
		private List<int> _rows = new List<int>();
		private readonly Dictionary<GridColumn, object> _filterValues = new Dictionary<GridColumn, object>();
		private readonly Dictionary<GridColumn, string> _applied = new Dictionary<GridColumn, string>();
		private readonly List<int> _selected = new List<int>();
		private int _focusedHandle = GridControl.InvalidRowHandle;
		private GridColumn _focusedColumn;
		private BaseEdit _editor;
		private GridColumn _editorColumn;
		private int _dataUpdate;
		private int _selectionUpdate;
		private bool _selectionPending;
		private bool _syncing;
		private bool _sizing;
		private bool _mouseDown;
		private int _sortCounter;
		private int _rowHeight = -1;
		private int _columnPanelRowHeight = -1;

		public GridView()
		{
			Columns = new GridColumnCollection();
			Appearance = new GridViewAppearances();
			OptionsBehavior = new GridOptionsBehavior(ApplyOptions);
			OptionsCustomization = new GridOptionsCustomization(ApplyOptions);
			OptionsFilter = new GridOptionsFilter();
			OptionsLayout = new GridOptionsLayout();
			OptionsMenu = new GridOptionsMenu();
			OptionsPrint = new GridOptionsPrint();
			OptionsSelection = new GridOptionsSelection(ApplyOptions);
			OptionsView = new GridOptionsView(OnViewOptionChanged);
			ActiveFilter = new ViewFilter(this);
			GroupRowHeight = -1;
		}

		#region Options and appearance

		public GridViewAppearances Appearance { get; private set; }
		public GridOptionsBehavior OptionsBehavior { get; private set; }
		public GridOptionsCustomization OptionsCustomization { get; private set; }
		public GridOptionsFilter OptionsFilter { get; private set; }
		public GridOptionsLayout OptionsLayout { get; private set; }
		public GridOptionsMenu OptionsMenu { get; private set; }
		public GridOptionsPrint OptionsPrint { get; private set; }
		public GridOptionsSelection OptionsSelection { get; private set; }
		public GridOptionsView OptionsView { get; private set; }
		public DrawFocusRectStyle FocusRectStyle { get; set; }
		/// <summary>ShowAlways draws the editors' buttons in the auto filter row's cells.</summary>
		public ShowButtonModeEnum ShowButtonMode { get; set; }
		public ViewFilter ActiveFilter { get; private set; }

		/// <summary>Height of the data rows (-1: from the font).</summary>
		public int RowHeight
		{
			get { return _rowHeight; }
			set { _rowHeight = value; ApplyOptions(); }
		}

		/// <summary>Height of the column headers (-1: from the font).</summary>
		public int ColumnPanelRowHeight
		{
			get { return _columnPanelRowHeight; }
			set { _columnPanelRowHeight = value; ApplyOptions(); }
		}

		/// <summary>Height of group rows (the stand-in does not group).</summary>
		public int GroupRowHeight { get; set; }

		#endregion

		#region Events

		public event ColumnHeaderCustomDrawEventHandler CustomDrawColumnHeader;
		public event RowCellCustomDrawEventHandler CustomDrawCell;
		public event GridMenuEventHandler ShowGridMenu;
		public event SelectionChangedEventHandler SelectionChanged;
		public event FocusedRowChangedEventHandler FocusedRowChanged;
		public event DragObjectDropEventHandler DragObjectDrop;

		#endregion

		#region Columns

		public GridColumnCollection Columns { get; private set; }

		/// <summary>The visible columns, left to right.</summary>
		public List<GridColumn> VisibleColumns
		{
			get { return _order.FindAll(c => c.Visible); }
		}

		/// <summary>Makes one column per field of the data source.</summary>
		public void PopulateColumns()
		{
			HideEditor();
			foreach (GridColumn c in Columns) c.View = null;
			Columns.Clear();
			_order.Clear();
			_filterValues.Clear();
			_applied.Clear();
			if (_fields != null)
			{
				foreach (PropertyDescriptor field in _fields)
				{
					var column = new GridColumn { FieldName = field.Name };
					column.View = this;
					Columns.Add(column);
					_order.Add(column);
				}
			}
			BuildViewColumns();
		}

		internal void OnColumnVisibleChanged(GridColumn column)
		{
			if (column.Visible)
			{
				// A column shown again goes after the visible ones.
				_order.Remove(column);
				int last = _order.FindLastIndex(c => c.Visible && c != column);
				_order.Insert(last + 1, column);
			}
			OnColumnLayoutChanged();
		}

		internal void OnColumnSortChanged(GridColumn column)
		{
			if (column.SortOrder != ColumnSortOrder.None) column.SortIndex = ++_sortCounter;
			RefreshData();
			if (_view != null) _view.Invalidate();
		}

		internal void OnColumnLayoutChanged()
		{
			if (_view == null || _syncing) return;
			bool was = _syncing;
			_syncing = true;
			try
			{
				foreach (DataGridViewColumn dc in _view.Columns)
				{
					GridColumn column = (GridColumn)dc.Tag;
					dc.HeaderText = column.Caption;
					dc.Visible = column.Visible;
					if (dc.Width != column.Width) dc.Width = Math.Max(2, column.Width);
				}
				List<GridColumn> visible = VisibleColumns;
				for (int i = 0; i < visible.Count; i++)
				{
					DataGridViewColumn dc = ViewColumnOf(visible[i]);
					if (dc != null && dc.DisplayIndex != i) dc.DisplayIndex = i;
				}
			}
			finally { _syncing = was; }
			_view.Invalidate();
		}

		private void BuildViewColumns()
		{
			if (_view == null) return;
			bool was = _syncing;
			_syncing = true;
			try
			{
				_view.Columns.Clear();
				foreach (GridColumn column in Columns)
				{
					var dc = new DataGridViewTextBoxColumn();
					dc.Name = column.FieldName;
					dc.SortMode = DataGridViewColumnSortMode.NotSortable;
					dc.Tag = column;
					_view.Columns.Add(dc);
				}
			}
			finally { _syncing = was; }
			OnColumnLayoutChanged();
			SyncRows(true);
		}

		private DataGridViewColumn ViewColumnOf(GridColumn column)
		{
			if (_view == null) return null;
			foreach (DataGridViewColumn dc in _view.Columns) if (dc.Tag == column) return dc;
			return null;
		}

		private GridColumn ColumnAt(int viewColumnIndex)
		{
			if (_view == null || viewColumnIndex < 0 || viewColumnIndex >= _view.Columns.Count) return null;
			return (GridColumn)_view.Columns[viewColumnIndex].Tag;
		}

		#endregion

		#region Data

		internal override void Attach(GridControl grid)
		{
			base.Attach(grid);
			_view = grid.View;
			_view.VirtualMode = true;
			_view.AutoGenerateColumns = false;
			_view.AllowUserToAddRows = false;
			_view.AllowUserToDeleteRows = false;
			_view.AllowUserToResizeRows = false;
			_view.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			_view.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
			_view.BackgroundColor = SystemColors.Window;
			_view.BorderStyle = BorderStyle.None;
			_view.CellValueNeeded += OnCellValueNeeded;
			_view.CellValuePushed += OnCellValuePushed;
			_view.CellPainting += OnCellPainting;
			_view.CurrentCellChanged += OnCurrentCellChanged;
			_view.SelectionChanged += OnViewSelectionChanged;
			_view.CellMouseClick += OnCellMouseClick;
			_view.ColumnHeaderMouseClick += OnColumnHeaderMouseClick;
			_view.ColumnWidthChanged += OnColumnWidthChanged;
			_view.ColumnDisplayIndexChanged += OnColumnDisplayIndexChanged;
			_view.MouseDown += OnMouseDown;
			_view.MouseUp += OnMouseUp;
			_view.Click += OnViewClick;
			_view.DoubleClick += OnViewDoubleClick;
			_view.KeyDown += OnViewKeyDown;
			_view.Scroll += OnViewScroll;
			_view.DataError += (s, e) => e.ThrowException = false;
			ApplyOptions();
			BuildViewColumns();
			if (grid.DataSource != null) OnDataSourceChanged();
		}

		internal override void Detach()
		{
			if (_view != null)
			{
				HideEditor();
				_view.CellValueNeeded -= OnCellValueNeeded;
				_view.CellValuePushed -= OnCellValuePushed;
				_view.CellPainting -= OnCellPainting;
				_view.CurrentCellChanged -= OnCurrentCellChanged;
				_view.SelectionChanged -= OnViewSelectionChanged;
				_view.CellMouseClick -= OnCellMouseClick;
				_view.ColumnHeaderMouseClick -= OnColumnHeaderMouseClick;
				_view.ColumnWidthChanged -= OnColumnWidthChanged;
				_view.ColumnDisplayIndexChanged -= OnColumnDisplayIndexChanged;
				_view.MouseDown -= OnMouseDown;
				_view.MouseUp -= OnMouseUp;
				_view.Click -= OnViewClick;
				_view.DoubleClick -= OnViewDoubleClick;
				_view.KeyDown -= OnViewKeyDown;
				_view.Scroll -= OnViewScroll;
				_view.Columns.Clear();
			}
			_view = null;
			base.Detach();
		}

		internal override void OnDataSourceChanged()
		{
			if (_bindingList != null) _bindingList.ListChanged -= OnListChanged;
			_list = null;
			_bindingList = null;
			_fields = null;
			object source = Grid == null ? null : Grid.DataSource;
			if (source != null)
			{
				_list = C1.Win.C1TrueDBGrid.BindingLists.GetList(source, "");
				_fields = C1.Win.C1TrueDBGrid.BindingLists.GetItemProperties(_list);
				_bindingList = _list as IBindingList;
				if (_bindingList != null) _bindingList.ListChanged += OnListChanged;
			}
			_selected.Clear();
			if (Columns.Count == 0) PopulateColumns();
			else SyncRows(true);
			base.OnDataSourceChanged();
		}

		private void OnListChanged(object sender, ListChangedEventArgs e)
		{
			if (e.ListChangedType == ListChangedType.ItemChanged && _view != null)
			{
				_view.Invalidate();
				return;
			}
			RefreshData();
		}

		/// <summary>Holds the rows as they are while the data source is changed.</summary>
		public void BeginDataUpdate() { _dataUpdate++; }

		/// <summary>Shows the rows of the changed data source.</summary>
		public void EndDataUpdate()
		{
			if (_dataUpdate > 0) _dataUpdate--;
			if (_dataUpdate == 0) RefreshData();
		}

		/// <summary>Reads the data source's rows again, filters and sorts them.</summary>
		public void RefreshData() { SyncRows(false); }

		public void RefreshRow(int rowHandle)
		{
			int viewRow = ViewRowOf(rowHandle);
			if (_view != null && viewRow >= 0 && viewRow < _view.RowCount) _view.InvalidateRow(viewRow);
		}

		/// <summary>Number of rows shown (after filtering).</summary>
		public int RowCount { get { return _rows.Count; } }
		public int DataRowCount { get { return _rows.Count; } }

		/// <summary>The handle of the row showing a data source row, or InvalidRowHandle.</summary>
		public int GetRowHandle(int dataSourceIndex)
		{
			int handle = _rows.IndexOf(dataSourceIndex);
			return handle < 0 ? GridControl.InvalidRowHandle : handle;
		}

		public System.Data.DataRow GetDataRow(int rowHandle)
		{
			System.Data.DataRowView rowView = RowItem(rowHandle) as System.Data.DataRowView;
			return rowView == null ? null : rowView.Row;
		}

		/// <summary>The value of a field in a row (in the auto filter row, the column's filter value).</summary>
		public object GetRowCellValue(int rowHandle, string fieldName)
		{
			if (rowHandle == GridControl.AutoFilterRowHandle)
			{
				GridColumn column = Columns[fieldName];
				return column == null ? null : GetFilterRowValue(column);
			}
			object item = RowItem(rowHandle);
			PropertyDescriptor field = _fields == null ? null : _fields.Find(fieldName, true);
			return item == null || field == null ? null : field.GetValue(item);
		}

		private object RowItem(int rowHandle)
		{
			if (_list == null || rowHandle < 0 || rowHandle >= _rows.Count) return null;
			int index = _rows[rowHandle];
			return index < _list.Count ? _list[index] : null;
		}

		private object RawValue(int rowHandle, GridColumn column)
		{
			object item = RowItem(rowHandle);
			PropertyDescriptor field = _fields == null ? null : _fields.Find(column.FieldName, true);
			return item == null || field == null ? null : field.GetValue(item);
		}

		private string DisplayText(int rowHandle, GridColumn column)
		{
			if (rowHandle == GridControl.AutoFilterRowHandle)
			{
				object filter = GetFilterRowValue(column);
				return filter == null || filter is DBNull ? "" : Convert.ToString(filter);
			}
			return column.DisplayFormat.Format(RawValue(rowHandle, column));
		}

		private int Offset { get { return OptionsView.ShowAutoFilterRow ? 1 : 0; } }

		private int ViewRowOf(int rowHandle)
		{
			if (rowHandle == GridControl.AutoFilterRowHandle) return Offset == 1 ? 0 : -1;
			return rowHandle >= 0 && rowHandle < _rows.Count ? rowHandle + Offset : -1;
		}

		private int HandleOf(int viewRow)
		{
			if (Offset == 1 && viewRow == 0) return GridControl.AutoFilterRowHandle;
			return viewRow - Offset;
		}

		/// <summary>Filters and sorts the data source's rows, keeping the focused and selected rows.</summary>
		private void SyncRows(bool reset)
		{
			if (_dataUpdate > 0) return;
			if (_bindingList == null && Grid != null && Grid.DataSource != null)
				_list = C1.Win.C1TrueDBGrid.BindingLists.GetList(Grid.DataSource, "");
			int focusedIndex = _focusedHandle >= 0 && _focusedHandle < _rows.Count ? _rows[_focusedHandle] : -1;
			var selectedIndexes = new List<int>();
			if (!reset) foreach (int h in _selected) if (h >= 0 && h < _rows.Count) selectedIndexes.Add(_rows[h]);

			_rows = ComputeRows();

			int count = _rows.Count;
			if (_view != null && _view.Columns.Count > 0)
			{
				bool was = _syncing;
				_syncing = true;
				try
				{
					if (_view.IsCurrentCellInEditMode) _view.CancelEdit();
					if (reset) _view.RowCount = 0;
					if (_view.RowCount != count + Offset) _view.RowCount = count + Offset;
					if (Offset == 1 && _view.RowCount > 0) { _view.Rows[0].Frozen = true; _view.Rows[0].ReadOnly = true; }
					ApplyRowHeight();
				}
				finally { _syncing = was; }
			}

			int oldSelected = _selected.Count;
			_selected.Clear();
			foreach (int index in selectedIndexes)
			{
				int h = _rows.IndexOf(index);
				if (h >= 0 && !_selected.Contains(h)) _selected.Add(h);
			}
			int newFocus;
			if (_focusedHandle == GridControl.AutoFilterRowHandle && Offset == 1) newFocus = _focusedHandle;
			else if (focusedIndex >= 0 && _rows.IndexOf(focusedIndex) >= 0) newFocus = _rows.IndexOf(focusedIndex);
			else newFocus = count > 0 ? Math.Max(0, Math.Min(count - 1, _focusedHandle < 0 ? 0 : _focusedHandle)) : GridControl.InvalidRowHandle;
			PushSelection();
			SetFocusedRow(newFocus);
			if (_view != null) _view.Invalidate();
			if (oldSelected != _selected.Count || selectedIndexes.Count != _selected.Count) RaiseSelectionChanged();
		}

		private List<int> ComputeRows()
		{
			var rows = new List<int>();
			int n = _list == null ? 0 : _list.Count;
			for (int i = 0; i < n; i++) if (PassesFilter(i)) rows.Add(i);
			List<GridColumn> sorted = new List<GridColumn>();
			foreach (GridColumn c in Columns) if (c.SortOrder != ColumnSortOrder.None) sorted.Add(c);
			sorted.Sort((a, b) => a.SortIndex.CompareTo(b.SortIndex));
			if (sorted.Count > 0)
			{
				var keyed = new List<KeyValuePair<int, int>>();
				for (int p = 0; p < rows.Count; p++) keyed.Add(new KeyValuePair<int, int>(p, rows[p]));
				keyed.Sort((x, y) =>
				{
					foreach (GridColumn c in sorted)
					{
						int r = CompareValues(SourceValue(x.Value, c), SourceValue(y.Value, c));
						if (r != 0) return c.SortOrder == ColumnSortOrder.Descending ? -r : r;
					}
					return x.Key.CompareTo(y.Key);
				});
				rows = keyed.ConvertAll(k => k.Value);
			}
			return rows;
		}

		private object SourceValue(int index, GridColumn column)
		{
			PropertyDescriptor field = _fields == null ? null : _fields.Find(column.FieldName, true);
			return field == null ? null : field.GetValue(_list[index]);
		}

		private static int CompareValues(object a, object b)
		{
			bool na = a == null || a is DBNull, nb = b == null || b is DBNull;
			if (na || nb) return na == nb ? 0 : (na ? -1 : 1);
			if (a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
			return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase);
		}

		private bool PassesFilter(int index)
		{
			foreach (KeyValuePair<GridColumn, string> f in _applied)
			{
				string text = f.Key.DisplayFormat.Format(SourceValue(index, f.Key));
				if (!text.StartsWith(f.Value, StringComparison.CurrentCultureIgnoreCase)) return false;
			}
			return true;
		}

		#endregion

		#region Auto filter row

		/// <summary>Filters the rows with the auto filter row's values.</summary>
		public virtual void ApplyColumnsFilter()
		{
			_applied.Clear();
			foreach (GridColumn column in Columns)
			{
				object value = GetFilterRowValue(column);
				string text = value == null || value is DBNull ? "" : Convert.ToString(value);
				if (text.Length > 0) _applied[column] = text;
			}
			RefreshData();
		}

		/// <summary>Filters a column on an item of its filter list.</summary>
		protected virtual void ApplyColumnFilter(GridColumn column, FilterItem listBoxItem)
		{
			if (column == null) return;
			_filterValues[column] = listBoxItem == null ? null : listBoxItem.Value;
			ApplyColumnsFilter();
		}

		/// <summary>The value shown in a column's auto filter cell.</summary>
		protected virtual object GetFilterRowValue(GridColumn column)
		{
			object value;
			return column != null && _filterValues.TryGetValue(column, out value) ? value : null;
		}

		/// <summary>The editor of a column's auto filter cell: its own editor, or a text editor.</summary>
		protected virtual RepositoryItem GetFilterRowRepositoryItem(GridColumn column, RepositoryItem current)
		{
			return current ?? new RepositoryItem();
		}

		/// <summary>Empties the auto filter row and shows all rows.</summary>
		public virtual void ClearColumnsFilter()
		{
			_filterValues.Clear();
			_applied.Clear();
			RefreshData();
		}

		internal void ClearAppliedFilter()
		{
			// Only the applied filter is dropped; _filterValues stays, so the auto filter row
			// still shows what was typed while all rows show. In DevExpress, clearing ActiveFilter
			// also empties the auto filter row.
			_applied.Clear();
			RefreshData();
		}

		/// <summary>Lays the view out again: headers, auto filter row and the open editor's value.</summary>
		protected void DoInternalLayout()
		{
			OnColumnLayoutChanged();
			if (_editor != null && _editorColumn != null)
			{
				_editor.SetEditValue(GetFilterRowValue(_editorColumn));
				PlaceEditor();
			}
			RefreshRow(GridControl.AutoFilterRowHandle);
		}

		#endregion

		#region Focus and selection

		public int FocusedRowHandle
		{
			get { return _focusedHandle; }
			set { SetFocusedRow(value); }
		}

		public GridColumn FocusedColumn
		{
			get { return _focusedColumn ?? (VisibleColumns.Count > 0 ? VisibleColumns[0] : null); }
			set { _focusedColumn = value; PushFocus(); }
		}

		private void SetFocusedRow(int handle)
		{
			if (handle != GridControl.InvalidRowHandle && ViewRowOf(handle) < 0) handle = GridControl.InvalidRowHandle;
			int old = _focusedHandle;
			_focusedHandle = handle;
			if (_editor != null && handle != GridControl.AutoFilterRowHandle) HideEditor();
			PushFocus();
			if (!OptionsSelection.MultiSelect && handle >= 0 && !(_selected.Count == 1 && _selected[0] == handle))
			{
				_selected.Clear();
				_selected.Add(handle);
				PushSelection();
				RaiseSelectionChanged();
			}
			if (old != handle && FocusedRowChanged != null) FocusedRowChanged(this, new FocusedRowChangedEventArgs());
		}

		private void PushFocus()
		{
			if (_view == null) return;
			int viewRow = ViewRowOf(_focusedHandle);
			bool was = _syncing;
			_syncing = true;
			try
			{
				if (viewRow < 0 || viewRow >= _view.RowCount) { if (_view.CurrentCell != null) _view.CurrentCell = null; }
				else
				{
					DataGridViewColumn dc = FocusedColumn == null ? null : ViewColumnOf(FocusedColumn);
					if (dc == null || !dc.Visible) dc = _view.Columns.GetFirstColumn(DataGridViewElementStates.Visible);
					if (dc != null && (_view.CurrentCell == null || _view.CurrentCell.RowIndex != viewRow || _view.CurrentCell.ColumnIndex != dc.Index))
						_view.CurrentCell = _view[dc.Index, viewRow];
				}
			}
			catch (InvalidOperationException) { }
			finally { _syncing = was; }
			PushSelection();
		}

		public int SelectedRowsCount { get { return _selected.Count; } }

		/// <summary>The handles of the selected rows, in the order they were selected.</summary>
		public int[] GetSelectedRows() { return _selected.ToArray(); }

		public void SelectRow(int rowHandle)
		{
			if (rowHandle < 0 || rowHandle >= _rows.Count || _selected.Contains(rowHandle)) return;
			if (!OptionsSelection.MultiSelect) _selected.Clear();
			_selected.Add(rowHandle);
			PushSelection();
			RaiseSelectionChanged();
		}

		public void ClearSelection()
		{
			if (_selected.Count == 0) return;
			_selected.Clear();
			PushSelection();
			RaiseSelectionChanged();
		}

		/// <summary>Groups selection changes: SelectionChanged is raised once, at EndSelection.</summary>
		public void BeginSelection() { _selectionUpdate++; }

		public void EndSelection()
		{
			if (_selectionUpdate > 0) _selectionUpdate--;
			if (_selectionUpdate == 0 && _selectionPending) RaiseSelectionChanged();
		}

		private void RaiseSelectionChanged()
		{
			if (_selectionUpdate > 0) { _selectionPending = true; return; }
			_selectionPending = false;
			if (SelectionChanged != null) SelectionChanged(this, new SelectionChangedEventArgs());
		}

		private void PushSelection()
		{
			if (_view == null) return;
			bool was = _syncing;
			_syncing = true;
			try
			{
				for (int r = 0; r < _view.RowCount; r++)
				{
					bool selected = _selected.Contains(HandleOf(r));
					if (_view.Rows.SharedRow(r).Selected != selected) _view.Rows[r].Selected = selected;
				}
			}
			finally { _syncing = was; }
		}

		public void MakeRowVisible(int rowHandle, bool invalidate)
		{
			int viewRow = ViewRowOf(rowHandle);
			if (_view == null || viewRow < 0 || viewRow >= _view.RowCount) return;
			try
			{
				if (!_view.Rows[viewRow].Displayed) _view.FirstDisplayedScrollingRowIndex = viewRow;
			}
			catch (InvalidOperationException) { }
			if (invalidate) _view.Invalidate();
		}

		#endregion

		#region Editor

		public BaseEdit ActiveEditor { get { return _editor; } }

		public bool IsEditing { get { return _editor != null || (_view != null && _view.IsCurrentCellInEditMode); } }

		/// <summary>Whether the user is resizing a column with the mouse.</summary>
		public bool IsSizingState { get { return _sizing; } }

		/// <summary>Opens the editor of the focused cell.</summary>
		public void ShowEditor()
		{
			if (_view == null || FocusedColumn == null) return;
			if (_focusedHandle == GridControl.AutoFilterRowHandle)
			{
				GridColumn column = FocusedColumn;
				if (!column.OptionsFilter.AllowAutoFilter) return;
				if (_editor != null && _editorColumn == column) return;
				HideEditor();
				RepositoryItem item = GetFilterRowRepositoryItem(column, column.ColumnEdit);
				_editor = item.CreateEditor();
				_editorColumn = column;
				_editor.SetEditValue(GetFilterRowValue(column));
				_editor.TextChanged += OnEditorTextChanged;
				_editor.Leave += OnEditorLeave;
				Grid.Controls.Add(_editor);
				PlaceEditor();
				_editor.BringToFront();
				_editor.Visible = true;
			}
			else if (_focusedHandle >= 0 && OptionsBehavior.Editable && _view.CurrentCell != null)
			{
				// Data cells are edited by the DataGridView's own text box, not by the column's
				// ColumnEdit, unlike DevExpress, where ColumnEdit is also the in-place editor of
				// the data cells. ActiveEditor stays null while a data cell is being edited.
				_view.BeginEdit(true);
			}
		}

		public void HideEditor()
		{
			if (_view != null && _view.IsCurrentCellInEditMode) _view.EndEdit();
			if (_editor == null) return;
			BaseEdit editor = _editor;
			_editor = null;
			_editorColumn = null;
			editor.TextChanged -= OnEditorTextChanged;
			editor.Leave -= OnEditorLeave;
			if (Grid != null) Grid.Controls.Remove(editor);
			editor.Dispose();
			RefreshRow(GridControl.AutoFilterRowHandle);
		}

		private void PlaceEditor()
		{
			if (_editor == null || _view == null || _editorColumn == null) return;
			DataGridViewColumn dc = ViewColumnOf(_editorColumn);
			int viewRow = ViewRowOf(GridControl.AutoFilterRowHandle);
			if (dc == null || viewRow < 0 || viewRow >= _view.RowCount) return;
			Rectangle r = _view.GetCellDisplayRectangle(dc.Index, viewRow, false);
			_editor.Bounds = new Rectangle(_view.Left + r.X, _view.Top + r.Y, r.Width, r.Height);
		}

		private void OnEditorTextChanged(object sender, EventArgs e)
		{
			if (_editorColumn == null) return;
			string text = _editor.Text;
			_filterValues[_editorColumn] = text.Length == 0 ? null : text;
			if (_editorColumn.OptionsFilter.ImmediateUpdateAutoFilter) ApplyColumnsFilter();
		}

		private void OnEditorLeave(object sender, EventArgs e)
		{
			// The editor closes once focus has moved on, not while it is handing it over.
			if (Grid != null && Grid.IsHandleCreated) Grid.BeginInvoke(new MethodInvoker(() => { if (_editor == sender && !_editor.ContainsFocus) HideEditor(); }));
		}

		#endregion

		#region Hit test

		/// <summary>What lies at a point of the grid control.</summary>
		public GridHitInfo CalcHitInfo(Point point)
		{
			var info = new GridHitInfo();
			if (_view == null) return info;
			DataGridView.HitTestInfo hit = _view.HitTest(point.X - _view.Left, point.Y - _view.Top);
			switch (hit.Type)
			{
				case DataGridViewHitTestType.ColumnHeader:
					info.HitTest = GridHitTest.Column;
					info.Column = ColumnAt(hit.ColumnIndex);
					break;
				case DataGridViewHitTestType.Cell:
				// A click on the row header counts as a row cell here, unlike DevExpress, which
				// reports RowIndicator for the indicator column.
				case DataGridViewHitTestType.RowHeader:
					info.HitTest = GridHitTest.RowCell;
					info.InRow = true;
					info.RowHandle = HandleOf(hit.RowIndex);
					info.Column = ColumnAt(hit.ColumnIndex);
					break;
				default:
					int top = _view.ColumnHeadersVisible ? _view.ColumnHeadersHeight : 0;
					if (point.Y - _view.Top >= top && _view.ClientRectangle.Contains(point.X - _view.Left, point.Y - _view.Top))
						info.HitTest = GridHitTest.EmptyRow;
					break;
			}
			return info;
		}

		#endregion

		#region Layout of the DataGridView

		private void ApplyOptions()
		{
			if (_view == null) return;
			_view.MultiSelect = OptionsSelection.MultiSelect;
			_view.ReadOnly = !OptionsBehavior.Editable;
			_view.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving;
			_view.RowHeadersVisible = OptionsView.ShowIndicator;
			if (_columnPanelRowHeight > 0)
			{
				_view.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
				_view.ColumnHeadersHeight = _columnPanelRowHeight;
			}
			else _view.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			_view.DefaultCellStyle.WrapMode = OptionsView.RowAutoHeight ? DataGridViewTriState.True : DataGridViewTriState.False;
			ApplyRowHeight();
			_view.Invalidate();
		}

		private void ApplyRowHeight()
		{
			if (_view == null) return;
			int height = _rowHeight > 0 ? _rowHeight : _view.Font.Height + 6;
			_view.RowTemplate.Height = height;
			for (int r = 0; r < _view.RowCount; r++)
			{
				int h = OptionsView.RowAutoHeight && _rowHeight <= 0 ? Math.Max(height, AutoHeight(r)) : height;
				if (_view.Rows.SharedRow(r).Height != h) _view.Rows[r].Height = h;
			}
		}

		private int AutoHeight(int viewRow)
		{
			int handle = HandleOf(viewRow);
			int height = 0;
			using (Graphics g = _view.CreateGraphics())
			{
				foreach (GridColumn column in VisibleColumns)
				{
					Size size = TextRenderer.MeasureText(g, DisplayText(handle, column), _view.Font, new Size(Math.Max(1, column.Width - 4), int.MaxValue), TextFormatFlags.WordBreak);
					height = Math.Max(height, size.Height + 4);
				}
			}
			return height;
		}

		private void OnViewOptionChanged()
		{
			if (_view == null) return;
			if (!OptionsView.ShowAutoFilterRow && _focusedHandle == GridControl.AutoFilterRowHandle) _focusedHandle = GridControl.InvalidRowHandle;
			HideEditor();
			ApplyOptions();
			SyncRows(true);
		}

		#endregion

		#region DataGridView events

		private void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
		{
			GridColumn column = ColumnAt(e.ColumnIndex);
			if (column != null) e.Value = DisplayText(HandleOf(e.RowIndex), column);
		}

		private void OnCellValuePushed(object sender, DataGridViewCellValueEventArgs e)
		{
			GridColumn column = ColumnAt(e.ColumnIndex);
			object item = RowItem(HandleOf(e.RowIndex));
			PropertyDescriptor field = column == null || _fields == null ? null : _fields.Find(column.FieldName, true);
			if (item == null || field == null) return;
			try
			{
				object value = e.Value;
				if (value is string && field.PropertyType != typeof(string) && field.PropertyType != typeof(object))
					value = ((string)value).Length == 0 ? (object)DBNull.Value : field.Converter.ConvertFromString((string)value);
				field.SetValue(item, value);
				IEditableObject editable = item as IEditableObject;
				if (editable != null) editable.EndEdit();
			}
			catch (Exception ex) when (ex is FormatException || ex is ArgumentException || ex is NotSupportedException)
			{
				System.Media.SystemSounds.Beep.Play();
			}
		}

		private void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
		{
			GridColumn column = ColumnAt(e.ColumnIndex);
			if (column == null) return;
			if (e.RowIndex < 0) PaintHeader(e, column);
			else PaintCell(e, column);
		}

		private void PaintHeader(DataGridViewCellPaintingEventArgs e, GridColumn column)
		{
			var info = new HeaderObjectInfoArgs();
			info.Bounds = e.CellBounds;
			info.Graphics = e.Graphics;
			info.Cache = new GraphicsCache(e.Graphics);
			info.Caption = column.Caption;
			info.Appearance.Font = _view.ColumnHeadersDefaultCellStyle.Font ?? _view.Font;
			Rectangle caption = Rectangle.Inflate(e.CellBounds, -4, 0);
			if (column.SortOrder != ColumnSortOrder.None)
			{
				var glyph = new Rectangle(e.CellBounds.Right - 18, e.CellBounds.Top, 16, e.CellBounds.Height);
				caption.Width = Math.Max(0, glyph.Left - caption.Left);
				info.InnerElements.Add(new SortedShapeObjectPainter(), new SortedShapeObjectInfoArgs
				{
					Ascending = column.SortOrder == ColumnSortOrder.Ascending,
					Bounds = glyph,
					Graphics = e.Graphics,
					Cache = info.Cache,
				});
			}
			info.CaptionRect = caption;
			var painter = new ColumnHeaderPainter();
			var args = new ColumnHeaderCustomDrawEventArgs(e.Graphics, e.CellBounds, column, info, painter);
			if (CustomDrawColumnHeader != null) CustomDrawColumnHeader(this, args);
			if (!args.Handled) painter.DrawObject(info);
			e.Handled = true;
		}

		private void PaintCell(DataGridViewCellPaintingEventArgs e, GridColumn column)
		{
			int handle = HandleOf(e.RowIndex);
			bool filterRow = handle == GridControl.AutoFilterRowHandle;
			bool selected = !filterRow && _selected.Contains(handle);
			var appearance = new AppearanceObject();
			appearance.Font = e.CellStyle.Font ?? _view.Font;
			appearance.TextOptions.HAlignment = column.AppearanceCell.TextOptions.HAlignment;
			appearance.TextOptions.VAlignment = column.AppearanceCell.TextOptions.VAlignment;
			if (filterRow)
			{
				Color back = column.RealColumnEdit.Appearance.BackColor;
				appearance.BackColor = back.IsEmpty ? SystemColors.Window : back;
				appearance.ForeColor = SystemColors.WindowText;
			}
			else if (selected)
			{
				appearance.BackColor = SystemColors.Highlight;
				appearance.ForeColor = SystemColors.HighlightText;
			}
			else
			{
				Color even = Appearance.EvenRow.BackColor;
				appearance.BackColor = OptionsView.EnableAppearanceEvenRow && handle % 2 == 1 && !even.IsEmpty ? even
					: (column.AppearanceCell.BackColor.IsEmpty ? SystemColors.Window : column.AppearanceCell.BackColor);
				appearance.ForeColor = column.AppearanceCell.ForeColor.IsEmpty ? SystemColors.WindowText : column.AppearanceCell.ForeColor;
			}
			var args = new RowCellCustomDrawEventArgs(handle, column, appearance);
			if (CustomDrawCell != null) CustomDrawCell(this, args);
			if (!args.Handled)
			{
				Rectangle r = e.CellBounds;
				using (var brush = new SolidBrush(appearance.BackColor)) e.Graphics.FillRectangle(brush, r);
				using (var pen = new Pen(_view.GridColor))
				{
					e.Graphics.DrawLine(pen, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
					e.Graphics.DrawLine(pen, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1);
				}
				Rectangle text = Rectangle.Inflate(r, -2, 0);
				if (filterRow && ShowButtonMode == ShowButtonModeEnum.ShowAlways) text.Width -= PaintButtons(e.Graphics, r, column.RealColumnEdit as RepositoryItemButtonEdit);
				TextFormatFlags flags = TextFormatFlags.Left | TextFormatFlags.EndEllipsis;
				flags |= appearance.TextOptions.VAlignment == VertAlignment.Center || !OptionsView.RowAutoHeight ? TextFormatFlags.VerticalCenter : TextFormatFlags.Top;
				flags |= OptionsView.RowAutoHeight ? TextFormatFlags.WordBreak : TextFormatFlags.SingleLine;
				TextRenderer.DrawText(e.Graphics, DisplayText(handle, column), appearance.Font ?? _view.Font, text, appearance.ForeColor, flags);
			}
			e.Handled = true;
		}

		private static int PaintButtons(Graphics g, Rectangle cell, RepositoryItemButtonEdit item)
		{
			if (item == null || item.Buttons.Count == 0) return 0;
			int right = cell.Right - 1;
			int used = 0;
			for (int i = item.Buttons.Count - 1; i >= 0; i--)
			{
				EditorButton button = item.Buttons[i];
				int width = button.Width > 0 ? button.Width : Math.Max(14, cell.Height - 2);
				var r = new Rectangle(right - width, cell.Top + 1, width, cell.Height - 3);
				ControlPaint.DrawButton(g, r, ButtonState.Flat);
				TextRenderer.DrawText(g, button.Glyph, new Font(FontFamily.GenericSansSerif, 6f), r, SystemColors.ControlText,
					TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
				right -= width;
				used += width;
			}
			return used;
		}

		private void OnCurrentCellChanged(object sender, EventArgs e)
		{
			if (_syncing || _view.CurrentCell == null) return;
			GridColumn column = ColumnAt(_view.CurrentCell.ColumnIndex);
			if (column != null) _focusedColumn = column;
			int handle = HandleOf(_view.CurrentCell.RowIndex);
			if (handle == _focusedHandle) return;
			SetFocusedRow(handle);
		}

		private void OnViewSelectionChanged(object sender, EventArgs e)
		{
			if (_syncing) return;
			var now = new List<int>();
			foreach (DataGridViewRow row in _view.SelectedRows)
			{
				int handle = HandleOf(row.Index);
				if (handle >= 0) now.Add(handle);
			}
			now.Sort();
			bool changed = false;
			for (int i = _selected.Count - 1; i >= 0; i--) if (!now.Contains(_selected[i])) { _selected.RemoveAt(i); changed = true; }
			foreach (int handle in now) if (!_selected.Contains(handle)) { _selected.Add(handle); changed = true; }
			if (Offset == 1 && _view.RowCount > 0 && _view.Rows.SharedRow(0).Selected)
			{
				bool was = _syncing;
				_syncing = true;
				try { _view.Rows[0].Selected = false; }
				finally { _syncing = was; }
			}
			if (changed) RaiseSelectionChanged();
		}

		private void OnCellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left || e.RowIndex < 0 || HandleOf(e.RowIndex) != GridControl.AutoFilterRowHandle) return;
			GridColumn column = ColumnAt(e.ColumnIndex);
			if (column == null) return;
			_focusedColumn = column;
			SetFocusedRow(GridControl.AutoFilterRowHandle);
			ShowEditor();
			if (_editor != null) _editor.Focus();
		}

		private void OnColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left || _sizing || !OptionsCustomization.AllowSort) return;
			GridColumn column = ColumnAt(e.ColumnIndex);
			if (column == null || column.OptionsColumn.AllowSort == DefaultBoolean.False) return;
			// Ctrl is not read here, so a Ctrl-click sorts like a plain click instead of clearing
			// the column's sort as in DevExpress. A plain click turns None or Descending into
			// Ascending, and Ascending into Descending.
			ColumnSortOrder next = column.SortOrder == ColumnSortOrder.Ascending ? ColumnSortOrder.Descending : ColumnSortOrder.Ascending;
			if ((Control.ModifierKeys & Keys.Shift) == 0)
				foreach (GridColumn other in Columns) if (other != column && other.SortOrder != ColumnSortOrder.None) other.SortOrder = ColumnSortOrder.None;
			column.SortOrder = next;
		}

		private void OnColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
		{
			if (_syncing) return;
			GridColumn column = (GridColumn)e.Column.Tag;
			if (_mouseDown) _sizing = true;
			bool was = _syncing;
			_syncing = true;
			try { column.Width = e.Column.Width; }
			finally { _syncing = was; }
			PlaceEditor();
		}

		private void OnColumnDisplayIndexChanged(object sender, DataGridViewColumnEventArgs e)
		{
			if (_syncing || !_mouseDown) return;
			GridColumn moved = (GridColumn)e.Column.Tag;
			if (!moved.OptionsColumn.AllowMove)
			{
				// A column that may not move goes back to its place.
				BeginInvokeSafe(OnColumnLayoutChanged);
				return;
			}
			// The user dragged a header: the columns take the order shown.
			BeginInvokeSafe(() =>
			{
				var shown = new List<DataGridViewColumn>();
				foreach (DataGridViewColumn dc in _view.Columns) if (dc.Visible) shown.Add(dc);
				shown.Sort((a, b) => a.DisplayIndex.CompareTo(b.DisplayIndex));
				var hidden = _order.FindAll(c => !c.Visible);
				_order.Clear();
				foreach (DataGridViewColumn dc in shown) _order.Add((GridColumn)dc.Tag);
				_order.AddRange(hidden);
				if (DragObjectDrop != null) DragObjectDrop(this, new DragObjectDropEventArgs(moved, false));
			});
		}

		private void BeginInvokeSafe(Action action)
		{
			if (_view != null && _view.IsHandleCreated) _view.BeginInvoke(action);
			else action();
		}

		private void OnMouseDown(object sender, MouseEventArgs e)
		{
			_mouseDown = true;
			// _sizing is cleared only here, so after a resize IsSizingState stays true until the
			// next mouse press, unlike DevExpress, where it holds only while the resize is in
			// progress. OnColumnHeaderMouseClick relies on this to ignore the header click that
			// ends a resize.
			_sizing = false;
		}

		private void OnMouseUp(object sender, MouseEventArgs e)
		{
			_mouseDown = false;
			if (e.Button != MouseButtons.Right || Grid == null) return;
			GridHitInfo hit = CalcHitInfo(new Point(e.X + _view.Left, e.Y + _view.Top));
			if (ShowGridMenu != null) ShowGridMenu(this, new GridMenuEventArgs(hit));
			if (Grid.ContextMenu != null) Grid.ContextMenu.Show(_view, e.Location);
		}

		private void OnViewClick(object sender, EventArgs e)
		{
			RaiseClick(e);
			if (Grid != null) Grid.RaiseClick(e);
		}

		private void OnViewDoubleClick(object sender, EventArgs e)
		{
			RaiseDoubleClick(e);
			if (Grid != null) Grid.RaiseDoubleClick(e);
		}

		private void OnViewKeyDown(object sender, KeyEventArgs e)
		{
			RaiseKeyDown(e);
			if (Grid != null) Grid.RaiseKeyDown(e);
		}

		private void OnViewScroll(object sender, ScrollEventArgs e) { PlaceEditor(); }

		#endregion
	}
}
