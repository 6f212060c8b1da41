// Stand-in for Microsoft Word reached through its interop assembly (Microsoft.Office.Interop.Word):
// the application, its documents, printing and the mail merge. Word itself is not run and
// nothing is rendered; documents are plain text files:
//   - Documents.Open/OpenOld/Add read the file (or template) as text in its encoding (UTF-8 when it
//     is valid UTF-8, else Windows-1252); a binary file (a real .doc) gives an empty text.
//   - MailMerge.Execute merges the data source (a delimited text file whose first line names the
//     fields; ; tab or , as found in that line; "quoted" values) into a new document "Letters<n>"
//     (wdSendToNewDocument) or prints it (wdSendToPrinter). Its text is "key=value" lines:
//       Stand-in=Microsoft Word mail merge ...   Template=<main document>   DataSource=<file>
//       Letters=<count>, then per record "[Letter <n>]" and one "<field>=<value>" line per field,
//       and Text=<main document text with each «field» replaced> when the main document has text.
//   - SaveAs writes the document's text to the file named, in the encoding of the file it was read
//     from (merged letters: their main document's; a new document: UTF-8).
//   - PrintOutOld writes what would be printed to OutputFileName when PrintToFile is true, else to a
//     new file <document name>.print.<n>.txt (n = 1, 2, ... the first free number) in the folder named
//     by the environment variable WORD_OUTPUT_DIR, else in the folder "output" beside the document.
//     That file holds Stand-in=, Output=Print, Document=, File=, Printer= (set through
//     WordBasic.FilePrintSetup or ActivePrinter), Copies=, then "[Text]" and the document's text as is.
// Paths are written with \ read as / on Unix; values with a backslash as \\ and a line break as \n. Printing ends at once
// (BackgroundPrintingStatus stays 0).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;

namespace Microsoft.Office.Interop.Word {

    public enum WdAlertLevel {
        wdAlertsNone = 0,
        wdAlertsMessageBox = -2,
        wdAlertsAll = -1
    }

    public enum WdSaveOptions {
        wdDoNotSaveChanges = 0,
        wdSaveChanges = -1,
        wdPromptToSaveChanges = -2
    }

    public enum WdPrintOutRange {
        wdPrintAllDocument,
        wdPrintSelection,
        wdPrintCurrentPage,
        wdPrintFromTo,
        wdPrintRangeOfPages
    }

    public enum WdPrintOutItem {
        wdPrintDocumentContent
    }

    public enum WdPrintOutPages {
        wdPrintAllPages,
        wdPrintOddPagesOnly,
        wdPrintEvenPagesOnly
    }

    public enum WdMailMergeMainDocType {
        wdFormLetters
    }

    public enum WdMailMergeDestination {
        wdSendToNewDocument,
        wdSendToPrinter
    }

    /// <summary>Record numbers for MailMergeDataSource.FirstRecord/LastRecord: any number below 1 means "from the first" / "to the last".</summary>
    public enum WdMailMergeDefaultRecord {
        wdDefaultFirstRecord = 1,
        wdDefaultLastRecord = -16
    }

    [ComVisible(true)]
    [ProgId("Word.Application")]
    public class Application {
        private readonly Documents _documents;
        private readonly WordBasic _wordBasic;

        public Application() {
            _documents = new Documents(this);
            _wordBasic = new WordBasic(this);
            ActivePrinter = string.Empty;
            DisplayAlerts = WdAlertLevel.wdAlertsAll;
        }

        public bool Visible { get; set; }
        public WdAlertLevel DisplayAlerts { get; set; }
        public string ActivePrinter { get; set; }
        public Documents Documents { get { return _documents; } }

        /// <summary>The stand-in prints at once, so nothing is ever left spooling.</summary>
        public int BackgroundPrintingStatus { get { return 0; } }

        /// <summary>The late-bound WordBasic object (FilePrintSetup).</summary>
        public object WordBasic { get { return _wordBasic; } }

        public Document ActiveDocument {
            get {
                if (_documents.Active == null) {
                    throw new COMException("This command is not available because no document is open.");
                }
                return _documents.Active;
            }
        }

        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null) {
            foreach (Document document in new List<Document>(_documents.All)) {
                document.Close(SaveChanges);
            }
        }

        internal static bool Given(object value) {
            return value != null && !(value is Missing);
        }

        internal static string LocalPath(string path) {
            return Path.DirectorySeparatorChar == '\\' ? path : path.Replace('\\', '/');
        }

        internal static string Escape(string value) {
            return (value ?? string.Empty).Replace("\\", "\\\\").Replace("\r\n", "\\n").Replace("\n", "\\n").Replace("\r", "\\n");
        }
    }

    /// <summary>Word's WordBasic object, reached late-bound (by reflection).</summary>
    internal class WordBasic {
        private readonly Application _application;

        internal WordBasic(Application application) { _application = application; }

        /// <summary>Sets Word's printer; DoNotSetAsSysDefault has no meaning here.</summary>
        public void FilePrintSetup(object Printer, object DoNotSetAsSysDefault) {
            _application.ActivePrinter = Convert.ToString(Printer, CultureInfo.InvariantCulture);
        }
    }

    public class Documents : IEnumerable {
        private readonly Application _application;
        private readonly List<Document> _documents = new List<Document>();
        private int _newDocuments;

        internal Documents(Application application) { _application = application; }

        internal Document Active { get; set; }
        internal List<Document> All { get { return _documents; } }

        public int Count { get { return _documents.Count; } }

        public IEnumerator GetEnumerator() { return _documents.GetEnumerator(); }

        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null,
                             object PasswordDocument = null, object PasswordTemplate = null, object Revert = null,
                             object WritePasswordDocument = null, object WritePasswordTemplate = null, object Format = null,
                             object Encoding = null, object Visible = null, object OpenAndRepair = null, object DocumentDirection = null,
                             object NoEncodingDialog = null, object XMLTransform = null) {
            string path = Convert.ToString(FileName, CultureInfo.InvariantCulture);
            if (string.IsNullOrEmpty(path) || !File.Exists(Application.LocalPath(path))) {
                throw new COMException("Word could not find the file " + path + ".");
            }
            Encoding encoding;
            string text = Document.ReadText(path, out encoding);
            return Added(new Document(_application, path, text) { TextEncoding = encoding });
        }

        public Document OpenOld(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null,
                                object PasswordDocument = null, object PasswordTemplate = null, object Revert = null,
                                object WritePasswordDocument = null, object WritePasswordTemplate = null, object Format = null) {
            return Open(FileName);
        }

        /// <summary>A new document, holding the template's text when one is given.</summary>
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null) {
            string template = Application.Given(Template) ? Convert.ToString(Template, CultureInfo.InvariantCulture) : string.Empty;
            if (template.Length > 0 && !File.Exists(Application.LocalPath(template))) {
                throw new COMException("Word could not find the template " + template + ".");
            }
            Encoding encoding = new UTF8Encoding(false);
            Document document = New("Document", template.Length > 0 ? Document.ReadText(template, out encoding) : string.Empty);
            document.TemplateName = template;
            document.TextEncoding = encoding;
            return document;
        }

        internal Document New(string baseName, string text) {
            _newDocuments++;
            return Added(new Document(_application, baseName + _newDocuments.ToString(CultureInfo.InvariantCulture), text) { IsNew = true });
        }

        private Document Added(Document document) {
            _documents.Add(document);
            Active = document;
            return document;
        }

        internal void Remove(Document document) {
            _documents.Remove(document);
            if (Active == document) {
                Active = _documents.Count > 0 ? _documents[_documents.Count - 1] : null;
            }
        }
    }
}
