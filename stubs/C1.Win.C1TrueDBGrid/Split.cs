// Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid): splits, the panes of a grid, each
// showing the columns through its own display columns (visibility, width, styles).
//
// All splits are drawn in one grid: a column shows when a split shows it; when there are several
// splits, the columns of the first stay in place (frozen) while the others scroll. Splits, like
// columns, are created on demand.
using System;
using System.Collections;
using System.Collections.Generic;

namespace C1.Win.C1TrueDBGrid
{
	public class C1DisplayColumn
	{
		private readonly Split _split;
		private bool _visible = true;
		private int? _width;
		private bool _allowSizing = true;
		private bool _fetchStyle;

		internal C1DisplayColumn(Split split, C1DataColumn column)
		{
			_split = split;
			DataColumn = column;
			Action changed = () => split.Grid.OnColumnLayoutChanged();
			Style = new Style(() => split.Style, changed);
			HeadingStyle = new Style(() => split.Grid.HeadingStyle, changed);
			FooterStyle = new Style(() => split.Grid.FooterStyle, () => split.Grid.InvalidateFooter());
		}

		internal C1DataColumn DataColumn { get; private set; }

		public bool Visible { get { return _visible; } set { _visible = value; _split.Grid.OnColumnLayoutChanged(); } }

		public int Width
		{
			get { return _width ?? (DataColumn.ViewColumn != null ? DataColumn.ViewColumn.Width : 100); }
			set { _width = value; _split.Grid.OnColumnLayoutChanged(); }
		}

		internal bool HasWidth { get { return _width.HasValue; } }

		public bool AllowSizing { get { return _allowSizing; } set { _allowSizing = value; _split.Grid.OnColumnLayoutChanged(); } }

		/// <summary>Raises the grid's FetchCellStyle for each cell of the column.</summary>
		public bool FetchStyle { get { return _fetchStyle; } set { _fetchStyle = value; _split.Grid.InvalidateView(); } }

		public Style Style { get; private set; }
		public Style HeadingStyle { get; private set; }
		public Style FooterStyle { get; private set; }
	}

	public class C1DisplayColumnCollection : IEnumerable
	{
		private readonly Split _split;
		private readonly Dictionary<C1DataColumn, C1DisplayColumn> _items = new Dictionary<C1DataColumn, C1DisplayColumn>();

		internal C1DisplayColumnCollection(Split split) { _split = split; }

		public int Count { get { return _split.Grid.Columns.Count; } }

		public C1DisplayColumn this[int index] { get { return For(_split.Grid.Columns[index]); } }

		internal C1DisplayColumn For(C1DataColumn column)
		{
			C1DisplayColumn dc;
			if (!_items.TryGetValue(column, out dc))
			{
				dc = new C1DisplayColumn(_split, column);
				_items[column] = dc;
			}
			return dc;
		}

		internal C1DisplayColumn Find(C1DataColumn column)
		{
			C1DisplayColumn dc;
			return _items.TryGetValue(column, out dc) ? dc : null;
		}

		public IEnumerator GetEnumerator()
		{
			foreach (C1DataColumn column in _split.Grid.Columns) yield return For(column);
		}
	}

	public class Split
	{
		private bool _allowVerticalSizing = true;
		private bool? _extendRightColumn;
		private bool? _recordSelectors;

		internal Split(C1TrueDBGrid grid)
		{
			Grid = grid;
			DisplayColumns = new C1DisplayColumnCollection(this);
			Style = new Style(() => grid.Styles["Normal"], () => grid.OnColumnLayoutChanged());
		}

		internal C1TrueDBGrid Grid { get; private set; }

		public C1DisplayColumnCollection DisplayColumns { get; private set; }

		/// <summary>The look of the split's cells, which its display columns derive from.</summary>
		public Style Style { get; private set; }

		/// <summary>Whether the user may resize the split (the grid shows all splits in one pane).</summary>
		public bool AllowVerticalSizing { get { return _allowVerticalSizing; } set { _allowVerticalSizing = value; } }

		/// <summary>Stretches the split's last column to the grid's right edge.</summary>
		public bool ExtendRightColumn
		{
			get { return _extendRightColumn ?? Grid.ExtendRightColumn; }
			set { _extendRightColumn = value; Grid.OnColumnLayoutChanged(); }
		}

		/// <summary>Whether the split shows the row selectors (shown when any split shows them).</summary>
		public bool RecordSelectors
		{
			get { return _recordSelectors ?? Grid.RecordSelectors; }
			set { _recordSelectors = value; Grid.OnColumnLayoutChanged(); }
		}
	}

	public class SplitCollection : IEnumerable
	{
		private readonly List<Split> _splits = new List<Split>();
		private readonly C1TrueDBGrid _grid;

		internal SplitCollection(C1TrueDBGrid grid)
		{
			_grid = grid;
			_splits.Add(new Split(grid));
		}

		public int Count { get { return _splits.Count; } }

		/// <summary>Split by index; a split past the last is created with those before it.</summary>
		public Split this[int index]
		{
			get
			{
				if (index < 0) throw new ArgumentOutOfRangeException("index");
				while (_splits.Count <= index) _splits.Add(new Split(_grid));
				return _splits[index];
			}
		}

		public IEnumerator GetEnumerator() { return _splits.GetEnumerator(); }
	}
}
