// Stand-in for Crystal Reports' CrystalDecisions.Shared assembly: the parameter, logon, export
// and page-setup types that the engine stand-in (stubs/CrystalDecisions.CrystalReports.Engine)
// and its callers share. Plain holders of what the caller sets; nothing is rendered.
using System;
using System.Collections;
using System.Collections.Generic;

namespace CrystalDecisions.Shared {

    public abstract class ParameterValue {
    }

    public class ParameterDiscreteValue : ParameterValue {
        public object Value { get; set; }
    }

    /// <summary>The values a parameter holds (one for a discrete parameter, several for a multi-value one).</summary>
    public class ParameterValues : IEnumerable {
        private readonly List<ParameterValue> _values = new List<ParameterValue>();

        public int Count { get { return _values.Count; } }

        public ParameterValue this[int index] { get { return _values[index]; } }

        public void Add(ParameterValue value) { _values.Add(value); }

        public void AddValue(object value) { _values.Add(new ParameterDiscreteValue { Value = value }); }

        public void Clear() { _values.Clear(); }

        public IEnumerator GetEnumerator() { return _values.GetEnumerator(); }
    }

    public class ParameterField {
        private readonly ParameterValues _currentValues = new ParameterValues();

        public string Name { get; set; }

        public string ParameterFieldName { get { return Name; } set { Name = value; } }

        public ParameterValues CurrentValues { get { return _currentValues; } }

        public bool HasCurrentValue { get { return _currentValues.Count > 0; } }
    }

    /// <summary>
    /// The report's parameters. The stand-in reads no report layout, so a parameter named here
    /// that the report did not hold yet is added (names compare without case, as in Crystal).
    /// </summary>
    public class ParameterFields : IEnumerable {
        private readonly List<ParameterField> _fields = new List<ParameterField>();

        public int Count { get { return _fields.Count; } }

        public ParameterField this[int index] { get { return _fields[index]; } }

        public ParameterField this[string fieldName] {
            get {
                foreach (ParameterField field in _fields) {
                    if (string.Equals(field.Name, fieldName, StringComparison.OrdinalIgnoreCase)) {
                        return field;
                    }
                }
                ParameterField added = new ParameterField { Name = fieldName };
                _fields.Add(added);
                return added;
            }
        }

        public void Add(ParameterField field) { _fields.Add(field); }

        public IEnumerator GetEnumerator() { return _fields.GetEnumerator(); }
    }

    public class ConnectionInfo {
        public ConnectionInfo() {
            ServerName = string.Empty;
            DatabaseName = string.Empty;
            UserID = string.Empty;
            Password = string.Empty;
        }

        /// <summary>For an ODBC connection, the DSN.</summary>
        public string ServerName { get; set; }
        public string DatabaseName { get; set; }
        public string UserID { get; set; }
        public string Password { get; set; }
        public bool IntegratedSecurity { get; set; }
    }

    public class TableLogOnInfo {
        public TableLogOnInfo() {
            TableName = string.Empty;
            ConnectionInfo = new ConnectionInfo();
        }

        public string TableName { get; set; }
        public ConnectionInfo ConnectionInfo { get; set; }
    }

    /// <summary>
    /// This enum holds fewer formats than Crystal's, which also lists HTML and further Excel and
    /// Word kinds. So Text and CharacterSeparatedValues get different numbers here than in Crystal,
    /// and a stored number does not carry over.
    /// </summary>
    public enum ExportFormatType {
        NoFormat,
        CrystalReport,
        RichText,
        WordForWindows,
        Excel,
        PortableDocFormat,
        Text,
        CharacterSeparatedValues
    }

    public enum ExportDestinationType {
        NoDestination,
        DiskFile
    }

    public class DiskFileDestinationOptions {
        public string DiskFileName { get; set; }
    }

    public class ExportOptions {
        public ExportFormatType ExportFormatType { get; set; }
        public ExportDestinationType ExportDestinationType { get; set; }
        /// <summary>A DiskFileDestinationOptions for ExportDestinationType.DiskFile.</summary>
        public object DestinationOptions { get; set; }
        public object FormatOptions { get; set; }
    }

    public enum PaperOrientation {
        DefaultPaperOrientation,
        Portrait,
        Landscape
    }

    /// <summary>
    /// This enum holds only three sizes, and PaperA4 is 2 here. Crystal's PaperSize follows the
    /// Windows paper numbers, where A4 is 9.
    /// </summary>
    public enum PaperSize {
        DefaultPaperSize,
        PaperLetter,
        PaperA4
    }

    /// <summary>Page margins in twips.</summary>
    public struct PageMargins {
        public PageMargins(int leftMargin, int topMargin, int rightMargin, int bottomMargin) {
            this.leftMargin = leftMargin;
            this.topMargin = topMargin;
            this.rightMargin = rightMargin;
            this.bottomMargin = bottomMargin;
        }

        public int leftMargin;
        public int topMargin;
        public int rightMargin;
        public int bottomMargin;
    }

    public enum SortDirection {
        AscendingOrder,
        DescendingOrder
    }
}
