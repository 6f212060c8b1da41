/*
 * Wraps two stacked Crystal Reports viewers in a user control that has its own print, export,
 * zoom, copy and page navigation buttons, plus a breadcrumb trail of link labels for followed
 * hyperlinks and subreports. A new report is bound to whichever viewer is not _visibleViewer;
 * timerUpdateReportDocument then brings that viewer forward, unbinds the other and raises the
 * private ReportDocumentUpdated event, whose one-shot handlers extend or trim the breadcrumb.
 * Clicks on report objects arrive through ClickPage: a right click, detected through a dummy
 * context menu that cancels itself, opens the real menu, and a left click records the object for
 * copying and follows its hyperlink or subreport. HyperLinkClick subscribers resolve hyperlinks
 * and may supply a replacement ReportDocument. ZoomLevel holds the zoom state, with 1 and 2
 * standing for the fit-to-width and fit-to-page modes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.Threading;
using System.Windows.Forms;

using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Windows.Forms;

using TorvoZo.Drawing;
using TorvoZo.Resources;
using TorvoZo.Windows.Forms.Properties;

namespace TorvoZo.Windows.Forms {

    #region ReportViewerControl class

    public partial class ReportViewerControl : UserControl {
        #region constants

        /// <summary>
        /// Upper bound in percent that the ZoomLevel setter clamps to. Outside the fit modes,
        /// UpdateReportActions disables Zoom In once this value is reached.
        /// </summary>
        private const int _cZoomMax = 400;
        /// <summary>
        /// Lower bound in percent. Only 1 and 2 are kept as fit modes, so a requested 3 or 24 is
        /// raised to 25.
        /// </summary>
        private const int _cZoomMin = 25;
        /// <summary>
        /// Step in percentage points for each zoom click, so 100 becomes 105. ActionButtonsLocation
        /// also reuses it as padding, which makes the vertical tool strip 10 pixels taller than its
        /// panel.
        /// </summary>
        private const int _cZoomOffset = 5;

        #endregion // constants

        #region variables

        /// <summary>
        /// Every breadcrumb LinkLabel created by ReportViewerControl_ReportDocumentUpdated1 is kept
        /// here so Dispose can detach LinkClicked and dispose it, including labels already taken
        /// out of flowLayoutPanelTop.
        /// </summary>
        private List<LinkLabel> _linkLabels = new List<LinkLabel>();
        /// <summary>
        /// Arrow separators of the breadcrumb, kept so Dispose can release them.
        /// </summary>
        private List<Label> _labels = new List<Label>();

        /// <summary>
        /// Taken by the ReportDocument setter, UpdateReportDocument and the swap timer, so that the
        /// viewer swap and the fields it touches change as one step. A C# lock can be re-entered by
        /// the thread that already holds it.
        /// </summary>
        private object _locker = new object();

        /// <summary>
        /// 1 means fit to page width and 2 fit to whole page; any other value is a percentage from
        /// 25 to 400. It is only written by the ZoomLevel setter, so the viewer is always rezoomed.
        /// </summary>
        private int _zoomLevel = 1;
        /// <summary>
        /// Last page number read from the newly bound viewer's PageView when a report is assigned,
        /// or 0 when there is no PageView. It feeds the page label, the Next and Last buttons, and
        /// the end page passed to PrintToPrinter.
        /// </summary>
        private int _totalPagesNumber;

        /// <summary>
        /// Which action the print split button's main part repeats: true for direct PrintToPrinter,
        /// false for the viewer's PrintReport. Whichever menu item ran last sets it.
        /// </summary>
        private bool _print;
        /// <summary>
        /// Which action the zoom split button's main part repeats: true for Zoom In, false for Zoom
        /// Out. It also flips by itself when a zoom limit is reached.
        /// </summary>
        private bool _zoomIn;

        /// <summary>
        /// Loaded in LoadImages and shared between split buttons and their menu items; Dispose
        /// releases them.
        /// </summary>
        private Image _imagePrint32;
        private Image _imagePrintSetting32;
        private Image _imageExport32;
        private Image _imageZoomIn32;
        private Image _imageZoomOut32;
        private Image _imageFitWholePage32;
        private Image _imageFitPageWidth32;
        private Image _imageCopy32;
        private Image _imageNavigateFirst32;
        private Image _imageNavigatePrevious32;
        private Image _imageNavigateNext32;
        private Image _imageNavigateLast32;

        /// <summary>
        /// The viewer that is on top and, once the swap timer has run, bound to ReportDocument.
        /// Navigation, PrintReport, ExportReport, zoom and subreport view switching all go to it.
        /// </summary>
        private CrystalReportViewer _visibleViewer;
        /// <summary>
        /// TabControl found inside the newly bound viewer. The PageControl on its selected tab
        /// gives the real zoom scale, and its KeyDown and LostFocus events drive Ctrl+C copying and
        /// clearing the copy target.
        /// </summary>
        private TabControl _reportViewerTabControl;
        /// <summary>
        /// Set when the dummy context menu tries to open. The next qualifying ClickPage consumes it
        /// and shows contextMenuStripReportViewer instead of following the link.
        /// </summary>
        private bool _rightClickOccurred;
        /// <summary>
        /// Passes the click details to RaiseHyperLinkEvent, which takes no parameters, and brings
        /// back the NewReportDocument set by HyperLinkClick subscribers.
        /// </summary>
        private HyperLinkClickEventArgs _hyperLinkClickEventArgs;
        /// <summary>
        /// Becomes true the first time the control is visible. Before that, UpdateReportDocument
        /// binds the report but leaves the swap timer stopped.
        /// </summary>
        private bool _onShown;

        private ReportDocument _reportDocument;

        private ActionButtonsLocationEnum _actionButtonsLocation = ActionButtonsLocationEnum.Right;

        private bool _enableSubReportClick;

        #endregion // variables

        #region constructor

        /// <summary>
        /// The swap starts with crystalReportViewerBis treated as the front viewer, so the first
        /// report assigned is bound to crystalReportViewer.
        /// </summary>
        public ReportViewerControl() {
            this.InitializeComponent();

            // Application.ThreadException is static, so this per-instance handler keeps the
            // control reachable until Dispose detaches it, and every live instance handles each
            // UI-thread exception.
            Application.ThreadException += CrystalReport_UIThreadException;

            this.crystalReportViewer.ShowProgressAnimation(false);
            this.crystalReportViewer.ShowLogo = false;
            this.crystalReportViewerBis.ShowProgressAnimation(false);
            this.crystalReportViewerBis.ShowLogo = false;
            // Sending crystalReportViewer to the back makes the stacking order match
            // _visibleViewer below.
            this.crystalReportViewer.SendToBack();

            this._visibleViewer = this.crystalReportViewerBis;

            // Both split buttons start out repeating plain Print and Zoom In.
            this.toolStripSplitButtonPrint.ToolTipText = this.toolStripMenuItemPrint.Text;
            this._print = true;

            this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomIn.Text;
            this._zoomIn = true;

            CopiesToPrinter = 1;
            ZoomLevel = 1;
            WaitingFormTimeoutInSeconds = 3;

            // Runs the setter's empty-report path: the back viewer gets a null source and the page
            // count becomes 0. Because the control has not been shown yet, the wait cursor is
            // cleared at once.
            this.ReportDocument = null;
        }

        /// <summary>
        /// Swallows NullReferenceExceptions whose source is the Crystal Windows Forms assembly.
        /// Every other UI-thread exception is written to Trace and then shown in the standard
        /// thread exception dialog, which can end the application.
        /// </summary>
        private void CrystalReport_UIThreadException(object sender, ThreadExceptionEventArgs e) {
            if (e != null && e.Exception is NullReferenceException && e.Exception.Source == "CrystalDecisions.Windows.Forms") {
                return;
            }
            if (e != null && e.Exception != null) {
                Trace.WriteLine("\n\n!!! Exception caught !!!\n");
                Trace.WriteLine(e.Exception);

                DialogResult result;
                using (ThreadExceptionDialog dialog = new ThreadExceptionDialog(e.Exception)) {
                    result = dialog.ShowDialog();
                }
                // Abort asks the message loops to close and then ends the process with exit code
                // 0; any other dialog result just returns.
                if (result == DialogResult.Abort) {
                    Application.Exit();
                    Environment.Exit(0);
                }
            }
        }

        #endregion // constructor

        #region properties

        [Browsable(false)]
        public ReportDocument ReportDocument {
            get { return this._reportDocument; }
            // A non-null report is ignored once this control or either viewer is disposed, while
            // null still goes through so the control can be cleared. Before binding, any
            // breadcrumb trail is torn down through ReportViewerControl_ReportDocumentUpdated2
            // starting at its first label, which disposes the reports held by the later labels.
            // The zoom is then reset to fit page width.
            set {
                if (value != null && (this.IsDisposed || this.crystalReportViewer.IsDisposed || this.crystalReportViewerBis.IsDisposed)) {
                    return;
                }

                lock (this._locker) {
                    if (this.flowLayoutPanelTop.Controls.Count > 0) {
                        this.ReportViewerControl_ReportDocumentUpdated2(this._visibleViewer, new ObjectEventArgs(this.flowLayoutPanelTop.Controls[0]));
                    }

                    if (!this.IsDisposed && !this.crystalReportViewer.IsDisposed && !this.crystalReportViewerBis.IsDisposed) {
                        this.toolStripButtonPageWidth.Checked = true;
                        this.toolStripButtonPageWidth_Click(this.toolStripButtonPageWidth, EventArgs.Empty);
                    }
                }

                // UpdateReportDocument runs after this lock is released and takes the same lock
                // itself.
                UpdateReportDocument(value, null);
            }
        }

        [DefaultValue(1)]
        [Browsable(true)]
        public int ZoomLevel {
            get { return this._zoomLevel; }
            // 1 and 2 pass through as the fit modes; anything else is clamped to 25..400, so 3
            // becomes 25 and 500 becomes 400. The setter reapplies the zoom and refreshes the
            // buttons even when the value is unchanged.
            set {
                if (value == 1) {
                    this._zoomLevel = 1;
                }
                else if (value == 2) {
                    this._zoomLevel = 2;
                }
                else {
                    this._zoomLevel = Math.Max(_cZoomMin, Math.Min(_cZoomMax, value));
                }

                RefreshZoomLevel();
            }
        }

        [Browsable(true)]
        [DefaultValue(1)]
        public int CopiesToPrinter { get; set; }

        [Description("The action buttons location.")]
        [Browsable(true)]
        [DefaultValue(ActionButtonsLocationEnum.Right)]
        public ActionButtonsLocationEnum ActionButtonsLocation {
            get { return this._actionButtonsLocation; }
            // None hides the button panel and leaves its docking as it was. Left and Right stack
            // the buttons vertically and set the panel width to the strip's preferred width plus
            // its X offset. Top stacks them horizontally and sets the panel height to the
            // preferred height plus the Y offset.
            set {
                this._actionButtonsLocation = value;

                this.panelToolStripReport.Visible = value != ActionButtonsLocationEnum.None;
                switch (value) {
                    case ActionButtonsLocationEnum.Right: {
                        this.panelToolStripReport.Dock = DockStyle.Right;
                        this.toolStripReportActions.Size = this.panelToolStripReport.Size;
                        this.toolStripReportActions.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
                        this.toolStripReportActions.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;

                        this.panelToolStripReport.Width = this.toolStripReportActions.PreferredSize.Width + this.toolStripReportActions.Location.X;
                        this.toolStripReportActions.Height = this.panelToolStripReport.Height + ReportViewerControl._cZoomOffset * 2;

                        break;
                    }
                    case ActionButtonsLocationEnum.Left: {
                        this.panelToolStripReport.Dock = DockStyle.Left;
                        this.toolStripReportActions.Size = this.panelToolStripReport.Size;
                        this.toolStripReportActions.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
                        this.toolStripReportActions.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;

                        this.panelToolStripReport.Width = this.toolStripReportActions.PreferredSize.Width + this.toolStripReportActions.Location.X;
                        this.toolStripReportActions.Height = this.panelToolStripReport.Height + ReportViewerControl._cZoomOffset * 2;

                        break;
                    }
                    case ActionButtonsLocationEnum.Top: {
                        this.panelToolStripReport.Dock = DockStyle.Top;
                        this.toolStripReportActions.Size = this.panelToolStripReport.Size;
                        this.toolStripReportActions.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow;
                        this.toolStripReportActions.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

                        this.panelToolStripReport.Height = this.toolStripReportActions.PreferredSize.Height + this.toolStripReportActions.Location.Y;
                        this.toolStripReportActions.Height = this.panelToolStripReport.Height + 1;

                        break;
                    }
                }
            }
        }

        [DefaultValue(3)]
        [Browsable(true)]
        public int WaitingFormTimeoutInSeconds { get; set; }

        [DefaultValue(false)]
        [Browsable(true)]
        public bool EnableSubReportClick {
            get {
                return this._enableSubReportClick;
            }
            // Turns the viewers' own drill-down on or off. While it is off,
            // crystalReportViewer_DrillDownSubreport also marks drill-downs handled, and
            // FollowLink ignores subreport clicks.
            set {
                this._enableSubReportClick = value;
                this.crystalReportViewer.EnableDrillDown = this.EnableSubReportClick;
                this.crystalReportViewerBis.EnableDrillDown = this.EnableSubReportClick;
            }
        }

        #endregion // properties

        #region events

        /// <summary>
        /// Raised inside AbortableTask while a hyperlink is followed. A handler may set
        /// NewReportDocument on the args to replace the shown report and add a breadcrumb entry.
        /// </summary>
        public event EventHandler<HyperLinkClickEventArgs> HyperLinkClick;

        protected virtual void OnHyperLinkClick(HyperLinkClickEventArgs e) {
            if (this.HyperLinkClick != null) {
                this.HyperLinkClick(this, e);
            }
        }

        /// <summary>
        /// timerUpdateReportDocument_Tick raises this once per swap, passing the ObjectEventArgs
        /// stored in the timer's Tag. Handlers attach just before UpdateReportDocument and detach
        /// themselves on their first call.
        /// </summary>
        private event EventHandler<ObjectEventArgs> ReportDocumentUpdated;

        /// <summary>
        /// Acts only the first time the control becomes visible. A report assigned earlier was
        /// bound to the back viewer without starting the swap, so the timer is started now to bring
        /// it forward.
        /// </summary>
        protected override void OnVisibleChanged(EventArgs e) {
            base.OnVisibleChanged(e);

            if (this.Visible && this._onShown == false) {
                this._onShown = true;
                if (ReportDocument != null) {
                    this.timerUpdateReportDocument.Start();
                }
            }
        }

        protected override void OnLoad(EventArgs args) {
            base.OnLoad(args);

            // Images and localized texts are loaded only at run time, so the Designer keeps the
            // resource images set in InitializeComponent.
            if (this.DesignMode == false) {
                LoadImages();
                LoadMessages();
            }
        }

        /// <summary>
        /// 32×32 bitmaps replace the Designer images. Split buttons and menu items share the same
        /// Image objects, so the click handlers can swap a split button's image without creating
        /// new bitmaps.
        /// </summary>
        private void LoadImages() {
            this._imagePrint32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.Print", 32, 32);
            this._imagePrintSetting32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.PrintSetting", 32, 32);
            this._imageExport32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.Export", 32, 32);
            this._imageZoomIn32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.ZoomIn", 32, 32);
            this._imageZoomOut32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.ZoomOut", 32, 32);
            this._imageFitWholePage32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.FitWholePage", 32, 32);
            this._imageFitPageWidth32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.FitPageWidth", 32, 32);
            this._imageCopy32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.Copy", 32, 32);
            this._imageNavigateFirst32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.NavigateBeginingLeft", 32, 32);
            this._imageNavigatePrevious32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.NavigateLeft", 32, 32);
            this._imageNavigateNext32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.NavigateRight", 32, 32);
            this._imageNavigateLast32 = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.NavigateEndRight", 32, 32);

            this.toolStripSplitButtonPrint.Image = this._imagePrint32;
            this.toolStripMenuItemPrint.Image = this._imagePrint32;
            this.toolStripMenuItemPrintSettings.Image = this._imagePrintSetting32;
            this.toolStripButtonExport.Image = this._imageExport32;
            this.toolStripSplitButtonZoom.Image = this._imageZoomIn32;
            this.toolStripMenuItemZoomIn.Image = this._imageZoomIn32;
            this.toolStripMenuItemZoomOut.Image = this._imageZoomOut32;
            this.toolStripButtonWholePage.Image = this._imageFitWholePage32;
            this.toolStripButtonPageWidth.Image = this._imageFitPageWidth32;
            this.toolStripButtonCopy.Image = this._imageCopy32;
            this.toolStripButtonFirst.Image = this._imageNavigateFirst32;
            this.toolStripButtonPrevious.Image = this._imageNavigatePrevious32;
            this.toolStripButtonNext.Image = this._imageNavigateNext32;
            this.toolStripButtonLast.Image = this._imageNavigateLast32;
        }

        /// <summary>
        /// Runs after the constructor and overwrites the print split button tooltip that the
        /// constructor copied from the Designer text.
        /// </summary>
        private void LoadMessages() {
            this.toolStripSplitButtonPrint.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonPrint, "ReportViewerControl_ToolStripSplitButtonPrint_ToolTip");
            this.toolStripMenuItemPrint.Text = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonPrint, "ReportViewerControl_ToolStripMenuItemPrint_Text");
            this.toolStripMenuItemPrintSettings.Text = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonPrintWithSettings, "ReportViewerControl_ToolStripMenuItemPrintSettings_Text");
            this.toolStripButtonExport.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonExport, "ReportViewerControl_ToolStripButtonExport_ToolTip");
            this.toolStripMenuItemZoomIn.Text = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonZoomIn, "ReportViewerControl_ToolStripMenuItemZoomIn_Text");
            this.toolStripMenuItemZoomOut.Text = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonZoomOut, "ReportViewerControl_ToolStripMenuItemZoomOut_Text");
            this.toolStripButtonWholePage.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonWholePage, "ReportViewerControl_ToolStripButtonWholePage_ToolTip");
            this.toolStripButtonPageWidth.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonPageWidth, "ReportViewerControl_ToolStripButtonPageWidth_ToolTip");
            this.toolStripButtonCopy.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonCopy, "ReportViewerControl_ToolStripButtonCopy_ToolTip");
            this.copyToolStripMenuItem.Text = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonCopy, "ReportViewerControl_CopyToolStripMenuItem_Text");
            this.followLinkMenuToolStripMenuItem.Text = Localization.GetText(Properties.Resources.ReportViewerControl_MenuItemFollowLink, "ReportViewerControl_FollowLinkMenuToolStripMenuItem_Text");
            this.toolStripButtonFirst.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonFirstPage, "ReportViewerControl_ToolStripButtonFirst_ToolTip");
            this.toolStripButtonPrevious.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonPreviousPage, "ReportViewerControl_ToolStripButtonPrevious_ToolTip");
            this.toolStripButtonNext.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonNextPage, "ReportViewerControl_ToolStripButtonNext_ToolTip");
            this.toolStripButtonLast.ToolTipText = Localization.GetText(Properties.Resources.ReportViewerControl_ButtonLastPage, "ReportViewerControl_ToolStripButtonLast_ToolTip");
        }

        /// <summary>
        /// Every action needs a report, and the print split button also needs at least one
        /// installed printer. Zoom In and Zoom Out stay enabled in the fit modes, because clicking
        /// them there starts from the real scale; otherwise they stop at 400 and 25. Copy needs a
        /// recorded object that has text and is not a subreport.
        /// </summary>
        private void UpdateReportActions() {
            bool isEnabled = this.ReportDocument != null;

            this.toolStripMenuItemPrint.Enabled = isEnabled;
            this.toolStripMenuItemPrintSettings.Enabled = isEnabled;
            this.toolStripSplitButtonPrint.Enabled = isEnabled && PrinterSettings.InstalledPrinters.Count > 0;

            this.toolStripButtonExport.Enabled = isEnabled;

            this.toolStripMenuItemZoomIn.Enabled = isEnabled && (this._zoomLevel < _cZoomMax || this.toolStripButtonWholePage.Checked || this.toolStripButtonPageWidth.Checked);
            this.toolStripMenuItemZoomOut.Enabled = isEnabled && (this._zoomLevel > _cZoomMin || this.toolStripButtonWholePage.Checked || this.toolStripButtonPageWidth.Checked);
            this.toolStripSplitButtonZoom.Enabled = isEnabled;
            this.toolStripButtonPageWidth.Enabled = isEnabled;
            this.toolStripButtonWholePage.Enabled = isEnabled;

            this.toolStripButtonCopy.Enabled = false;
            if (this.copyToolStripMenuItem.Tag is ObjectInfo) {
                ObjectInfo objectInfo = (ObjectInfo)this.copyToolStripMenuItem.Tag;
                this.toolStripButtonCopy.Enabled = isEnabled && objectInfo.ObjectType != ObjectType.SubreportObject && !String.IsNullOrEmpty(objectInfo.Text);
            }
        }

        /// <summary>
        /// Normalizes the viewer's current page: -1 counts as page 1 when there are pages, and a
        /// report with no pages shows 0. With 5 pages and a current page of -1, the label reads
        /// 1/5, First and Previous are disabled, and Next and Last are enabled.
        /// </summary>
        private void UpdateNavigationButtons() {
            int currentPageNumber = this._visibleViewer.GetCurrentPageNumber();
            if (this._totalPagesNumber > 0 && currentPageNumber == -1) {
                currentPageNumber = 1;
            }
            else if (this._totalPagesNumber == 0) {
                currentPageNumber = 0;
            }

            this.toolStripButtonFirst.Enabled = ReportDocument != null && currentPageNumber > 1;
            this.toolStripButtonPrevious.Enabled = this.toolStripButtonFirst.Enabled;
            this.toolStripButtonNext.Enabled = ReportDocument != null && currentPageNumber > 0 && currentPageNumber < this._totalPagesNumber;
            this.toolStripButtonLast.Enabled = this.toolStripButtonNext.Enabled;

            this.toolStripLabelPageNumber.Text = String.Format("{0}/{1}", currentPageNumber, this._totalPagesNumber);
            // Centers the strip: with a panel width of 653 and a strip width of 194, x is 326 - 97
            // = 229.
            this.toolStripNavigation.Location = new Point(this.panelNavigation.Width / 2 - this.toolStripNavigation.Width / 2, this.toolStripNavigation.Location.Y);
            this.panelNavigation.Height = this.toolStripNavigation.Height - 1;

            // The navigation bar appears only when there is more than one page.
            this.panelNavigation.Visible = ReportDocument != null && this._totalPagesNumber > 1;
        }

        /// <summary>
        /// Each page button moves the visible viewer and then re-reads the page number to refresh
        /// the label and the button states.
        /// </summary>
        private void toolStripButtonFirst_Click(object sender, EventArgs e) {
            this._visibleViewer.ShowFirstPage();
            UpdateNavigationButtons();
        }

        private void toolStripButtonPrevious_Click(object sender, EventArgs e) {
            this._visibleViewer.ShowPreviousPage();
            UpdateNavigationButtons();
        }

        private void toolStripButtonNext_Click(object sender, EventArgs e) {
            this._visibleViewer.ShowNextPage();
            UpdateNavigationButtons();
        }

        private void toolStripButtonLast_Click(object sender, EventArgs e) {
            this._visibleViewer.ShowLastPage();
            UpdateNavigationButtons();
        }

        /// <summary>
        /// Repeats whichever print action ran last, as tracked in _print.
        /// </summary>
        private void toolStripSplitButtonPrint_ButtonClick(object sender, EventArgs e) {
            if (this._print) {
                toolStripMenuItemPrint_Click(this, e);
            }
            else {
                toolStripMenuItemPrintSettings_Click(this, e);
            }
        }

        /// <summary>
        /// Choosing plain Print also makes it the split button's default. PrintToPrinter receives
        /// CopiesToPrinter, collation off, and pages 0 through _totalPagesNumber.
        /// </summary>
        private void toolStripMenuItemPrint_Click(object sender, EventArgs e) {
            this.toolStripSplitButtonPrint.Image = this._imagePrint32;
            this.toolStripSplitButtonPrint.ToolTipText = this.toolStripMenuItemPrint.Text;
            this._print = true;

            if (this.ReportDocument != null) {
                this.ReportDocument.PrintToPrinter(this.CopiesToPrinter, false, 0, this._totalPagesNumber);
            }
        }

        /// <summary>
        /// Makes print-with-settings the split button's default and hands printing to the visible
        /// viewer's PrintReport.
        /// </summary>
        private void toolStripMenuItemPrintSettings_Click(object sender, EventArgs e) {
            this.toolStripSplitButtonPrint.Image = this._imagePrintSetting32;
            this.toolStripSplitButtonPrint.ToolTipText = this.toolStripMenuItemPrintSettings.Text;
            this._print = false;

            this._visibleViewer.PrintReport();
        }

        private void toolStripButtonExport_Click(object sender, EventArgs e) {
            this._visibleViewer.ExportReport();
        }

        /// <summary>
        /// Repeats the last zoom direction, as tracked in _zoomIn.
        /// </summary>
        private void toolStripSplitButtonZoom_ButtonClick(object sender, EventArgs e) {
            if (this._zoomIn) {
                toolStripMenuItemZoomIn_Click(this, e);
            }
            else {
                toolStripMenuItemZoomOut_Click(this, e);
            }
        }

        /// <summary>
        /// From a fit mode, the real scale is read from the selected tab's PageControl, so a page
        /// shown at 0.87 gives 87 and then 92 percent. Without a PageControl the step starts from 1
        /// or 2, and the result is clamped up to 25. Below 400 the level rises by 5. At 400 nothing
        /// zooms; the split button switches to Zoom Out instead.
        /// </summary>
        private void toolStripMenuItemZoomIn_Click(object sender, EventArgs e) {
            if (this.ZoomLevel == 1 || this.ZoomLevel == 2) {
                this.toolStripSplitButtonZoom.Image = this._imageZoomIn32;
                this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomIn.Text;
                this._zoomIn = true;

                int zoomLevel = this.ZoomLevel;
                if (this._reportViewerTabControl != null && this._reportViewerTabControl.SelectedTab != null && this._reportViewerTabControl.SelectedTab.Controls.Count > 0 && this._reportViewerTabControl.SelectedTab.Controls[0] is PageControl) {
                    PageControl pageControl = (PageControl)this._reportViewerTabControl.SelectedTab.Controls[0];
                    zoomLevel = (int)(pageControl.ZoomingScale * 100);
                }
                this.ZoomLevel = zoomLevel + _cZoomOffset;
            }
            else if (this.ZoomLevel < _cZoomMax) {
                this.toolStripSplitButtonZoom.Image = this._imageZoomIn32;
                this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomIn.Text;
                this._zoomIn = true;

                this.ZoomLevel += _cZoomOffset;
            }
            else {
                this.toolStripSplitButtonZoom.Image = this._imageZoomOut32;
                this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomOut.Text;
                this._zoomIn = false;
            }
        }

        /// <summary>
        /// From a fit mode, the new level is the real scale minus 5, so 0.87 gives 82, and a result
        /// under 25 is clamped up to 25. Above 25 the level falls by 5. At 25 nothing changes, and
        /// the split button flips to Zoom In.
        /// </summary>
        private void toolStripMenuItemZoomOut_Click(object sender, EventArgs e) {
            if (this.ZoomLevel == 1 || this.ZoomLevel == 2) {
                this.toolStripSplitButtonZoom.Image = this._imageZoomOut32;
                this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomOut.Text;
                this._zoomIn = false;

                int zoomLevel = this.ZoomLevel;
                if (this._reportViewerTabControl != null && this._reportViewerTabControl.SelectedTab != null && this._reportViewerTabControl.SelectedTab.Controls.Count > 0 && this._reportViewerTabControl.SelectedTab.Controls[0] is PageControl) {
                    PageControl pageControl = (PageControl)this._reportViewerTabControl.SelectedTab.Controls[0];
                    zoomLevel = (int)(pageControl.ZoomingScale * 100);
                }
                this.ZoomLevel = zoomLevel - _cZoomOffset;
            }
            else if (this.ZoomLevel > _cZoomMin) {
                this.toolStripSplitButtonZoom.Image = this._imageZoomOut32;
                this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomOut.Text;
                this._zoomIn = false;

                this.ZoomLevel -= _cZoomOffset;
            }
            else {
                this.toolStripSplitButtonZoom.Image = this._imageZoomIn32;
                this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomIn.Text;
                this._zoomIn = true;
            }
        }

        /// <summary>
        /// Needs a report. It resets the split button to Zoom In and selects fit mode 1; the
        /// ReportDocument setter calls it directly after checking the button.
        /// </summary>
        private void toolStripButtonPageWidth_Click(object sender, EventArgs e) {
            if (this.ReportDocument == null) {
                return;
            }

            this.toolStripSplitButtonZoom.Image = this._imageZoomIn32;
            this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomIn.Text;
            this._zoomIn = true;

            this.ZoomLevel = 1;
        }

        /// <summary>
        /// Needs a report. It resets the split button to Zoom In and selects fit mode 2.
        /// </summary>
        private void toolStripButtonWholePage_Click(object sender, EventArgs e) {
            if (this.ReportDocument == null) {
                return;
            }

            this.toolStripSplitButtonZoom.Image = this._imageZoomIn32;
            this.toolStripSplitButtonZoom.ToolTipText = this.toolStripMenuItemZoomIn.Text;
            this._zoomIn = true;

            this.ZoomLevel = 2;
        }

        /// <summary>
        /// Disposing the bound report from outside clears the control as if null had been bound.
        /// The breadcrumb trail is left as it is.
        /// </summary>
        private void ReportDocument_Disposed(object sender, EventArgs e) {
            UpdateReportDocument(null, null);
        }

        /// <summary>
        /// Binds reportDocument to the viewer that is not visible and prepares the swap. Hooks on
        /// the old report, the TabControl and the progress buttons are removed first, then added
        /// again for the new report and for the newly bound viewer's children. e travels in the
        /// timer's Tag to the ReportDocumentUpdated handlers. Before the control is first shown the
        /// timer stays stopped and the cursor is cleared here.
        /// </summary>
        private void UpdateReportDocument(ReportDocument reportDocument, ObjectEventArgs e) {
            lock (this._locker) {
                this.UseWaitCursor = true;
                this.Cursor = Cursors.WaitCursor;

                // Detaching before the switch keeps a later Dispose of the old report, such as
                // breadcrumb trimming, from reaching ReportDocument_Disposed and clearing the new
                // report.
                if (ReportDocument != null) {
                    ReportDocument.Disposed -= ReportDocument_Disposed;
                }
                if (this._reportViewerTabControl != null) {
                    this._reportViewerTabControl.KeyDown -= TabControl_KeyDown;
                    this._reportViewerTabControl.LostFocus -= TabControl_LostFocus;
                }
                this._reportViewerTabControl = null;
                this.copyToolStripMenuItem.Tag = null;
                this.followLinkMenuToolStripMenuItem.Tag = null;
                foreach (Control control in this._visibleViewer.Controls) {
                    if (control is ProgressButton) {
                        control.Paint -= CrystalProgressButton_Paint;
                    }
                }

                this._reportDocument = reportDocument;
                CrystalReportViewer invisibleViewer = this.crystalReportViewer;
                if (this._visibleViewer == crystalReportViewer) {
                    invisibleViewer = this.crystalReportViewerBis;
                }
                invisibleViewer.ReportSource = ReportDocument;

                if (ReportDocument != null) {
                    ReportDocument.Disposed += ReportDocument_Disposed;
                }
                // The TabControl is looked for as the first child of the viewer's first child; in
                // any other layout, scale reading and Ctrl+C copying are unavailable.
                if (invisibleViewer.Controls.Count > 0 && invisibleViewer.Controls[0].Controls.Count > 0 && invisibleViewer.Controls[0].Controls[0] is TabControl) {
                    this._reportViewerTabControl = (TabControl)invisibleViewer.Controls[0].Controls[0];
                    this._reportViewerTabControl.KeyDown += TabControl_KeyDown;
                    this._reportViewerTabControl.LostFocus += TabControl_LostFocus;
                }
                foreach (Control control in invisibleViewer.Controls) {
                    if (control is ProgressButton) {
                        control.Paint += CrystalProgressButton_Paint;
                    }
                }

                this._totalPagesNumber = 0;
                if (invisibleViewer.Controls.Count > 0 && invisibleViewer.Controls[0] is PageView) {
                    this._totalPagesNumber = ((PageView)invisibleViewer.Controls[0]).GetLastPageNumber();
                }

                // Tag may be null; the tick wraps it in a new ObjectEventArgs.
                this.timerUpdateReportDocument.Tag = e;
                if (this._onShown) {
                    this.timerUpdateReportDocument.Start();
                }
                else {
                    this.UseWaitCursor = false;
                    this.Cursor = Cursors.Default;
                    if (this._reportViewerTabControl != null && this._reportViewerTabControl.SelectedTab != null && this._reportViewerTabControl.SelectedTab.Controls.Count > 0 && this._reportViewerTabControl.SelectedTab.Controls[0] is PageControl) {
                        ((PageControl)this._reportViewerTabControl.SelectedTab.Controls[0]).UseWaitCursor = false;
                    }
                }
            }
        }

        /// <summary>
        /// Crystal progress buttons are hidden each time they paint.
        /// </summary>
        private void CrystalProgressButton_Paint(object sender, PaintEventArgs e) {
            ((Control)sender).Visible = false;
        }

        /// <summary>
        /// Fires once, 500 ms after an assignment. The viewer bound to ReportDocument becomes
        /// _visibleViewer; this is crystalReportViewer unless crystalReportViewerBis holds the
        /// report. The zoom is reapplied to the new front viewer before ReportDocumentUpdated
        /// handlers adjust the breadcrumb and the navigation bar is refreshed.
        /// </summary>
        private void timerUpdateReportDocument_Tick(object sender, EventArgs e) {
            // Stopping first makes each Start produce a single tick.
            this.timerUpdateReportDocument.Stop();

            lock (_locker) {
                CrystalReportViewer visibleViewer = this.crystalReportViewer;
                CrystalReportViewer invisibleViewer = this.crystalReportViewerBis;
                if (this.crystalReportViewerBis.ReportSource == this.ReportDocument) {
                    visibleViewer = this.crystalReportViewerBis;
                    invisibleViewer = this.crystalReportViewer;
                }

                this._visibleViewer = visibleViewer;
                RefreshZoomLevel();
                // Sending the other viewer back leaves the newly bound one on top, and clearing
                // its source releases the previous report from it.
                invisibleViewer.SendToBack();
                invisibleViewer.ReportSource = null;

                if (this.ReportDocumentUpdated != null) {
                    this.ReportDocumentUpdated(this, this.timerUpdateReportDocument.Tag is ObjectEventArgs ? (ObjectEventArgs)this.timerUpdateReportDocument.Tag : new ObjectEventArgs(this.timerUpdateReportDocument.Tag));
                }

                UpdateNavigationButtons();

                this.UseWaitCursor = false;
                this.Cursor = Cursors.Default;
                if (this._reportViewerTabControl != null && this._reportViewerTabControl.SelectedTab != null && this._reportViewerTabControl.SelectedTab.Controls.Count > 0 && this._reportViewerTabControl.SelectedTab.Controls[0] is PageControl) {
                    ((PageControl)this._reportViewerTabControl.SelectedTab.Controls[0]).UseWaitCursor = false;
                }
            }
        }

        /// <summary>
        /// Runs once, 10 ms after an allowed subreport drill-down, to reapply the zoom to the
        /// visible viewer.
        /// </summary>
        private void timerSubReportDrillDown_Tick(object sender, EventArgs e) {
            this.timerSubReportDrillDown.Stop();

            RefreshZoomLevel();
        }

        /// <summary>
        /// Checks the fit buttons to match ZoomLevel, applies the level to the visible viewer, and
        /// updates the buttons both before and after zooming.
        /// </summary>
        private void RefreshZoomLevel() {
            this.toolStripButtonPageWidth.Checked = ZoomLevel == 1;
            this.toolStripButtonWholePage.Checked = ZoomLevel == 2;

            UpdateReportActions();
            if (this._visibleViewer != null) {
                this._visibleViewer.Zoom(ZoomLevel);
                UpdateReportActions();
            }
        }

        /// <summary>
        /// Blocks the viewer's own subreport drill-down unless EnableSubReportClick is set. When it
        /// is allowed, the 10 ms timer reapplies the zoom afterwards.
        /// </summary>
        private void crystalReportViewer_DrillDownSubreport(object source, DrillSubreportEventArgs e) {
            e.Handled = !this.EnableSubReportClick;

            if (this.EnableSubReportClick) {
                this.timerSubReportDrillDown.Start();
            }
        }

        /// <summary>
        /// Every other drill-down is swallowed.
        /// </summary>
        private void crystalReportViewer_Drill(object source, DrillEventArgs e) {
            e.Handled = true;
        }

        /// <summary>
        /// Only text, field, OLE, subreport and picture objects with a hyperlink or text count; any
        /// other click clears the copy target. After a right click, the object is stored for both
        /// menu items and the real context menu opens at the mouse. A left click stores the object
        /// for copying and follows it, leaving subreport clicks unhandled so the viewer's
        /// drill-down can still run.
        /// </summary>
        private void crystalReportViewer_ClickPage(object sender, PageMouseEventArgs e) {
            if (e == null || e.ObjectInfo == null || ((e.ObjectInfo.ObjectType != ObjectType.TextObject && e.ObjectInfo.ObjectType != ObjectType.FieldObject && e.ObjectInfo.ObjectType != ObjectType.OLE2Object && e.ObjectInfo.ObjectType != ObjectType.SubreportObject && e.ObjectInfo.ObjectType != ObjectType.PictureObject) || (String.IsNullOrEmpty(e.ObjectInfo.Hyperlink) && String.IsNullOrEmpty(e.ObjectInfo.Text)))) {
                ResetCopyButton();
                return;
            }

            if (this._rightClickOccurred) {
                // Consumed here, so the next left click follows links again.
                this._rightClickOccurred = false;

                this.copyToolStripMenuItem.Tag = e.ObjectInfo;
                this.followLinkMenuToolStripMenuItem.Tag = e.ObjectInfo;
                this.contextMenuStripReportViewer.Show(Control.MousePosition);

                e.Handled = true;
            }
            else {
                this.copyToolStripMenuItem.Tag = e.ObjectInfo;

                UpdateReportActions();
                FollowLink(e.ObjectInfo);

                e.Handled = e.ObjectInfo.ObjectType != ObjectType.SubreportObject;
            }
        }

        /// <summary>
        /// Subreport objects only extend the breadcrumb, and only when EnableSubReportClick is set.
        /// For a hyperlink, HyperLinkClick runs under AbortableTask, with the waiting form owned by
        /// the parent form. If DoAbortableWork returns true, or no handler set NewReportDocument,
        /// only the wait cursor is cleared. Otherwise ReportViewerControl_ReportDocumentUpdated1 is
        /// attached and the new report is bound, with the click args passed along for the
        /// breadcrumb.
        /// </summary>
        private void FollowLink(ObjectInfo objectInfo) {
            if (objectInfo.ObjectType == ObjectType.SubreportObject) {
                if (EnableSubReportClick) {
                    ReportViewerControl_ReportDocumentUpdated1(this, new ObjectEventArgs(objectInfo));
                }
                return;
            }
            if (String.IsNullOrEmpty(objectInfo.Hyperlink)) {
                return;
            }

            this.UseWaitCursor = true;
            this.Cursor = Cursors.WaitCursor;

            // New args are built for each click; ReportDocument records the report being left, so
            // it can head the trail.
            this._hyperLinkClickEventArgs = new HyperLinkClickEventArgs();
            this._hyperLinkClickEventArgs.ReportDocument = ReportDocument;
            this._hyperLinkClickEventArgs.ObjectName = objectInfo.Name;
            this._hyperLinkClickEventArgs.ObjectType = objectInfo.ObjectType;
            this._hyperLinkClickEventArgs.ObjectValue = objectInfo.Text;
            this._hyperLinkClickEventArgs.HyperLinkValue = objectInfo.Hyperlink;

            AbortableTask task = new AbortableTask();
            task.WaitingFormOwner = this.ParentForm;
            task.WaitingFormMessage = Localization.GetText(Properties.Resources.ReportViewerControl_AbortableTaskMessage, "ReportViewerControl_AbortableTask_Message");
            if (task.DoAbortableWork(RaiseHyperLinkEvent, this.WaitingFormTimeoutInSeconds) || this._hyperLinkClickEventArgs.NewReportDocument == null) {
                this.UseWaitCursor = false;
                this.Cursor = Cursors.Default;
                if (this._reportViewerTabControl != null && this._reportViewerTabControl.SelectedTab != null && this._reportViewerTabControl.SelectedTab.Controls.Count > 0 && this._reportViewerTabControl.SelectedTab.Controls[0] is PageControl) {
                    ((PageControl)this._reportViewerTabControl.SelectedTab.Controls[0]).UseWaitCursor = false;
                }
            }
            else {
                ReportDocumentUpdated += this.ReportViewerControl_ReportDocumentUpdated1;
                UpdateReportDocument(this._hyperLinkClickEventArgs.NewReportDocument, new ObjectEventArgs(this._hyperLinkClickEventArgs));
            }
        }

        private void RaiseHyperLinkEvent() {
            OnHyperLinkClick(this._hyperLinkClickEventArgs);
        }

        /// <summary>
        /// Appends to the breadcrumb. On an empty trail it first adds a clickable label for the
        /// report being left, titled by ReportTitle or else FileName and tagged with that report.
        /// If the last label stands for a subreport view (an int Tag), that label and the arrow
        /// before it are removed, so consecutive subreports replace each other. Otherwise the last
        /// label is enabled as a way back. An arrow and a disabled label for the current position
        /// follow.
        /// </summary>
        private void ReportViewerControl_ReportDocumentUpdated1(object sender, ObjectEventArgs e) {
            ReportDocumentUpdated -= this.ReportViewerControl_ReportDocumentUpdated1;

            // The handler detaches before e is checked, so it stays one-shot even for an unusable
            // argument.
            if (e == null || !(e.Object is HyperLinkClickEventArgs || e.Object is ObjectInfo)) {
                return;
            }

            HyperLinkClickEventArgs hyperLinkClickEventArgs = e.Object is HyperLinkClickEventArgs ? (HyperLinkClickEventArgs)e.Object : null;
            ObjectInfo drillDownObjectInfo = e.Object is ObjectInfo ? (ObjectInfo)e.Object : null;

            LinkLabel linkLabel;
            if (this.flowLayoutPanelTop.Controls.Count == 0) {
                linkLabel = new LinkLabel() {
                    AutoSize = true,
                    LinkColor = SystemColors.ControlText,
                    VisitedLinkColor = SystemColors.ControlText,
                    ActiveLinkColor = Colors.DarkGrey,
                    TextAlign = ContentAlignment.MiddleLeft
                };
                if (hyperLinkClickEventArgs != null) {
                    linkLabel.Text = !String.IsNullOrEmpty(hyperLinkClickEventArgs.ReportDocument.SummaryInfo.ReportTitle) ? hyperLinkClickEventArgs.ReportDocument.SummaryInfo.ReportTitle : hyperLinkClickEventArgs.ReportDocument.FileName;
                    linkLabel.Tag = hyperLinkClickEventArgs.ReportDocument;
                }
                else if (drillDownObjectInfo != null) {
                    // For a subreport, the first label is the current main report, because
                    // drilling down does not change ReportDocument.
                    linkLabel.Text = !String.IsNullOrEmpty(ReportDocument.SummaryInfo.ReportTitle) ? ReportDocument.SummaryInfo.ReportTitle : ReportDocument.FileName;
                    linkLabel.Tag = ReportDocument;
                }
                linkLabel.LinkClicked += LinkLabel_LinkClicked;
                this._linkLabels.Add(linkLabel);
                this.flowLayoutPanelTop.Controls.Add(linkLabel);
            }
            else if (this.flowLayoutPanelTop.Controls[this.flowLayoutPanelTop.Controls.Count - 1].Tag is int) {
                this.flowLayoutPanelTop.Controls.RemoveAt(this.flowLayoutPanelTop.Controls.Count - 1);
                this.flowLayoutPanelTop.Controls.RemoveAt(this.flowLayoutPanelTop.Controls.Count - 1);
            }
            else {
                this.flowLayoutPanelTop.Controls[this.flowLayoutPanelTop.Controls.Count - 1].Enabled = true;
            }

            Label arrowLabel = new Label() {
                AutoSize = true,
                Text = "->",
                TextAlign = ContentAlignment.MiddleLeft,
                Enabled = false
            };
            this._labels.Add(arrowLabel);
            this.flowLayoutPanelTop.Controls.Add(arrowLabel);

            linkLabel = new LinkLabel() {
                AutoSize = true,
                LinkColor = SystemColors.ControlText,
                VisitedLinkColor = SystemColors.ControlText,
                ActiveLinkColor = Colors.DarkGrey,
                TextAlign = ContentAlignment.MiddleLeft,
                Enabled = false
            };
            if (hyperLinkClickEventArgs != null) {
                // For a hyperlink, the current label holds the newly bound ReportDocument, so
                // returning to it later can bind it again.
                linkLabel.Text = !String.IsNullOrEmpty(ReportDocument.SummaryInfo.ReportTitle) ? ReportDocument.SummaryInfo.ReportTitle : ReportDocument.FileName;
                linkLabel.Tag = ReportDocument;
            }
            else if (drillDownObjectInfo != null) {
                linkLabel.Text = drillDownObjectInfo.Text;
                // Holds the index that ActiveViewIndex is set to when this label is clicked, one
                // more than the viewer's current ViewCount.
                linkLabel.Tag = this._visibleViewer.ViewCount + 1;
            }
            linkLabel.LinkClicked += this.LinkLabel_LinkClicked;
            this._linkLabels.Add(linkLabel);
            this.flowLayoutPanelTop.Controls.Add(linkLabel);
        }

        /// <summary>
        /// Reacts to left clicks only. A label tagged with a view index switches the visible
        /// viewer's active view and trims the trail at once. A label tagged with a report binds
        /// that report again and trims after the swap through
        /// ReportViewerControl_ReportDocumentUpdated2. The current label is disabled, so it raises
        /// nothing.
        /// </summary>
        private void LinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e) {
            if (e.Button != MouseButtons.Left || !(sender is LinkLabel)) {
                return;
            }

            LinkLabel linkLabel = (LinkLabel)sender;
            if (linkLabel.Tag == null) {
                return;
            }
            if (linkLabel.Tag is int) {
                this._visibleViewer.ActiveViewIndex = (int)linkLabel.Tag;
                ReportViewerControl_ReportDocumentUpdated2(this, new ObjectEventArgs(linkLabel));
            }
            else {
                ReportDocument reportDocument = (ReportDocument)linkLabel.Tag;
                ReportDocumentUpdated += this.ReportViewerControl_ReportDocumentUpdated2;
                UpdateReportDocument(reportDocument, new ObjectEventArgs(sender));
            }
        }

        /// <summary>
        /// Trims the breadcrumb back to linkLabel. Reports tagged on later labels are detached from
        /// data, closed and disposed, and errors from SetDataSource are ignored. When linkLabel is
        /// the first control, the whole trail goes and the panel is hidden. Example: with Root
        /// -&gt; A -&gt; B and a click on A, B's report is disposed, the arrow and B are removed,
        /// and A stays, disabled, as the current position.
        /// </summary>
        private void ReportViewerControl_ReportDocumentUpdated2(object sender, ObjectEventArgs e) {
            ReportDocumentUpdated -= ReportViewerControl_ReportDocumentUpdated2;

            if (e == null || !(e.Object is LinkLabel)) {
                return;
            }

            LinkLabel linkLabel = (LinkLabel)e.Object;
            this.flowLayoutPanelTop.ScrollControlIntoView(linkLabel);

            int startIndex = this.flowLayoutPanelTop.Controls.IndexOf(linkLabel);
            List<Control> controls = new List<Control>(this.flowLayoutPanelTop.Controls.Count - startIndex);
            for (int i = startIndex; i < this.flowLayoutPanelTop.Controls.Count; i++) {
                controls.Add(this.flowLayoutPanelTop.Controls[i]);
            }

            if (startIndex == 0) {
                this.flowLayoutPanelTop.Visible = false;
            }

            // Layout is suspended, so removing several controls ends in a single
            // flowLayoutPanelTop_Layout pass at ResumeLayout.
            this.flowLayoutPanelTop.SuspendLayout();
            ReportDocument reportDocument;
            foreach (Control control in controls) {
                if (control != linkLabel && control.Tag is ReportDocument) {
                    reportDocument = (ReportDocument)control.Tag;
                    try {
                        reportDocument.SetDataSource((DataTable)null);
                    }
                    catch {
                        // do nothing
                    }
                    reportDocument.Close();
                    reportDocument.Dispose();
                    control.Tag = null;
                }
                if (startIndex == 0 || (startIndex > 0 && control != linkLabel)) {
                    this.flowLayoutPanelTop.Controls.Remove(control);
                    if (control is LinkLabel) {
                        ((LinkLabel)control).LinkClicked -= this.LinkLabel_LinkClicked;
                    }
                    control.Tag = null;
                    control.Dispose();
                }
                else {
                    control.Enabled = false;
                }
            }
            this.flowLayoutPanelTop.ResumeLayout();
        }

        /// <summary>
        /// Ctrl+C inside the report area copies the recorded object's text, as the Copy button
        /// does.
        /// </summary>
        private void TabControl_KeyDown(object sender, KeyEventArgs e) {
            if (e.Control && e.KeyCode == Keys.C) {
                toolStripButtonCopy_Click(this.toolStripButtonCopy, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Leaving the report area clears the copy target and disables Copy.
        /// </summary>
        private void TabControl_LostFocus(object sender, EventArgs e) {
            ResetCopyButton();
        }

        private void ResetCopyButton() {
            this.copyToolStripMenuItem.Tag = null;

            UpdateReportActions();
        }

        /// <summary>
        /// Keeps the trail one row high: the first control's height plus the vertical margin plus
        /// 1, plus the system horizontal scroll bar height while that bar shows. A 16-pixel label
        /// with no scroll bar gives a client height of 17. An empty trail gives 0, which hides the
        /// panel.
        /// </summary>
        private void flowLayoutPanelTop_Layout(object sender, LayoutEventArgs e) {
            this.SuspendLayout();

            int height = 0;
            if (this.flowLayoutPanelTop.Controls.Count > 0) {
                height = this.flowLayoutPanelTop.Controls[0].Height + this.flowLayoutPanelTop.Margin.Vertical + 1;
            }
            if (this.flowLayoutPanelTop.HorizontalScroll.Visible) {
                height += SystemInformation.HorizontalScrollBarHeight;
            }

            if (this.flowLayoutPanelTop.ClientSize.Height != height) {
                this.flowLayoutPanelTop.ClientSize = new Size(this.flowLayoutPanelTop.ClientSize.Width, height);
            }

            this.flowLayoutPanelTop.Visible = height > 0;
            this.ResumeLayout();
        }

        /// <summary>
        /// Newly added entries are scrolled into view, so the current position stays visible on a
        /// long trail.
        /// </summary>
        private void flowLayoutPanelTop_ControlAdded(object sender, ControlEventArgs e) {
            this.flowLayoutPanelTop.ScrollControlIntoView(e.Control);
        }

        /// <summary>
        /// Set as the ContextMenuStrip of both viewers only to detect right clicks; it always
        /// cancels itself and never shows.
        /// </summary>
        private void contextMenuStripDummy_Opening(object sender, CancelEventArgs e) {
            this._rightClickOccurred = true;
            e.Cancel = true;
        }

        /// <summary>
        /// Follow Link shows only for an object with a hyperlink, and Copy only for non-subreport
        /// objects with text. When neither applies, the menu is cancelled.
        /// </summary>
        private void contextMenuStripReportViewer_Opening(object sender, CancelEventArgs e) {
            ObjectInfo objectInfo = null;
            if (this.followLinkMenuToolStripMenuItem.Tag is ObjectInfo) {
                objectInfo = (ObjectInfo)this.followLinkMenuToolStripMenuItem.Tag;
            }

            bool visible = objectInfo != null && !String.IsNullOrEmpty(objectInfo.Hyperlink);
            this.followLinkMenuToolStripMenuItem.Visible = visible;

            bool copyVisible = objectInfo != null && objectInfo.ObjectType != ObjectType.SubreportObject && !String.IsNullOrEmpty(objectInfo.Text);
            this.copyToolStripMenuItem.Visible = copyVisible;

            e.Cancel = !visible && !copyVisible;
        }

        /// <summary>
        /// Follows the object stored by the right click, but only if it has a hyperlink.
        /// </summary>
        private void followLinkMenuToolStripMenuItem_Click(object sender, EventArgs e) {
            if (!(this.followLinkMenuToolStripMenuItem.Tag is ObjectInfo)) {
                return;
            }

            ObjectInfo objectInfo = (ObjectInfo)this.followLinkMenuToolStripMenuItem.Tag;
            if (String.IsNullOrEmpty(objectInfo.Hyperlink)) {
                return;
            }

            FollowLink(objectInfo);
        }

        /// <summary>
        /// Copies the recorded object's text. The wait cursor is held for 100 ms around the
        /// clipboard write, then the previous cursor is restored.
        /// </summary>
        private void copyToolStripMenuItem_Click(object sender, EventArgs e) {
            if (!(this.copyToolStripMenuItem.Tag is ObjectInfo)) {
                return;
            }

            ObjectInfo objectInfo = (ObjectInfo)this.copyToolStripMenuItem.Tag;
            if (String.IsNullOrEmpty(objectInfo.Text)) {
                return;
            }

            Cursor cursor = this.Cursor;
            this.Cursor = Cursors.WaitCursor;
            Clipboard.SetText(objectInfo.Text);
            Thread.Sleep(100);
            this.Cursor = cursor;
        }

        /// <summary>
        /// Shares the menu item's path, so both copy the same recorded object.
        /// </summary>
        private void toolStripButtonCopy_Click(object sender, EventArgs e) {
            copyToolStripMenuItem_Click(this.copyToolStripMenuItem, EventArgs.Empty);
        }

        /// <summary>
        /// Zoom changes made in the viewer itself are left for the viewer to apply.
        /// </summary>
        private void crystalReportViewer_ViewZoom(object source, ZoomEventArgs e) {
            e.Handled = false;
        }

        /// <summary>
        /// Every viewer error is marked handled.
        /// </summary>
        private void crystalReportViewer_Error(object source, ExceptionEventArgs e) {
            e.Handled = true;
        }

        /// <summary>
        /// Carries the payload of ReportDocumentUpdated: a HyperLinkClickEventArgs, an ObjectInfo
        /// or a LinkLabel, depending on which handler is waiting.
        /// </summary>
        private class ObjectEventArgs : EventArgs {
            public object Object { get; private set; }

            public ObjectEventArgs(object o) {
                this.Object = o;
            }
        }

        /// <summary>
        /// None hides the button panel; Left and Right give a vertical strip, and Top gives a
        /// horizontal one.
        /// </summary>
        public enum ActionButtonsLocationEnum : int {
            None,
            Left,
            Right,
            Top
        }

        #endregion // events

        #region protected and public methods

        /// <summary>
        /// Returns at once if the control is already disposed. Otherwise it detaches the static
        /// ThreadException handler and the control's other event hooks, and disposes all breadcrumb
        /// labels. It then unbinds and recursively disposes both viewers and the control's own
        /// children through CrystalReportControlsHelper, and releases the shared images and the
        /// components container. The bound ReportDocument is unhooked but not disposed here.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (this.IsDisposed) {
                return;
            }

            if (disposing) {
                // Without this the static event would keep the disposed control reachable and
                // would still route exceptions to it.
                Application.ThreadException -= CrystalReport_UIThreadException;

                if (ReportDocument != null) {
                    ReportDocument.Disposed -= ReportDocument_Disposed;
                }
                if (this._reportViewerTabControl != null) {
                    this._reportViewerTabControl.KeyDown -= TabControl_KeyDown;
                    this._reportViewerTabControl.LostFocus -= TabControl_LostFocus;
                }
                this._reportViewerTabControl = null;
                this.copyToolStripMenuItem.Tag = null;
                this.followLinkMenuToolStripMenuItem.Tag = null;
                foreach (Control control in this._visibleViewer.Controls) {
                    if (control is ProgressButton) {
                        control.Paint -= CrystalProgressButton_Paint;
                    }
                }

                ReportDocumentUpdated -= ReportViewerControl_ReportDocumentUpdated1;
                ReportDocumentUpdated -= ReportViewerControl_ReportDocumentUpdated2;

                if (this._linkLabels.Count > 0) {
                    foreach (LinkLabel linkLabel in this._linkLabels) {
                        linkLabel.LinkClicked -= LinkLabel_LinkClicked;
                        linkLabel.Dispose();
                    }
                    this._linkLabels.Clear();
                }
                if (this._labels.Count > 0) {
                    foreach (Label label in this._labels) {
                        label.Dispose();
                    }
                    this._labels.Clear();
                }

                if (!this.crystalReportViewer.IsDisposed) {
                    this.crystalReportViewer.ReportSource = null;
                    CrystalReportControlsHelper.DisposeControlsRecursively(this.crystalReportViewer, true);
                }
                if (!this.crystalReportViewerBis.IsDisposed) {
                    this.crystalReportViewerBis.ReportSource = null;
                    CrystalReportControlsHelper.DisposeControlsRecursively(this.crystalReportViewerBis, true);
                }
                CrystalReportControlsHelper.DisposeControlsRecursively(this, false);

                if (this._imagePrint32 != null) {
                    this._imagePrint32.Dispose();
                }
                if (this._imagePrintSetting32 != null) {
                    this._imagePrintSetting32.Dispose();
                }
                if (this._imageExport32 != null) {
                    this._imageExport32.Dispose();
                }
                if (this._imageZoomIn32 != null) {
                    this._imageZoomIn32.Dispose();
                }
                if (this._imageZoomOut32 != null) {
                    this._imageZoomOut32.Dispose();
                }
                if (this._imageFitWholePage32 != null) {
                    this._imageFitWholePage32.Dispose();
                }
                if (this._imageFitPageWidth32 != null) {
                    this._imageFitPageWidth32.Dispose();
                }
                if (this._imageCopy32 != null) {
                    this._imageCopy32.Dispose();
                }
                if (this._imageNavigateFirst32 != null) {
                    this._imageNavigateFirst32.Dispose();
                }
                if (this._imageNavigatePrevious32 != null) {
                    this._imageNavigatePrevious32.Dispose();
                }
                if (this._imageNavigateNext32 != null) {
                    this._imageNavigateNext32.Dispose();
                }
                if (this._imageNavigateLast32 != null) {
                    this._imageNavigateLast32.Dispose();
                }

                if (components != null) {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        #endregion // protected and public methods
    }

    #endregion // class ReportViewerControl
}
