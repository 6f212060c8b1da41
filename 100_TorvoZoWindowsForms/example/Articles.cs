/*
 * An in-memory example for the object pad. Article objects live apart from the rows of an
 * ArticleStore DataTable. Changing an article's Name or Price raises SaveRequired but leaves its
 * row alone until Save writes it by Id, and Retrieve copies the saved values back.
 * ArticlePadManager keeps its own table with the store's columns and refills it in RefreshData
 * whenever filters or sorts change. That way the pad lists only matching rows, while
 * TotalObjectsNumber counts every saved one. ArticleSheet edits a working copy of the bound
 * articles, and its reports are Crystal files beside the assembly, filled from copies of these
 * tables.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using TorvoZo.Windows.Forms;

namespace ObjectPadExample
{
	/// <summary>An article of the example's store; it raises SaveRequired when changed.</summary>
	public class Article : IStorableObject
	{
		private string _name;
		private decimal _price;

		/// <summary>
		/// The fields are set directly, so building an article raises no SaveRequired.
		/// </summary>
		public Article(ArticleStore store, int id, string code, string name, decimal price)
		{
			Store = store;
			Id = id;
			Code = code;
			_name = name;
			_price = price;
		}

		public ArticleStore Store { get; private set; }
		public int Id { get; private set; }
		/// <summary>
		/// Unlike Name and Price, setting Code raises no SaveRequired.
		/// </summary>
		public string Code { get; set; }

		public string Name
		{
			get { return _name; }
			set { _name = value; OnSaveRequired(); }
		}

		public decimal Price
		{
			get { return _price; }
			set { _price = value; OnSaveRequired(); }
		}

		/// <summary>
		/// The boxed int matches the store's primary key type, so Rows.Find can take it.
		/// </summary>
		public object UniqueId { get { return Id; } }
		public event EventHandler SaveRequired;

		private void OnSaveRequired()
		{
			if (SaveRequired != null) SaveRequired(this, EventArgs.Empty);
		}

		public void Save() { Store.Save(this); }
		public void Delete() { Store.Delete(this); }
		public void Retrieve() { Store.Retrieve(this); }
		/// <summary>
		/// The clone gets the next free id of the saved rows and has no row until its Save.
		/// </summary>
		public object Clone() { return new Article(Store, Store.NextId(), Code, Name, Price); }
		public override string ToString() { return Name; }
	}

	/// <summary>The saved articles, one row each (the pad's object table is made from it).</summary>
	public class ArticleStore
	{
		public readonly DataTable Table = new DataTable("Articles");

		public ArticleStore()
		{
			Table.Columns.Add("Id", typeof(int));
			Table.Columns.Add("Code", typeof(string));
			Table.Columns.Add("Name", typeof(string));
			Table.Columns.Add("Price", typeof(decimal));
			// The primary key lets Rows.Find look rows up by Id and rejects a second row with the
			// same Id.
			Table.PrimaryKey = new[] { Table.Columns["Id"] };
		}

		public static ArticleStore CreateSample()
		{
			ArticleStore store = new ArticleStore();
			store.Save(new Article(store, 1, "SKI1", "Day pass", 45m));
			store.Save(new Article(store, 2, "SKI7", "Week pass", 240m));
			store.Save(new Article(store, 3, "BOOT", "Boot rental", 15m));
			return store;
		}

		public int NextId()
		{
			// The next id is the highest saved Id plus one, or 1 when the table is empty. With the
			// sample's ids 1, 2 and 3 it is 4, and still 4 after deleting 2. After deleting 3 it
			// is 3 again, so an id can be reused.
			return Table.Rows.Count == 0 ? 1 : Table.AsEnumerable().Max(r => r.Field<int>("Id")) + 1;
		}

		public void Save(Article article)
		{
			// Finds the article's row by Id, or adds a new row holding only the Id, and then
			// writes the other columns.
			DataRow row = Table.Rows.Find(article.Id) ?? Table.Rows.Add(article.Id);
			row["Code"] = article.Code;
			row["Name"] = article.Name;
			row["Price"] = article.Price;
		}

		public void Delete(Article article)
		{
			DataRow row = Table.Rows.Find(article.Id);
			// Deleting an article that has no row does nothing.
			if (row != null) Table.Rows.Remove(row);
		}

		/// <summary>The article as saved (null when deleted).</summary>
		public Article Get(object id)
		{
			DataRow row = Table.Rows.Find(id);
			// Each call builds a new Article, so the caller never shares the object with another
			// caller.
			return row == null ? null : new Article(this, (int)row["Id"], (string)row["Code"], (string)row["Name"], (decimal)row["Price"]);
		}

		public void Retrieve(Article article)
		{
			// A deleted article keeps its values. Otherwise the saved values are copied in, and
			// setting Name and Price raises SaveRequired.
			Article saved = Get(article.Id);
			if (saved != null)
			{
				article.Code = saved.Code;
				article.Name = saved.Name;
				article.Price = saved.Price;
			}
		}
	}

	/// <summary>The application's manager of the articles' object pad: filters on the columns' texts.</summary>
	public class ArticlePadManager : ObjectPadManager
	{
		private readonly ArticleStore _store;
		private readonly DataTable _objectTable;
		/// <summary>
		/// Empty at the start, so the first RefreshData lists every saved article in the store's
		/// order.
		/// </summary>
		private ColumnFilter[] _columnFilters = new ColumnFilter[0];
		private ColumnSort[] _columnSorts = new ColumnSort[0];
		private object _focusedId;
		private object[] _selectedIds;

		public ArticlePadManager(ArticleStore store)
		{
			_store = store;
			// Clone copies the store's columns and key but no rows; RefreshData fills them.
			_objectTable = store.Table.Clone();
			RefreshData();
		}

		public override TypeDisplay MyTypeDisplay
		{
			get { return new TypeDisplay(typeof(Article), "Article", "Articles", SystemIcons.Application, null, "What a cash desk sells."); }
		}

		public override TypeDisplay[] HandledTypes { get { return new[] { MyTypeDisplay }; } }
		public override DataTable ObjectTable { get { return _objectTable; } }
		public override string ObjectIdProperty { get { return "Id"; } }
		public override int TotalObjectsNumber { get { return _store.Table.Rows.Count; } }
		public override int FilteredObjectsNumber { get { return _objectTable.Rows.Count; } }
		public override bool AllowMassiveEdition { get { return true; } }

		public override object FocusedId
		{
			get { return _focusedId; }
			// The value is kept here and also passed to the base setter.
			set { _focusedId = value; base.FocusedId = value; }
		}

		/// <summary>
		/// Read from the store on each call, so it is null when nothing is focused or the focused
		/// article was deleted.
		/// </summary>
		public override IStorableObject FocusedObject { get { return _focusedId == null ? null : _store.Get(_focusedId); } }

		public override object[] SelectedIds
		{
			get { return _selectedIds; }
			set { _selectedIds = value; base.SelectedIds = value; }
		}

		/// <summary>The filters and sorts last applied, as the pad gave them.</summary>
		public ColumnFilter[] ColumnFilters { get { return _columnFilters; } }

		public override ColumnDisplay[] GetColumnsToDisplay()
		{
			return new[] { new ColumnDisplay("Code", "Code", 80), new ColumnDisplay("Name", "Name", 200), new ColumnDisplay("Price", "Price", 80) };
		}

		public override void ApplyFilter(ColumnFilter[] columnFilters)
		{
			// A null filter or sort array means none.
			_columnFilters = columnFilters ?? new ColumnFilter[0];
			RefreshData();
		}

		public override void ApplySort(ColumnSort[] columnSortObjects)
		{
			_columnSorts = columnSortObjects ?? new ColumnSort[0];
			RefreshData();
		}

		/// <summary>Fills the object table with the saved articles that pass the filters, in the sort's order.</summary>
		public override void RefreshData()
		{
			// A row passes only when every filter's text is found in its column, ignoring case. A
			// filter "pass" on Name keeps "Day pass" and "Week pass" but not "Boot rental". A null
			// filter value becomes an empty string, which every row contains, and a DBNull cell is
			// empty text too.
			IEnumerable<DataRow> rows = _store.Table.AsEnumerable().Where(row => _columnFilters.All(filter =>
				Convert.ToString(row[filter.ColumnName]).IndexOf(Convert.ToString(filter.FilterObject), StringComparison.OrdinalIgnoreCase) >= 0));
			// A constant key turns the rows into an ordered sequence, so that each sort can be
			// chained with ThenBy. Because OrderBy is stable, the store's order remains when there
			// are no sorts and among equal keys.
			IOrderedEnumerable<DataRow> sorted = rows.OrderBy(row => 0);
			foreach (ColumnSort sort in _columnSorts)
			{
				// The column is copied into a local, so each sort's lambda keeps its own column.
				string column = sort.ColumnName;
				sorted = sort.SortDirection == ListSortDirection.Ascending ? sorted.ThenBy(row => row[column]) : sorted.ThenByDescending(row => row[column]);
			}
			DataRow[] result = sorted.ToArray();
			// Listeners hear of the refresh before the table is cleared and again after it is
			// refilled; the total-count event follows last.
			OnObjectTableRefreshing(EventArgs.Empty);
			_objectTable.Clear();
			foreach (DataRow row in result) _objectTable.ImportRow(row);
			OnObjectTableRefreshedChanged(EventArgs.Empty);
			OnTotalObjectsNumberChanged(EventArgs.Empty);
		}

		public override IStorableObject GetObject(object id)
		{
			return _store.Get(id);
		}

		public override PropertySheetControl GetPropertySheetControl(object id, out Size propertySheetSize)
		{
			// Every article gets the same sheet size and a new sheet.
			propertySheetSize = new Size(420, 320);
			return new ArticleSheet();
		}

		public override IStorableObject AddNewObject(Type objectType)
		{
			Article article = new Article(_store, _store.NextId(), "NEW", "New article", 0m);
			// The new article is saved at once, so it has a row and the store's next id moves past
			// it.
			article.Save();
			return article;
		}

		public override bool AllowGridReport { get { return true; } }
		public override bool AllowReportSheet { get { return true; } }

		/// <summary>The reports of the articles besides the grid's and the sheet's: the price list (its report file).</summary>
		public override List<OneToOneRelationStruct> AdditionalReports
		{
			// The pair's value is the report file name; GetAdditionalReport reads it back as a
			// string.
			get { return new List<OneToOneRelationStruct> { new OneToOneRelationStruct("ArticlePrices.rpt", "Price list") }; }
		}

		/// <summary>The articles the pad lists, as it lists them.</summary>
		public override ReportDocument GetGridReport()
		{
			// Built over a copy of the pad's table, so the report shows the rows as filtered and
			// sorted at this moment.
			return Report("ArticleList.rpt", _objectTable.Copy());
		}

		/// <summary>The sheet of one article (none when no article is focused).</summary>
		public override ReportDocument GetReportSheet(object objectId)
		{
			// Returns null when no id is given or the article is no longer saved.
			DataRow row = objectId == null ? null : _store.Table.Rows.Find(objectId);
			if (row == null) return null;
			// A one-row table with the store's columns holds the single article.
			DataTable table = _store.Table.Clone();
			table.ImportRow(row);
			return Report("ArticleSheet.rpt", table);
		}

		/// <summary>An additional report: all the saved articles.</summary>
		public override ReportDocument GetAdditionalReport(OneToOneRelationStruct additionalReport)
		{
			// The additional report covers every saved article, whatever the pad's filters.
			return Report((string)additionalReport.Value, _store.Table.Copy());
		}

		/// <summary>The report file beside the program, over the data.</summary>
		private static ReportDocument Report(string fileName, DataTable data)
		{
			ReportDocument report = new ReportDocument();
			report.Load(Path.Combine(Path.GetDirectoryName(typeof(ArticlePadManager).Assembly.Location), fileName));
			report.SetDataSource(data);
			return report;
		}
	}

	/// <summary>The property sheet of the articles: name and price, both editable at once on several articles.</summary>
	public class ArticleSheet : PropertySheetControl
	{
		private readonly MassEditionLabel _labelName = new MassEditionLabel();
		private readonly TextBox _textName = new TextBox();
		private readonly MassEditionLabel _labelPrice = new MassEditionLabel();
		private readonly NumericUpDown _numericPrice = new NumericUpDown();

		public ArticleSheet()
			: base(new TypeDisplay(typeof(Article), "Article", "Articles", SystemIcons.Application, null, "What a cash desk sells."))
		{
			_labelName.Text = "Name";
			_labelName.SetBounds(12, 16, 80, 20);
			_textName.Name = "textName";
			_textName.SetBounds(100, 12, 220, 20);
			_labelPrice.Text = "Price";
			_labelPrice.SetBounds(12, 48, 80, 20);
			_numericPrice.Name = "numericPrice";
			_numericPrice.DecimalPlaces = 2;
			_numericPrice.Maximum = 100000;
			_numericPrice.SetBounds(100, 44, 120, 20);
			panelUserControl.Controls.AddRange(new Control[] { _labelName, _textName, _labelPrice, _numericPrice });
			// Edits reach the working copy only when one is set and the control is enabled.
			_textName.TextChanged += delegate { if (WorkingObject != null && _textName.Enabled) ((Article)WorkingObject).Name = _textName.Text; };
			_numericPrice.ValueChanged += delegate { if (WorkingObject != null && _numericPrice.Enabled) ((Article)WorkingObject).Price = _numericPrice.Value; };
			// The base class is given the property each control edits, and then the label that
			// goes with each control.
			SetControlProperty(_textName, typeof(Article).GetProperty("Name"));
			SetControlProperty(_numericPrice, typeof(Article).GetProperty("Price"));
			SetLabelControls(_labelName, _textName);
			SetLabelControls(_labelPrice, _numericPrice);
		}

		/// <summary>Edits a working copy that holds the bound articles' common values.</summary>
		protected override void BindProperties()
		{
			Article first = (Article)boundObjects[0];
			// WorkingObject is cleared first, so the change handlers do not write into the
			// previous copy while the new one is built.
			WorkingObject = null;
			// The working copy shares the first bound article's store and id but is never saved
			// itself.
			Article working = new Article(first.Store, first.Id, first.Code, first.Name, first.Price);
			WorkingObject = working;
			SetWorkingObjectValue(typeof(Article).GetProperty("Name"), string.Empty);
			SetWorkingObjectValue(typeof(Article).GetProperty("Price"), 0m);
			// The controls are filled only after both SetWorkingObjectValue calls, and the change
			// events this fires write back into the working copy. The price box takes 0 to 100000,
			// so a price outside that range throws here.
			_textName.Text = working.Name;
			_numericPrice.Value = working.Price;
		}
	}
}
