// Stand-in for Microsoft Excel reached through its interop assembly (namespace Excel, also
// CreateObject("Excel.Application")): the application, its workbooks, sheets and ranges. Excel is
// not run and nothing is rendered; a workbook is a plain UTF-8 text file, read by Workbooks.Open
// and written by SaveAs:
//   Stand-in=Microsoft Excel workbook
//   [Sheet <name>]                       one section per worksheet, in order
//   Name.<name>=<row>,<col>[,<row2>,<col2>]   a named range (1-based, last row and column inclusive)
//   Row.<n>=<v1>;<v2>;...                one line per row holding a value; a ; inside a value is \;
//   Color.<row>,<col>=<index>            a cell's interior colour index
// Values are kept as text, numbers as numbers (written in the invariant culture). A Range keeps
// pointing at its cells when rows are inserted or deleted above it, as in Excel. Visible and
// window states change nothing.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Excel {

    public enum XlDirection {
        xlDown = -4121,
        xlToLeft = -4159,
        xlToRight = -4161,
        xlUp = -4162
    }

    public enum XlWindowState {
        xlMaximized = -4137,
        xlMinimized = -4140,
        xlNormal = -4143
    }

    /// <summary>The application's global object (Excel.Global).</summary>
    public class Global {
    }

    /// <summary>The application, as the interop assembly gives it: an interface, made by CreateObject("Excel.Application").</summary>
    public interface Application {
        Application Application { get; }
        Workbooks Workbooks { get; }
        Workbook ActiveWorkbook { get; }
        Windows Windows { get; }
        Window ActiveWindow { get; }
        bool Visible { get; set; }
    }

    [ComVisible(true)]
    [ProgId("Excel.Application")]
    public class ApplicationClass : Application {
        private readonly Workbooks _workbooks;
        private readonly Windows _windows = new Windows();

        public ApplicationClass() {
            _workbooks = new Workbooks(this);
        }

        public Application Application { get { return this; } }
        public Workbooks Workbooks { get { return _workbooks; } }
        public Workbook ActiveWorkbook { get; internal set; }
        public Windows Windows { get { return _windows; } }
        public Window ActiveWindow { get { return ActiveWorkbook == null ? null : _windows[ActiveWorkbook.Name]; } }
        public bool Visible { get; set; }
    }

    public class Workbooks {
        private readonly ApplicationClass _application;
        private readonly List<Workbook> _books = new List<Workbook>();

        internal Workbooks(ApplicationClass application) { _application = application; }

        public int Count { get { return _books.Count; } }

        /// <summary>Reads the workbook file (see the top of this file) and makes it the active one.</summary>
        public Workbook Open(string Filename) {
            Workbook book = Workbook.Read(_application, Workbook.LocalPath(Filename));
            _books.Add(book);
            _application.ActiveWorkbook = book;
            return book;
        }
    }

    public class Window {
        public bool Visible { get; set; }
        public XlWindowState WindowState { get; set; }
    }

    public class Windows {
        private readonly Dictionary<string, Window> _windows = new Dictionary<string, Window>(StringComparer.OrdinalIgnoreCase);

        public Window this[object Index] {
            get {
                string name = Convert.ToString(Index, CultureInfo.InvariantCulture);
                Window window;
                if (!_windows.TryGetValue(name, out window)) {
                    window = new Window();
                    _windows.Add(name, window);
                }
                return window;
            }
        }
    }

    public class Workbook {
        private readonly Application _application;
        private readonly Sheets _worksheets = new Sheets();

        private Workbook(Application application, string name) {
            _application = application;
            Name = name;
        }

        public string Name { get; private set; }
        public Application Application { get { return _application; } }
        public Application Parent { get { return _application; } }
        public Sheets Worksheets { get { return _worksheets; } }

        /// <summary>Writes the workbook, in the text form it is read in, to Filename.</summary>
        public void SaveAs(object Filename) {
            string path = LocalPath(Convert.ToString(Filename, CultureInfo.InvariantCulture));
            StringBuilder text = new StringBuilder("Stand-in=Microsoft Excel workbook\n");
            foreach (Worksheet sheet in _worksheets) {
                sheet.Write(text);
            }
            File.WriteAllText(path, text.ToString(), new UTF8Encoding(false));
            Name = Path.GetFileName(path);
        }

        internal static string LocalPath(string path) {
            return Path.DirectorySeparatorChar == '\\' ? path : path.Replace('\\', '/');
        }

        internal static Workbook Read(Application application, string path) {
            Workbook book = new Workbook(application, Path.GetFileName(path));
            Worksheet sheet = null;
            foreach (string raw in File.ReadAllLines(path, Encoding.UTF8)) {
                string line = raw.TrimEnd('\r');
                if (line.StartsWith("[Sheet ") && line.EndsWith("]")) {
                    sheet = new Worksheet(line.Substring(7, line.Length - 8));
                    book._worksheets.Add(sheet);
                    continue;
                }
                int equal = line.IndexOf('=');
                if (sheet == null || equal < 0) {
                    continue;
                }
                sheet.ReadLine(line.Substring(0, equal), line.Substring(equal + 1));
            }
            return book;
        }
    }

    public class Sheets : IEnumerable<Worksheet> {
        private readonly List<Worksheet> _sheets = new List<Worksheet>();

        internal void Add(Worksheet sheet) { _sheets.Add(sheet); }

        public int Count { get { return _sheets.Count; } }

        /// <summary>A sheet by position (from 1) or by name.</summary>
        public Worksheet Item(object Index) {
            if (Index is string) {
                return _sheets.Find(s => string.Equals(s.Name, (string)Index, StringComparison.OrdinalIgnoreCase));
            }
            return _sheets[Convert.ToInt32(Index, CultureInfo.InvariantCulture) - 1];
        }


        public IEnumerator<Worksheet> GetEnumerator() { return _sheets.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return _sheets.GetEnumerator(); }
    }
}
