' Window for building, saving and printing a rental book report from a list of filter criteria. On
' load it reads captions, fills the grouping and criterion dropdowns and, when an existing model
' is opened, reads its stored criteria into per-kind collections that LoadList flattens into the
' grid's backing array X. Grid edits are copied into X. InitCollections rebuilds the per-kind
' collections and the printable summary strings from X, and PrintReport and SaveData both call it
' first so they work from what the grid holds at that moment. SaveData writes the model and its
' criteria in one transaction, and PrintReport passes the same collections, the date range and
' three grouping choices to a report object.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports DrariRia
Friend Class mdiRentalBook
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' True while the model has no stored record: Load skips FindReport, LoadList skips loadReport,
	''' and SaveData adds instead of updating. A successful save clears it.
	''' </summary>
	Public create As Boolean
	''' <summary>
	''' When set, Load creates a GLaunch bound to PrintReport once the grid has been filled.
	''' </summary>
	Public Display As Boolean
	''' <summary>
	''' Code of the model to open; Load passes it to FindReport and CmdSaveTo offers it as the
	''' default code.
	''' </summary>
	Public RCode As New GBasic.GBString
	''' <summary>
	''' Label offered as the default by CmdSaveTo.
	''' </summary>
	Public RLabel As String
	
	''' <summary>
	''' Key under which this window is registered in the main window's MDIs collection; set on
	''' initialise and used again on close to remove the same entry.
	''' </summary>
	Private MDIKey As String
	
	''' <summary>
	''' Backing array for the criteria grid, with one row per criterion and three columns: criterion
	''' kind, comparison and value, at the indexes given by CCRIT, CEGAL and CVALUE.
	''' </summary>
	Private X As New GUI.GXArray
	Private Const CCRIT As Short = 0
	Private Const CEGAL As Short = 1
	Private Const CVALUE As Short = 2
	''' <summary>
	''' Number of rows in X; the add, delete and loading code keep it in step with X.NumberOfRows,
	''' and InitCollections reads only rows below it.
	''' </summary>
	Private nbList As Short
	
	Private SLoad As String
	Private SHalfLoad As String
	
	Private nbrcomp As Short
	Private nbrUser As Short
	Private nbrPV As Short
	Private nbrCD As Short
	
	Private se1 As String
	Private se2 As String
	
	Public Report As New GUIReport
	''' <summary>
	''' Company code for the report; loadReport fills it from the stored company criterion and
	''' InitCollections resets it from the lstExp selection.
	''' </summary>
	Private companys As GBasic.GBString
	''' <summary>
	''' One collection per criterion kind, built from X by InitCollections; a kind with no usable
	''' row is set to Nothing so SaveData skips it.
	''' </summary>
	Private Clients As DrariRia.GCollectionGCriteria
	Private ArticleTypes As DrariRia.GCollectionGCriteria
	Private Articles As DrariRia.GCollectionGCriteria
	Private Statuss As DrariRia.GCollectionGCriteria
	Private PGs As DrariRia.GCollectionGCriteria
	Private BNs As DrariRia.GCollectionGCriteria
	Private StartDates As DrariRia.GCollectionGCriteria
	Private EstEndDates As DrariRia.GCollectionGCriteria
	Private RealEndDates As DrariRia.GCollectionGCriteria
	
	''' <summary>
	''' Comma-separated summaries of each kind's criteria, passed to the report header; "*" when the
	''' kind has no criteria.
	''' </summary>
	Private SCompanys As String
	Private SClients As String
	Private SArticleTypes As String
	Private SArticles As String
	Private SStatuss As String
	Private SPGs As String
	Private SBNs As String
	Private SStartDates As String
	Private SEstEndDates As String
	Private SRealEndDates As String
	''' <summary>
	''' Translated status labels keyed by the status code as text, filled by LoadStatus and read by
	''' findStatus.
	''' </summary>
	Private LibStatuss As New Collection
	
	''' <summary>
	''' Message numbers of the window's captions in the rental book message domain, read by
	''' LoadMessage and by SaveData for the title.
	''' </summary>
	Private Enum Elabel
		ETitle = 0
		ELClose = 1
		EColCrit = 2
		EColvalue = 3
		EcmdNew = 4
		EcmdSup = 5
		elblexp = 6
		ETab1 = 10
		ETab2 = 11
		ECmdReport = 12
		EFraDates = 13
		EDateDeb = 14
		EDateFin = 15
		e1 = 16
		e2 = 17
		EcmdSave = 18
		EchkDetail = 19
		ECmdSaveTo = 20
	End Enum
	
	''' <summary>
	''' Message numbers, in the value domain, of the labels for status codes 0 to 4; LoadStatus
	''' pairs them in order, so ELRental labels code "0" and ELPrevRent labels code "4".
	''' </summary>
	Private Enum Estatus
		ELRental = 4
		ELStock = 5
		ELLost = 6
		ELOther = 7
		ELPrevRent = 8
	End Enum
	
	
	''' <summary>
	''' Closing triggers mdiRentalBook_Closed, which unregisters the window.
	''' </summary>
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Appends a default row (client criterion, equality, empty value) to X and selects it. When
	''' rows already existed, UpdateData pushes the pending cell edit first so it is not lost.
	''' nbList is raised before use, so the new row index is nbList - 1: with three rows the new row
	''' is index 3 and nbList becomes 4.
	''' </summary>
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNew.Click
		nbList = nbList + 1
		If nbList <> 1 Then
			List.UpdateData()
		End If
		With X
			.NumberOfRows = .NumberOfRows + 1
			.Value(nbList - 1, 0) = GDeclaration.EReportCriteria.ERCClient
			.Value(nbList - 1, 1) = GDeclaration.EEgalCriteria.EEgal
			.Value(nbList - 1, 2) = ""
		End With
		List.Bookmark = nbList - 1
		List.Refresh()
		List.Focus()
		CmdDelete.Enabled = True
	End Sub
	
	''' <summary>
	''' Removes the selected row after the user confirms, then selects the row above it, or row 0
	''' when the first row was removed. Any runtime error jumps to L0 and ends the handler without a
	''' message. The delete button is disabled once no rows remain, the same state LoadList sets for
	''' an empty list.
	''' </summary>
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdDelete.Click
		On Error GoTo L0
		
		Dim item As Short
		item = List.Bookmark
		
		If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
			If nbList <> 1 Then
				List.Update()
			End If
			X.Delete(1, item)
			nbList = nbList - 1
			If nbList > 0 Then
				If item > 0 Then
					List.Bookmark = item - 1
				Else
					List.Bookmark = 0
				End If
			End If
			List.Refresh()
			If nbList = 0 Then
				CmdDelete.Enabled = False
			End If
		End If
L0: 
	End Sub
	
	Private Sub CmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		
		' A new model first needs its code and label from frmNewModel. If NewModel.cal is set, nothing is
		' saved.
		If create Then
			Dim NewModel As New frmNewModel
			NewModel.Report = Report
			NewModel.RType = GDeclaration.EReportType.ERTRentalBook
			NewModel.ShowDialog()
			If NewModel.cal Then
				Exit Sub
			End If
		End If
		SaveData()
	End Sub
	
	''' <summary>
	''' Pads the code with spaces on the right to six characters, left-aligned by the "!" flag, cuts
	''' the result at eleven characters and appends the label; code "AB" and label "X" give "AB
	''' X".
	''' </summary>
	Private Function Formatlst(ByRef Code As String, ByRef Label As String) As String
		Formatlst = VB.Left(VB6.Format(Code, "!" & New String("@", 6)), 11) & Label
	End Function
	
	''' <summary>
	''' Saves the current criteria under a new code and label. The dialog is pre-filled with the
	''' current code and label; unless its cal flag is set, create is set so SaveData adds a new
	''' model record instead of updating the opened one, and a successful save clears create again.
	''' </summary>
	Private Sub CmdSaveTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSaveTo.Click
		Dim frmNewModel As New frmNewModel
		
		frmNewModel.Report = Report
		frmNewModel.RType = GDeclaration.EReportType.ERTRentalBook
		frmNewModel.RDefaultCode = RCode.Value
		frmNewModel.RDefaultLabel = RLabel
		frmNewModel.ShowDialog()
		If Not frmNewModel.cal Then
			create = True
			SaveData()
		End If
	End Sub
	
	''' <summary>
	''' Registers the window in the main window's MDIs collection under the current counter value as
	''' text, then advances the counter so the next window gets a different key. Str puts a leading
	''' space before a positive number, which Trim removes, so counter 7 gives key "7".
	''' </summary>
	Private Sub Form_Initialize_Renamed()
		MDIKey = Trim(Str(GGlobal.MDIMainWindow.MDIKey))
		GGlobal.MDIMainWindow.MDIs.Add(Me, MDIKey)
		GGlobal.MDIMainWindow.MDIKey = GGlobal.MDIMainWindow.MDIKey + 1
	End Sub
	
	''' <summary>
	''' Fills the window in a fixed order: captions, grouping lists and grid value lists come first,
	''' and LoadStatus must run before any printing because findStatus reads the labels it adds. For
	''' an existing model, FindReport loads the stored Report, and its detail flag and three
	''' grouping choices are copied to the controls before LoadList reads its criteria. The date
	''' boxes start from the range last used, which PrintReport and SaveData write back.
	''' </summary>
	Private Sub mdiRentalBook_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		SSTab1.SelectedIndex = 0
		GGlobal.MDIMainWindow.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		mskDateDeb.Text = GGlobal.UI.StartDate.DateFormatString()
		mskDateEnd.Text = GGlobal.UI.EndDate.DateFormatString()
		
		Me.LoadMessage()
		Me.loadGRPList()
		Me.initList()
		Me.LoadStatus()
		If Not create Then
			GGlobal.UI.MGUIRental.FindReport(GGlobal.UI.Company.Code, GDeclaration.EReportType.ERTRentalBook, RCode, Report)
			If Report.detail.Value = False Then
				chkDetail.CheckState = System.Windows.Forms.CheckState.Unchecked
			Else
				chkDetail.CheckState = System.Windows.Forms.CheckState.Checked
			End If
			lstgrp.BoundText = Report.CumulType
			lstgrp2.BoundText = Report.CumulType2
			lstgrp3.BoundText = Report.CumulType3
			Me.Text = Me.Text & " - " & Report.Code.Value
		Else
			chkDetail.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		Me.LoadList()
		If Display Then
			' A Static local is created only the first time this line runs for this form instance,
			' so at most one GLaunch bound to PrintReport is built.
			Static f As New GUI.GLaunch(AddressOf PrintReport)
		End If
		GGlobal.MDIMainWindow.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Releases the connections of the three grouping lists and removes the window from MDIs under
	''' the key it was added with.
	''' </summary>
	Private Sub mdiRentalBook_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		lstgrp.GConnectClose()
		lstgrp2.GConnectClose()
		lstgrp3.GConnectClose()
		GGlobal.MDIMainWindow.MDIs.Remove(MDIKey)
		
	End Sub
	
	''' <summary>
	''' Looks up each caption by its Elabel number in the rental book message domain; se1 and se2
	''' are kept as strings rather than placed on a control.
	''' </summary>
	Private Sub LoadMessage()
		Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.ETitle)
		cmdClose.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.ELClose)
		lblexp.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.elblexp)
		SSTab1.TabPages(0).Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.ETab1)
		SSTab1.TabPages(1).Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.ETab2)
		cmdReport.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.ECmdReport)
		cmdSave.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EcmdSave)
		fraDate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EFraDates)
		lblDeb.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EDateDeb)
		lblEnd.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EDateFin)
		se1 = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.e1)
		se2 = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.e2)
		List.Columns(0).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EColCrit)
		List.Columns(2).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EColvalue)
		chkDetail.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EchkDetail)
		CmdNew.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EcmdNew)
		CmdDelete.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.EcmdSup)
		CmdSaveTo.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.ECmdSaveTo)
	End Sub
	
	''' <summary>
	''' Rebuilds the criteria grid. The nine collections are reset, filled from the stored model
	''' when one exists, and copied into X in a fixed kind order: clients, article types, articles,
	''' statuses, price groups, badge numbers, then the three date kinds. The company list is bound
	''' to the Company table, and its selection comes from the current company for a new model or
	''' from the stored company criterion otherwise.
	''' </summary>
	Private Sub LoadList()
		Dim SQL As String
		Dim RS As GBasic.GMDBResultSet
		Dim CCode As New GBasic.GBString
		Dim count As Integer
		
		companys = New GBasic.GBString
		companys.Value = ""
		
		Clients = New DrariRia.GCollectionGCriteria
		ArticleTypes = New DrariRia.GCollectionGCriteria
		Articles = New DrariRia.GCollectionGCriteria
		Statuss = New DrariRia.GCollectionGCriteria
		PGs = New DrariRia.GCollectionGCriteria
		BNs = New DrariRia.GCollectionGCriteria
		StartDates = New DrariRia.GCollectionGCriteria
		EstEndDates = New DrariRia.GCollectionGCriteria
		RealEndDates = New DrariRia.GCollectionGCriteria
		If Not create Then
			loadReport()
		End If
		
		SQL = " Select ltrim(rtrim(Code)) as CCode,Name"
		SQL = SQL & " from Company "
		SQL = SQL & " order by Code,Name"
		
		lstExp.DSN = GDataGDGlobal_definst.GD.DSN
		lstExp.SQL = SQL
		lstExp.BoundColumn = "CCode"
		lstExp.ListField = "Name"
		
		' Runs the same query only to count companies; with a single company the choice cannot be
		' changed.
		GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQL, RS, count)
		nbrcomp = count
		If nbrcomp = 1 Then
			lstExp.GEnabled = False
		End If
		If create Then
			lstExp.BoundText = GGlobal.UI.Company.Code.Value
		Else
			lstExp.BoundText = companys.Value
		End If
		
		nbList = 0
		' X is sized for all stored criteria before the fill loops write rows by index.
		nbList = Clients.Count + ArticleTypes.Count + Articles.Count + Statuss.Count + PGs.Count + BNs.Count + StartDates.Count + EstEndDates.Count + RealEndDates.Count
		
		X.AddColumnsRange(New System.Type() {GetType(Integer), GetType(Integer), GetType(Object)})
		X.NumberOfRows = nbList
		
		Dim i As Short
		nbList = 0
		' Each loop writes one kind's rows starting at nbList, and collection items are 1-based,
		' hence i - nbList + 1. After a For loop ends, i is one past its last value, so nbList = i
		' gives the next kind's start: two clients run for 0 and 1 and leave i at 2, and an empty
		' kind runs no pass and leaves i unchanged.
		For i = nbList To nbList + Clients.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCClient
			If Clients.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = GDeclaration.EEgalCriteria.ENoEgal
			End If
			X.Value(i, 2) = Clients.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + ArticleTypes.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCArticleType
			If ArticleTypes.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = GDeclaration.EEgalCriteria.ENoEgal
			End If
			X.Value(i, 2) = ArticleTypes.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + Articles.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCArticle
			If Articles.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = GDeclaration.EEgalCriteria.ENoEgal
			End If
			X.Value(i, 2) = Articles.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + Statuss.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCStatus
			If Statuss.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = GDeclaration.EEgalCriteria.ENoEgal
			End If
			X.Value(i, 2) = Statuss.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + PGs.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCPriceGroup
			If PGs.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = GDeclaration.EEgalCriteria.ENoEgal
			End If
			X.Value(i, 2) = PGs.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + BNs.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCBadgeNumber
			If BNs.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = GDeclaration.EEgalCriteria.ENoEgal
			End If
			X.Value(i, 2) = BNs.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + StartDates.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCStartDate
			If StartDates.Item(i - nbList + 1).Egality.Value Then
				' For date kinds a non-equality criterion keeps its stored comparison code; the
				' other kinds can only be equal or not equal.
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = StartDates.Item(i - nbList + 1).Comparaison
			End If
			X.Value(i, 2) = StartDates.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + EstEndDates.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCEstEndDate
			If EstEndDates.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = EstEndDates.Item(i - nbList + 1).Comparaison
			End If
			X.Value(i, 2) = EstEndDates.Item(i - nbList + 1).Value.Value
		Next 
		
		nbList = i
		For i = nbList To nbList + RealEndDates.Count - 1
			X.Value(i, 0) = GDeclaration.EReportCriteria.ERCRealEndDate
			If RealEndDates.Item(i - nbList + 1).Egality.Value Then
				X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal
			Else
				X.Value(i, 1) = RealEndDates.Item(i - nbList + 1).Comparaison
			End If
			X.Value(i, 2) = RealEndDates.Item(i - nbList + 1).Value.Value
		Next 
		
		' nbList now equals the total row count; the delete button is enabled only when there is
		' at least one row.
		nbList = i
		If nbList = 0 Then
			CmdDelete.Enabled = False
		Else
			CmdDelete.Enabled = True
		End If
		' The kind and comparison columns get a grey background before X is bound to the grid.
		List.Splits(0).DisplayColumns(0).Style.BackColor = GUIGUIGlobal_definst.GU.GGrey
		List.Splits(0).DisplayColumns(1).Style.BackColor = GUIGUIGlobal_definst.GU.GGrey
		X.BindToGrid(List)
	End Sub
	
	''' <summary>
	''' Reads the stored model's criteria kind by kind into the collections. Each LoadCriteria runs
	''' only while every earlier one succeeded, so after a failure the remaining kinds stay empty.
	''' The company is stored as a criterion collection too, and the value of its first item becomes
	''' companys.
	''' </summary>
	Private Sub loadReport()
		
		Dim lstcompanys As New DrariRia.GCollectionGCriteria
		Dim bool As Boolean
		
		bool = True
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCCompany, lstcompanys)
		End If
		If bool Then
			companys.Value = CType(lstcompanys.Item(1), DrariRia.GCriteria).Value.Value
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCStartDate, StartDates)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCEstEndDate, EstEndDates)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCRealEndDate, RealEndDates)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCClient, Clients)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCArticleType, ArticleTypes)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCArticle, Articles)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCStatus, Statuss)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCPriceGroup, PGs)
		End If
		If bool Then
			bool = Report.LoadCriteria(GDeclaration.EReportCriteria.ERCBadgeNumber, BNs)
		End If
	End Sub
	
	''' <summary>
	''' Points the three grouping dropdowns at the same message domain and language, each starting
	''' on value 0; Load replaces these with the stored choices when a model is opened.
	''' </summary>
	Private Sub loadGRPList()
		lstgrp.DatabaseName = GGlobal.UI.MDataBaseName
		lstgrp.Language = GBasicGBGlobal_definst.GB.Language
		lstgrp.Domain = CStr(GDeclaration.EUIDataDomain.EUIADRentalBookGrpCriteria)
		lstgrp.BoundText = CStr(0)
		
		lstgrp2.DatabaseName = GGlobal.UI.MDataBaseName
		lstgrp2.Language = GBasicGBGlobal_definst.GB.Language
		lstgrp2.Domain = CStr(GDeclaration.EUIDataDomain.EUIADRentalBookGrpCriteria)
		lstgrp2.BoundText = CStr(0)
		
		lstgrp3.DatabaseName = GGlobal.UI.MDataBaseName
		lstgrp3.Language = GBasicGBGlobal_definst.GB.Language
		lstgrp3.Domain = CStr(GDeclaration.EUIDataDomain.EUIADRentalBookGrpCriteria)
		lstgrp3.BoundText = CStr(0)
	End Sub
	
	''' <summary>
	''' Keeps focus in the date box until its text parses as a date, since PrintReport and SaveData
	''' convert it with CDate.
	''' </summary>
	Private Sub mskDateDeb_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateDeb.Leave
		If IsDate(mskDateDeb.Text) = False Then
			mskDateDeb.Focus()
		End If
	End Sub
	
	''' <summary>
	''' Same rule as the start date box.
	''' </summary>
	Private Sub mskDateEnd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateEnd.Leave
		If IsDate(mskDateEnd.Text) = False Then
			mskDateEnd.Focus()
		End If
	End Sub
	
	Private Sub cmdReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReport.Click
		PrintReport()
	End Sub
	
	''' <summary>
	''' Builds and shows the report. The local Report is a new report object that hides the form's
	''' Report field, so the model's code and label are read through Me.Report. The grid is
	''' refreshed and updated first so a cell still being edited reaches X before InitCollections
	''' reads it.
	''' </summary>
	Private Sub PrintReport()
		
		Dim Report As New DrariRia.GReportRentalBook
		Dim dteDateDeb As New GBasic.GBDate
		Dim dteDateEnd As New GBasic.GBDate
		
		Dim em As New GUI.GErrorMessage
		Dim GrpCrit1, GrpCrit2, GrpCrit3 As DrariRia.ERentalBookGrpCriteria
		Dim DateCrit As Short
		Dim bpvdetail As Boolean
		Dim title As New GBasic.GBString
		
		Me.Refresh()
		List.Refresh()
		List.Update()
		
		dteDateDeb.Value = CDate(mskDateDeb.Text)
		dteDateEnd.Value = CDate(mskDateEnd.Text)
		
		GGlobal.MDIMainWindow.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Moves the end to the last second of its day so everything on that day is selected: day D
		' at midnight becomes D+1 at 00:00:00, then D at 23:59:59.
		dteDateEnd.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, dteDateEnd.Value)
		dteDateEnd.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, dteDateEnd.Value)
		
		Call InitCollections()
		
		' The grouping lists hold their codes as text, converted to the grouping enum on
		' assignment.
		GrpCrit1 = lstgrp.BoundText
		GrpCrit2 = lstgrp2.BoundText
		GrpCrit3 = lstgrp3.BoundText
		
		' DateCrit gets no value in this method; it goes to GiveGrp with the three grouping
		' choices before Make and Edit receive it.
		GGlobal.UI.GiveGrp(GrpCrit1, GrpCrit2, GrpCrit3, DateCrit)
		If chkDetail.CheckState = System.Windows.Forms.CheckState.Checked Then
			bpvdetail = True
		Else
			bpvdetail = False
		End If
		
		Report.Make(companys, Clients, ArticleTypes, Articles, Statuss, PGs, BNs, StartDates, EstEndDates, RealEndDates, dteDateDeb, dteDateEnd, GrpCrit1, GrpCrit2, GrpCrit3, DateCrit, bpvdetail)
		
		' The header shows the end date as typed, without the 23:59:59 extension used for
		' selection.
		dteDateEnd.Value = CDate(mskDateEnd.Text)
		
		Report.Header(GGlobal.UI.Company, SCompanys, SClients, SArticleTypes, SArticles, SStatuss, SPGs, SBNs, SStartDates, SEstEndDates, SRealEndDates, dteDateDeb, dteDateEnd)
		
		' A title is built only when the model has a label and the global ReportNameFromModel flag
		' is set; label "Monthly" with code "RB1" gives "Monthly (RB1)". Otherwise Edit receives
		' an empty title object.
		If Me.Report.Label.Value <> "" And GGlobal.UI.ReportNameFromModel Then
			title.Value = Me.Report.Label.Value & " (" & Me.Report.Code.Value & ")"
		End If
		
		Report.Edit(GrpCrit1, GrpCrit2, GrpCrit3, DateCrit, bpvdetail, title)
		
		' The chosen range becomes the default for the next window; the end value stored is the
		' plain typed date.
		GGlobal.UI.StartDate.Value = dteDateDeb.Value
		GGlobal.UI.EndDate.Value = dteDateEnd.Value
		
		GGlobal.MDIMainWindow.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Rebuilds the nine criterion collections and their summary strings from X. Pass t = 0 takes
	''' equality rows and t = 1 all others, so each kind lists included values before excluded or
	''' compared ones: client rows "A" not equal then "B" equal give SClients "B, (-)A". Rows whose
	''' value is empty or "*" are skipped. Date kinds also keep the comparison code, shown in the
	''' summary as (-), (&gt;), (&lt;), (&gt;=) or (&lt;=).
	''' </summary>
	Private Sub InitCollections()
		Dim Crit As DrariRia.GCriteria
		Dim CritStatus As DrariRia.GCriteria
		Dim CritBadgeNumber As DrariRia.GCriteria
		Dim nbval As Short
		Dim StatusCode As String
		Dim statusLabel As String
		Dim t As Short
		
		statusLabel = ""
		companys.Value = ""
		Clients = New DrariRia.GCollectionGCriteria
		ArticleTypes = New DrariRia.GCollectionGCriteria
		Articles = New DrariRia.GCollectionGCriteria
		Statuss = New DrariRia.GCollectionGCriteria
		PGs = New DrariRia.GCollectionGCriteria
		BNs = New DrariRia.GCollectionGCriteria
		StartDates = New DrariRia.GCollectionGCriteria
		EstEndDates = New DrariRia.GCollectionGCriteria
		RealEndDates = New DrariRia.GCollectionGCriteria
		
		SCompanys = ""
		SClients = ""
		SArticleTypes = ""
		SArticles = ""
		SStatuss = ""
		SPGs = ""
		SBNs = ""
		SStartDates = ""
		SEstEndDates = ""
		SRealEndDates = ""
		
		' Commits any pending grid edit to X before it is read.
		List.Update()
		
		For t = 0 To 1
			For nbval = 0 To nbList - 1
				If ((t = 0 And X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal) Or (t = 1 And X.Value(nbval, 1) <> GDeclaration.EEgalCriteria.EEgal)) Then
					If Trim(X.Value(nbval, 2)) <> "" And Trim(X.Value(nbval, 2)) <> "*" Then
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCStartDate Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							Crit.Comparaison = X.Value(nbval, 1)
							If Trim(SStartDates) <> "" Then
								SStartDates = SStartDates & ", "
							End If
							If Crit.Egality.Value Then
								SStartDates = SStartDates & Crit.Value.Value
							Else
								Select Case Crit.Comparaison
									Case GDeclaration.EEgalCriteria.ENoEgal : SStartDates = SStartDates & "(-)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.ESup : SStartDates = SStartDates & "(>)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.EInf : SStartDates = SStartDates & "(<)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.ESupEgal : SStartDates = SStartDates & "(>=)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.EInfEgal : SStartDates = SStartDates & "(<=)" & Crit.Value.Value
								End Select
							End If
							StartDates.Add(Crit)
						End If
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCEstEndDate Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							Crit.Comparaison = X.Value(nbval, 1)
							If Trim(SEstEndDates) <> "" Then
								SEstEndDates = SEstEndDates & ", "
							End If
							If Crit.Egality.Value Then
								SEstEndDates = SEstEndDates & Crit.Value.Value
							Else
								Select Case Crit.Comparaison
									Case GDeclaration.EEgalCriteria.ENoEgal : SEstEndDates = SEstEndDates & "(-)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.ESup : SEstEndDates = SEstEndDates & "(>)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.EInf : SEstEndDates = SEstEndDates & "(<)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.ESupEgal : SEstEndDates = SEstEndDates & "(>=)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.EInfEgal : SEstEndDates = SEstEndDates & "(<=)" & Crit.Value.Value
								End Select
							End If
							EstEndDates.Add(Crit)
						End If
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCRealEndDate Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							Crit.Comparaison = X.Value(nbval, 1)
							If Trim(SRealEndDates) <> "" Then
								SRealEndDates = SRealEndDates & ", "
							End If
							If Crit.Egality.Value Then
								SRealEndDates = SRealEndDates & Crit.Value.Value
							Else
								Select Case Crit.Comparaison
									Case GDeclaration.EEgalCriteria.ENoEgal : SRealEndDates = SRealEndDates & "(-)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.ESup : SRealEndDates = SRealEndDates & "(>)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.EInf : SRealEndDates = SRealEndDates & "(<)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.ESupEgal : SRealEndDates = SRealEndDates & "(>=)" & Crit.Value.Value
									Case GDeclaration.EEgalCriteria.EInfEgal : SRealEndDates = SRealEndDates & "(<=)" & Crit.Value.Value
								End Select
							End If
							RealEndDates.Add(Crit)
						End If
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCClient Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							If Trim(SClients) <> "" Then
								SClients = SClients & ", "
							End If
							If Crit.Egality.Value Then
								SClients = SClients & Crit.Value.Value
							Else
								SClients = SClients & "(-)" & Crit.Value.Value
							End If
							Clients.Add(Crit)
						End If
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCArticleType Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							If Trim(SArticleTypes) <> "" Then
								SArticleTypes = SArticleTypes & ", "
							End If
							If Crit.Egality.Value Then
								SArticleTypes = SArticleTypes & Crit.Value.Value
							Else
								SArticleTypes = SArticleTypes & "(-)" & Crit.Value.Value
							End If
							ArticleTypes.Add(Crit)
						End If
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCArticle Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							If Trim(SArticles) <> "" Then
								SArticles = SArticles & ", "
							End If
							If Crit.Egality.Value Then
								SArticles = SArticles & Crit.Value.Value
							Else
								SArticles = SArticles & "(-)" & Crit.Value.Value
							End If
							Articles.Add(Crit)
						End If
						' Status is handled differently from the other kinds. Statuss keeps the
						' raw code for the query. Crit only carries the translated label
						' into SStatuss and is never added to any collection.
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCStatus Then
							Crit = New DrariRia.GCriteria
							CritStatus = New DrariRia.GCriteria
							CritStatus.Value.Value = Trim(X.Value(nbval, 2))
							CritStatus.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							Statuss.Add(CritStatus)
							
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							
							StatusCode = Crit.Value.Value
							If findStatus(StatusCode, statusLabel) Then
								Crit.Value.Value = statusLabel
							End If
							
							If Trim(SStatuss) <> "" Then
								SStatuss = SStatuss & ", "
							End If
							If Crit.Egality.Value Then
								SStatuss = SStatuss & Crit.Value.Value
							Else
								SStatuss = SStatuss & "(-)" & Crit.Value.Value
							End If
						End If
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCPriceGroup Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							If Trim(SPGs) <> "" Then
								SPGs = SPGs & ", "
							End If
							If Crit.Egality.Value Then
								SPGs = SPGs & Crit.Value.Value
							Else
								SPGs = SPGs & "(-)" & Crit.Value.Value
							End If
							PGs.Add(Crit)
						End If
						If X.Value(nbval, 0) = GDeclaration.EReportCriteria.ERCBadgeNumber Then
							Crit = New DrariRia.GCriteria
							Crit.Value.Value = Trim(X.Value(nbval, 2))
							Crit.Egality.Value = (X.Value(nbval, 1) = GDeclaration.EEgalCriteria.EEgal)
							If Trim(SBNs) <> "" Then
								SBNs = SBNs & ", "
							End If
							If Crit.Egality.Value Then
								SBNs = SBNs & Crit.Value.Value
							Else
								SBNs = SBNs & "(-)" & Crit.Value.Value
							End If
							BNs.Add(Crit)
						End If
					End If
				End If
			Next 
		Next 
		' The company always comes from the current lstExp selection, replacing any value loaded
		' from the model.
		SCompanys = SCompanys & lstExp.defText
		companys.Value = lstExp.BoundText
		' A kind with no criteria becomes Nothing and shows "*" in the header; SaveData's Is
		' Nothing checks then skip that kind.
		If Clients.Count = 0 Then
			Clients = Nothing
			SClients = "*"
		End If
		If ArticleTypes.Count = 0 Then
			ArticleTypes = Nothing
			SArticleTypes = "*"
		End If
		If Articles.Count = 0 Then
			Articles = Nothing
			SArticles = "*"
		End If
		If Statuss.Count = 0 Then
			Statuss = Nothing
			SStatuss = "*"
		End If
		If PGs.Count = 0 Then
			PGs = Nothing
			SPGs = "*"
		End If
		If BNs.Count = 0 Then
			BNs = Nothing
			SBNs = "*"
		End If
		If StartDates.Count = 0 Then
			StartDates = Nothing
			SStartDates = "*"
		End If
		If EstEndDates.Count = 0 Then
			EstEndDates = Nothing
			SEstEndDates = "*"
		End If
		If RealEndDates.Count = 0 Then
			RealEndDates = Nothing
			SRealEndDates = "*"
		End If
	End Sub
	
	''' <summary>
	''' Adds an entry to the kind column's dropdown: the stored value is the criterion number as
	''' text, the shown text its translated label.
	''' </summary>
	Private Sub AddVICrit(ByVal Criterion As GDeclaration.EReportCriteria)
		List.Columns(0).ValueItems.Values.Add(New C1.Win.C1TrueDBGrid.ValueItem(CStr(Criterion), GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADReportCriteria, Criterion)))
	End Sub
	
	''' <summary>
	''' Adds an entry to the comparison column's dropdown in the same way, using the comparison
	''' labels.
	''' </summary>
	Private Sub AddVIEgal(ByVal Comparison As GDeclaration.EEgalCriteria)
		List.Columns(1).ValueItems.Values.Add(New C1.Win.C1TrueDBGrid.ValueItem(CStr(Comparison), GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADEgalCriteria, Comparison)))
	End Sub
	
	''' <summary>
	''' Fills both dropdown columns; the order of the calls is the order shown in the lists.
	''' Translate makes the grid show labels while the cells hold the numeric codes that the rest of
	''' the form compares against the enums.
	''' </summary>
	Private Sub initList()
		
		AddVICrit(GDeclaration.EReportCriteria.ERCClient)
		AddVICrit(GDeclaration.EReportCriteria.ERCArticleType)
		AddVICrit(GDeclaration.EReportCriteria.ERCArticle)
		AddVICrit(GDeclaration.EReportCriteria.ERCStatus)
		AddVICrit(GDeclaration.EReportCriteria.ERCPriceGroup)
		AddVICrit(GDeclaration.EReportCriteria.ERCBadgeNumber)
		AddVICrit(GDeclaration.EReportCriteria.ERCStartDate)
		AddVICrit(GDeclaration.EReportCriteria.ERCEstEndDate)
		AddVICrit(GDeclaration.EReportCriteria.ERCRealEndDate)
		List.Columns(0).ValueItems.Translate = True
		
		AddVIEgal(GDeclaration.EEgalCriteria.EEgal)
		AddVIEgal(GDeclaration.EEgalCriteria.ENoEgal)
		AddVIEgal(GDeclaration.EEgalCriteria.ESup)
		AddVIEgal(GDeclaration.EEgalCriteria.EInf)
		AddVIEgal(GDeclaration.EEgalCriteria.ESupEgal)
		AddVIEgal(GDeclaration.EEgalCriteria.EInfEgal)
		List.Columns(1).ValueItems.Translate = True
	End Sub
	
	''' <summary>
	''' Copies an edited cell back into X at the selected row. For a non-date kind, an ordering
	''' comparison is first replaced by equality. The test relies on enum order: kinds below
	''' ERCStartDate are the non-date ones and comparisons above ENoEgal are the ordering ones, so a
	''' client row set to greater-than is stored as equal.
	''' </summary>
	Private Sub List_AfterColUpdate(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.AfterColUpdate
		Dim Item As Integer
		Item = List.Bookmark
		If eventArgs.ColIndex = 1 AndAlso (List.Columns(0).Value < GDeclaration.EReportCriteria.ERCStartDate And List.Columns(1).Value > GDeclaration.EEgalCriteria.ENoEgal) Then
			List.Columns(1).Value = GDeclaration.EEgalCriteria.EEgal
		End If
		If eventArgs.ColIndex = 0 Or eventArgs.ColIndex = 1 Or eventArgs.ColIndex = 2 Then
			X.Value(Item, eventArgs.ColIndex) = List.Columns(eventArgs.ColIndex).Value
		End If
		List.Refresh()
	End Sub
	
	''' <summary>
	''' Opens a value picker for the value column when the row has a kind. Date kinds, from
	''' ERCStartDate up, use frmSelDate pre-filled with the current value's day and time when it
	''' parses as a date; other kinds use frmValue with the company chosen in lstExp. Both dialogs
	''' get X plus the row and column to write into, and UpdateData and Refresh then show what they
	''' wrote.
	''' </summary>
	Private Sub List_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.ButtonClick
		Dim Item As Integer
		Dim CompanyCode As New GBasic.GBString
		Item = List.Bookmark
		If eventArgs.ColIndex = 2 And Trim(X.Value(Item, 0)) <> "" Then
			If List.Columns(0).Value >= GDeclaration.EReportCriteria.ERCStartDate Then
				Dim frmSelDate As New frmSelDate
				
				If IsDate(List.Columns(2).Value) Then
					frmSelDate.mskDate.Text = VB6.Format(List.Columns(2).Value, "dd/mm/yyyy")
					frmSelDate.mskhour.Text = VB6.Format(List.Columns(2).Value, "hh:nn")
				End If
				
				frmSelDate.Z = X
				frmSelDate.row = Item
				frmSelDate.col = 2
				frmSelDate.TypeList = X.Value(Item, 0)
				frmSelDate.ShowDialog()
				List.UpdateData()
				List.Refresh()
				' After a date pick the report button is enabled only if the cell now holds a
				' valid date.
				If Not IsDate(List.Columns(eventArgs.ColIndex).Value) Then
					cmdReport.Enabled = False
				Else
					cmdReport.Enabled = True
				End If
			Else
				CompanyCode.Value = lstExp.BoundText
				Dim frmValue As New frmValue
				
				frmValue.Z = X
				frmValue.CompanyCode = CompanyCode
				frmValue.row = Item
				frmValue.col = 2
				frmValue.TypeList = X.Value(Item, 0)
				frmValue.ShowDialog()
				List.UpdateData()
				List.Refresh()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Colours each row by its comparison in X: blue for equal, red for not equal and a fixed
	''' colour for each ordering comparison, all on grey. A row whose comparison matches none keeps
	''' the default style.
	''' </summary>
	Private Sub List_FetchRowStyleEvent(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles List.FetchRowStyle
		Dim Item As Integer
		Dim valeur As Object
		Item = eventArgs.Row
		valeur = X.Value(Item, 1)
		If valeur = GDeclaration.EEgalCriteria.EEgal Then
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.Blue
			eventArgs.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		ElseIf valeur = GDeclaration.EEgalCriteria.ENoEgal Then 
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.Red
			eventArgs.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		ElseIf valeur = GDeclaration.EEgalCriteria.ESup Then 
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.Magenta
			eventArgs.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		ElseIf valeur = GDeclaration.EEgalCriteria.EInf Then 
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.FromArgb(-4177920)
			eventArgs.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		ElseIf valeur = GDeclaration.EEgalCriteria.ESupEgal Then 
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.FromArgb(-16744448)
			eventArgs.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		ElseIf valeur = GDeclaration.EEgalCriteria.EInfEgal Then 
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.FromArgb(-16744320)
			eventArgs.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		End If
	End Sub
	
	''' <summary>
	''' Maps status codes "0" to "4" to their translated labels; the keys are text so findStatus can
	''' look up the code held in the grid directly.
	''' </summary>
	Private Sub LoadStatus()
		LibStatuss.Add(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Estatus.ELRental), "0")
		LibStatuss.Add(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Estatus.ELStock), "1")
		LibStatuss.Add(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Estatus.ELLost), "2")
		LibStatuss.Add(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Estatus.ELOther), "3")
		LibStatuss.Add(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Estatus.ELPrevRent), "4")
	End Sub
	
	''' <summary>
	''' Returns True and the label for a known status code. Collection.Item raises an error for a
	''' missing key, which On Error turns into a False result with resultitem left unchanged.
	''' </summary>
	Private Function findStatus(ByRef Code As String, ByRef resultitem As String) As Boolean
		On Error GoTo L0
		resultitem = LibStatuss.Item(Code)
		findStatus = True
		Exit Function
L0: 
		findStatus = False
	End Function
	
	''' <summary>
	''' Writes the model and its criteria in one transaction. InitCollections runs first so the
	''' saved criteria match the grid. For an existing model every stored criterion is deleted
	''' before the model is updated and the new set is linked; a new model is added instead. Each
	''' step runs only while every earlier one succeeded, and EndTransaction receives the final
	''' result.
	''' </summary>
	Private Sub SaveData()
		Dim bool As Boolean
		Dim i As Short
		Dim Crit As DrariRia.GCriteria
		bool = True
		
		GGlobal.MDIMainWindow.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Call InitCollections()
		
		DrariRiaGRentGlobal_definst.GRent.BeginTransaction()
		If Not create Then
			bool = Report.DeleteAllCriteria(False)
		End If
		If bool Then
			' CShort of the bound text expects each grouping list to hold a numeric code.
			Report.CumulType = CShort(lstgrp.BoundText)
			Report.CumulType2 = CShort(lstgrp2.BoundText)
			Report.CumulType3 = CShort(lstgrp3.BoundText)
			If chkDetail.CheckState = System.Windows.Forms.CheckState.Checked Then
				Report.detail.Value = True
			Else
				Report.detail.Value = False
			End If
			
			If create Then
				bool = Report.AddNew(False)
			Else
				bool = Report.Update(False)
			End If
		End If
		If bool Then
			' The company is saved as an equality criterion, and only when a company is chosen.
			If companys.Value <> "" Then
				Crit = New DrariRia.GCriteria
				Crit.Egality.Value = True
				Crit.Value.Value = companys.Value
				bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCCompany, Crit, GDeclaration.ECriteriaType.ECTGeneral, False)
			End If
		End If
		
		' Criteria are linked kind by kind; the first failed link stops its loop, and the failure
		' then skips every later kind.
		If bool Then
			If Not StartDates Is Nothing Then
				For i = 1 To StartDates.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCStartDate, StartDates.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not EstEndDates Is Nothing Then
				For i = 1 To EstEndDates.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCEstEndDate, EstEndDates.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not RealEndDates Is Nothing Then
				For i = 1 To RealEndDates.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCRealEndDate, RealEndDates.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not Clients Is Nothing Then
				For i = 1 To Clients.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCClient, Clients.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not ArticleTypes Is Nothing Then
				For i = 1 To ArticleTypes.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCArticleType, ArticleTypes.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not Articles Is Nothing Then
				For i = 1 To Articles.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCArticle, Articles.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not Statuss Is Nothing Then
				For i = 1 To Statuss.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCStatus, Statuss.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not PGs Is Nothing Then
				For i = 1 To PGs.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCPriceGroup, PGs.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		If bool Then
			If Not BNs Is Nothing Then
				For i = 1 To BNs.Count
					bool = Report.AddLinkCriteria(GDeclaration.EReportCriteria.ERCBadgeNumber, BNs.Item(i), GDeclaration.ECriteriaType.ECTGeneral, False)
					If Not bool Then
						Exit For
					End If
				Next 
			End If
		End If
		
		DrariRiaGRentGlobal_definst.GRent.EndTransaction(bool)
		' The typed dates become the default range whether or not the save succeeded.
		GGlobal.UI.StartDate.Value = CDate(mskDateDeb.Text)
		GGlobal.UI.EndDate.Value = CDate(mskDateEnd.Text)
		' After a successful save the window edits this stored model, so later saves update it,
		' and the title shows its code.
		If bool Then
			create = False
			Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBook, Elabel.ETitle)
			Me.Text = Me.Text & " - " & Report.Code.Value
		End If
		GGlobal.MDIMainWindow.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
End Class
