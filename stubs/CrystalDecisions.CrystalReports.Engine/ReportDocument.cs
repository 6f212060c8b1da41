// Stand-in for Crystal Reports' report engine (CrystalDecisions.CrystalReports.Engine.ReportDocument).
// No report is rendered and a report's layout is not read: Load checks that the file is there and
// takes the tables a stand-in report file names on "Table=<name>" lines (the suite's .rpt files are
// such text files). Tables, fields, formulas, parameters and subreports also come into being when the
// caller names them. A table given no data source but a logon (SetDatabaseLogon: the server is an
// ODBC DSN) is read whole from that database (SELECT * FROM <Location>) when the report is written out;
// the record selection formula is written, and applied to the rows written (Selection.cs).
// What the report would show is written out as a plain UTF-8 text file instead:
//   - ExportToDisk / Export: at the export path given, whatever its extension.
//   - PrintToPrinter (and the viewer stand-in, CrystalDecisions.Windows.Forms): a new file
//     <report name>.<print|view|export>.<n>.txt (n = 1, 2, ... the first free number) in the folder
//     named by the environment variable CRYSTAL_OUTPUT_DIR, else in the folder "output" beside the
//     report file (beside the current directory when no report was loaded). The folder is created.
// The file holds "key=value" lines, the main report first, then one "[Table T]" section per
// table, then "[Subreport S]" and "[Subreport S Table T]" sections:
//   Stand-in=Crystal Reports ...     Output=Print|Export|View
//   Report=<file name>  File=<path given to Load, \ read as / on Unix>  Title=<SummaryInfo.ReportTitle>
//   (Print) Printer= Orientation= PaperSize= Margins=l,t,r,b Copies= Collated= StartPage= EndPage=
//   (Export) Format=<ExportFormatType>  Destination=<export path> (none from the viewer's export button)
//   Logon=Server=<DSN>;Database=<db>;User=<user>   (from SetDatabaseLogon; no password)
//   Selection=<record selection formula>  GroupSelection=<group selection formula>
//   Sort=<+|->{Table.Field}            one line per sort field, in order
//   Parameter.<name>=<value>           one line per parameter, values of a multi-value one joined by |
//   Formula.<name>=<formula text>      one line per formula, in the order first named
//   [Table T]: Location=, Logon=, then Columns=<c1;c2;...> and one Row=<v1;v2;...> per data row the selection keeps
//   of the data source given by SetDataSource or read from the database (no Columns/Row lines when
//   there is neither; DataError=<message> when the database could not be read).
// Values: dates as yyyy-MM-dd HH:mm:ss, numbers in the invariant culture, null as nothing;
// a backslash is written \\, a line break \n, and in Row lines a ; inside a value \;.
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine {

    public class EngineException : Exception {
        public EngineException(string message) : base(message) { }
    }

    public class LoadSaveReportException : EngineException {
        public LoadSaveReportException(string message) : base(message) { }
    }

    public class ReportDocument : Component {
        private readonly Database _database = new Database();
        private readonly DataDefinition _dataDefinition = new DataDefinition();
        private readonly ParameterFields _parameterFields = new ParameterFields();
        private readonly PrintOptions _printOptions = new PrintOptions();
        private readonly SummaryInfo _summaryInfo = new SummaryInfo();
        private readonly Subreports _subreports;
        private ExportOptions _exportOptions = new ExportOptions();
        private ConnectionInfo _logon;
        private string _fileName = string.Empty;
        private string _name = string.Empty;
        private bool _isLoaded;
        private readonly bool _isSubreport;

        public ReportDocument() {
            _subreports = new Subreports();
        }

        internal ReportDocument(string subreportName) : this() {
            _name = subreportName;
            _isSubreport = true;
            _isLoaded = true;
        }

        public string FileName { get { return _fileName; } }
        public string Name { get { return _name; } }
        public bool IsLoaded { get { return _isLoaded; } }
        public bool IsSubreport { get { return _isSubreport; } }
        public Database Database { get { return _database; } }
        public DataDefinition DataDefinition { get { return _dataDefinition; } }
        public ParameterFields ParameterFields { get { return _parameterFields; } }
        public PrintOptions PrintOptions { get { return _printOptions; } }
        public SummaryInfo SummaryInfo { get { return _summaryInfo; } }
        public Subreports Subreports { get { return _subreports; } }

        public ExportOptions ExportOptions {
            get { return _exportOptions; }
            set { _exportOptions = value; }
        }

        public string RecordSelectionFormula {
            get { return _dataDefinition.RecordSelectionFormula; }
            set { _dataDefinition.RecordSelectionFormula = value; }
        }

        /// <summary>Takes the report file; it must exist, as for the real engine.</summary>
        public void Load(string filename) {
            string path = LocalPath(filename);
            if (string.IsNullOrEmpty(path) || !File.Exists(path)) {
                throw new LoadSaveReportException("Load report failed: " + filename);
            }
            _fileName = filename;
            _name = Path.GetFileName(path);
            _isLoaded = true;
            foreach (string line in File.ReadAllLines(path)) {
                if (line.StartsWith("Table=", StringComparison.Ordinal) && line.Trim().Length > 6) {
                    Table declared = _database.Tables[line.Substring(6).Trim()];
                }
            }
        }

        /// <summary>Unloads the report: its tables drop their data sources.</summary>
        public void Close() {
            foreach (Table table in _database.Tables) {
                table.SetData(null);
            }
            _isLoaded = false;
        }

        /// <summary>The stand-in holds no saved data to discard: the data sources are read when the report is written out.</summary>
        public void Refresh() {
        }

        public ReportDocument OpenSubreport(string subreportName) {
            return _subreports[subreportName];
        }

        public void SetDatabaseLogon(string user, string password) {
            SetDatabaseLogon(user, password, _logon != null ? _logon.ServerName : string.Empty, _logon != null ? _logon.DatabaseName : string.Empty);
        }

        public void SetDatabaseLogon(string user, string password, string server, string database) {
            _logon = new ConnectionInfo { UserID = user ?? string.Empty, Password = password ?? string.Empty, ServerName = server ?? string.Empty, DatabaseName = database ?? string.Empty };
        }

        public void SetParameterValue(string name, object val) {
            ParameterField field = _parameterFields[name];
            field.CurrentValues.Clear();
            AddParameterValues(field.CurrentValues, val);
        }

        public void SetParameterValue(int index, object val) {
            ParameterField field = _parameterFields[index];
            field.CurrentValues.Clear();
            AddParameterValues(field.CurrentValues, val);
        }

        private static void AddParameterValues(ParameterValues values, object val) {
            if (val is ParameterValues) {
                foreach (ParameterValue value in (ParameterValues)val) {
                    values.Add(value);
                }
            }
            else if (val is ParameterValue) {
                values.Add((ParameterValue)val);
            }
            else if (val is Array) {
                foreach (object item in (Array)val) {
                    values.AddValue(item);
                }
            }
            else {
                values.AddValue(val);
            }
        }

        /// <summary>Each table of the data set becomes the data of the report table of the same name.</summary>
        public void SetDataSource(DataSet dataSet) {
            if (dataSet == null) {
                SetFirstTableData(null);
                return;
            }
            foreach (DataTable dataTable in dataSet.Tables) {
                _database.Tables[dataTable.TableName].SetData(dataTable);
            }
        }

        public void SetDataSource(DataTable dataTable) {
            SetFirstTableData(dataTable);
        }

        public void SetDataSource(IDataReader reader) {
            SetFirstTableData(Table.ReadAll(reader));
        }

        public void SetDataSource(IEnumerable enumerable) {
            SetFirstTableData(enumerable);
        }

        /// <summary>Null clears every table; other data go to the first table (made from the data's name when the report has none).</summary>
        private void SetFirstTableData(object data) {
            if (data == null) {
                foreach (Table table in _database.Tables) {
                    table.SetData(null);
                }
                return;
            }
            if (_database.Tables.Count == 0) {
                DataTable dataTable = data as DataTable;
                _database.Tables[dataTable != null && dataTable.TableName.Length > 0 ? dataTable.TableName : "Table"].SetData(data);
            }
            else {
                _database.Tables[0].SetData(data);
            }
        }

        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN) {
            StringBuilder text = Head("Print");
            Line(text, "Printer", _printOptions.PrinterName);
            Line(text, "Orientation", _printOptions.PaperOrientation.ToString());
            Line(text, "PaperSize", _printOptions.PaperSize.ToString());
            PageMargins margins = _printOptions.PageMargins;
            Line(text, "Margins", string.Format(CultureInfo.InvariantCulture, "{0},{1},{2},{3}", margins.leftMargin, margins.topMargin, margins.rightMargin, margins.bottomMargin));
            Line(text, "Copies", nCopies.ToString(CultureInfo.InvariantCulture));
            Line(text, "Collated", collated.ToString());
            Line(text, "StartPage", startPageN.ToString(CultureInfo.InvariantCulture));
            Line(text, "EndPage", endPageN.ToString(CultureInfo.InvariantCulture));
            WriteNewOutputFile("print", Body(text));
        }

        public void ExportToDisk(ExportFormatType formatType, string fileName) {
            StringBuilder text = Head("Export");
            Line(text, "Format", formatType.ToString());
            Line(text, "Destination", LocalPath(fileName));
            File.WriteAllText(LocalPath(fileName), Body(text), new UTF8Encoding(false));
        }

        public void Export() {
            Export(_exportOptions);
        }

        public void Export(ExportOptions options) {
            DiskFileDestinationOptions destination = options != null ? options.DestinationOptions as DiskFileDestinationOptions : null;
            if (destination == null || options.ExportDestinationType != ExportDestinationType.DiskFile || string.IsNullOrEmpty(destination.DiskFileName)) {
                throw new EngineException("Export: the stand-in exports to a disk file only (ExportDestinationType.DiskFile with DiskFileDestinationOptions.DiskFileName).");
            }
            ExportToDisk(options.ExportFormatType, destination.DiskFileName);
        }

        /// <summary>What the viewer stand-in shows of this report: also written to a new "view" output file.</summary>
        internal string ShowInViewer() {
            string text = Body(Head("View"));
            WriteNewOutputFile("view", text);
            return text;
        }

        /// <summary>The viewer's export button: a new "export" output file.</summary>
        internal void ExportFromViewer() {
            StringBuilder text = Head("Export");
            Line(text, "Format", ExportFormatType.PortableDocFormat.ToString());
            WriteNewOutputFile("export", Body(text));
        }

        private StringBuilder Head(string output) {
            if (!_isLoaded) {
                throw new LoadSaveReportException("The report is not loaded.");
            }
            StringBuilder text = new StringBuilder();
            Line(text, "Stand-in", "Crystal Reports: no rendering, what the report would show");
            Line(text, "Output", output);
            Line(text, "Report", _name);
            Line(text, "File", LocalPath(_fileName));
            Line(text, "Title", _summaryInfo.ReportTitle);
            return text;
        }

        private string Body(StringBuilder text) {
            Line(text, "Logon", _logon == null ? string.Empty : Logon(_logon));
            WriteContent(text, string.Empty);
            foreach (ReportDocument subreport in _subreports) {
                text.Append("[Subreport ").Append(subreport.Name).AppendLine("]");
                subreport.WriteContent(text, "Subreport " + subreport.Name + " ");
            }
            return text.ToString();
        }

        private void WriteContent(StringBuilder text, string sectionPrefix) {
            Line(text, "Selection", _dataDefinition.RecordSelectionFormula);
            Line(text, "GroupSelection", _dataDefinition.GroupSelectionFormula);
            foreach (SortField sort in _dataDefinition.SortFields) {
                Line(text, "Sort", (sort.SortDirection == SortDirection.DescendingOrder ? "-" : "+") + (sort.Field != null ? sort.Field.FormulaName : string.Empty));
            }
            foreach (ParameterField field in _parameterFields) {
                StringBuilder values = new StringBuilder();
                foreach (ParameterValue value in field.CurrentValues) {
                    if (values.Length > 0) {
                        values.Append('|');
                    }
                    values.Append(Format(value is ParameterDiscreteValue ? ((ParameterDiscreteValue)value).Value : value));
                }
                Line(text, "Parameter." + field.Name, values.ToString());
            }
            foreach (FormulaFieldDefinition formula in _dataDefinition.FormulaFields) {
                Line(text, "Formula." + formula.Name, formula.Text);
            }
            foreach (Table table in _database.Tables) {
                if (Table.IsFormulaPart(table.Name)) {
                    continue;
                }
                text.Append('[').Append(sectionPrefix).Append("Table ").Append(table.Name).AppendLine("]");
                Line(text, "Location", table.Location);
                Line(text, "Logon", table.LogOnInfo.ConnectionInfo.ServerName.Length > 0 ? Logon(table.LogOnInfo.ConnectionInfo) : string.Empty);
                DataTable data = table.Data();
                if (data == null) {
                    ConnectionInfo logon = table.LogOnInfo.ConnectionInfo.ServerName.Length > 0 ? table.LogOnInfo.ConnectionInfo : _logon;
                    if (logon == null || logon.ServerName.Length == 0) {
                        continue;
                    }
                    try {
                        data = ReadTable(logon, table.Location);
                    }
                    catch (Exception exception) {
                        Line(text, "DataError", exception.Message);
                        continue;
                    }
                }
                Predicate<DataRow> selected = Selection.For(_dataDefinition.RecordSelectionFormula, table.Name, data);
                StringBuilder columns = new StringBuilder();
                foreach (DataColumn column in data.Columns) {
                    columns.Append(columns.Length > 0 ? ";" : string.Empty).Append(Escape(column.ColumnName).Replace(";", "\\;"));
                }
                Line(text, "Columns", columns.ToString());
                foreach (DataRow row in data.Rows) {
                    if (row.RowState == DataRowState.Deleted || (selected != null && !selected(row))) {
                        continue;
                    }
                    StringBuilder values = new StringBuilder();
                    for (int i = 0; i < data.Columns.Count; i++) {
                        values.Append(i > 0 ? ";" : string.Empty).Append(Escape(Format(row[i])).Replace(";", "\\;"));
                    }
                    text.Append("Row=").AppendLine(values.ToString());
                }
            }
        }

        /// <summary>A table of the report's database, read whole through ODBC (the logon's server is the DSN).</summary>
        private static DataTable ReadTable(ConnectionInfo logon, string location) {
            string connection = "DSN=" + logon.ServerName + (logon.UserID.Length > 0 ? ";UID=" + logon.UserID + ";PWD=" + logon.Password : string.Empty);
            DataTable data = new DataTable(location);
            using (System.Data.Odbc.OdbcConnection cn = new System.Data.Odbc.OdbcConnection(connection))
            using (System.Data.Odbc.OdbcDataAdapter adapter = new System.Data.Odbc.OdbcDataAdapter("SELECT * FROM " + location, cn)) {
                adapter.Fill(data);
            }
            return data;
        }

        private static string Logon(ConnectionInfo info) {
            return "Server=" + info.ServerName + ";Database=" + info.DatabaseName + ";User=" + info.UserID;
        }

        private static void Line(StringBuilder text, string key, string value) {
            text.Append(key).Append('=').AppendLine(Escape(value));
        }

        private static string Escape(string value) {
            return (value ?? string.Empty).Replace("\\", "\\\\").Replace("\r\n", "\\n").Replace("\n", "\\n").Replace("\r", "\\n");
        }

        internal static string Format(object value) {
            if (value == null || value is DBNull) {
                return string.Empty;
            }
            if (value is DateTime) {
                return ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            }
            if (value is byte[]) {
                return "(" + ((byte[])value).Length + " bytes)";
            }
            IFormattable formattable = value as IFormattable;
            return formattable != null ? formattable.ToString(null, CultureInfo.InvariantCulture) : value.ToString();
        }

        /// <summary>Paths given the Windows way (C:\G7\x.rpt, G7Path &amp; "\" &amp; name) are read with / on Unix.</summary>
        internal static string LocalPath(string path) {
            if (path == null || Path.DirectorySeparatorChar == '\\') {
                return path;
            }
            return path.Replace('\\', '/');
        }

        private void WriteNewOutputFile(string kind, string text) {
            string folder = Environment.GetEnvironmentVariable("CRYSTAL_OUTPUT_DIR");
            if (string.IsNullOrEmpty(folder)) {
                string reportFolder = _fileName.Length > 0 ? Path.GetDirectoryName(Path.GetFullPath(LocalPath(_fileName))) : Environment.CurrentDirectory;
                folder = Path.Combine(reportFolder, "output");
            }
            folder = LocalPath(folder);
            Directory.CreateDirectory(folder);
            string baseName = _fileName.Length > 0 ? Path.GetFileNameWithoutExtension(LocalPath(_fileName)) : "report";
            byte[] bytes = new UTF8Encoding(false).GetBytes(text);
            for (int n = 1; ; n++) {
                string path = Path.Combine(folder, baseName + "." + kind + "." + n.ToString(CultureInfo.InvariantCulture) + ".txt");
                if (File.Exists(path)) {
                    continue;
                }
                try {
                    using (FileStream stream = new FileStream(path, FileMode.CreateNew, FileAccess.Write)) {
                        stream.Write(bytes, 0, bytes.Length);
                    }
                    return;
                }
                catch (IOException) {
                    if (!File.Exists(path)) {
                        throw;
                    }
                }
            }
        }
    }
}
