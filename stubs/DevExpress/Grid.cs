// Stand-in for DevExpress (DevExpress.XtraGrid, .Columns, .Drawing, .Repository): the grid control,
// its columns, the painter of its column headers and the items of a column's filter list. The
// control holds a Windows Forms DataGridView; its main view (a GridView) fills and drives it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid
{
	/// <summary>The grid: shows its data source through its main view.</summary>
	public class GridControl : UserControl, ISupportInitialize
	{
		/// <summary>The handle of the auto filter row (the row where the user types column filters).</summary>
		public const int AutoFilterRowHandle = int.MinValue + 1;
		/// <summary>The handle of no row.</summary>
		public const int InvalidRowHandle = int.MinValue;

		private object _dataSource;
		private BaseView _mainView;

		public GridControl()
		{
			View = new DataGridView();
			View.Dock = DockStyle.Fill;
			Controls.Add(View);
			EmbeddedNavigator = new GridEmbeddedNavigator();
			RepositoryItems = new RepositoryItemCollection();
			ViewCollection = new ViewRepositoryCollection();
		}

		/// <summary>The navigator bar (not shown).</summary>
		public GridEmbeddedNavigator EmbeddedNavigator { get; private set; }
		public RepositoryItemCollection RepositoryItems { get; private set; }
		public ViewRepositoryCollection ViewCollection { get; private set; }

		internal DataGridView View { get; private set; }

		public object DataSource
		{
			get { return _dataSource; }
			set
			{
				_dataSource = value;
				if (_mainView != null) _mainView.OnDataSourceChanged();
			}
		}

		public BaseView MainView
		{
			get { return _mainView; }
			set
			{
				if (_mainView == value) return;
				if (_mainView != null) _mainView.Detach();
				_mainView = value;
				if (value != null) value.Attach(this);
			}
		}

		public void BeginInit() { }
		public void EndInit() { }

		internal void RaiseKeyDown(KeyEventArgs e) { OnKeyDown(e); }
		internal void RaiseDoubleClick(EventArgs e) { OnDoubleClick(e); }
		internal void RaiseClick(EventArgs e) { OnClick(e); }
	}

	/// <summary>The grid's navigator bar; the stand-in shows none.</summary>
	public class GridEmbeddedNavigator
	{
		public GridEmbeddedNavigator() { Name = ""; }
		public string Name { get; set; }
	}

	/// <summary>The views of a grid (the stand-in shows its main view).</summary>
	public class ViewRepositoryCollection
	{
		private readonly List<BaseView> _views = new List<BaseView>();

		public void AddRange(BaseView[] views) { _views.AddRange(views); }
	}
}

namespace DevExpress.XtraGrid.Columns
{
	/// <summary>Column options: whether the user sorts it from its header, moves it.</summary>
	public class OptionsColumn
	{
		public OptionsColumn() { AllowMove = true; }
		public DefaultBoolean AllowSort { get; set; }
		public bool AllowMove { get; set; }
	}

	/// <summary>Column filter options: typing in its auto filter cell filters at once, or not at all.</summary>
	public class OptionsColumnFilter
	{
		public OptionsColumnFilter() { ImmediateUpdateAutoFilter = true; AllowAutoFilter = true; }
		public bool ImmediateUpdateAutoFilter { get; set; }
		public bool AllowAutoFilter { get; set; }
	}

	/// <summary>A column of a grid view: the data source field it shows and how.</summary>
	public class GridColumn
	{
		private string _caption;
		private int _width = 75;
		private bool _visible = true;
		private ColumnSortOrder _sortOrder;
		private RepositoryItem _columnEdit;

		public GridColumn()
		{
			FieldName = "";
			AppearanceCell = new AppearanceObject();
			DisplayFormat = new FormatInfo();
			OptionsColumn = new OptionsColumn();
			OptionsFilter = new OptionsColumnFilter();
			AppearanceCell.Changed += (s, e) => Changed();
		}

		internal GridView View { get; set; }
		internal int SortIndex { get; set; }

		public string FieldName { get; set; }

		public string Caption
		{
			get { return _caption ?? FieldName; }
			set { _caption = value; Changed(); }
		}

		public int Width
		{
			get { return _width; }
			set { _width = value; Changed(); }
		}

		public bool Visible
		{
			get { return _visible; }
			set
			{
				if (_visible == value) return;
				_visible = value;
				if (View != null) View.OnColumnVisibleChanged(this);
			}
		}

		/// <summary>Position among the visible columns (-1 when hidden).</summary>
		public int VisibleIndex { get { return View == null ? -1 : View.VisibleColumns.IndexOf(this); } }

		public ColumnSortOrder SortOrder
		{
			get { return _sortOrder; }
			set
			{
				_sortOrder = value;
				if (View != null) View.OnColumnSortChanged(this);
			}
		}

		public object Tag { get; set; }

		/// <summary>The editor of the column's cells (and of its auto filter cell).</summary>
		public RepositoryItem ColumnEdit
		{
			get { return _columnEdit; }
			set { _columnEdit = value; Changed(); }
		}

		/// <summary>The editor actually used: ColumnEdit, or a plain text editor.</summary>
		public RepositoryItem RealColumnEdit
		{
			get { return _columnEdit ?? (_defaultEdit ?? (_defaultEdit = new RepositoryItem())); }
		}

		private RepositoryItem _defaultEdit;

		public AppearanceObject AppearanceCell { get; private set; }
		public FormatInfo DisplayFormat { get; private set; }
		public OptionsColumn OptionsColumn { get; private set; }
		public OptionsColumnFilter OptionsFilter { get; private set; }

		private void Changed() { if (View != null) View.OnColumnLayoutChanged(); }
	}

	public class GridColumnCollection : IEnumerable
	{
		private readonly List<GridColumn> _columns = new List<GridColumn>();

		public int Count { get { return _columns.Count; } }

		/// <summary>The column showing that field, or null.</summary>
		public GridColumn this[string fieldName]
		{
			get
			{
				foreach (GridColumn c in _columns) if (c.FieldName == fieldName) return c;
				return null;
			}
		}

		public IEnumerator GetEnumerator() { return _columns.GetEnumerator(); }

		internal void Add(GridColumn column) { _columns.Add(column); }
		internal void Clear() { _columns.Clear(); }
	}
}

namespace DevExpress.XtraGrid.Drawing
{
	/// <summary>Paints a column header: background, caption in its caption rectangle, inner elements.</summary>
	public class ColumnHeaderPainter : ObjectPainter
	{
		public override void DrawObject(ObjectInfoArgs e)
		{
			HeaderObjectInfoArgs info = e as HeaderObjectInfoArgs;
			Graphics g = e.Target;
			if (info == null || g == null) return;
			Rectangle r = info.Bounds;
			Color back = info.Appearance.BackColor.IsEmpty ? SystemColors.Control : info.Appearance.BackColor;
			using (var brush = new SolidBrush(back)) g.FillRectangle(brush, r);
			ControlPaint.DrawBorder3D(g, r, Border3DStyle.Etched, Border3DSide.Right | Border3DSide.Bottom);
			Color fore = info.Appearance.ForeColor.IsEmpty ? SystemColors.ControlText : info.Appearance.ForeColor;
			Font font = info.Appearance.Font ?? Control.DefaultFont;
			TextRenderer.DrawText(g, info.Caption, font, info.CaptionRect, fore,
				TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine);
			foreach (DrawElementInfo element in info.InnerElements)
			{
				if (element.ElementInfo.Bounds.IsEmpty) continue;
				if (element.ElementInfo.Graphics == null && element.ElementInfo.Cache == null) element.ElementInfo.Graphics = g;
				element.ElementPainter.DrawObject(element.ElementInfo);
			}
		}
	}
}

namespace DevExpress.XtraGrid.Repository
{
	/// <summary>An entry of a column's filter list: the value it filters on.</summary>
	public class FilterItem
	{
		internal FilterItem(object value) { Value = value; }
		public object Value { get; private set; }
	}
}
