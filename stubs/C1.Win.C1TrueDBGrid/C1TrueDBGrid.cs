// Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid.C1TrueDBGrid): the data grid of the
// suite's forms, drawn by a Windows Forms DataGridView in virtual mode over the bound list.
//
// Rows are the items of the data source (a DataTable, DataView, DataSet table, IList or
// IListSource); a bookmark is an item's index in that list. Values are read from and
// written to the list itself, so Refresh shows what changed in it. The layout properties a designer
// sets (PropBag, PrintInfo, PreviewInfo, captions, images) are accepted: the PropBag layout itself
// is not read, the columns come from the code and the data source (see C1DataColumn.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1TrueDBGrid
{
	public class C1TrueDBGrid : UserControl, ISupportInitialize
	{
		private const string FormatTextEvent = "FormatText Event";
		private const int ButtonWidth = 16;

		private readonly ViewGrid _view;
		private readonly FooterBar _footer;
		private object _dataSource;
		private string _dataMember = "";
		private IList _list;
		private IBindingList _bindingList;
		private PropertyDescriptorCollection _fields;
		private int _position = -1;
		private int _col;
		private bool _syncing;
		private bool _binding;
		private int _pushedCol = -1;
		private bool _rowDirty;
		private int _pendingCol = -1;
		private int _refusedCol = -1;
		private object _pendingValue;
		private bool _initializing;

		private bool _allowUpdate = true;
		private bool _extendRightColumn;
		private bool _recordSelectors = true;
		private int _rowHeight = 15;
		private bool _columnFooters;
		private MarqueeEnum _marqueeStyle = MarqueeEnum.DottedCellBorder;
		private MultiSelectEnum _multiSelect = MultiSelectEnum.Simple;
		private RowSizingEnum _allowRowSizing = RowSizingEnum.None;

		public C1TrueDBGrid()
		{
			Columns = new C1DataColumnCollection(this);
			Styles = new GridStyleCollection(CreateNamedStyle);
			HeadingStyle = Styles["Heading"];
			FooterStyle = Styles["Footer"];
			Splits = new SplitCollection(this);
			Images = new List<Image>();
			PrintInfo = new PrintInfo();
			PreviewInfo = new PreviewInfo();
			PropBag = "";
			GroupByCaption = "";
			AllowColSelect = true;
			AllowFilter = true;
			AllowSort = true;
			AllowRowSelect = true;

			_view = new ViewGrid(this);
			_view.Dock = DockStyle.Fill;
			_footer = new FooterBar(this);
			_footer.Dock = DockStyle.Bottom;
			_footer.Visible = false;
			Controls.Add(_view);
			Controls.Add(_footer);
			Size = new Size(240, 150);
			ApplyGridSettings();
		}

		#region Layout properties set by the designers

		/// <summary>The layout ComponentOne's designer saved (accepted, not read).</summary>
		public string PropBag { get; set; }
		public PrintInfo PrintInfo { get; private set; }
		public PreviewInfo PreviewInfo { get; private set; }
		public List<Image> Images { get; private set; }
		// Set by the designers for what the stand-in does not draw: the grouping area, the caption
		// bar, column selection and the filter bar.
		public string GroupByCaption { get; set; }
		public int CaptionHeight { get; set; }
		public bool AllowColSelect { get; set; }
		public bool AllowFilter { get; set; }
		/// <summary>A click on a heading raises HeadClick; the forms sort by querying again.</summary>
		public bool AllowSort { get; set; }
		/// <summary>Whether a click on a row selector selects the row.</summary>
		public bool AllowRowSelect { get; set; }
		/// <summary>Raises FetchRowStyle for each row drawn.</summary>
		public bool FetchRowStyles { get; set; }

		public bool AllowColMove
		{
			get { return _view.AllowUserToOrderColumns; }
			set { _view.AllowUserToOrderColumns = value; }
		}

		public bool AllowUpdate
		{
			get { return _allowUpdate; }
			set { _allowUpdate = value; ApplyGridSettings(); }
		}

		/// <summary>
		/// The value is stored, but ApplyGridSettings always turns row resizing off in this stub,
		/// unlike C1TrueDBGrid, where AllRows or IndividualRows lets the user drag row heights.
		/// </summary>
		public RowSizingEnum AllowRowSizing
		{
			get { return _allowRowSizing; }
			set { _allowRowSizing = value; ApplyGridSettings(); }
		}

		public bool ExtendRightColumn
		{
			get { return _extendRightColumn; }
			set { _extendRightColumn = value; OnColumnLayoutChanged(); }
		}

		public bool RecordSelectors
		{
			get { return _recordSelectors; }
			set { _recordSelectors = value; OnColumnLayoutChanged(); }
		}

		public int RowHeight
		{
			get { return _rowHeight; }
			set { _rowHeight = value; ApplyGridSettings(); }
		}

		/// <summary>
		/// Only HighlightRow changes anything here: it makes the view select whole rows. Every
		/// other style shows the view's ordinary current cell, unlike C1TrueDBGrid, which draws
		/// each marquee style its own way.
		/// </summary>
		public MarqueeEnum MarqueeStyle
		{
			get { return _marqueeStyle; }
			set { _marqueeStyle = value; ApplyGridSettings(); }
		}

		/// <summary>
		/// Here Simple and Extended both just switch on the view's multi-row selection, whereas
		/// C1TrueDBGrid treats them differently: Simple toggles a row on each click, and Extended
		/// uses Shift and Ctrl.
		/// </summary>
		public MultiSelectEnum MultiSelect
		{
			get { return _multiSelect; }
			set { _multiSelect = value; ApplyGridSettings(); }
		}

		/// <summary>Shows the column footers (each column's FooterText) under the rows.</summary>
		public bool ColumnFooters
		{
			get { return _columnFooters; }
			set { _columnFooters = value; _footer.Visible = value; _footer.Invalidate(); }
		}

		public C1DataColumnCollection Columns { get; private set; }
		public SplitCollection Splits { get; private set; }
		public GridStyleCollection Styles { get; private set; }
		public Style HeadingStyle { get; private set; }
		public Style FooterStyle { get; private set; }

		public void BeginInit() { _initializing = true; }

		public void EndInit()
		{
			_initializing = false;
			ApplyGridSettings();
			OnColumnLayoutChanged();
		}

		#endregion

		#region Events

		public event EventHandler<ColEventArgs> AfterColEdit;
		public event EventHandler<ColEventArgs> AfterColUpdate;
		public event EventHandler AfterUpdate;
		public event EventHandler<BeforeColUpdateEventArgs> BeforeColUpdate;
		public event EventHandler<ColEventArgs> ButtonClick;
		public event EventHandler Change;
		public event EventHandler<ColEventArgs> ColEdit;
		public event EventHandler<FetchCellStyleEventArgs> FetchCellStyle;
		public event EventHandler<FetchRowStyleEventArgs> FetchRowStyle;
		public event EventHandler<FormatTextEventArgs> FormatText;
		public event EventHandler<ColEventArgs> HeadClick;
		public event EventHandler<RowColChangeEventArgs> RowColChange;
		public event EventHandler<CancelEventArgs> SelChange;

		#endregion

		#region Data binding

		public object DataSource
		{
			get { return _dataSource; }
			set { Bind(value, _dataMember, true); }
		}

		/// <summary>Binds the grid to a source; with holdFields false the columns are made anew from its fields.</summary>
		public void SetDataBinding(object dataSource, string dataMember, bool holdFields)
		{
			// The first row a new binding makes current is no row change: the caller may still be filling the rows.
			_binding = true;
			try { Bind(dataSource, dataMember, holdFields); }
			finally { _binding = false; }
		}

		/// <summary>Reads the data source again: its fields, its rows and their values.</summary>
		public void Rebind() { Bind(_dataSource, _dataMember, true); }
		/// <summary>Reads the data source again; with holdFields false the columns are made anew from its fields.</summary>
		public void Rebind(bool holdFields) { Bind(_dataSource, _dataMember, holdFields); }

		private void Bind(object dataSource, string dataMember, bool holdFields)
		{
			if (_bindingList != null) _bindingList.ListChanged -= OnListChanged;
			_dataSource = dataSource;
			_dataMember = dataMember ?? "";
			_list = null;
			_bindingList = null;
			_fields = null;
			if (dataSource != null)
			{
				_list = BindingLists.GetList(dataSource, _dataMember);
				_fields = BindingLists.GetItemProperties(_list);
				_bindingList = _list as IBindingList;
				if (_bindingList != null) _bindingList.ListChanged += OnListChanged;
			}
			int fieldCount = _fields == null ? 0 : _fields.Count;
			bool hasLayout = false;
			foreach (C1DataColumn c in Columns) if (c.DataField.Length > 0) hasLayout = true;
			if (!holdFields)
			{
				Columns.Clear();
				for (int i = 0; i < fieldCount; i++) Columns.Add(new C1DataColumn { DataField = _fields[i].Name });
			}
			else if (!hasLayout && Columns.Count < fieldCount)
			{
				// No layout, or only the columns the code reached by index: the fields not yet shown join.
				Columns.EnsureCount(fieldCount);
			}
			_position = -1;
			ResolveFields();
			SyncRows(true);
		}

		private void OnListChanged(object sender, ListChangedEventArgs e)
		{
			if (e.ListChangedType == ListChangedType.PropertyDescriptorAdded
				|| e.ListChangedType == ListChangedType.PropertyDescriptorDeleted
				|| e.ListChangedType == ListChangedType.PropertyDescriptorChanged)
			{
				_fields = BindingLists.GetItemProperties(_list);
				ResolveFields();
			}
			SyncRows(false);
		}

		private void ResolveFields()
		{
			for (int i = 0; i < Columns.Count; i++)
			{
				C1DataColumn c = Columns[i];
				c.Field = null;
				if (_fields == null) continue;
				if (c.DataField.Length > 0) c.Field = _fields.Find(c.DataField, true);
				else if (i < _fields.Count) c.Field = _fields[i];
			}
			OnColumnLayoutChanged();
		}

		/// <summary>Number of rows of the data source.</summary>
		internal int RowCount { get { return _list == null ? 0 : _list.Count; } }

		/// <summary>Makes the grid show as many rows as the list holds, keeping the current row inside.</summary>
		private void SyncRows(bool force)
		{
			int count = RowCount;
			bool was = _syncing;
			_syncing = true;
			try
			{
				if (_view.Columns.Count > 0 && (force || _view.RowCount != count))
				{
					if (_view.IsCurrentCellInEditMode) _view.CancelEdit();
					if (force) _view.RowCount = 0;
					_view.RowCount = count;
				}
			}
			finally { _syncing = was; }
			int old = _position;
			if (count == 0) _position = -1;
			else if (_position < 0) _position = 0;
			else if (_position >= count) _position = count - 1;
			MoveViewTo(_position, _col);
			StretchLastColumn();
			_view.Invalidate();
			_footer.Invalidate();
			if (old != _position && !_binding) RaiseRowColChange(old, _col);
		}

		internal object GetRaw(int row, C1DataColumn column)
		{
			if (_list == null || column.Field == null || row < 0 || row >= _list.Count) return null;
			return column.Field.GetValue(_list[row]);
		}

		internal void SetRaw(int row, C1DataColumn column, object value)
		{
			if (_list == null || column.Field == null || row < 0 || row >= _list.Count) return;
			object item = _list[row];
			try
			{
				column.Field.SetValue(item, ConvertTo(value, column.Field.PropertyType, item));
				IEditableObject editable = item as IEditableObject;
				if (editable != null) editable.EndEdit();
			}
			catch (Exception ex) when (ex is ArgumentException || ex is FormatException || ex is InvalidCastException)
			{
				// A value the field cannot hold leaves the stored one, as a refused edit does.
				System.Media.SystemSounds.Beep.Play();
			}
			if (row < _view.RowCount) _view.InvalidateRow(row);
		}

		private static object ConvertTo(object value, Type type, object item)
		{
			if (value == null || value is DBNull) return NullFor(type, item);
			Type target = Nullable.GetUnderlyingType(type) ?? type;
			if (target == typeof(object) || target.IsInstanceOfType(value)) return value;
			string text = value as string;
			if (text != null && text.Length == 0 && target != typeof(string)) return NullFor(type, item);
			try
			{
				if (value is IConvertible && typeof(IConvertible).IsAssignableFrom(target)) return Convert.ChangeType(value, target, CultureInfo.CurrentCulture);
				TypeConverter converter = TypeDescriptor.GetConverter(target);
				if (text != null && converter.CanConvertFrom(typeof(string))) return converter.ConvertFromString(null, CultureInfo.CurrentCulture, text);
			}
			catch (FormatException) { }
			catch (InvalidCastException) { }
			return value;
		}

		private static object NullFor(Type type, object item)
		{
			if (item is System.Data.DataRowView) return DBNull.Value;
			return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
		}

		#endregion

		#region Current row and column

		/// <summary>The index in the data source of the current row (-1 with no rows).</summary>
		public int Bookmark
		{
			get { return _position; }
			set { MoveTo(value, _col); }
		}

		/// <summary>The current row, counted from the first row shown.</summary>
		public int Row
		{
			get { return _position < 0 ? -1 : _position - FirstShownRow; }
			set { MoveTo(FirstShownRow + value, _col); }
		}

		/// <summary>The index in Columns of the current column.</summary>
		public int Col
		{
			get { return _col; }
			set { MoveTo(_position, value); }
		}

		/// <summary>Number of rows shown in the grid's window.</summary>
		public int VisibleRows
		{
			get
			{
				int count = RowCount;
				if (count == 0) return 0;
				int height = _view.ClientSize.Height - (_view.ColumnHeadersVisible ? _view.ColumnHeadersHeight : 0);
				if (_view.HorizontalScrollBarShown) height -= SystemInformation.HorizontalScrollBarHeight;
				int rowHeight = Math.Max(1, EffectiveRowHeight);
				int fit = Math.Max(1, (height + rowHeight - 1) / rowHeight);
				return Math.Min(count - FirstShownRow, fit);
			}
		}

		/// <summary>The bookmarks of the selected rows.</summary>
		public SelectedRowCollection SelectedRows { get { return new SelectedRowCollection(this); } }

		public void MoveFirst() { MoveTo(0, _col); }
		public void MoveNext() { MoveTo(_position + 1, _col); }
		public void MovePrevious() { MoveTo(_position - 1, _col); }
		public void MoveRelative(int offset) { MoveTo(_position + offset, _col); }
		public void MoveRelative(int offset, int bookmark) { MoveTo(bookmark + offset, _col); }

		private int FirstShownRow
		{
			get
			{
				int first = _view.RowCount > 0 && _view.IsHandleCreated ? _view.FirstDisplayedScrollingRowIndex : 0;
				return first < 0 ? 0 : first;
			}
		}

		private void MoveTo(int row, int col)
		{
			int count = RowCount;
			if (count == 0) return;
			if (row < 0) row = 0;
			if (row >= count) row = count - 1;
			if (col < 0) col = 0;
			if (Columns.Count > 0 && col >= Columns.Count) col = Columns.Count - 1;
			if (row == _position && col == _col) return;
			int oldRow = _position, oldCol = _col;
			_position = row;
			_col = col;
			MoveViewTo(row, col);
			RaiseRowColChange(oldRow, oldCol);
		}

		private void MoveViewTo(int row, int col)
		{
			if (row < 0 || row >= _view.RowCount || _view.Columns.Count == 0) return;
			DataGridViewCell current = _view.CurrentCell;
			if (current != null && current.RowIndex == row && current.ColumnIndex == col) return;
			int target = col < _view.Columns.Count && _view.Columns[col].Visible ? col : FirstVisibleViewColumn();
			if (target < 0) return;
			bool was = _syncing;
			_syncing = true;
			try
			{
				_view.CurrentCell = _view[target, row];
			}
			catch (InvalidOperationException) { }
			finally { _syncing = was; }
		}

		private int FirstVisibleViewColumn()
		{
			DataGridViewColumn first = _view.Columns.GetFirstColumn(DataGridViewElementStates.Visible);
			return first == null ? -1 : first.Index;
		}

		private void OnViewCurrentCellChanged(object sender, EventArgs e)
		{
			if (_syncing) return;
			DataGridViewCell cell = _view.CurrentCell;
			if (cell == null) return;
			if (cell.RowIndex == _position && cell.ColumnIndex == _col) return;
			int oldRow = _position, oldCol = _col;
			_position = cell.RowIndex;
			_col = cell.ColumnIndex;
			RaiseRowColChange(oldRow, oldCol);
		}

		private void RaiseRowColChange(int oldRow, int oldCol)
		{
			_footer.Invalidate();
			if (RowColChange != null) RowColChange(this, new RowColChangeEventArgs());
		}

		#endregion

		#region Column values

		internal object GetColumnValue(C1DataColumn column)
		{
			int index = Columns.IndexOf(column);
			if (index == _pendingCol) return _pendingValue;
			if (IsEdited(index)) return ParseEdited(column, _view.CurrentCell.EditedFormattedValue);
			return GetRaw(_position, column);
		}

		internal void SetColumnValue(C1DataColumn column, object value)
		{
			int index = Columns.IndexOf(column);
			if (index == _pendingCol) { _pendingValue = value; return; }
			if (IsEdited(index)) _view.CancelEdit();
			SetRaw(_position, column, value);
		}

		internal string GetColumnText(C1DataColumn column)
		{
			int index = Columns.IndexOf(column);
			if (index == _pendingCol) return FormatCell(column, _position, _pendingValue);
			if (IsEdited(index)) return Convert.ToString(_view.CurrentCell.EditedFormattedValue);
			return FormatCell(column, _position, GetRaw(_position, column));
		}

		internal void SetColumnText(C1DataColumn column, string text)
		{
			SetColumnValue(column, ParseText(column, text));
		}

		private bool IsEdited(int index)
		{
			return _view.IsCurrentCellInEditMode && _view.CurrentCell != null
				&& _view.CurrentCell.ColumnIndex == index && _view.CurrentCell.RowIndex == _position;
		}

		/// <summary>The text a cell shows for a value: its value item's text, or the value formatted.</summary>
		internal string FormatCell(C1DataColumn column, int row, object raw)
		{
			string text = ValueItems.ToText(raw);
			if (column.ValueItems.Translate)
			{
				ValueItem item = column.ValueItems.FindByValue(raw);
				if (item != null) text = ValueItems.ToText(item.DisplayValue);
			}
			string format = column.NumberFormat;
			if (format == FormatTextEvent)
			{
				if (FormatText != null)
				{
					FormatTextEventArgs e = new FormatTextEventArgs(Columns.IndexOf(column), row, text);
					FormatText(this, e);
					text = e.Value;
				}
			}
			else if (format.Length > 0 && !column.ValueItems.Translate)
			{
				// Short Date is the only named format this stub knows. Other names reach ToString
				// as custom format strings, while C1TrueDBGrid also understands names such as Long
				// Date, Currency and Percent.
				if (format == "Short Date")
				{
					if (raw is DateTime) text = ((DateTime)raw).ToShortDateString();
				}
				else if (raw is IFormattable)
				{
					text = ((IFormattable)raw).ToString(format, CultureInfo.CurrentCulture);
				}
			}
			return text ?? "";
		}

		/// <summary>The value stored for a typed text: a value item's value, or the text through the edit mask.</summary>
		private object ParseText(C1DataColumn column, string text)
		{
			text = text ?? "";
			if (column.ValueItems.Values.Count > 0 && (column.ValueItems.Translate || column.ValueItems.Presentation == PresentationEnum.ComboBox))
			{
				ValueItem item = column.ValueItems.Translate ? column.ValueItems.FindByDisplay(text) : column.ValueItems.FindByValue(text);
				if (item != null) return item.Value;
			}
			if (!string.IsNullOrEmpty(column.EditMask)) return ApplyMask(column, text) ?? text;
			return text;
		}

		private static bool IsItemText(C1DataColumn column, string text)
		{
			ValueItems items = column.ValueItems;
			return (items.Translate ? items.FindByDisplay(text) : items.FindByValue(text)) != null;
		}

		/// <summary>Puts the value of the item after the cell's in the cell (CycleOnClick).</summary>
		internal void CycleValue(int row, int col)
		{
			if (!_allowUpdate || col < 0 || col >= Columns.Count) return;
			ValueItems items = Columns[col].ValueItems;
			if (!items.CycleOnClick || items.Values.Count == 0) return;
			ValueItem current = items.FindByValue(GetRaw(row, Columns[col]));
			int next = 0;
			for (int i = 0; i < items.Values.Count; i++) if (items.Values[i] == current) next = (i + 1) % items.Values.Count;
			SetRaw(row, Columns[col], items.Values[next].Value);
			_rowDirty = true;
			if (AfterColUpdate != null) AfterColUpdate(this, new ColEventArgs(col));
		}

		private object ParseEdited(C1DataColumn column, object edited)
		{
			if (edited is bool || edited is CheckState) return ToBool(edited);
			return ParseText(column, Convert.ToString(edited));
		}

		/// <summary>Fits a text to an edit mask (# = digit); null when the digits do not fill it.</summary>
		private static string ApplyMask(C1DataColumn column, string text)
		{
			// Only # places are filled in this stub, and every other mask character is copied as a
			// literal, whereas C1TrueDBGrid's edit masks also have placeholders for letters and
			// optional characters.
			string mask = column.EditMask;
			var digits = new System.Text.StringBuilder();
			foreach (char ch in text) if (char.IsDigit(ch)) digits.Append(ch);
			int needed = 0;
			foreach (char ch in mask) if (ch == '#') needed++;
			if (digits.Length != needed) return null;
			if (!column.EditMaskUpdate) return digits.ToString();
			var result = new System.Text.StringBuilder();
			int d = 0;
			foreach (char ch in mask) result.Append(ch == '#' ? digits[d++] : ch);
			return result.ToString();
		}

		private static bool ToBool(object value)
		{
			if (value == null || value is DBNull) return false;
			if (value is bool) return (bool)value;
			if (value is CheckState) return (CheckState)value == CheckState.Checked;
			string text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim();
			bool b;
			if (bool.TryParse(text, out b)) return b;
			double d;
			if (double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, out d)) return d != 0;
			return false;
		}

		#endregion

		#region Commands

		/// <summary>Commits the edits of the current row to the data source.</summary>
		public new void Update()
		{
			if (_view.IsCurrentCellInEditMode) _view.EndEdit();
			EndRow();
		}

		/// <summary>Commits the edit of the current cell.</summary>
		public void UpdateData()
		{
			if (_view.IsCurrentCellInEditMode) _view.EndEdit();
		}

		/// <summary>Reads the rows of the data source again and redraws the grid.</summary>
		public override void Refresh()
		{
			if (_list != null && !(_list is IBindingList) && _dataSource != null)
			{
				IList list = BindingLists.GetList(_dataSource, _dataMember);
				if (list != null) _list = list;
			}
			SyncRows(false);
			base.Refresh();
		}

		public new bool Focus() { return _view.Focus(); }

		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);
			_view.Focus();
		}

		private void EndRow()
		{
			if (!_rowDirty) return;
			_rowDirty = false;
			if (AfterUpdate != null) AfterUpdate(this, EventArgs.Empty);
		}

		#endregion

		#region Layout of the view

		private Style CreateNamedStyle(string name)
		{
			if (string.Equals(name, "Normal", StringComparison.OrdinalIgnoreCase))
				return new Style(() => null, OnColumnLayoutChanged, () => Font);
			return new Style(() => Styles["Normal"], OnColumnLayoutChanged);
		}

		private void ApplyGridSettings()
		{
			_view.ReadOnly = !_allowUpdate;
			_view.AllowUserToResizeRows = false;
			int height = EffectiveRowHeight;
			_view.RowTemplate.Height = height;
			for (int r = 0; r < _view.RowCount; r++) if (_view.Rows.SharedRow(r).Height != height) _view.Rows[r].Height = height;
			_view.MultiSelect = _multiSelect != MultiSelectEnum.None;
			_view.SelectionMode = _marqueeStyle == MarqueeEnum.HighlightRow
				? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.RowHeaderSelect;
		}

		/// <summary>The row height, raised where the font here is taller than the designer's (Mono draws no text in a cell too low for it).</summary>
		private int EffectiveRowHeight { get { return Math.Max(_rowHeight, Styles["Normal"].Font.Height + 6); } }

		internal void InvalidateView() { _view.Invalidate(); }
		internal void InvalidateFooter() { _footer.Invalidate(); }

		internal void OnColumnInserted(int index, C1DataColumn column)
		{
			_view.Columns.Insert(index, CreateViewColumn(column));
			ResolveFields();
			SyncRows(false);
		}

		internal void OnColumnsCleared()
		{
			bool was = _syncing;
			_syncing = true;
			try { _view.Columns.Clear(); }
			finally { _syncing = was; }
		}

		internal void OnDataFieldChanged() { ResolveFields(); _view.Invalidate(); }

		internal void OnValueItemsChanged(C1DataColumn column)
		{
			int index = Columns.IndexOf(column);
			if (index < 0 || index >= _view.Columns.Count) return;
			DataGridViewColumn current = _view.Columns[index];
			Type wanted = ViewColumnType(column);
			if (current.GetType() != wanted)
			{
				bool wasCurrent = _view.CurrentCell != null && _view.CurrentCell.ColumnIndex == index;
				bool was = _syncing;
				_syncing = true;
				try
				{
					if (_view.IsCurrentCellInEditMode) _view.CancelEdit();
					if (wasCurrent) _view.CurrentCell = null;
					_view.Columns.RemoveAt(index);
					_view.Columns.Insert(index, CreateViewColumn(column));
				}
				finally { _syncing = was; }
				OnColumnLayoutChanged();
				MoveViewTo(_position, _col);
			}
			else
			{
				FillComboItems(column, current as DataGridViewComboBoxColumn);
				_view.Invalidate();
			}
		}

		private static Type ViewColumnType(C1DataColumn column)
		{
			switch (column.ValueItems.Presentation)
			{
				case PresentationEnum.CheckBox: return typeof(DataGridViewCheckBoxColumn);
				case PresentationEnum.ComboBox: return typeof(DataGridViewComboBoxColumn);
				default: return typeof(DataGridViewTextBoxColumn);
			}
		}

		private DataGridViewColumn CreateViewColumn(C1DataColumn column)
		{
			DataGridViewColumn view;
			Type type = ViewColumnType(column);
			if (type == typeof(DataGridViewCheckBoxColumn)) view = new DataGridViewCheckBoxColumn();
			else if (type == typeof(DataGridViewComboBoxColumn))
			{
				var combo = new DataGridViewComboBoxColumn();
				combo.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
				FillComboItems(column, combo);
				view = combo;
			}
			else view = new DataGridViewTextBoxColumn();
			view.SortMode = DataGridViewColumnSortMode.NotSortable;
			view.HeaderText = column.Caption;
			column.ViewColumn = view;
			return view;
		}

		private static void FillComboItems(C1DataColumn column, DataGridViewComboBoxColumn combo)
		{
			if (combo == null) return;
			combo.Items.Clear();
			foreach (ValueItem item in column.ValueItems.Values)
				combo.Items.Add(ValueItems.ToText(column.ValueItems.Translate ? item.DisplayValue : item.Value));
			combo.MaxDropDownItems = Math.Max(1, column.ValueItems.MaxComboItems);
		}

		/// <summary>Applies captions, splits' display columns and styles to the view's columns.</summary>
		internal void OnColumnLayoutChanged()
		{
			if (_view == null || _initializing) return;
			bool was = _syncing;
			_syncing = true;
			try { LayOutColumns(); }
			finally { _syncing = was; }
			StretchLastColumn();
			_view.Invalidate();
			_footer.Invalidate();
		}

		private void LayOutColumns()
		{
			// Splits are flattened into one view here: when there are several, the first split's
			// columns are frozen at the left and the rest follow. C1TrueDBGrid instead draws each
			// split as its own scrollable pane.
			int count = Math.Min(Columns.Count, _view.Columns.Count);
			bool severalSplits = Splits.Count > 1;
			var order = new List<int>();
			var frozen = new List<bool>();
			bool selectors = false;
			DataGridViewColumn last = null;
			for (int s = 0; s < Splits.Count; s++)
			{
				Split split = Splits[s];
				selectors |= split.RecordSelectors;
				for (int i = 0; i < count; i++)
				{
					if (order.Contains(i)) continue;
					C1DisplayColumn dc = split.DisplayColumns.Find(Columns[i]);
					if (dc != null && !dc.Visible) continue;
					if (s < Splits.Count - 1 && LaterSplitClaims(s, Columns[i])) continue;
					order.Add(i);
					frozen.Add(severalSplits && s == 0);
				}
			}
			for (int i = 0; i < count; i++)
			{
				C1DataColumn column = Columns[i];
				DataGridViewColumn view = _view.Columns[i];
				view.HeaderText = column.Caption;
				int pos = order.IndexOf(i);
				view.Visible = pos >= 0;
				C1DisplayColumn dc = DisplayColumnOf(column);
				if (dc != null)
				{
					view.Width = Math.Max(2, dc.HasWidth ? dc.Width : DefaultColumnWidth);
					view.Resizable = dc.AllowSizing ? DataGridViewTriState.True : DataGridViewTriState.False;
					ApplyStyle(dc.Style, view.DefaultCellStyle);
					ApplyStyle(dc.HeadingStyle, view.HeaderCell.Style);
				}
				else
				{
					view.Width = DefaultColumnWidth;
					ApplyStyle(Splits[0].Style, view.DefaultCellStyle);
					ApplyStyle(HeadingStyle, view.HeaderCell.Style);
				}
			}
			for (int i = 0; i < count; i++) _view.Columns[i].Frozen = false;
			for (int p = 0; p < order.Count; p++)
			{
				DataGridViewColumn view = _view.Columns[order[p]];
				if (view.DisplayIndex != p) view.DisplayIndex = p;
			}
			for (int p = 0; p < order.Count; p++)
			{
				if (frozen[p]) _view.Columns[order[p]].Frozen = true;
				last = _view.Columns[order[p]];
			}
			_stretched = null;
			if (order.Count > 0)
			{
				if (Splits[Splits.Count - 1].ExtendRightColumn && last != null && !last.Frozen) _stretched = last;
			}
			_view.RowHeadersVisible = selectors;
			_view.ColumnHeadersDefaultCellStyle.Font = HeadingStyle.Font;
			_view.DefaultCellStyle.Font = Styles["Normal"].Font;
		}

		private const int DefaultColumnWidth = 100;
		private DataGridViewColumn _stretched;

		/// <summary>ExtendRightColumn: the last column reaches the grid's right edge.</summary>
		internal void StretchLastColumn()
		{
			if (_stretched == null || _stretched.DataGridView != _view) return;
			C1DisplayColumn dc = DisplayColumnOf(Columns[_stretched.Index]);
			int own = dc != null && dc.HasWidth ? dc.Width : DefaultColumnWidth;
			int others = _view.RowHeadersVisible ? _view.RowHeadersWidth : 0;
			foreach (DataGridViewColumn c in _view.Columns) if (c.Visible && c != _stretched) others += c.Width;
			int rowsHeight = (_view.ColumnHeadersVisible ? _view.ColumnHeadersHeight : 0) + _view.RowCount * EffectiveRowHeight;
			bool scrolls = _view.VerticalScrollBarShown || rowsHeight > _view.ClientSize.Height;
			int room = _view.ClientSize.Width - others - (scrolls ? SystemInformation.VerticalScrollBarWidth + 2 : 0) - 1;
			bool was = _syncing;
			_syncing = true;
			try { _stretched.Width = Math.Max(Math.Max(2, own), room); }
			finally { _syncing = was; }
		}

		/// <summary>A column the user resized keeps its new width.</summary>
		internal void OnViewColumnResized(DataGridViewColumn view)
		{
			if (_syncing || view.Index >= Columns.Count || view == _stretched) return;
			C1DataColumn column = Columns[view.Index];
			C1DisplayColumn dc = DisplayColumnOf(column) ?? Splits[0].DisplayColumns.For(column);
			bool was = _syncing;
			_syncing = true;
			try { dc.Width = view.Width; }
			finally { _syncing = was; }
			StretchLastColumn();
		}

		// A column hidden in a later split it was configured in belongs to the split that shows it.
		private bool LaterSplitClaims(int split, C1DataColumn column)
		{
			for (int s = split + 1; s < Splits.Count; s++)
			{
				C1DisplayColumn dc = Splits[s].DisplayColumns.Find(column);
				if (dc != null && dc.Visible && Splits[split].DisplayColumns.Find(column) == null) return true;
			}
			return false;
		}

		/// <summary>The display column that draws a column: that of the first split showing it.</summary>
		internal C1DisplayColumn DisplayColumnOf(C1DataColumn column)
		{
			C1DisplayColumn fallback = null;
			for (int s = 0; s < Splits.Count; s++)
			{
				C1DisplayColumn dc = Splits[s].DisplayColumns.Find(column);
				if (dc == null) continue;
				if (dc.Visible) return dc;
				if (fallback == null) fallback = dc;
			}
			return fallback;
		}

		private static void ApplyStyle(Style style, DataGridViewCellStyle target)
		{
			if (style == null) return;
			target.Font = style.Font;
			target.ForeColor = style.ForeColor;
			target.Alignment = Style.ToContentAlignment(style.HorizontalAlignment);
			if (HasOwn(style, s => s.HasBackColor)) target.BackColor = style.BackColor;
		}

		private static bool HasOwn(Style style, Func<Style, bool> test)
		{
			for (Style s = style; s != null; s = s.Parent) if (test(s)) return true;
			return false;
		}

		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged(e);
			ApplyGridSettings();
			OnColumnLayoutChanged();
		}

		#endregion

		#region Selection

		internal List<int> SelectedBookmarks()
		{
			var list = new List<int>();
			if (_multiSelect == MultiSelectEnum.None) return list;
			foreach (DataGridViewRow row in _view.SelectedRows) if (row.Index >= 0) list.Add(row.Index);
			list.Sort();
			return list;
		}

		internal void SelectRow(int bookmark, bool selected)
		{
			if (bookmark >= 0 && bookmark < _view.RowCount) _view.Rows[bookmark].Selected = selected;
		}

		internal void ClearRowSelection()
		{
			foreach (DataGridViewRow row in _view.SelectedRows) row.Selected = false;
		}

		#endregion

		#region View events

		internal void OnCellValueNeeded(DataGridViewCellValueEventArgs e)
		{
			if (e.ColumnIndex >= Columns.Count) return;
			C1DataColumn column = Columns[e.ColumnIndex];
			object raw = GetRaw(e.RowIndex, column);
			switch (column.ValueItems.Presentation)
			{
				case PresentationEnum.CheckBox: e.Value = ToBool(raw); break;
				case PresentationEnum.ComboBox: e.Value = FormatCell(column, e.RowIndex, raw); break;
				default: e.Value = raw; break;
			}
		}

		internal void OnCellValuePushed(DataGridViewCellValueEventArgs e)
		{
			if (e.ColumnIndex >= Columns.Count) return;
			if (_refusedCol == e.ColumnIndex)
			{
				// BeforeColUpdate cancelled the edit: the stored value stays.
				_refusedCol = -1;
				return;
			}
			C1DataColumn column = Columns[e.ColumnIndex];
			object value;
			if (_pendingCol == e.ColumnIndex) value = _pendingValue;
			else if (column.ValueItems.Presentation == PresentationEnum.CheckBox) value = ToBool(e.Value);
			else value = ParseText(column, Convert.ToString(e.Value));
			_pendingCol = -1;
			_pendingValue = null;
			SetRaw(e.RowIndex, column, value);
			_pushedCol = e.ColumnIndex;
			_rowDirty = true;
		}

		internal void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
		{
			if (e.RowIndex < 0 || e.ColumnIndex >= Columns.Count) return;
			C1DataColumn column = Columns[e.ColumnIndex];
			if (column.ValueItems.Presentation == PresentationEnum.Normal)
			{
				e.Value = FormatCell(column, e.RowIndex, GetRaw(e.RowIndex, column));
				e.FormattingApplied = true;
			}
			if (FetchRowStyles && FetchRowStyle != null)
			{
				Style style = new Style(() => null, null);
				FetchRowStyle(this, new FetchRowStyleEventArgs(e.RowIndex, style));
				ApplyFetched(style, e.CellStyle);
			}
			C1DisplayColumn dc = DisplayColumnOf(column);
			if (dc != null && dc.FetchStyle && FetchCellStyle != null)
			{
				Style style = new Style(() => null, null);
				FetchCellStyle(this, new FetchCellStyleEventArgs(e.RowIndex, style));
				ApplyFetched(style, e.CellStyle);
			}
		}

		private static void ApplyFetched(Style style, DataGridViewCellStyle target)
		{
			if (style.HasBackColor) target.BackColor = style.BackColor;
			if (style.HasForeColor) target.ForeColor = style.ForeColor;
			if (style.HasFont) target.Font = style.Font;
			if (style.HasAlignment) target.Alignment = Style.ToContentAlignment(style.HorizontalAlignment);
		}

		internal void OnCellParsing(DataGridViewCellParsingEventArgs e)
		{
			if (e.ColumnIndex >= Columns.Count) return;
			if (Columns[e.ColumnIndex].ValueItems.Presentation == PresentationEnum.Normal)
			{
				e.Value = Convert.ToString(e.Value);
				e.ParsingApplied = true;
			}
		}

		internal void OnCellValidating(DataGridViewCellValidatingEventArgs e)
		{
			if (!_view.IsCurrentCellInEditMode || e.ColumnIndex >= Columns.Count) return;
			C1DataColumn column = Columns[e.ColumnIndex];
			object edited = ParseEdited(column, e.FormattedValue);
			object stored = GetRaw(e.RowIndex, column);
			bool changed = column.ValueItems.Presentation == PresentationEnum.CheckBox
				? ToBool(edited) != ToBool(stored)
				: Convert.ToString(e.FormattedValue) != FormatCell(column, e.RowIndex, stored);
			if (!changed && !_view.IsCurrentCellDirty) return;
			if ((!string.IsNullOrEmpty(column.EditMask) && column.ValueItems.Presentation == PresentationEnum.Normal
				&& ApplyMask(column, Convert.ToString(e.FormattedValue)) == null)
				|| (column.ValueItems.Validate && column.ValueItems.Values.Count > 0 && !IsItemText(column, Convert.ToString(e.FormattedValue))))
			{
				_refusedCol = e.ColumnIndex;
				return;
			}
			_pendingCol = e.ColumnIndex;
			_pendingValue = edited;
			bool cancel = false;
			try
			{
				if (BeforeColUpdate != null)
				{
					var args = new BeforeColUpdateEventArgs(e.ColumnIndex, GetRaw(_position, column));
					BeforeColUpdate(this, args);
					cancel = args.Cancel;
				}
			}
			finally
			{
				if (cancel) { _pendingCol = -1; _pendingValue = null; }
			}
			if (cancel) _refusedCol = e.ColumnIndex;
		}

		internal void OnCellEndEdit(DataGridViewCellEventArgs e)
		{
			_refusedCol = -1;
			_pendingCol = -1;
			_pendingValue = null;
			int pushed = _pushedCol;
			_pushedCol = -1;
			if (pushed >= 0 && AfterColUpdate != null) AfterColUpdate(this, new ColEventArgs(pushed));
			if (AfterColEdit != null) AfterColEdit(this, new ColEventArgs(e.ColumnIndex));
		}

		internal void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
		{
			if (ColEdit != null) ColEdit(this, new ColEventArgs(e.ColumnIndex));
		}

		internal void OnEditChanged()
		{
			if (Change != null) Change(this, EventArgs.Empty);
		}

		internal void OnRowValidated() { EndRow(); }

		internal void OnHeaderClicked(int column)
		{
			if (column >= 0 && HeadClick != null) HeadClick(this, new ColEventArgs(column));
		}

		internal void OnViewSelectionChanged()
		{
			if (_syncing) return;
			// A handler's Cancel is ignored in this stub, unlike C1TrueDBGrid, where setting it
			// keeps the selection from changing.
			if (SelChange != null) SelChange(this, new CancelEventArgs());
		}

		/// <summary>
		/// In this stub a button shows in the current cell of any column whenever a ButtonClick
		/// handler is attached and updates are allowed. In C1TrueDBGrid, only display columns with
		/// their Button property set show one.
		/// </summary>
		internal bool HasButtons { get { return ButtonClick != null && _allowUpdate; } }

		internal bool IsButtonCell(int row, int col)
		{
			return HasButtons && row == _position && col == _col && row >= 0;
		}

		internal void OnButtonClicked(int col)
		{
			if (ButtonClick != null) ButtonClick(this, new ColEventArgs(col));
		}

		internal void RaiseClick(EventArgs e) { OnClick(e); }
		internal void RaiseDoubleClick(EventArgs e) { OnDoubleClick(e); }
		internal void RaiseKeyDown(KeyEventArgs e) { OnKeyDown(e); }
		internal void RaiseKeyPress(KeyPressEventArgs e) { OnKeyPress(e); }
		internal void RaiseKeyUp(KeyEventArgs e) { OnKeyUp(e); }

		#endregion

		/// <summary>The DataGridView that draws the grid and turns its events into the grid's.</summary>
		private sealed class ViewGrid : DataGridView
		{
			private readonly C1TrueDBGrid _grid;
			private Control _editor;

			internal ViewGrid(C1TrueDBGrid grid)
			{
				_grid = grid;
				VirtualMode = true;
				AutoGenerateColumns = false;
				AllowUserToAddRows = false;
				AllowUserToDeleteRows = false;
				AllowUserToResizeRows = false;
				EnableHeadersVisualStyles = false;
				RowHeadersWidth = 20;
				EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
				BackgroundColor = SystemColors.AppWorkspace;
			}

			internal bool HorizontalScrollBarShown { get { return HorizontalScrollBar != null && HorizontalScrollBar.Visible; } }

			protected override void OnCellValueNeeded(DataGridViewCellValueEventArgs e) { _grid.OnCellValueNeeded(e); base.OnCellValueNeeded(e); }
			protected override void OnCellValuePushed(DataGridViewCellValueEventArgs e) { base.OnCellValuePushed(e); _grid.OnCellValuePushed(e); }
			protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e) { base.OnCellFormatting(e); _grid.OnCellFormatting(e); }
			protected override void OnCellParsing(DataGridViewCellParsingEventArgs e) { base.OnCellParsing(e); _grid.OnCellParsing(e); }
			protected override void OnCellValidating(DataGridViewCellValidatingEventArgs e) { base.OnCellValidating(e); _grid.OnCellValidating(e); }
			protected override void OnCellBeginEdit(DataGridViewCellCancelEventArgs e) { base.OnCellBeginEdit(e); _grid.OnCellBeginEdit(e); }
			protected override void OnCellEndEdit(DataGridViewCellEventArgs e) { base.OnCellEndEdit(e); _grid.OnCellEndEdit(e); }
			protected override void OnRowValidated(DataGridViewCellEventArgs e) { base.OnRowValidated(e); _grid.OnRowValidated(); }
			protected override void OnCurrentCellChanged(EventArgs e) { base.OnCurrentCellChanged(e); _grid.OnViewCurrentCellChanged(this, e); }
			protected override void OnSelectionChanged(EventArgs e) { base.OnSelectionChanged(e); _grid.OnViewSelectionChanged(); }
			protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e) { base.OnColumnHeaderMouseClick(e); _grid.OnHeaderClicked(e.ColumnIndex); }
			protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e) { e.ThrowException = false; }
			protected override void OnClick(EventArgs e) { base.OnClick(e); _grid.RaiseClick(e); }
			protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); _grid.RaiseDoubleClick(e); }
			protected override void OnKeyDown(KeyEventArgs e) { base.OnKeyDown(e); _grid.RaiseKeyDown(e); }
			protected override void OnKeyPress(KeyPressEventArgs e) { base.OnKeyPress(e); _grid.RaiseKeyPress(e); }
			protected override void OnKeyUp(KeyEventArgs e) { base.OnKeyUp(e); _grid.RaiseKeyUp(e); }

			protected override void OnCurrentCellDirtyStateChanged(EventArgs e)
			{
				base.OnCurrentCellDirtyStateChanged(e);
				if (IsCurrentCellDirty && CurrentCell is DataGridViewCheckBoxCell)
				{
					_grid.OnEditChanged();
					EndEdit();
				}
			}

			protected override void OnEditingControlShowing(DataGridViewEditingControlShowingEventArgs e)
			{
				base.OnEditingControlShowing(e);
				if (_editor != null) { _editor.TextChanged -= OnEditorTextChanged; }
				_editor = e.Control;
				if (_editor != null) _editor.TextChanged += OnEditorTextChanged;
			}

			private void OnEditorTextChanged(object sender, EventArgs e)
			{
				if (IsCurrentCellInEditMode) _grid.OnEditChanged();
			}

			protected override void OnRowHeaderMouseClick(DataGridViewCellMouseEventArgs e)
			{
				base.OnRowHeaderMouseClick(e);
				// Without AllowRowSelect a row selector only moves to its row.
				if (!_grid.AllowRowSelect && SelectionMode == DataGridViewSelectionMode.RowHeaderSelect) ClearSelection();
			}

			protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
			{
				base.OnCellPainting(e);
				if (e.Handled || !_grid.IsButtonCell(e.RowIndex, e.ColumnIndex)) return;
				e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
				Rectangle r = new Rectangle(e.CellBounds.Right - ButtonWidth - 1, e.CellBounds.Top + 1, ButtonWidth, e.CellBounds.Height - 3);
				ButtonRenderer.DrawButton(e.Graphics, r, "...", Font, false, System.Windows.Forms.VisualStyles.PushButtonState.Normal);
				e.Handled = true;
			}

			protected override void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
			{
				base.OnCellMouseClick(e);
				if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && e.Button == MouseButtons.Left) _grid.CycleValue(e.RowIndex, e.ColumnIndex);
				if (e.RowIndex < 0 || e.ColumnIndex < 0 || !_grid.IsButtonCell(e.RowIndex, e.ColumnIndex)) return;
				Rectangle cell = GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
				if (e.X >= cell.Width - ButtonWidth - 1) _grid.OnButtonClicked(e.ColumnIndex);
			}

			protected override void OnScroll(ScrollEventArgs e)
			{
				base.OnScroll(e);
				_grid._footer.Invalidate();
			}

			protected override void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
			{
				base.OnColumnWidthChanged(e);
				_grid.OnViewColumnResized(e.Column);
				_grid._footer.Invalidate();
			}

			protected override void OnClientSizeChanged(EventArgs e)
			{
				base.OnClientSizeChanged(e);
				_grid.StretchLastColumn();
			}

			internal bool VerticalScrollBarShown { get { return VerticalScrollBar != null && VerticalScrollBar.Visible; } }
		}

		/// <summary>The strip under the rows that shows the columns' FooterText.</summary>
		private sealed class FooterBar : Control
		{
			private readonly C1TrueDBGrid _grid;

			internal FooterBar(C1TrueDBGrid grid)
			{
				_grid = grid;
				SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint, true);
				Height = 20;
			}

			protected override void OnPaint(PaintEventArgs e)
			{
				base.OnPaint(e);
				e.Graphics.Clear(SystemColors.Control);
				Height = Math.Max(_grid._rowHeight, Font.Height) + 4;
				for (int i = 0; i < _grid.Columns.Count && i < _grid._view.Columns.Count; i++)
				{
					DataGridViewColumn view = _grid._view.Columns[i];
					if (!view.Visible) continue;
					Rectangle r = _grid._view.GetColumnDisplayRectangle(i, false);
					if (r.Width <= 0) continue;
					r = new Rectangle(r.X, 0, r.Width, Height - 1);
					e.Graphics.DrawRectangle(SystemPens.ControlDark, r);
					C1DataColumn column = _grid.Columns[i];
					C1DisplayColumn dc = _grid.DisplayColumnOf(column);
					Style style = dc != null ? dc.FooterStyle : _grid.FooterStyle;
					TextFormatFlags flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine;
					if (style.HorizontalAlignment == AlignHorzEnum.Center) flags |= TextFormatFlags.HorizontalCenter;
					else if (style.HorizontalAlignment == AlignHorzEnum.Far) flags |= TextFormatFlags.Right;
					TextRenderer.DrawText(e.Graphics, column.FooterText, style.Font, Rectangle.Inflate(r, -2, 0), style.ForeColor, flags);
				}
			}
		}
	}

	/// <summary>The bookmarks of the grid's selected rows, in row order.</summary>
	public class SelectedRowCollection : IEnumerable
	{
		private readonly C1TrueDBGrid _grid;

		internal SelectedRowCollection(C1TrueDBGrid grid) { _grid = grid; }

		public int Count { get { return _grid.SelectedBookmarks().Count; } }
		public int this[int index] { get { return _grid.SelectedBookmarks()[index]; } }
		public int Add(int bookmark) { _grid.SelectRow(bookmark, true); return _grid.SelectedBookmarks().IndexOf(bookmark); }
		public void Clear() { _grid.ClearRowSelection(); }
		public IEnumerator GetEnumerator() { return _grid.SelectedBookmarks().GetEnumerator(); }
	}
}
