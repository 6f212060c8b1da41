' Edits and prints the article-book report model: a grid of filter criteria, two grouping
' dropdowns and a detail checkbox. On load the form localizes its captions, fills the grouping
' lists and the grid's lookup lists. For an existing model (GCreate false) it then reads the
' stored model and its criteria into eight per-kind collections and flattens them into X, the
' three-column array bound to the grid. Grid edits are written back into X, and before printing or
' saving InitCollections rebuilds the collections and their summary strings from X. SaveData
' writes the model header and its criteria inside one transaction, and GCreate chooses between
' insert and update.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Friend Class frmArticleBook
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Message numbers looked up in this form's message domain; values count up from ETitle = 0, so
	''' inserting or reordering members shifts which text each control receives.
	''' </summary>
	Private Enum EfrmArticleBook
		ETitle = 0
		EcmdClose
		EcmdDelete
		EcmdNew
		EcmdSave
		EchkDetail
		EcmdReport
		Etab0
		Etab1
		Ecol1
		Ecol2
		EstbWorking
		ECmdSaveTo
	End Enum
	
	''' <summary>
	''' True while the form holds a model not yet saved: LoadList then skips loadReport, the title
	''' omits the code, cmdSave asks for a code first and SaveData inserts instead of updating.
	''' SaveData clears it.
	''' </summary>
	Public GCreate As Boolean
	''' <summary>
	''' When True, Load passes PrintReport to a GUI.GLaunch object once the form has been filled.
	''' </summary>
	Public Display As Boolean
	''' <summary>
	''' Code of the stored model to open; loadReport looks it up together with the company code and
	''' the article-book report type, and the title shows it.
	''' </summary>
	Public RCode As New GBasic.GBString
	Public RLabel As String
	
	''' <summary>
	''' Backing store for the grid List, with rows 0 to nbList - 1 and columns CCRIT, CEGAL and
	''' CVALUE; rows are added and removed here by hand, so nbList must follow every change.
	''' </summary>
	Private X As New GUI.GXArray
	''' <summary>
	''' Number of rows in X; the loop in InitCollections runs to nbList - 1, so a count out of step
	''' with X drops rows or reads past the end.
	''' </summary>
	Private nbList As Short
	
	''' <summary>
	''' Model record being edited; loadReport replaces it for an existing code, otherwise it stays
	''' this fresh instance.
	''' </summary>
	Private RModel As New GGArticle.GRModel
	
	''' <summary>
	''' Column indexes shared by X and the grid: criterion kind, equal or not-equal flag, and value
	''' text.
	''' </summary>
	Private Const CCRIT As Short = 0
	Private Const CEGAL As Short = 1
	Private Const CVALUE As Short = 2
	
	''' <summary>
	''' One collection per criterion kind; loadReport fills them from storage, InitCollections
	''' rebuilds them from X and sets a kind to Nothing when it has no rows, and SaveData skips a
	''' kind that is Nothing.
	''' </summary>
	Private Types As GGArticle.GCollectionGRModelCriteria
	Private Status As GGArticle.GCollectionGRModelCriteria
	Private Models As GGArticle.GCollectionGRModelCriteria
	Private Marques As GGArticle.GCollectionGRModelCriteria
	Private Sizes As GGArticle.GCollectionGRModelCriteria
	Private Sites As GGArticle.GCollectionGRModelCriteria
	Private Suppliers As GGArticle.GCollectionGRModelCriteria
	Private Groups As GGArticle.GCollectionGRModelCriteria
	
	''' <summary>
	''' Report-header summaries built by InitCollections: values joined by ", ", excluded values
	''' prefixed with "(-)", and "*" when the kind has no criteria.
	''' </summary>
	Private STypes As String
	Private SStatus As String
	Private SModels As String
	Private SMarques As String
	Private SSizes As String
	Private SSites As String
	Private SSuppliers As String
	Private SGroups As String
	
	''' <summary>
	''' Sets every caption from the message table, using EfrmArticleBook members as message numbers
	''' within this form's domain.
	''' </summary>
	Private Sub LoadMessage()
		
		Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.ETitle)
		' An existing model shows its code after the title, as "Title - CODE"; SaveData rebuilds
		' the title the same way once a model is saved.
		If Not GCreate Then Text = Text & " - " & RCode.Value
		
		cmdClose.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.EcmdClose)
		cmdDelete.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.EcmdDelete)
		cmdNew.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.EcmdNew)
		cmdSave.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.EcmdSave)
		cmdReport.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.EcmdReport)
		
		chkDetail.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.EchkDetail)
		SSTab.TabPages(0).Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.Etab0)
		SSTab.TabPages(1).Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.Etab1)
		
		List.Columns(0).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.Ecol1)
		List.Columns(2).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.Ecol2)
		' Column 1, which holds the equal or not-equal flag, is left without a caption.
		List.Columns(1).Caption = ""

		CmdSaveTo.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.ECmdSaveTo)

	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Close()
	End Sub
	
	''' <summary>
	''' Appends a blank criterion row (kind 0, flag 0, empty value), moves the grid to it and
	''' enables deletion.
	''' </summary>
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		
		' From an empty grid nbList goes from 0 to 1 and X is redimensioned to a single row (0 to
		' 0); later rows go through X.Insert, after List.Update commits any pending edit in the
		' grid.
		nbList = nbList + 1
		
		If nbList <> 1 Then
			List.Update()
			X.Insert(1, nbList - 1)
		Else
			X.Redim(0, nbList - 1, 0, 2)
		End If
		
		' The flag written here is later compared with EEgalCriteria.EEgal by List_FetchRowStyle
		' for the row colour and by InitCollections to decide inclusion or exclusion.
		X.Value(nbList - 1, 0) = CLng(0)
		X.Value(nbList - 1, 1) = CLng(0)
		X.Value(nbList - 1, 2) = ""
		
		List.Bookmark = nbList - 1
		cmdDelete.Enabled = True
		
	End Sub
	
	''' <summary>
	''' Removes the current row once the confirmation box answers Yes.
	''' </summary>
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		Dim L As Integer
		
		' Any runtime error jumps to the label at the end and leaves the handler without a
		' message.
		On Error GoTo Error_Renamed
		
		' The row index is read before the confirmation box, so the row that was current when the
		' button was pressed is the one removed.
		L = List.Bookmark
		If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
			nbList = nbList - 1
			
			If nbList <> 0 Then
				List.Update()
			End If
			
			X.Delete(1, L)
			
			' Selection moves to the previous row, e.g. deleting row 3 of 5 selects row 2;
			' deleting row 0 keeps row 0, which now holds the former row 1.
			If nbList > 0 Then
				If L > 0 Then
					List.Bookmark = L - 1
				Else
					List.Bookmark = 0
				End If
			End If
			
			' With no rows left the button stays disabled until cmdNew adds a row again.
			If nbList = 0 Then
				cmdDelete.Enabled = False
			End If
		End If
		
Error_Renamed: 
	End Sub
	
	Private Sub cmdReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReport.Click
		PrintReport()
	End Sub
	
	''' <summary>
	''' Builds and shows the report from the current grid, checkbox and dropdowns rather than from
	''' the stored model, so unsaved edits are printed too.
	''' </summary>
	Public Sub PrintReport()
        Dim RReport As New GGArticle.GReportArticleBook
		Dim grp1 As GGArticle.GDeclaration.EReportCriteria
		Dim grp2 As GGArticle.GDeclaration.EReportCriteria
		Dim nbGrp As Short
		
		Me.Cursor = Windows.Forms.Cursors.WaitCursor
		' The working message goes into slot 1 of the article form's status bar while the report
		' is built, and is cleared at the end.
		frmArticle.DefInstance.MyStatusBar.State(1, GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.EstbWorking) & "...")
		
		' Rebuilds the eight collections and summary strings from X; kinds without criteria become
		' Nothing with summary "*".
		InitCollections()
		
		' BoundText holds the selected criterion number as text, converted here to the enum.
		grp1 = CShort(lstgrp1.BoundText)
		grp2 = CShort(lstgrp2.BoundText)
		
		' grp2 is passed as both the second and third argument, so inside GiveGrp grp2 and grp3
		' are one variable: equal dropdowns give nbGrp = 1 and different ones give nbGrp = 2, with
		' grp1 and grp2 unchanged.
		GiveGrp(grp1, grp2, grp2, nbGrp)
		
		' Make receives the company, the grouping levels and the per-kind collections; Header
		' receives the detail flag and the summary strings built by InitCollections.
		RReport.Make(GGlobal.UI.Company.Code, grp1, grp2, nbGrp, Types, Status, Models, Marques, Sizes, Sites, Suppliers, Groups)
		RReport.Header(GGlobal.UI.Company, chkDetail.CheckState = System.Windows.Forms.CheckState.Checked, STypes, SStatus, SModels, SMarques, SSizes, SSites, SSuppliers, SGroups)
		
        ' Shows the report in a window, passing the grouping again and the model's label.
        RReport.Edit(GUI.GReportViewer.DestinationEnum.crptToWindow, chkDetail.CheckState = System.Windows.Forms.CheckState.Checked, grp1, grp2, _
          nbGrp, RModel.Label.Value)
		
		frmArticle.DefInstance.MyStatusBar.State(1, "")
		Me.Cursor = Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Saves the current settings under a code chosen in frmNewModel, which starts from the current
	''' code and label; an empty code coming back from the dialog cancels the save.
	''' </summary>
	Private Sub CmdSaveTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSaveTo.Click
		
		Dim fChoiceCode As New frmNewModel
		
		fChoiceCode.RModel = RModel
		fChoiceCode.RDefaultCode = RCode.Value
		fChoiceCode.RDefaultLabel = RLabel
		
		fChoiceCode.ShowDialog()
		
		If fChoiceCode.RDefaultCode <> "" Then
			RCode.Value = fChoiceCode.RDefaultCode
			RLabel = fChoiceCode.RDefaultLabel
			' Setting GCreate makes SaveData insert a new model instead of updating the one that
			' was loaded.
			GCreate = True
			SaveData()
		End If
		
	End Sub
	
	''' <summary>
	''' Order matters: loadGrpList sets the dropdown defaults before LoadList, whose loadReport
	''' overwrites them with the stored grouping, and InitValueItems fills the lookup lists before
	''' the rows are bound.
	''' </summary>
	Private Sub frmArticleBook_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Cursor = Windows.Forms.Cursors.WaitCursor
		
		LoadMessage()
		loadGrpList()
		InitValueItems()
		LoadList()
		
		Me.Cursor = Windows.Forms.Cursors.Default
		
		If Display Then

            ' Declared Static, so the GLaunch object is built only the first time this line runs
            ' for this form and stays referenced after Load returns; it receives PrintReport as
            ' its callback.
            Static objLaunch As New GUI.GLaunch(AddressOf PrintReport)

		End If
		
	End Sub
	
	''' <summary>
	''' Releases the connections the two grouping dropdowns hold.
	''' </summary>
	Private Sub frmArticleBook_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		lstgrp1.GConnectClose()
		lstgrp2.GConnectClose()
	End Sub
	
	''' <summary>
	''' For a new model, frmNewModel is shown without defaults and its code and label are taken as
	''' they come back; SaveData writes nothing while RModel.Code is empty, and this form does not
	''' set that code itself.
	''' </summary>
	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		Dim fChoiceCode As New frmNewModel
		
		If GCreate Then
			fChoiceCode.RModel = RModel
			fChoiceCode.ShowDialog()
			RCode.Value = fChoiceCode.RDefaultCode
			RLabel = fChoiceCode.RDefaultLabel
		End If
		
		SaveData()
		
	End Sub
	
	''' <summary>
	''' Points both grouping dropdowns at the report-criteria message domain and selects the number
	''' of ERTArticleBook as the default; loadReport may later replace the selection with the stored
	''' grouping.
	''' </summary>
	Private Sub loadGrpList()
		
		lstgrp1.Language = GBasicGBGlobal_definst.GB.Language
		lstgrp1.DatabaseName = GGlobal.UI.MDataBaseName
		
		lstgrp1.Domain = CStr(GDeclaration.EUIArticleDomain.EUIADReportCriteria)
		lstgrp1.BoundText = CStr(CShort(GGArticle.GDeclaration.EReportType.ERTArticleBook))
		
		lstgrp2.Language = GBasicGBGlobal_definst.GB.Language
		lstgrp2.DatabaseName = GGlobal.UI.MDataBaseName
		
		lstgrp2.Domain = CStr(GDeclaration.EUIArticleDomain.EUIADReportCriteria)
		lstgrp2.BoundText = CStr(CShort(GGArticle.GDeclaration.EReportType.ERTArticleBook))
		
	End Sub
	
	''' <summary>
	''' Counts the distinct grouping levels among three choices and, when two of them are equal,
	''' makes sure grp1 and grp2 hold two different levels.
	''' </summary>
	Private Sub GiveGrp(ByRef grp1 As GGArticle.GDeclaration.EReportCriteria, ByRef grp2 As GGArticle.GDeclaration.EReportCriteria, ByRef grp3 As GGArticle.GDeclaration.EReportCriteria, ByRef nbGrp As Short)
		
		' Example A, A, B: not all equal and grp1 = grp2, so nbGrp = 2 and grp2 becomes B. With A,
		' B, A, grp2 stays B and nbGrp = 2. With A, B, C all different, nbGrp = 3.
		If grp1 = grp2 And grp2 = grp3 And grp1 = grp3 Then
			nbGrp = 1
		Else
			If grp1 = grp2 Or grp2 = grp3 Or grp1 = grp3 Then
				nbGrp = 2
				If grp1 = grp2 Then
					grp2 = grp3
				End If
			Else
				nbGrp = 3
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Gives column 0 a lookup of the eight criterion kinds and column 1 a lookup of equal and not
	''' equal; each item stores the enum number as text and displays the localized message for it.
	''' </summary>
	Private Sub InitValueItems()
        Dim VItem As C1.Win.C1TrueDBGrid.ValueItem
        Dim VItems As C1.Win.C1TrueDBGrid.ValueItems
		
		VItems = List.Columns(0).ValueItems
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCGroup)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCGroup))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCMarque)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCMarque))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCModel)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCModel))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCSite)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCSite))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCSize)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCSize))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCStatus)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCStatus))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCSupplier)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCSupplier))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GGArticle.GDeclaration.EReportCriteria.ERCType)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADReportCriteria, CInt(GGArticle.GDeclaration.EReportCriteria.ERCType))
		VItems.Values.Add(VItem)
		
		' Translate makes the grid display DisplayValue for a cell holding a listed Value, so X
		' keeps the numbers while users see the names.
		VItems.Translate = True
		
		VItems = List.Columns(1).ValueItems
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GDeclaration.EEgalCriteria.EEgal)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADEgalCriteria, CInt(GDeclaration.EEgalCriteria.EEgal))
		VItems.Values.Add(VItem)
		
		VItem = New C1.Win.C1TrueDBGrid.ValueItem
		VItem.Value = CStr(GDeclaration.EEgalCriteria.ENoEgal)
		VItem.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADEgalCriteria, CInt(GDeclaration.EEgalCriteria.ENoEgal))
		VItems.Values.Add(VItem)
		
		VItems.Translate = True
		
	End Sub
	
	''' <summary>
	''' Creates empty collections, fills them from storage for an existing model, then flattens them
	''' into X in the fixed order Types, Status, Models, Marques, Sizes, Sites, Suppliers, Groups.
	''' </summary>
	Private Sub LoadList()
		
		Types = New GGArticle.GCollectionGRModelCriteria
		Status = New GGArticle.GCollectionGRModelCriteria
		Models = New GGArticle.GCollectionGRModelCriteria
		Marques = New GGArticle.GCollectionGRModelCriteria
		Sizes = New GGArticle.GCollectionGRModelCriteria
		Sites = New GGArticle.GCollectionGRModelCriteria
		Suppliers = New GGArticle.GCollectionGRModelCriteria
		Groups = New GGArticle.GCollectionGRModelCriteria
		
		If Not GCreate Then loadReport()
		
		' Example: two type criteria and one site criterion give nbList = 3, with rows 0 and 1 for
		' the types and row 2 for the site; a new model gives nbList = 0 and X is dimensioned with
		' an upper bound of -1.
		nbList = Types.Count + Status.Count + Models.Count + Marques.Count + Sizes.Count + Sites.Count + Suppliers.Count + Groups.Count
		
		X.Redim(0, nbList - 1, 0, 2)
		
		' Binding comes after Redim so the grid is attached to the sized array; the rows are then
		' written straight into X.
		X.BindToGrid(List)
		
		Dim i As Short = 0
		For Each sel As GGArticle.GRModelCriteria In Types
			X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCType)
			' A stored Egality of True becomes EEgal and False becomes ENoEgal, the same numbers
			' listed in the lookup of column 1.
			X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
			X.Value(i, 2) = sel.Value.Value
			i = i + 1
		Next 
		
		For Each sel As GGArticle.GRModelCriteria In Status
			X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCStatus)
			X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
			X.Value(i, 2) = sel.Value.Value
			i = i + 1
		Next 
		
		For Each sel As GGArticle.GRModelCriteria In Models
			X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCModel)
			X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
			X.Value(i, 2) = sel.Value.Value
			i = i + 1
		Next 
		
		For Each sel As GGArticle.GRModelCriteria In Marques
			X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCMarque)
			X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
			X.Value(i, 2) = sel.Value.Value
			i = i + 1
		Next 
		
		For Each sel As GGArticle.GRModelCriteria In Sizes
			X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCSize)
			X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
			X.Value(i, 2) = sel.Value.Value
			i = i + 1
		Next 
		
		For Each sel As GGArticle.GRModelCriteria In Sites
			X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCSite)
			X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
			X.Value(i, 2) = sel.Value.Value
			i = i + 1
		Next 
		
		For Each sel As GGArticle.GRModelCriteria In Suppliers
			X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCSupplier)
			X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
			X.Value(i, 2) = sel.Value.Value
			i = i + 1
		Next 
        For Each sel As GGArticle.GRModelCriteria In Groups
            X.Value(i, 0) = CLng(GGArticle.GDeclaration.EReportCriteria.ERCGroup)
            X.Value(i, 1) = CLng(IIf(sel.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))
            X.Value(i, 2) = sel.Value.Value
            i = i + 1
        Next

    End Sub

    ''' <summary>
    ''' Reads the model for the company, the article-book report type and RCode, then its criteria
    ''' kind by kind; Ok chains the steps, so after the first failure the remaining collections stay
    ''' empty.
    ''' </summary>
    Private Sub loadReport()

		Dim Ok As Boolean = True
		
		RModel = New GGArticle.GRModel
		
		Ok = RModel.Find(GGlobal.UI.Company.Code, GGArticle.GDeclaration.EReportType.ERTArticleBook, RCode)
		
		If Ok Then
            ' Maps the stored detail flag to CheckState 1 (Checked) or 0 (Unchecked).
            chkDetail.CheckState = CInt(IIf(RModel.detail.Value, 1, 0))
			lstgrp1.BoundText = RModel.CumulType1
			lstgrp2.BoundText = RModel.CumulType2
		End If
		
		If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCMarque, Marques)
		If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCModel, Models)
		If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCSite, Sites)
		If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCSize, Sizes)
		If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCStatus, Status)
		If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCSupplier, Suppliers)
		If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCType, Types)
        If Ok Then Ok = RModel.LoadCriteria(GGArticle.GDeclaration.EReportCriteria.ERCGroup, Groups)

    End Sub

    ''' <summary>
    ''' Turns the grid rows in X back into per-kind collections and header summaries; PrintReport
    ''' and SaveData both call it, so each sees the current edits.
    ''' </summary>
    Private Sub InitCollections()

        Types = New GGArticle.GCollectionGRModelCriteria
        Status = New GGArticle.GCollectionGRModelCriteria
        Models = New GGArticle.GCollectionGRModelCriteria
        Marques = New GGArticle.GCollectionGRModelCriteria
        Sizes = New GGArticle.GCollectionGRModelCriteria
        Sites = New GGArticle.GCollectionGRModelCriteria
        Suppliers = New GGArticle.GCollectionGRModelCriteria
        Groups = New GGArticle.GCollectionGRModelCriteria

        STypes = ""
        SStatus = ""
        SModels = ""
        SMarques = ""
        SSizes = ""
        SSites = ""
        SSuppliers = ""
        SGroups = ""

        Dim i As Short

        ' Rows with a blank or "*" value are skipped, and a row whose kind matches none of the
        ' eight adds nothing.
        For i = 0 To nbList - 1

            If Not (Trim(X.Value(i, 2)) = "" Or Trim(X.Value(i, 2)) = "*") Then

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCMarque Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    ' Egality is True only when column 1 equals EEgal; any other flag makes the
                    ' value an exclusion.
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    ' Example: Marque rows A (equal) and B (not equal) give SMarques = "A, (-)B".
                    If Trim(SMarques) <> "" Then SMarques = SMarques & ", "

                    If M.Egality.Value Then
                        SMarques = SMarques & M.Value.Value
                    Else
                        SMarques = SMarques & "(-)" & M.Value.Value
                    End If

                    Marques.Add(M)

                End If

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCModel Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    If Trim(SModels) <> "" Then SModels = SModels & ", "

                    If M.Egality.Value Then
                        SModels = SModels & M.Value.Value
                    Else
                        SModels = SModels & "(-)" & M.Value.Value
                    End If

                    Models.Add(M)

                End If

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCSite Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    If Trim(SSites) <> "" Then SSites = SSites & ", "

                    If M.Egality.Value Then
                        SSites = SSites & M.Value.Value
                    Else
                        SSites = SSites & "(-)" & M.Value.Value
                    End If

                    Sites.Add(M)

                End If

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCSize Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    If Trim(SSizes) <> "" Then SSizes = SSizes & ", "

                    If M.Egality.Value Then
                        SSizes = SSizes & M.Value.Value
                    Else
                        SSizes = SSizes & "(-)" & M.Value.Value
                    End If

                    Sizes.Add(M)

                End If

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCStatus Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    If Trim(SStatus) <> "" Then SStatus = SStatus & ", "

                    If M.Egality.Value Then
                        SStatus = SStatus & M.Value.Value
                    Else
                        SStatus = SStatus & "(-)" & M.Value.Value
                    End If

                    Status.Add(M)

                End If

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCSupplier Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    If Trim(SSuppliers) <> "" Then SSuppliers = SSuppliers & ", "

                    If M.Egality.Value Then
                        SSuppliers = SSuppliers & M.Value.Value
                    Else
                        SSuppliers = SSuppliers & "(-)" & M.Value.Value
                    End If

                    Suppliers.Add(M)

                End If

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCType Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    If Trim(STypes) <> "" Then STypes = STypes & ", "

                    If M.Egality.Value Then
                        STypes = STypes & M.Value.Value
                    Else
                        STypes = STypes & "(-)" & M.Value.Value
                    End If

                    Types.Add(M)

                End If

                If X.Value(i, 0) = GGArticle.GDeclaration.EReportCriteria.ERCGroup Then

                    Dim M As New GGArticle.GRModelCriteria
                    M.Value.Value = Trim(X.Value(i, 2))
                    M.Egality.Value = (X.Value(i, 1) = GDeclaration.EEgalCriteria.EEgal)

                    If Trim(SGroups) <> "" Then SGroups = SGroups & ", "

                    If M.Egality.Value Then
                        SGroups = SGroups & M.Value.Value
                    Else
                        SGroups = SGroups & "(-)" & M.Value.Value
                    End If

                    Groups.Add(M)

                End If

            End If

        Next

        ' An empty kind becomes Nothing with summary "*", and SaveData then skips it; a non-empty
        ' kind is reordered so that included values come first.
        If Types.Count = 0 Then
            Types = Nothing
            STypes = "*"
        Else
            sortCollection(Types)
        End If

        If Status.Count = 0 Then
            Status = Nothing
            SStatus = "*"
        Else
            sortCollection(Status)
        End If

        If Models.Count = 0 Then
            Models = Nothing
            SModels = "*"
        Else
            sortCollection(Models)

        End If

        If Marques.Count = 0 Then
            Marques = Nothing
            SMarques = "*"
        Else
            sortCollection(Marques)
        End If

        If Sizes.Count = 0 Then
            Sizes = Nothing
            SSizes = "*"
        Else
            sortCollection(Sizes)
        End If

        If Sites.Count = 0 Then
            Sites = Nothing
            SSites = "*"
        Else
            sortCollection(Sites)
        End If

        If Suppliers.Count = 0 Then
            Suppliers = Nothing
            SSuppliers = "*"
        Else
            sortCollection(Suppliers)
        End If

        If Groups.Count = 0 Then
            Groups = Nothing
            SGroups = "*"
        Else
            sortCollection(Groups)
        End If

    End Sub

    ''' <summary>
    ''' Moves every criterion whose Egality is True ahead of those whose Egality is False, working
    ''' in place on the 1-based collection.
    ''' </summary>
    Private Sub sortCollection(ByRef myCollec As GGArticle.GCollectionGRModelCriteria)

        Dim R As New GGArticle.GRModelCriteria
        Dim i As Short

        ' Each hit is removed and re-added at position 1, so the count and the loop bound stay the
        ' same and items not yet visited keep their positions. Example N1, E1, N2, E2: i = 2 gives
        ' E1, N1, N2, E2 and i = 4 gives E2, E1, N1, N2, so included items end in reverse order
        ' and excluded ones in their original order.
        For i = 2 To myCollec.Count

            R = myCollec.Item(i)

            If R.Egality.Value Then
                myCollec.Remove(i)
                myCollec.Add(R, , 1)
            End If

        Next

    End Sub


    ''' <summary>
    ''' Writes the model header and all its criteria in one transaction; storage is left untouched
    ''' while RModel.Code is empty.
    ''' </summary>
    Private Sub SaveData()

        Dim Ok As Boolean = True
        Dim bres As Boolean

        If RModel.Code.Value <> "" Then

            ' The collections are rebuilt from X, so the grid's current rows are what gets stored.
            InitCollections()

            GGArticleGArticleGlobal_definst.GART.BeginTransaction()

            ' An existing model first loses all its stored criteria, which are then written again
            ' from the collections.
            If Not GCreate Then
                bres = False
                Ok = RModel.DeleteAllCriteria(bres)
            End If

            If Ok Then

                RModel.CompanyCode.Value = GGlobal.UI.Company.Code.Value
                RModel.RType = GGArticle.GDeclaration.EReportType.ERTArticleBook
                RModel.CumulType1 = CShort(lstgrp1.BoundText)
                RModel.CumulType2 = CShort(lstgrp2.BoundText)
                RModel.detail.Value = (chkDetail.CheckState = System.Windows.Forms.CheckState.Checked)

            End If

            ' With GCreate the delete step was skipped and Ok is still True, so AddNew always
            ' runs; Update runs only after a successful delete.
            If GCreate Then
                bres = True
                Ok = RModel.AddNew(bres)
            ElseIf Ok Then
                bres = True
                Ok = RModel.Update(bres)
            End If

            ' Each kind is written only while every earlier step has succeeded; a collection that
            ' is Nothing means there are no criteria of that kind.
            If Ok AndAlso Types IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Types
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCType, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            If Ok AndAlso Marques IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Marques
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCMarque, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            If Ok AndAlso Status IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Status
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCStatus, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            If Ok AndAlso Models IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Models
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCModel, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            If Ok AndAlso Sites IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Sites
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCSite, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            If Ok AndAlso Sizes IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Sizes
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCSize, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            If Ok AndAlso Suppliers IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Suppliers
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCSupplier, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            If Ok AndAlso Groups IsNot Nothing Then
                For Each sel As GGArticle.GRModelCriteria In Groups
                    bres = False
                    Ok = RModel.AddLinkCriteria(GGArticle.GDeclaration.EReportCriteria.ERCGroup, sel, bres)
                    If Not Ok Then
                        Exit For
                    End If
                Next
            End If

            ' EndTransaction receives the combined Ok of the delete, the header write and every
            ' criterion link.
            GGArticleGArticleGlobal_definst.GART.EndTransaction(Ok)

        End If

        ' This runs whether or not anything was written, so after any save attempt the title shows
        ' RCode and the form leaves create mode.
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmArticleBook, EfrmArticleBook.ETitle)
        Text = Text & " - " & RCode.Value
        GCreate = False

    End Sub
	
	''' <summary>
	''' Opens frmValue for the value cell of the current row and passes the row's kind as TypeList;
	''' the chosen text comes back through the GBString shared with the dialog.
	''' </summary>
	Private Sub List_ButtonClick(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.ButtonClick
		
		Dim K As Integer
		Dim val As New GBasic.GBString
		Dim fVal As New frmValue
		
		K = List.Bookmark
		
		' Trim turns the numeric kind into text, so a kind of 0 written by cmdNew still passes;
		' only an empty kind cell keeps the dialog from opening.
		If e.ColIndex = CVALUE And Trim(X.Value(K, CCRIT)) <> "" Then
			fVal.val_Renamed = val
			fVal.TypeList = CInt(X.Value(K, CCRIT))
			
			Me.Cursor = Windows.Forms.Cursors.WaitCursor
			fVal.ShowDialog()
			Me.Cursor = Windows.Forms.Cursors.Default
			
			' An empty result leaves the cell as it was.
			If val.Value <> "" Then
				X.Value(K, CVALUE) = val.Value
			End If
			
			' UpdateData and Refresh make the grid show the value just written into X.
			List.UpdateData()
			List.Refresh()
			
		End If
		
	End Sub
	
	''' <summary>
	''' Colours each row from its flag in X: equal rows blue, all others red, both on the shared
	''' grey; e.Row is used directly as the row index in X.
	''' </summary>
	Private Sub List_FetchRowStyle(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles List.FetchRowStyle
		Dim I As Short
		
		I = e.Row
		
		If X.Value(I, CEGAL) = GDeclaration.EEgalCriteria.EEgal Then
			e.CellStyle.ForeColor = System.Drawing.Color.Blue
			e.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		Else
			e.CellStyle.ForeColor = System.Drawing.Color.Red
			e.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
		End If
		
	End Sub
	
	''' <summary>
	''' Copies an edited cell of the current row into X, then refreshes so that row colours follow a
	''' changed flag.
	''' </summary>
	Private Sub List_AfterColUpdate(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.AfterColUpdate
		
		Dim L As Short
		
		L = List.Bookmark
		
		If e.ColIndex = CCRIT Or e.ColIndex = CEGAL Or e.ColIndex = CVALUE Then
			X.Value(L, e.ColIndex) = List.Columns(e.ColIndex).Value
			List.Refresh()
		End If
		
	End Sub
End Class
