// Stand-in for Crystal Reports' Windows Forms viewer (CrystalDecisions.Windows.Forms.CrystalReportViewer).
// It renders nothing: a report set as ReportSource is shown as the plain text that the engine
// stand-in writes out (stubs/CrystalDecisions.CrystalReports.Engine/ReportDocument.cs), in a
// read-only text box, and that text is also written to a new <report>.view.<n>.txt file (folder:
// CRYSTAL_OUTPUT_DIR, else "output" beside the report file). PrintReport prints straight to a
// <report>.print.<n>.txt file (no print dialog); ExportReport writes <report>.export.<n>.txt.
// The inner controls have the viewer's shape: Controls[0] is a PageView whose Controls[0] is a
// TabControl, one tab holding a PageControl. The report is one page.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms {

    public enum ToolPanelViewType {
        None,
        GroupTree,
        ParameterPanel
    }

    public enum ObjectType {
        TextObject,
        FieldObject,
        OLE2Object,
        SubreportObject,
        PictureObject
    }

    /// <summary>The report object under the mouse in a ClickPage event.</summary>
    public class ObjectInfo {
        public string Name { get; set; }
        public ObjectType ObjectType { get; set; }
        public string Text { get; set; }
        public string Hyperlink { get; set; }
    }

    public class ZoomEventArgs : EventArgs {
        public bool Handled { get; set; }
    }

    public class PageMouseEventArgs : EventArgs {
        public ObjectInfo ObjectInfo { get; set; }
        public bool Handled { get; set; }
    }

    public class DrillEventArgs : EventArgs {
        public bool Handled { get; set; }
    }

    public class DrillSubreportEventArgs : EventArgs {
        public bool Handled { get; set; }
    }

    public class ExceptionEventArgs : EventArgs {
        public ExceptionEventArgs(Exception exception) { Exception = exception; }
        public Exception Exception { get; private set; }
        public bool Handled { get; set; }
    }

    public delegate void ZoomEventHandler(object source, ZoomEventArgs e);
    public delegate void PageMouseEventHandler(object sender, PageMouseEventArgs e);
    public delegate void DrillEventHandler(object source, DrillEventArgs e);
    public delegate void DrillSubreportEventHandler(object source, DrillSubreportEventArgs e);
    public delegate void ExceptionEventHandler(object source, ExceptionEventArgs e);

    /// <summary>The viewer's progress button (the stand-in never shows one).</summary>
    public class ProgressButton : Button {
    }

    /// <summary>
    /// One page of the report, as text. A label, not a scrolling text box: Mono's scrolling waits for
    /// an X event that another UI thread of the process may take, and then hangs.
    /// </summary>
    public class PageControl : Label {
        public PageControl() {
            BackColor = SystemColors.Window;
            Font = new Font(FontFamily.GenericMonospace, 9f);
            ZoomingScale = 1f;
        }

        /// <summary>The page's scale: 1 = 100 %.</summary>
        public float ZoomingScale { get; internal set; }
    }

    public class PageView : Control {
        private readonly TabControl _tabs = new TabControl();
        private readonly PageControl _page = new PageControl();

        public PageView() {
            TabPage tab = new TabPage();
            _page.Dock = DockStyle.Fill;
            tab.Controls.Add(_page);
            _tabs.TabPages.Add(tab);
            _tabs.Dock = DockStyle.Fill;
            Controls.Add(_tabs);
        }

        internal PageControl Page { get { return _page; } }

        internal void ShowText(string title, string text) {
            _tabs.TabPages[0].Text = title;
            _page.Text = text;
        }

        public int GetLastPageNumber() {
            return _page.Text.Length > 0 ? 1 : 0;
        }
    }

    public class CrystalReportViewer : UserControl {
        private readonly PageView _pageView = new PageView();
        private object _reportSource;
        private ReportDocument _document;

        public CrystalReportViewer() {
            _pageView.Dock = DockStyle.Fill;
            Controls.Add(_pageView);
            ActiveViewIndex = -1;
            SelectionFormula = string.Empty;
            ViewTimeSelectionFormula = string.Empty;
        }

        // The stand-in draws no page objects, groups or subreports, so these never fire.
#pragma warning disable 67
        public event ZoomEventHandler ViewZoom;
        public event PageMouseEventHandler ClickPage;
        public event DrillEventHandler Drill;
        public event DrillSubreportEventHandler DrillDownSubreport;
#pragma warning restore 67
        public event ExceptionEventHandler Error;

        public int ActiveViewIndex { get; set; }
        public bool DisplayStatusBar { get; set; }
        public bool DisplayToolbar { get; set; }
        public bool EnableDrillDown { get; set; }
        public bool EnableRefresh { get; set; }
        public bool EnableToolTips { get; set; }
        public bool ReuseParameterValuesOnRefresh { get; set; }
        public string SelectionFormula { get; set; }
        public string ViewTimeSelectionFormula { get; set; }
        public bool ShowCloseButton { get; set; }
        public bool ShowExportButton { get; set; }
        public bool ShowGotoPageButton { get; set; }
        public bool ShowGroupTreeButton { get; set; }
        public bool ShowPageNavigateButtons { get; set; }
        public bool ShowParameterPanelButton { get; set; }
        public bool ShowPrintButton { get; set; }
        public bool ShowRefreshButton { get; set; }
        public bool ShowTextSearchButton { get; set; }
        public bool ShowZoomButton { get; set; }
        public bool ShowLogo { get; set; }
        public ToolPanelViewType ToolPanelView { get; set; }

        /// <summary>A ReportDocument, or the path of a report file to load.</summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object ReportSource {
            get { return _reportSource; }
            set {
                _reportSource = value;
                _document = null;
                if (value is string) {
                    _document = new ReportDocument();
                    _document.Load((string)value);
                }
                else {
                    _document = value as ReportDocument;
                }
                ShowReport();
            }
        }

        /// <summary>1 main view once a report is shown.</summary>
        public int ViewCount { get { return _document != null ? 1 : 0; } }

        public void RefreshReport() {
            ShowReport();
        }

        private void ShowReport() {
            if (_document == null) {
                _pageView.ShowText(string.Empty, string.Empty);
                return;
            }
            try {
                _pageView.ShowText(_document.Name, _document.ShowInViewer());
            }
            catch (Exception exception) {
                ExceptionEventArgs e = new ExceptionEventArgs(exception);
                if (Error != null) {
                    Error(this, e);
                }
                if (!e.Handled) {
                    throw;
                }
            }
        }

        public void ShowProgressAnimation(bool show) {
        }

        public int GetCurrentPageNumber() {
            return _pageView.GetLastPageNumber();
        }

        public void ShowFirstPage() { }
        public void ShowPreviousPage() { }
        public void ShowNextPage() { }
        public void ShowLastPage() { }

        /// <summary>1 = page width, 2 = whole page (both shown at 100 %), else a percentage.</summary>
        public void Zoom(int zoomLevel) {
            _pageView.Page.ZoomingScale = zoomLevel == 1 || zoomLevel == 2 ? 1f : zoomLevel / 100f;
        }

        /// <summary>Prints one copy of the whole report, without a print dialog.</summary>
        public void PrintReport() {
            if (_document != null) {
                _document.PrintToPrinter(1, false, 0, 0);
            }
        }

        public void ExportReport() {
            if (_document != null) {
                _document.ExportFromViewer();
            }
        }
    }
}
