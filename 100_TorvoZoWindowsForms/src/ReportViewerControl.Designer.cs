namespace TorvoZo.Windows.Forms {
    partial class ReportViewerControl {
        private System.ComponentModel.IContainer components;

        #region Component Designer generated code

        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportViewerControl));
            this.panelReportViewer = new System.Windows.Forms.Panel();
            this.crystalReportViewer = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.contextMenuStripDummy = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.dummyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.crystalReportViewerBis = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.contextMenuStripReportViewer = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.followLinkMenuToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.copyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panelToolStripReport = new System.Windows.Forms.Panel();
            this.toolStripReportActions = new System.Windows.Forms.ToolStrip();
            this.toolStripSplitButtonPrint = new System.Windows.Forms.ToolStripSplitButton();
            this.toolStripMenuItemPrint = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemPrintSettings = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripButtonExport = new System.Windows.Forms.ToolStripButton();
            this.toolStripLabelSeparator1 = new System.Windows.Forms.ToolStripLabel();
            this.toolStripSplitButtonZoom = new System.Windows.Forms.ToolStripSplitButton();
            this.toolStripMenuItemZoomIn = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemZoomOut = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripButtonPageWidth = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonWholePage = new System.Windows.Forms.ToolStripButton();
            this.toolStripLabelSeparator2 = new System.Windows.Forms.ToolStripLabel();
            this.toolStripButtonCopy = new System.Windows.Forms.ToolStripButton();
            this.flowLayoutPanelTop = new System.Windows.Forms.FlowLayoutPanel();
            this.timerUpdateReportDocument = new System.Windows.Forms.Timer(this.components);
            this.timerSubReportDrillDown = new System.Windows.Forms.Timer(this.components);
            this.panelNavigation = new System.Windows.Forms.Panel();
            this.toolStripNavigation = new System.Windows.Forms.ToolStrip();
            this.toolStripButtonFirst = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonPrevious = new System.Windows.Forms.ToolStripButton();
            this.toolStripLabelPageNumber = new System.Windows.Forms.ToolStripLabel();
            this.toolStripButtonNext = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonLast = new System.Windows.Forms.ToolStripButton();
            this.panelReportViewer.SuspendLayout();
            this.contextMenuStripDummy.SuspendLayout();
            this.contextMenuStripReportViewer.SuspendLayout();
            this.panelToolStripReport.SuspendLayout();
            this.toolStripReportActions.SuspendLayout();
            this.panelNavigation.SuspendLayout();
            this.toolStripNavigation.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelReportViewer
            // 
            this.panelReportViewer.Controls.Add(this.crystalReportViewer);
            this.panelReportViewer.Controls.Add(this.crystalReportViewerBis);
            this.panelReportViewer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelReportViewer.Location = new System.Drawing.Point(0, 46);
            this.panelReportViewer.Name = "panelReportViewer";
            this.panelReportViewer.Size = new System.Drawing.Size(653, 320);
            this.panelReportViewer.TabIndex = 1;
            // 
            // crystalReportViewer
            // 
            this.crystalReportViewer.ActiveViewIndex = -1;
            this.crystalReportViewer.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.crystalReportViewer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crystalReportViewer.ContextMenuStrip = this.contextMenuStripDummy;
            this.crystalReportViewer.Cursor = System.Windows.Forms.Cursors.Default;
            this.crystalReportViewer.DisplayStatusBar = false;
            this.crystalReportViewer.DisplayToolbar = false;
            this.crystalReportViewer.EnableDrillDown = false;
            this.crystalReportViewer.EnableRefresh = false;
            this.crystalReportViewer.EnableToolTips = false;
            this.crystalReportViewer.Location = new System.Drawing.Point(-5, -26);
            this.crystalReportViewer.Name = "crystalReportViewer";
            this.crystalReportViewer.ReuseParameterValuesOnRefresh = true;
            this.crystalReportViewer.SelectionFormula = "";
            this.crystalReportViewer.ShowCloseButton = false;
            this.crystalReportViewer.ShowExportButton = false;
            this.crystalReportViewer.ShowGotoPageButton = false;
            this.crystalReportViewer.ShowGroupTreeButton = false;
            this.crystalReportViewer.ShowPageNavigateButtons = false;
            this.crystalReportViewer.ShowParameterPanelButton = false;
            this.crystalReportViewer.ShowPrintButton = false;
            this.crystalReportViewer.ShowRefreshButton = false;
            this.crystalReportViewer.ShowTextSearchButton = false;
            this.crystalReportViewer.ShowZoomButton = false;
            this.crystalReportViewer.Size = new System.Drawing.Size(661, 351);
            this.crystalReportViewer.TabIndex = 0;
            this.crystalReportViewer.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crystalReportViewer.ViewTimeSelectionFormula = "";
            this.crystalReportViewer.ViewZoom += new CrystalDecisions.Windows.Forms.ZoomEventHandler(this.crystalReportViewer_ViewZoom);
            this.crystalReportViewer.ClickPage += new CrystalDecisions.Windows.Forms.PageMouseEventHandler(this.crystalReportViewer_ClickPage);
            this.crystalReportViewer.Drill += new CrystalDecisions.Windows.Forms.DrillEventHandler(this.crystalReportViewer_Drill);
            this.crystalReportViewer.DrillDownSubreport += new CrystalDecisions.Windows.Forms.DrillSubreportEventHandler(this.crystalReportViewer_DrillDownSubreport);
            this.crystalReportViewer.Error += new CrystalDecisions.Windows.Forms.ExceptionEventHandler(this.crystalReportViewer_Error);
            // 
            // contextMenuStripDummy
            // 
            this.contextMenuStripDummy.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.dummyToolStripMenuItem});
            this.contextMenuStripDummy.Name = "contextMenuStripReportViewer";
            this.contextMenuStripDummy.Size = new System.Drawing.Size(147, 26);
            this.contextMenuStripDummy.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStripDummy_Opening);
            // 
            // dummyToolStripMenuItem
            // 
            this.dummyToolStripMenuItem.Name = "dummyToolStripMenuItem";
            this.dummyToolStripMenuItem.Size = new System.Drawing.Size(146, 22);
            this.dummyToolStripMenuItem.Text = "DummyMenu";
            // 
            // crystalReportViewerBis
            // 
            this.crystalReportViewerBis.ActiveViewIndex = -1;
            this.crystalReportViewerBis.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.crystalReportViewerBis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crystalReportViewerBis.ContextMenuStrip = this.contextMenuStripDummy;
            this.crystalReportViewerBis.Cursor = System.Windows.Forms.Cursors.Default;
            this.crystalReportViewerBis.DisplayStatusBar = false;
            this.crystalReportViewerBis.DisplayToolbar = false;
            this.crystalReportViewerBis.EnableDrillDown = false;
            this.crystalReportViewerBis.EnableRefresh = false;
            this.crystalReportViewerBis.EnableToolTips = false;
            this.crystalReportViewerBis.Location = new System.Drawing.Point(-5, -26);
            this.crystalReportViewerBis.Name = "crystalReportViewerBis";
            this.crystalReportViewerBis.ReuseParameterValuesOnRefresh = true;
            this.crystalReportViewerBis.SelectionFormula = "";
            this.crystalReportViewerBis.ShowCloseButton = false;
            this.crystalReportViewerBis.ShowExportButton = false;
            this.crystalReportViewerBis.ShowGotoPageButton = false;
            this.crystalReportViewerBis.ShowGroupTreeButton = false;
            this.crystalReportViewerBis.ShowPageNavigateButtons = false;
            this.crystalReportViewerBis.ShowParameterPanelButton = false;
            this.crystalReportViewerBis.ShowPrintButton = false;
            this.crystalReportViewerBis.ShowRefreshButton = false;
            this.crystalReportViewerBis.ShowTextSearchButton = false;
            this.crystalReportViewerBis.ShowZoomButton = false;
            this.crystalReportViewerBis.Size = new System.Drawing.Size(661, 351);
            this.crystalReportViewerBis.TabIndex = 1;
            this.crystalReportViewerBis.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crystalReportViewerBis.ViewTimeSelectionFormula = "";
            this.crystalReportViewerBis.ViewZoom += new CrystalDecisions.Windows.Forms.ZoomEventHandler(this.crystalReportViewer_ViewZoom);
            this.crystalReportViewerBis.ClickPage += new CrystalDecisions.Windows.Forms.PageMouseEventHandler(this.crystalReportViewer_ClickPage);
            this.crystalReportViewerBis.Drill += new CrystalDecisions.Windows.Forms.DrillEventHandler(this.crystalReportViewer_Drill);
            this.crystalReportViewerBis.DrillDownSubreport += new CrystalDecisions.Windows.Forms.DrillSubreportEventHandler(this.crystalReportViewer_DrillDownSubreport);
            this.crystalReportViewerBis.Error += new CrystalDecisions.Windows.Forms.ExceptionEventHandler(this.crystalReportViewer_Error);
            // 
            // contextMenuStripReportViewer
            // 
            this.contextMenuStripReportViewer.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.followLinkMenuToolStripMenuItem,
            this.copyToolStripMenuItem});
            this.contextMenuStripReportViewer.Name = "contextMenuStripReportViewer";
            this.contextMenuStripReportViewer.Size = new System.Drawing.Size(168, 48);
            this.contextMenuStripReportViewer.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStripReportViewer_Opening);
            // 
            // followLinkMenuToolStripMenuItem
            // 
            this.followLinkMenuToolStripMenuItem.Name = "followLinkMenuToolStripMenuItem";
            this.followLinkMenuToolStripMenuItem.Size = new System.Drawing.Size(167, 22);
            this.followLinkMenuToolStripMenuItem.Text = "&Follow Link";
            this.followLinkMenuToolStripMenuItem.Click += new System.EventHandler(this.followLinkMenuToolStripMenuItem_Click);
            // 
            // copyToolStripMenuItem
            // 
            this.copyToolStripMenuItem.Name = "copyToolStripMenuItem";
            this.copyToolStripMenuItem.Size = new System.Drawing.Size(167, 22);
            this.copyToolStripMenuItem.Text = "&Copy (CTRL + C)";
            this.copyToolStripMenuItem.Click += new System.EventHandler(this.copyToolStripMenuItem_Click);
            // 
            // panelToolStripReport
            // 
            this.panelToolStripReport.Controls.Add(this.toolStripReportActions);
            this.panelToolStripReport.Dock = System.Windows.Forms.DockStyle.Right;
            this.panelToolStripReport.Location = new System.Drawing.Point(653, 46);
            this.panelToolStripReport.Name = "panelToolStripReport";
            this.panelToolStripReport.Size = new System.Drawing.Size(55, 363);
            this.panelToolStripReport.TabIndex = 2;
            // 
            // toolStripReportActions
            // 
            this.toolStripReportActions.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)));
            this.toolStripReportActions.AutoSize = false;
            this.toolStripReportActions.BackColor = System.Drawing.Color.Transparent;
            this.toolStripReportActions.Dock = System.Windows.Forms.DockStyle.None;
            this.toolStripReportActions.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStripReportActions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSplitButtonPrint,
            this.toolStripButtonExport,
            this.toolStripLabelSeparator1,
            this.toolStripSplitButtonZoom,
            this.toolStripButtonPageWidth,
            this.toolStripButtonWholePage,
            this.toolStripLabelSeparator2,
            this.toolStripButtonCopy});
            this.toolStripReportActions.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow;
            this.toolStripReportActions.Location = new System.Drawing.Point(0, 0);
            this.toolStripReportActions.Name = "toolStripReportActions";
            this.toolStripReportActions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.toolStripReportActions.Size = new System.Drawing.Size(50, 380);
            this.toolStripReportActions.TabIndex = 0;
            // 
            // toolStripSplitButtonPrint
            // 
            this.toolStripSplitButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripSplitButtonPrint.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemPrint,
            this.toolStripMenuItemPrintSettings});
            this.toolStripSplitButtonPrint.Image = ((System.Drawing.Image)(resources.GetObject("toolStripSplitButtonPrint.Image")));
            this.toolStripSplitButtonPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripSplitButtonPrint.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripSplitButtonPrint.Name = "toolStripSplitButtonPrint";
            this.toolStripSplitButtonPrint.Size = new System.Drawing.Size(48, 36);
            this.toolStripSplitButtonPrint.ToolTipText = "Printing";
            this.toolStripSplitButtonPrint.ButtonClick += new System.EventHandler(this.toolStripSplitButtonPrint_ButtonClick);
            // 
            // toolStripMenuItemPrint
            // 
            this.toolStripMenuItemPrint.BackColor = System.Drawing.Color.Transparent;
            this.toolStripMenuItemPrint.Image = ((System.Drawing.Image)(resources.GetObject("toolStripMenuItemPrint.Image")));
            this.toolStripMenuItemPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripMenuItemPrint.Name = "toolStripMenuItemPrint";
            this.toolStripMenuItemPrint.Size = new System.Drawing.Size(190, 38);
            this.toolStripMenuItemPrint.Text = "Print";
            this.toolStripMenuItemPrint.Click += new System.EventHandler(this.toolStripMenuItemPrint_Click);
            // 
            // toolStripMenuItemPrintSettings
            // 
            this.toolStripMenuItemPrintSettings.BackColor = System.Drawing.Color.Transparent;
            this.toolStripMenuItemPrintSettings.Image = ((System.Drawing.Image)(resources.GetObject("toolStripMenuItemPrintSettings.Image")));
            this.toolStripMenuItemPrintSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripMenuItemPrintSettings.Name = "toolStripMenuItemPrintSettings";
            this.toolStripMenuItemPrintSettings.Size = new System.Drawing.Size(190, 38);
            this.toolStripMenuItemPrintSettings.Text = "Print With Settings";
            this.toolStripMenuItemPrintSettings.Click += new System.EventHandler(this.toolStripMenuItemPrintSettings_Click);
            // 
            // toolStripButtonExport
            // 
            this.toolStripButtonExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonExport.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonExport.Image")));
            this.toolStripButtonExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonExport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonExport.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonExport.Name = "toolStripButtonExport";
            this.toolStripButtonExport.Size = new System.Drawing.Size(48, 36);
            this.toolStripButtonExport.ToolTipText = "Export";
            this.toolStripButtonExport.Click += new System.EventHandler(this.toolStripButtonExport_Click);
            // 
            // toolStripLabelSeparator1
            // 
            this.toolStripLabelSeparator1.AutoSize = false;
            this.toolStripLabelSeparator1.Name = "toolStripLabelSeparator1";
            this.toolStripLabelSeparator1.Size = new System.Drawing.Size(48, 20);
            // 
            // toolStripSplitButtonZoom
            // 
            this.toolStripSplitButtonZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripSplitButtonZoom.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemZoomIn,
            this.toolStripMenuItemZoomOut});
            this.toolStripSplitButtonZoom.Image = ((System.Drawing.Image)(resources.GetObject("toolStripSplitButtonZoom.Image")));
            this.toolStripSplitButtonZoom.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripSplitButtonZoom.ImageTransparentColor = System.Drawing.Color.White;
            this.toolStripSplitButtonZoom.Name = "toolStripSplitButtonZoom";
            this.toolStripSplitButtonZoom.Size = new System.Drawing.Size(48, 36);
            this.toolStripSplitButtonZoom.ButtonClick += new System.EventHandler(this.toolStripSplitButtonZoom_ButtonClick);
            // 
            // toolStripMenuItemZoomIn
            // 
            this.toolStripMenuItemZoomIn.BackColor = System.Drawing.Color.Transparent;
            this.toolStripMenuItemZoomIn.Image = ((System.Drawing.Image)(resources.GetObject("toolStripMenuItemZoomIn.Image")));
            this.toolStripMenuItemZoomIn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripMenuItemZoomIn.Name = "toolStripMenuItemZoomIn";
            this.toolStripMenuItemZoomIn.Size = new System.Drawing.Size(148, 38);
            this.toolStripMenuItemZoomIn.Text = "Zoom In";
            this.toolStripMenuItemZoomIn.Click += new System.EventHandler(this.toolStripMenuItemZoomIn_Click);
            // 
            // toolStripMenuItemZoomOut
            // 
            this.toolStripMenuItemZoomOut.BackColor = System.Drawing.Color.Transparent;
            this.toolStripMenuItemZoomOut.Image = ((System.Drawing.Image)(resources.GetObject("toolStripMenuItemZoomOut.Image")));
            this.toolStripMenuItemZoomOut.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripMenuItemZoomOut.Name = "toolStripMenuItemZoomOut";
            this.toolStripMenuItemZoomOut.Size = new System.Drawing.Size(148, 38);
            this.toolStripMenuItemZoomOut.Text = "Zoom Out";
            this.toolStripMenuItemZoomOut.Click += new System.EventHandler(this.toolStripMenuItemZoomOut_Click);
            // 
            // toolStripButtonPageWidth
            // 
            this.toolStripButtonPageWidth.Checked = true;
            this.toolStripButtonPageWidth.CheckOnClick = true;
            this.toolStripButtonPageWidth.CheckState = System.Windows.Forms.CheckState.Checked;
            this.toolStripButtonPageWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonPageWidth.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonPageWidth.Image")));
            this.toolStripButtonPageWidth.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonPageWidth.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonPageWidth.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonPageWidth.Name = "toolStripButtonPageWidth";
            this.toolStripButtonPageWidth.Size = new System.Drawing.Size(48, 36);
            this.toolStripButtonPageWidth.ToolTipText = "Fit to Page Width";
            this.toolStripButtonPageWidth.Click += new System.EventHandler(this.toolStripButtonPageWidth_Click);
            // 
            // toolStripButtonWholePage
            // 
            this.toolStripButtonWholePage.CheckOnClick = true;
            this.toolStripButtonWholePage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonWholePage.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonWholePage.Image")));
            this.toolStripButtonWholePage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonWholePage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonWholePage.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonWholePage.Name = "toolStripButtonWholePage";
            this.toolStripButtonWholePage.Size = new System.Drawing.Size(48, 36);
            this.toolStripButtonWholePage.ToolTipText = "Fit to Whole Page";
            this.toolStripButtonWholePage.Click += new System.EventHandler(this.toolStripButtonWholePage_Click);
            // 
            // toolStripLabelSeparator2
            // 
            this.toolStripLabelSeparator2.AutoSize = false;
            this.toolStripLabelSeparator2.Name = "toolStripLabelSeparator2";
            this.toolStripLabelSeparator2.Size = new System.Drawing.Size(48, 20);
            // 
            // toolStripButtonCopy
            // 
            this.toolStripButtonCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonCopy.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonCopy.Image")));
            this.toolStripButtonCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonCopy.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonCopy.Name = "toolStripButtonCopy";
            this.toolStripButtonCopy.Size = new System.Drawing.Size(48, 36);
            this.toolStripButtonCopy.ToolTipText = "Copy (CTRL + C)";
            this.toolStripButtonCopy.Click += new System.EventHandler(this.toolStripButtonCopy_Click);
            // 
            // flowLayoutPanelTop
            // 
            this.flowLayoutPanelTop.AutoScroll = true;
            this.flowLayoutPanelTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.flowLayoutPanelTop.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flowLayoutPanelTop.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanelTop.Margin = new System.Windows.Forms.Padding(0);
            this.flowLayoutPanelTop.Name = "flowLayoutPanelTop";
            this.flowLayoutPanelTop.Size = new System.Drawing.Size(708, 46);
            this.flowLayoutPanelTop.TabIndex = 0;
            this.flowLayoutPanelTop.Visible = false;
            this.flowLayoutPanelTop.WrapContents = false;
            this.flowLayoutPanelTop.ControlAdded += new System.Windows.Forms.ControlEventHandler(this.flowLayoutPanelTop_ControlAdded);
            this.flowLayoutPanelTop.Layout += new System.Windows.Forms.LayoutEventHandler(this.flowLayoutPanelTop_Layout);
            // 
            // timerUpdateReportDocument
            // 
            this.timerUpdateReportDocument.Interval = 500;
            this.timerUpdateReportDocument.Tick += new System.EventHandler(this.timerUpdateReportDocument_Tick);
            // 
            // timerSubReportDrillDown
            // 
            this.timerSubReportDrillDown.Interval = 10;
            this.timerSubReportDrillDown.Tick += new System.EventHandler(this.timerSubReportDrillDown_Tick);
            // 
            // panelNavigation
            // 
            this.panelNavigation.Controls.Add(this.toolStripNavigation);
            this.panelNavigation.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelNavigation.Location = new System.Drawing.Point(0, 366);
            this.panelNavigation.Name = "panelNavigation";
            this.panelNavigation.Size = new System.Drawing.Size(653, 43);
            this.panelNavigation.TabIndex = 4;
            this.panelNavigation.Visible = false;
            // 
            // toolStripNavigation
            // 
            this.toolStripNavigation.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.toolStripNavigation.BackColor = System.Drawing.Color.Transparent;
            this.toolStripNavigation.Dock = System.Windows.Forms.DockStyle.None;
            this.toolStripNavigation.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStripNavigation.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButtonFirst,
            this.toolStripButtonPrevious,
            this.toolStripLabelPageNumber,
            this.toolStripButtonNext,
            this.toolStripButtonLast});
            this.toolStripNavigation.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
            this.toolStripNavigation.Location = new System.Drawing.Point(214, 1);
            this.toolStripNavigation.Name = "toolStripNavigation";
            this.toolStripNavigation.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.toolStripNavigation.Size = new System.Drawing.Size(194, 39);
            this.toolStripNavigation.TabIndex = 1;
            // 
            // toolStripButtonFirst
            // 
            this.toolStripButtonFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonFirst.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonFirst.Image")));
            this.toolStripButtonFirst.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonFirst.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonFirst.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonFirst.Name = "toolStripButtonFirst";
            this.toolStripButtonFirst.Size = new System.Drawing.Size(36, 36);
            this.toolStripButtonFirst.ToolTipText = "Export";
            this.toolStripButtonFirst.Click += new System.EventHandler(this.toolStripButtonFirst_Click);
            // 
            // toolStripButtonPrevious
            // 
            this.toolStripButtonPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonPrevious.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonPrevious.Image")));
            this.toolStripButtonPrevious.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonPrevious.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonPrevious.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonPrevious.Name = "toolStripButtonPrevious";
            this.toolStripButtonPrevious.Size = new System.Drawing.Size(36, 36);
            this.toolStripButtonPrevious.ToolTipText = "Export";
            this.toolStripButtonPrevious.Click += new System.EventHandler(this.toolStripButtonPrevious_Click);
            // 
            // toolStripLabelPageNumber
            // 
            this.toolStripLabelPageNumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripLabelPageNumber.Name = "toolStripLabelPageNumber";
            this.toolStripLabelPageNumber.Size = new System.Drawing.Size(47, 36);
            this.toolStripLabelPageNumber.Text = "100/100";
            // 
            // toolStripButtonNext
            // 
            this.toolStripButtonNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonNext.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonNext.Image")));
            this.toolStripButtonNext.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonNext.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonNext.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonNext.Name = "toolStripButtonNext";
            this.toolStripButtonNext.Size = new System.Drawing.Size(36, 36);
            this.toolStripButtonNext.ToolTipText = "Export";
            this.toolStripButtonNext.Click += new System.EventHandler(this.toolStripButtonNext_Click);
            // 
            // toolStripButtonLast
            // 
            this.toolStripButtonLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonLast.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonLast.Image")));
            this.toolStripButtonLast.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripButtonLast.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonLast.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonLast.Name = "toolStripButtonLast";
            this.toolStripButtonLast.Size = new System.Drawing.Size(36, 36);
            this.toolStripButtonLast.ToolTipText = "Export";
            this.toolStripButtonLast.Click += new System.EventHandler(this.toolStripButtonLast_Click);
            // 
            // ReportViewerControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.panelReportViewer);
            this.Controls.Add(this.panelNavigation);
            this.Controls.Add(this.panelToolStripReport);
            this.Controls.Add(this.flowLayoutPanelTop);
            this.DoubleBuffered = true;
            this.Name = "ReportViewerControl";
            this.Size = new System.Drawing.Size(708, 409);
            this.panelReportViewer.ResumeLayout(false);
            this.contextMenuStripDummy.ResumeLayout(false);
            this.contextMenuStripReportViewer.ResumeLayout(false);
            this.panelToolStripReport.ResumeLayout(false);
            this.toolStripReportActions.ResumeLayout(false);
            this.toolStripReportActions.PerformLayout();
            this.panelNavigation.ResumeLayout(false);
            this.panelNavigation.PerformLayout();
            this.toolStripNavigation.ResumeLayout(false);
            this.toolStripNavigation.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Panel panelReportViewer;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crystalReportViewer;
        private System.Windows.Forms.Panel panelToolStripReport;
        private System.Windows.Forms.ToolStrip toolStripReportActions;
        private System.Windows.Forms.ToolStripSplitButton toolStripSplitButtonPrint;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemPrint;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemPrintSettings;
        private System.Windows.Forms.ToolStripButton toolStripButtonExport;
        private System.Windows.Forms.ToolStripButton toolStripButtonPageWidth;
        private System.Windows.Forms.ToolStripSplitButton toolStripSplitButtonZoom;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemZoomIn;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemZoomOut;
        private System.Windows.Forms.ToolStripButton toolStripButtonWholePage;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripReportViewer;
        private System.Windows.Forms.ToolStripLabel toolStripLabelSeparator1;
        private System.Windows.Forms.ToolStripLabel toolStripLabelSeparator2;
        private System.Windows.Forms.ToolStripButton toolStripButtonCopy;
        private System.Windows.Forms.ToolStripMenuItem followLinkMenuToolStripMenuItem;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanelTop;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripDummy;
        private System.Windows.Forms.ToolStripMenuItem dummyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem copyToolStripMenuItem;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crystalReportViewerBis;
        private System.Windows.Forms.Timer timerUpdateReportDocument;
        private System.Windows.Forms.Timer timerSubReportDrillDown;
        private System.Windows.Forms.Panel panelNavigation;
        private System.Windows.Forms.ToolStrip toolStripNavigation;
        private System.Windows.Forms.ToolStripButton toolStripButtonFirst;
        private System.Windows.Forms.ToolStripButton toolStripButtonPrevious;
        private System.Windows.Forms.ToolStripLabel toolStripLabelPageNumber;
        private System.Windows.Forms.ToolStripButton toolStripButtonNext;
        private System.Windows.Forms.ToolStripButton toolStripButtonLast;
    }
}
