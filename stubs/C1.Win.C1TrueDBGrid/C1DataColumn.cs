// Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid): C1DataColumn, a column of the
// grid bound to a field of the data source, and the grid's column collection.
//
// The columns a form's layout (its PropBag) defines are not to be had here, so the collection
// grows on demand: asking for column i creates the columns up to i. A column whose DataField is
// empty shows the data source's field at its own position; a grid bound with no columns shows all
// of its data source's fields.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace C1.Win.C1TrueDBGrid
{
	public class C1DataColumn
	{
		private string _caption;
		private string _dataField = "";
		private string _numberFormat = "";
		private string _footerText = "";

		public C1DataColumn()
		{
			ValueItems = new ValueItems(() => { if (Owner != null) Owner.OnValueItemsChanged(this); });
			EditMask = "";
		}

		internal C1TrueDBGrid Owner { get; set; }
		internal DataGridViewColumn ViewColumn { get; set; }
		internal PropertyDescriptor Field { get; set; }

		/// <summary>The column heading (the field's name until it is set).</summary>
		public string Caption
		{
			get { return _caption ?? (_dataField.Length > 0 ? _dataField : (Field != null ? Field.Name : "")); }
			set { _caption = value; if (Owner != null) Owner.OnColumnLayoutChanged(); }
		}

		/// <summary>The data source field the column shows.</summary>
		public string DataField
		{
			get { return _dataField; }
			set { _dataField = value ?? ""; if (Owner != null) Owner.OnDataFieldChanged(); }
		}

		/// <summary>How values are shown: "FormatText Event" hands each text to the FormatText event;
		/// "Short Date" shows a date's date part; any other text is a format string.</summary>
		public string NumberFormat
		{
			get { return _numberFormat; }
			set { _numberFormat = value ?? ""; if (Owner != null) Owner.InvalidateView(); }
		}

		/// <summary>Input mask for editing: each # takes a digit, other characters are literals.</summary>
		public string EditMask { get; set; }

		/// <summary>Whether the stored value keeps the mask's literal characters.</summary>
		public bool EditMaskUpdate { get; set; }

		/// <summary>Text shown under the column when the grid's ColumnFooters is on.</summary>
		public string FooterText
		{
			get { return _footerText; }
			set { _footerText = value ?? ""; if (Owner != null) Owner.InvalidateFooter(); }
		}

		public ValueItems ValueItems { get; private set; }

		/// <summary>The value in the current row (while the cell is edited, the edited value).</summary>
		public object Value
		{
			get { return Owner == null ? null : Owner.GetColumnValue(this); }
			set { if (Owner != null) Owner.SetColumnValue(this, value); }
		}

		/// <summary>The text shown in the current row.</summary>
		public string Text
		{
			get { return Owner == null ? "" : Owner.GetColumnText(this); }
			set { if (Owner != null) Owner.SetColumnText(this, value); }
		}

		/// <summary>The text shown in the row with that bookmark.</summary>
		public string CellText(int row)
		{
			return Owner == null ? "" : Owner.FormatCell(this, row, Owner.GetRaw(row, this));
		}

		/// <summary>The value stored in the row with that bookmark.</summary>
		public object CellValue(int row)
		{
			return Owner == null ? null : Owner.GetRaw(row, this);
		}
	}

	public class C1DataColumnCollection : IEnumerable
	{
		private readonly List<C1DataColumn> _columns = new List<C1DataColumn>();
		private readonly C1TrueDBGrid _grid;

		internal C1DataColumnCollection(C1TrueDBGrid grid) { _grid = grid; }

		public int Count { get { return _columns.Count; } }

		/// <summary>Column by index; a column past the last is created with those before it.</summary>
		public C1DataColumn this[int index]
		{
			get
			{
				if (index < 0) throw new ArgumentOutOfRangeException("index");
				if (index >= _columns.Count) EnsureCount(index + 1);
				return _columns[index];
			}
		}

		/// <summary>Column by data field or caption, or null.</summary>
		public C1DataColumn this[string name]
		{
			get
			{
				foreach (C1DataColumn c in _columns)
					if (string.Equals(c.DataField, name, StringComparison.OrdinalIgnoreCase)) return c;
				foreach (C1DataColumn c in _columns)
					if (string.Equals(c.Caption, name, StringComparison.OrdinalIgnoreCase)) return c;
				return null;
			}
		}

		public int Add(C1DataColumn column)
		{
			Insert(_columns.Count, column);
			return _columns.Count - 1;
		}

		public void Insert(int index, C1DataColumn column)
		{
			column.Owner = _grid;
			_columns.Insert(index, column);
			_grid.OnColumnInserted(index, column);
		}

		public void Clear()
		{
			foreach (C1DataColumn c in _columns) c.Owner = null;
			_columns.Clear();
			_grid.OnColumnsCleared();
		}

		public int IndexOf(C1DataColumn column) { return _columns.IndexOf(column); }

		public IEnumerator GetEnumerator() { return _columns.GetEnumerator(); }

		internal void EnsureCount(int count)
		{
			while (_columns.Count < count) Add(new C1DataColumn());
		}
	}
}
