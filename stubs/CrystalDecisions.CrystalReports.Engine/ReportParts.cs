// Stand-in for the parts of a Crystal Reports ReportDocument (CrystalDecisions.CrystalReports.Engine):
// database tables and their data sources and logon, formula and sort fields, print options,
// summary and subreports. The stand-in reads no report layout, so a table, field, formula or
// subreport named by the caller comes into being when first named (see ReportDocument.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine {

    /// <summary>A list whose string indexer adds the item it does not hold yet (names compare without case).</summary>
    public abstract class NamedItems<T> : IEnumerable where T : class {
        private readonly List<T> _items = new List<T>();

        public int Count { get { return _items.Count; } }

        public T this[int index] { get { return _items[index]; } }

        public T this[string name] {
            get {
                foreach (T item in _items) {
                    if (string.Equals(NameOf(item), name, StringComparison.OrdinalIgnoreCase)) {
                        return item;
                    }
                }
                T added = Create(name);
                _items.Add(added);
                return added;
            }
        }

        protected abstract string NameOf(T item);

        protected abstract T Create(string name);

        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public class Database {
        private readonly Tables _tables = new Tables();

        public Tables Tables { get { return _tables; } }
    }

    public class Tables : NamedItems<Table> {
        protected override string NameOf(Table item) { return item.Name; }
        protected override Table Create(string name) { return new Table(name); }
    }

    public class Table {
        private readonly DatabaseFieldDefinitions _fields;
        private TableLogOnInfo _logOnInfo = new TableLogOnInfo();
        private object _data;

        internal Table(string name) {
            Name = name;
            Location = name;
            _logOnInfo.TableName = name;
            _fields = new DatabaseFieldDefinitions(name);
        }

        public string Name { get; private set; }
        public string Location { get; set; }

        /// <summary>
        /// A name holding { or ( is no table but the head of a formula that its caller split at its
        /// first dot as it splits {Table.Field} (the sort field left(ltrim({Invoice.Code}),2) gives
        /// the "table" left(ltrim({Invoice and the "field" Code}),2)): such a table is not read or written.
        /// </summary>
        internal static bool IsFormulaPart(string name) { return name.IndexOfAny(new[] { '{', '(' }) >= 0; }
        public DatabaseFieldDefinitions Fields { get { return _fields; } }
        public TableLogOnInfo LogOnInfo { get { return _logOnInfo; } }

        public void ApplyLogOnInfo(TableLogOnInfo logOnInfo) {
            _logOnInfo = logOnInfo ?? new TableLogOnInfo();
        }

        public void SetDataSource(DataSet dataSet) {
            SetData(dataSet == null ? null : dataSet.Tables.Contains(Name) ? dataSet.Tables[Name] : dataSet.Tables.Count > 0 ? dataSet.Tables[0] : null);
        }

        public void SetDataSource(DataTable dataTable) { SetData(dataTable); }

        public void SetDataSource(IDataReader reader) { SetData(ReadAll(reader)); }

        public void SetDataSource(IEnumerable enumerable) { SetData(enumerable); }

        internal void SetData(object data) { _data = data; }

        internal static DataTable ReadAll(IDataReader reader) {
            if (reader == null) {
                return null;
            }
            DataTable table = new DataTable();
            table.Load(reader);
            return table;
        }

        /// <summary>The data source as a table, read now: a list of objects gives one column per public property.</summary>
        internal DataTable Data() {
            if (_data == null || _data is DataTable) {
                return (DataTable)_data;
            }
            DataTable table = new DataTable(Name);
            PropertyDescriptorCollection properties = null;
            foreach (object item in (IEnumerable)_data) {
                if (properties == null) {
                    properties = TypeDescriptor.GetProperties(item);
                    foreach (PropertyDescriptor property in properties) {
                        table.Columns.Add(property.Name, typeof(object));
                    }
                }
                DataRow row = table.NewRow();
                foreach (PropertyDescriptor property in properties) {
                    row[property.Name] = property.GetValue(item) ?? DBNull.Value;
                }
                table.Rows.Add(row);
            }
            return table;
        }
    }

    public abstract class FieldDefinition {
        public string Name { get; internal set; }
        /// <summary>The field as a formula names it: {Table.Field} or {@Formula}; the formula itself for a formula's parts (Table.IsFormulaPart).</summary>
        public string FormulaName { get; internal set; }
    }

    public class DatabaseFieldDefinition : FieldDefinition {
    }

    public class DatabaseFieldDefinitions : NamedItems<DatabaseFieldDefinition> {
        private readonly string _tableName;

        internal DatabaseFieldDefinitions(string tableName) { _tableName = tableName; }

        protected override string NameOf(DatabaseFieldDefinition item) { return item.Name; }

        protected override DatabaseFieldDefinition Create(string name) {
            return new DatabaseFieldDefinition { Name = name, FormulaName = Table.IsFormulaPart(_tableName) ? _tableName + "." + name : "{" + _tableName + "." + name + "}" };
        }
    }

    public class FormulaFieldDefinition : FieldDefinition {
        /// <summary>The formula's text, e.g. 'Invoice' for a text constant.</summary>
        public string Text { get; set; }
    }

    public class FormulaFieldDefinitions : NamedItems<FormulaFieldDefinition> {
        protected override string NameOf(FormulaFieldDefinition item) { return item.Name; }

        protected override FormulaFieldDefinition Create(string name) {
            return new FormulaFieldDefinition { Name = name, FormulaName = "{@" + name + "}", Text = string.Empty };
        }
    }

    public class SortField {
        public FieldDefinition Field { get; set; }
        public SortDirection SortDirection { get; set; }
    }

    /// <summary>The report's sort fields; an index past the end adds empty sort fields up to it.</summary>
    public class SortFields : IEnumerable {
        private readonly List<SortField> _fields = new List<SortField>();

        public int Count { get { return _fields.Count; } }

        public SortField this[int index] {
            get {
                while (_fields.Count <= index) {
                    _fields.Add(new SortField());
                }
                return _fields[index];
            }
        }

        public IEnumerator GetEnumerator() { return _fields.GetEnumerator(); }
    }

    public class DataDefinition {
        private readonly FormulaFieldDefinitions _formulaFields = new FormulaFieldDefinitions();
        private readonly SortFields _sortFields = new SortFields();

        public DataDefinition() {
            RecordSelectionFormula = string.Empty;
            GroupSelectionFormula = string.Empty;
        }

        public FormulaFieldDefinitions FormulaFields { get { return _formulaFields; } }
        public SortFields SortFields { get { return _sortFields; } }
        public string RecordSelectionFormula { get; set; }
        public string GroupSelectionFormula { get; set; }
    }

    public class PrintOptions {
        private PageMargins _pageMargins;

        public PrintOptions() {
            PrinterName = string.Empty;
        }

        public string PrinterName { get; set; }
        public PaperOrientation PaperOrientation { get; set; }
        public PaperSize PaperSize { get; set; }
        public PageMargins PageMargins { get { return _pageMargins; } }

        public void ApplyPageMargins(PageMargins margins) {
            _pageMargins = margins;
        }
    }

    public class SummaryInfo {
        public SummaryInfo() {
            ReportTitle = string.Empty;
        }

        public string ReportTitle { get; set; }
    }

    public class Subreports : NamedItems<ReportDocument> {
        protected override string NameOf(ReportDocument item) { return item.Name; }
        protected override ReportDocument Create(string name) { return new ReportDocument(name); }
    }
}
