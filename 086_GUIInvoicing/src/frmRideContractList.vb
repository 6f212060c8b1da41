' Lists the current company's ride-contract customers in a grid, filtered by client, contract and
' invoice fields and sorted by a clicked column header, and lets the user open one, invoice the
' selected customers or print a ride detail report. Load fills the two combos, restores filter
' values kept in shared fields, loads the control-status invoices into ClientFactures and then
' calls RefreshGrid. RefreshGrid builds the SQL in MakeClientReq from the filters and the shared
' sort state, writes one row per customer and binds the rows to the grid. Printing rebuilds the
' RideDetail table from a contract follow-up for a chosen period before the report reads it.
' Handlers for GlobalFollowUp events drive a progress bar and set recapUpdated, which makes the
' next Activated event skip its refresh.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmRideContractList
    Inherits GGlobal.GAbstractContractList
	
	
	''' <summary>
	''' Gets the grid in RefreshDisplay through MyList.List; its SelBookmarks hold the selected rows
	''' that UpdateContext, cmdFac_Click and List_RowColChange read and change.
	''' </summary>
	Dim MyList As GUI.GTDBGrid = New GUI.GTDBGrid
	''' <summary>
	''' Loaded from message group 56 in LoadMessage and shown after CountReq in status bar pane 1,
	''' for example "12 &lt;status text&gt;" when twelve customers are listed.
	''' </summary>
	Dim StatusMessage As String
	Dim CountReq As Short
	Dim X As GUI.GXArray = New GUI.GXArray
	
	''' <summary>
	''' Set by every GlobalFollowUp handler; the next Activated event clears it and returns without
	''' refreshing the status bar, buttons or focus.
	''' </summary>
	Private recapUpdated As Boolean
	
	''' <summary>
	''' Keyed by company code followed by customer code; each value joins that key's invoice codes
	''' with " - ". Filled by InitFactu and read by InitmyList.
	''' </summary>
	Dim Facs As GBasic.GCollectionGBString = New GBasic.GCollectionGBString
	''' <summary>
	''' Flat list of pairs: a customer code followed by one of its invoice codes. GetCustomerFacture
	''' steps through it two items at a time, so items must always be added in pairs.
	''' </summary>
	Dim ClientFactures As GBasic.GCollectionString = New GBasic.GCollectionString
	
	Dim MyForm As GUI.GForm = New GUI.GForm
	''' <summary>
	''' Column indexes of the grid rows; CCODE, CLABEL and CCTR match the sort indexes held in
	''' colOrder.
	''' </summary>
	Const CCODE As Short = 0
	Const CLABEL As Short = 1
	Const CCTR As Short = 2
	Const CFAC As Short = 3
	Const SPACE_Renamed As Short = 5
	''' <summary>
	''' Message indexes in group 56. The first two double as sort column numbers in MakeClientReq
	''' (EColCode is 0, EColLabel is 1). After the explicit values, members count on, so
	''' ELblContract is 22 and EPrintListTitle is 27.
	''' </summary>
	Private Enum ELabel
		EColCode
		EColLabel
		Etitle
		EColCtr
		EColFac
		ELFac = 6
		EStatus = 7
        ELblClient = 21
        ELblContract
        ElblInvoice
        EcmdList
        EfraFilter
        ELabelReset
        EPrintListTitle
	End Enum
	''' <summary>
	''' Message indexes 0 to 6 in group 57, used for the ride detail report title and captions.
	''' </summary>
	Private Enum EIRideDetail
		
		EIRDTitle
		EIRDFRHSerialNumber
		EIRDFRHQuantity
		EIRDFRHAmount
		EIRDTotal
		EIRDFRHTicketCode
		EIRDFRHPermissionId
		
	End Enum
	
	''' <summary>
	''' Shared, so sort direction and column last used carry over to later instances of this form;
	''' colOrder starting at 1 means the first list is ordered by Name, ascending.
	''' </summary>
	Private Shared descOrder As Boolean = False
	Private Shared colOrder As Short = 1
	
	''' <summary>
	''' Filter values stored by MakeClientReq on every query and written back into the controls on
	''' Load.
	''' </summary>
	Private Shared VGComboCClient As String
	Private Shared VGComboCContrat As String
	Private Shared VGMaskFacture As String
	
    Dim AllowAdjust As Boolean
    Private WithEvents GlobalFollowUp As GICRide.GContractFollowup

	
	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
		ShowMdi()
	End Sub
	
	''' <summary>
	''' Open is enabled only when exactly one row is selected; Invoice and Print are enabled
	''' whenever the grid shows rows. The permission check runs last so it overrides the row-based
	''' state, for example three selected rows give Open off, Print on and Invoice on only if the
	''' cashier has SFInvoiceUpd.
	''' </summary>
	Private Sub UpdateContext()
		Dim selCount As Short
		If List.VisibleRows > 0 Then
			selCount = MyList.SelBookmarks.Count
			If selCount <> 1 Then
				cmdOpen.Enabled = False
				cmdFac.Enabled = True
				cmdPrint.Enabled = True
			Else
				cmdOpen.Enabled = True
				cmdFac.Enabled = True
				cmdPrint.Enabled = True
			End If
		Else
			cmdPrint.Enabled = False
			cmdFac.Enabled = False
			cmdOpen.Enabled = False
		End If
        If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then
            cmdFac.Enabled = False
        End If
	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Collects the code of every selected row into the invoice dialog's Custs, marks the contract
	''' type as RIDE and shows the dialog modally. When the dialog's cal flag comes back false, this
	''' list form closes as well; the dialog is disposed on every path.
	''' </summary>
	Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
		Dim VarBm As Object
		Dim Cust As GBasic.GBString
		Dim NewB2BInvoice As frmNewInvoice = New frmNewInvoice
		
		' The dialog was already created by its declaration, so it is disposed before the early
		' return.
		If MyList.SelBookmarks.Count = 0 Then
			NewB2BInvoice.Dispose()
			Return
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		For	Each VarBm In MyList.SelBookmarks
			Cust = New GBasic.GBString
			' The bookmark picks the row, so codes are added in the order of SelBookmarks, not
			' grid order.
			Cust.Value = List.Columns(CCODE).CellText(VarBm)
			NewB2BInvoice.Custs.Add(Cust)
		Next VarBm
		
		NewB2BInvoice.CType_Renamed = GData.GDeclaration.EContractCUType.RIDE
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		NewB2BInvoice.ShowDialog()
		If Not NewB2BInvoice.cal Then
			Me.Close()
		End If
		NewB2BInvoice.Dispose()
	End Sub
	
	''' <summary>
	''' Re-runs the filtered query and rebinds; the status bar is written after RefreshGrid so it
	''' shows the new CountReq.
	''' </summary>
	Private Sub CmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		List.MoveFirst()
		RefreshGrid()
		UpdateContext()
		Me.AcceptButton = cmdOpen
		List.Focus()
		List.Refresh()
		GGlobal.mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Asks for an output destination, then a period that defaults to the configured start and end
	''' dates, then prints the ride detail of the current grid row. ShowPrintList must return Skip
	''' as "0" to continue; any other value ends here.
	''' </summary>
	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim ListMessage As GBasic.GCollectionGMessage = New GBasic.GCollectionGMessage
        Dim DLimit As Boolean = True
        Dim Dest As GUI.GReportViewer.DestinationEnum
        Dim StartDate As GBasic.GBDate = New GBasic.GBDate
        Dim EndDate As GBasic.GBDate = New GBasic.GBDate
        Dim Cancel As GBasic.GBBoolean = New GBasic.GBBoolean
        Dim Skip As String = ""

        GGlobal.MMessage.GetList(58, ListMessage)
        UpgradeSupport.GUIGUIGlobal_definst.GU.ShowPrintList(ListMessage, Dest, Skip, True, GGlobal.MMessage.FindMessage(56, ELabel.EPrintListTitle))
        If Skip <> "0" Then
            Exit Sub
        End If
        StartDate.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        EndDate.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
        UpgradeSupport.GUIGUIGlobal_definst.GU.AskPeriod(StartDate, EndDate, UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate, UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.EndDate, Cancel, "")
        If Not Cancel.Value Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Makes the end date cover its whole day: an end day at 00:00:00 moves one day on and
            ' then back one second, giving 23:59:59 of the chosen day.
            EndDate.Value = DateAdd(VB.DateInterval.Day, 1, EndDate.Value)
            EndDate.Value = DateAdd(VB.DateInterval.Second, -1, EndDate.Value)
            PrintIRideDetail(StartDate, EndDate, Dest)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If

	End Sub
	
	''' <summary>
	''' Works on the code in column 0 of the grid's current row, not on the selection. Each step
	''' runs only if the ones before succeeded: find the follow-up, generate turnover for the
	''' period, empty RideDetail, insert each detail, then open the report. Any failure shows the
	''' global error and opens no report.
	''' </summary>
	Private Sub PrintIRideDetail(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef dest As GUI.GReportViewer.DestinationEnum)
		Dim Code As GBasic.GBString = New GBasic.GBString
		Dim NoError As Boolean
		Dim Follow As GICRide.GContractFollowup = New GICRide.GContractFollowup
		Dim i As Short
		Dim RDet As GICRide.GRideDetail
		
		NoError = True
		Code.Value = List.Columns(0).Text
		NoError = GGlobal.UI.GICRide.FindContractFollowup(GGlobal.UI.Company.Code, Code, Follow)
		If NoError Then
			NoError = Follow.GenerateRTurnOver(StartDate, EndDate)
		End If
		If NoError Then
			' RideDetail is emptied first so the report reads only this run's rows. When the
			' follow-up has no details, NoError keeps the delete result.
			NoError = DeletAllRideDetails
			For i = 1 To Follow.RideDetails.Count
				RDet = Follow.RideDetails.Item(i)
				' The usage number is appended to the trimmed ticket code before insert, so ticket
				' "AB " with usage 2 is stored as "AB2".
				RDet.TicketCode.Value = Trim(RDet.TicketCode.Value) & CStr(RDet.Usage)
				NoError = AddNewRideDetail(RDet)
				If Not NoError Then
					Exit For
				End If
			Next i
		End If
		If NoError Then
			UpgradeSupport.GBasicGBGlobal_definst.GB.FSystem.Sleep(500)
			
			Dim Report As GUI.GReportDoc = New GUI.GReportDoc
			Dim CrDisplayString As String
			Report.Destination = dest
			Report.WindowState = System.Windows.Forms.FormWindowState.Maximized
			Report.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & GGlobal.UI.GICRide.GetRideDetailReportName
			Report.SubreportToChange = ""
			GGlobal.UI.connectCR(Report)
			Report.ReportTitle = GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDTitle) & " (" & Code.Value & ")"
			Report.WindowTitle = Report.ReportTitle
			
			' Formulas are set by fixed index and each value is a quoted text literal; slots 1 and
			' 12 are left as they are. Texts pass through VBtoCR before being placed between the
			' quotes.
			Report.Formulas(0) = "FRHNow='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNow))) & " : " & Now & " - " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
			Report.Formulas(2) = "FRHCompany='" & GGlobal.UI.Company.Name.VBtoCR & " (" & GGlobal.UI.Company.Code.Value & ")'"
			' Builds the currency text for the report. When the currency has WithBlank, the space
			' goes after the code if the symbol comes first, else before it: "USD" becomes "USD "
			' or " USD".
			CrDisplayString = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
			If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
				If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
					CrDisplayString = CrDisplayString & " "
				Else
					CrDisplayString = " " & CrDisplayString
				End If
			End If
			Report.Formulas(3) = "FCodeAlpha='" & CrDisplayString & "'"
			Report.Formulas(4) = "FFormat='" & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'"
			Report.Formulas(5) = "FRHSerialNumber='" & GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDFRHSerialNumber) & "'"
			Report.Formulas(6) = "FGFRideDate='" & GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDTotal) & "'"
			Report.Formulas(7) = "FRFGeneral='" & GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDTotal) & "'"
			Report.Formulas(8) = "FRHQuantity='" & GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDFRHQuantity) & "'"
			Report.Formulas(9) = "FRHAmount='" & GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDFRHAmount) & "'"
			Report.Formulas(10) = "FRHTicketCode='" & GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDFRHTicketCode) & "'"
			Report.Formulas(11) = "FRHPermissionId='" & GGlobal.MMessage.FindMessage(57, EIRideDetail.EIRDFRHPermissionId) & "'"
			Report.Formulas(13) = "FRHStartDate='" & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EStartDate)) & ": " & StartDate.DateFormatString & "'"
			Report.Formulas(14) = "FRHEndDate='" & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EEndDate)) & ": " & EndDate.DateFormatString & "'"
			Report.Formulas(15) = "FSymbolPlace='" & VB.IIf(UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"
			' Set last, after the file name, connection, titles and all formulas are in place.
			Report.Action = 1
		End If
		If Not NoError Then
			Me.Cursor = System.Windows.Forms.Cursors.Default
			GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
	End Sub
	
	''' <summary>
	''' Builds one INSERT from the detail's fields, each converted by its own VBtoSQL helper and the
	''' date by DateVBtoSQL for the database type; returns whether the query ran.
	''' </summary>
	Private Function AddNewRideDetail(ByVal RideDetail As GICRide.GRideDetail) As Boolean
		Dim NoError As Boolean
		Dim SQLQuery As String
		
		SQLQuery = "INSERT INTO RideDetail(RideDate,SerialNumber,PermissionId,TicketCode,Label,Amount)"
		SQLQuery = SQLQuery & "VALUES (" & RideDetail.RideDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQuery = SQLQuery & "," & RideDetail.SerialNumber.VBtoSQL
		SQLQuery = SQLQuery & "," & RideDetail.PermissionId.VBtoSQL
		SQLQuery = SQLQuery & "," & RideDetail.TicketCode.VBtoSQL
		SQLQuery = SQLQuery & "," & RideDetail.Label.VBtoSQL
		SQLQuery = SQLQuery & "," & RideDetail.Amount.VBtoSQL
		SQLQuery = SQLQuery & ")"
		NoError = GGlobal.MDB.ExecuteQuery(SQLQuery)
		AddNewRideDetail = NoError
	End Function
	
	''' <summary>
	''' Removes every row of RideDetail, with no company or contract condition.
	''' </summary>
	Private Function DeletAllRideDetails() As Boolean
		Dim SQLQuery As String
		Dim NoError As Boolean
		
		SQLQuery = "DELETE FROM RideDetail"
		NoError = GGlobal.MDB.ExecuteQuery(SQLQuery)
		DeletAllRideDetails = NoError
	End Function
	
	''' <summary>
	''' Clearing the three filters and re-listing also stores the empty values in the shared fields
	''' through MakeClientReq.
	''' </summary>
	Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
		GComboClient.Text = ""
		GComboContrat.Text = ""
		GMaskFacture.Text = ""
		CmdList_Click(cmdList, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Repaints, writes the row count to the status bar and resets button states each time the form
	''' becomes active, unless a follow-up event ran since the last activation.
	''' </summary>
	Private Sub frmRideContractList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		If recapUpdated Then
			recapUpdated = False
			Exit Sub
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Me.Refresh()
		GGlobal.mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
		UpdateContext()
		UpgradeSupport.GUIGUIGlobal_definst.GU.SetFocus(cmdOpen)
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub frmRideContractList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
	End Sub
	
	''' <summary>
	''' LoadCombos must run before the stored filters are restored so the combos have their SQL and
	''' bound column set. SelectCustomerFacture must fill ClientFactures before RefreshGrid, since
	''' GetCustomerFacture reads it for each row.
	''' </summary>
	Private Sub frmRideContractList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		MyForm.Frm = Me
		MyForm.CenterScreen()
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		LoadCombos()
        recapUpdated = False

		' memorize in var. VG the position of the selected Items list
		' of the 2 combos
        On Error Resume Next
        GComboClient.BoundText = VGComboCClient
        GComboContrat.BoundText = VGComboCContrat
        GMaskFacture.Text = VGMaskFacture
        On Error GoTo 0

        AllowAdjust = GGlobal.UI.Cashier.Allow("SFSectorContractAjust")

        SelectCustomerFacture()
		RefreshGrid()
		
        LoadMessage()
		
		' The size reached after loading becomes the smallest size the user can resize to.
		Me.MinimumSize = Me.Size
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Form, column and label texts come from message group 56 by ELabel index; Open, Close and
	''' Print use global translated messages.
	''' </summary>
	Private Sub LoadMessage()
		
        Me.Text = GGlobal.MMessage.FindMessage(56, ELabel.Etitle)
        List.Columns(0).Caption = GGlobal.MMessage.FindMessage(56, ELabel.EColCode)
        List.Columns(1).Caption = GGlobal.MMessage.FindMessage(56, ELabel.EColLabel)
        List.Columns(2).Caption = GGlobal.MMessage.FindMessage(56, ELabel.EColCtr)
        List.Columns(3).Caption = GGlobal.MMessage.FindMessage(56, ELabel.EColFac)
        StatusMessage = GGlobal.MMessage.FindMessage(56, ELabel.EStatus)
        cmdOpen.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
        cmdClose.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
        cmdPrint.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EPrint)
		cmdFac.Text = GGlobal.MMessage.FindMessage(56, ELabel.ELFac)
		lblClient.Text = GGlobal.MMessage.FindMessage(56, ELabel.ELblClient)
		lblContract.Text = GGlobal.MMessage.FindMessage(56, ELabel.ELblContract)
		lblInvoice.Text = GGlobal.MMessage.FindMessage(56, ELabel.ElblInvoice)
		fraFilter.Text = GGlobal.MMessage.FindMessage(56, ELabel.EfraFilter)
        cmdList.Text = GGlobal.MMessage.FindMessage(56, ELabel.EcmdList)
        cmdReset.Text = GGlobal.MMessage.FindMessage(56, ELabel.ELabelReset)

    End Sub
	
	Private Sub frmRideContractList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
	End Sub
	
	Private Sub TDBGrid1_DblClick()
		
        cmdOpen.PerformClick()
		
	End Sub
	
	''' <summary>
	''' Fills the rows without filters, ordered by Code, with the label column as code plus name and
	''' the invoice column taken from Facs by company and customer code. Column 0 is hidden after
	''' binding.
	''' </summary>
	Private Sub InitmyList()
		Dim rdoTmpQy As GBasic.GMDBResultSet = Nothing
		Dim NbR As Integer
        Dim i As Short
		Dim NoError As Boolean
		Dim OneFac As GBasic.GBString
		Dim ReqSQL As String
		
		GGlobal.InitList(List, True)
		ReqSQL = "SELECT Code,Name,Contract_Code FROM ContractCustomer "
		ReqSQL = ReqSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		ReqSQL = ReqSQL & " AND ContractType= " & GData.GDeclaration.EContractCUType.RIDE
		ReqSQL = ReqSQL & " AND Contract_Code is not NULL "
		ReqSQL = ReqSQL & " ORDER BY Code "
		
		InitFactu()
		
		NoError = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(ReqSQL, rdoTmpQy, NbR)
		If NoError Then
			' The row range is 0 to NbR - 1 and the column range 0 to 3, so five customers give
			' rows 0 to 4 with the four CCODE to CFAC columns.
			X.Redim(0, NbR - 1, 0, 3)
			CountReq = NbR
			For i = 0 To NbR - 1
				X.Value(i, CCODE) = Trim(rdoTmpQy.rdoColumns("Code").Value)
				X.Value(i, CLABEL) = Trim(rdoTmpQy.rdoColumns("Code").Value) & " " & Trim(rdoTmpQy.rdoColumns("Name").Value)
				X.Value(i, CCTR) = Trim(rdoTmpQy.rdoColumns("Contract_Code").Value)
				OneFac = Facs.FindItem(GGlobal.UI.Company.Code.Value & Trim(rdoTmpQy.rdoColumns("Code").Value))
				If Not OneFac Is Nothing Then
					X.Value(i, CFAC) = OneFac.Value
				End If
				rdoTmpQy.MoveNext()
			Next i
		End If
		
		X.BindToGrid(List)
		List.Splits(0).DisplayColumns(0).Visible = False
		
	End Sub
	
	Private Sub GComboClient_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboClient.Enter
		Me.AcceptButton = cmdList
	End Sub
	
	Private Sub GComboContrat_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboContrat.Enter
		Me.AcceptButton = cmdList
	End Sub
	
	Private Sub GMaskFacture_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFacture.Enter
		Me.AcceptButton = cmdList
	End Sub
	
	Private Sub List_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.AcceptButton = cmdOpen
	End Sub
	
	''' <summary>
	''' Clicking the current sort column flips the direction; clicking another column sorts it
	''' ascending. With colOrder at 1, a click on column 1 sorts by Name descending, then a click on
	''' column 0 sorts by Code ascending. The invoice column is built in code, not read from the
	''' database, so it is never a sort column.
	''' </summary>
	Private Sub List_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.HeadClick
		
        If e.ColIndex <> CFAC Then           'dont order by Facture column

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If e.ColIndex = colOrder Then
                descOrder = Not (descOrder = True)
            Else
                descOrder = False
            End If
            colOrder = e.ColIndex
            List.MoveFirst()
            RefreshGrid()
            UpdateContext()
            Me.AcceptButton = cmdOpen
            List.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
	End Sub
	
	Private Sub List_RowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
		
		' Each row or column change selects the current row, alone unless Ctrl or Shift is held.
		If ModifierKeys = System.Windows.Forms.Keys.None Then MyList.SelBookmarks.Clear()
		MyList.SelBookmarks.Add(List.Bookmark)
		UpdateContext()
		
	End Sub
	
	''' <summary>
	''' Opens only when Open is enabled, that is with exactly one selected row.
	''' </summary>
	Private Sub List_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List.DoubleClick
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
		End If
		
	End Sub
	
	''' <summary>
	''' Groups the codes of control-status invoices by company and customer code into Facs. The
	''' first code for a key is stored through SQLToVB and later ones are appended, so invoices 101
	''' and 102 for one key give "101 - 102".
	''' </summary>
	Private Sub InitFactu()
		Dim rdoTmpQy As GBasic.GMDBResultSet = Nothing
		Dim NbR As Integer
        Dim i As Short
		Dim NoError As Boolean
		Dim ReqSQL As String
		Dim OneFac As GBasic.GBString
		
		ReqSQL = " SELECT Code,ContractCustomer_CompanyCode,ContractCustomer_Code"
		ReqSQL = ReqSQL & " FROM Invoice"
		ReqSQL = ReqSQL & " WHERE Status=" & CStr(GInvoicing.GDeclaration.EInvoiceStatus.EISControl)
		NoError = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(ReqSQL, rdoTmpQy, NbR)
		If NoError Then
			For i = 0 To NbR - 1
				OneFac = Facs.FindItem(Trim(rdoTmpQy.rdoColumns("ContractCustomer_CompanyCode").Value) & Trim(rdoTmpQy.rdoColumns("ContractCustomer_Code").Value))
				If OneFac Is Nothing Then
					OneFac = New GBasic.GBString
					OneFac.SQLToVB(rdoTmpQy.rdoColumns("Code").Value)
					Facs.Add(OneFac, Trim(rdoTmpQy.rdoColumns("ContractCustomer_CompanyCode").Value) & Trim(rdoTmpQy.rdoColumns("ContractCustomer_Code").Value))
				Else
					OneFac.Value = OneFac.Value & " - " & Trim(rdoTmpQy.rdoColumns("Code").Value)
				End If
				rdoTmpQy.MoveNext()
			Next i
		End If
		rdoTmpQy.Close()
	End Sub
	
	''' <summary>
	''' The client combo lists customers of both EHTContract and RIDE types, ordered by code or name
	''' as the company setting says; the contract combo reads the Ride database. Both bind the
	''' trimmed code and show "code name".
	''' </summary>
	Private Sub LoadCombos()
		Dim ReqSQL As String
		
		' --------------- Combo Client
		ReqSQL = "SELECT LTRIM(rtrim(Code)) AS CCode,Code+' '+Name AS CodeLabel"
		ReqSQL = ReqSQL & " FROM ContractCustomer WHERE CompanyCode "
		ReqSQL = ReqSQL & GGlobal.UI.Company.Code.VBtoSQLEgal
		ReqSQL = ReqSQL & " AND ( ContractType= " & GData.GDeclaration.EContractCUType.EHTContract
		ReqSQL = ReqSQL & " OR ContractType= " & GData.GDeclaration.EContractCUType.RIDE
		ReqSQL = ReqSQL & " ) "
		ReqSQL = ReqSQL & " ORDER BY "
		If GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
			ReqSQL = ReqSQL & " Code"
		Else
			ReqSQL = ReqSQL & " Name"
		End If
		GComboClient.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GComboClient.SQL = ReqSQL
		GComboClient.BoundColumn = "CCode"
		GComboClient.ListField = "CodeLabel"
		
		ReqSQL = "SELECT ltrim(rtrim(Code)) as CCode, Code+' '+Label as CodeLabel"
		ReqSQL = ReqSQL & " FROM Contract WHERE CompanyCode "
		ReqSQL = ReqSQL & GGlobal.UI.Company.Code.VBtoSQLEgal
		ReqSQL = ReqSQL & " ORDER BY Code "
		GComboContrat.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.SYSALIXRide.DSN
		GComboContrat.SQL = ReqSQL
		GComboContrat.BoundColumn = "CCode"
		GComboContrat.ListField = "CodeLabel"
	End Sub
	
	''' <summary>
	''' Rebuilds ClientFactures from the company's control-status invoices, one customer and invoice
	''' pair per row. The loop removes item 1 until empty because the collection is 1-based.
	''' </summary>
	Private Sub SelectCustomerFacture()
		Dim ReqSQL As String
        Dim rdoTmpQy As GBasic.GMDBResultSet = Nothing
		Dim NoError As Boolean
        Dim NbRows As Integer
		
		GGlobal.InitList(List, True)
		' Emptied first so reloading never leaves pairs from an earlier load.
		While ClientFactures.Count <> 0
			ClientFactures.Remove(1)
		End While
		
		ReqSQL = "SELECT Code, ContractCustomer_code FROM Invoice"
		ReqSQL = ReqSQL & " WHERE Status=" & CStr(GInvoicing.GDeclaration.EInvoiceStatus.EISControl)
		ReqSQL = ReqSQL & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		NoError = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(ReqSQL, rdoTmpQy, NbRows)
		If NoError Then
			While Not rdoTmpQy.EOF
				ClientFactures.Add(Trim(rdoTmpQy.rdoColumns("ContractCustomer_code").Value))
				ClientFactures.Add(Trim(rdoTmpQy.rdoColumns("Code").Value))
				rdoTmpQy.MoveNext()
			End While
			rdoTmpQy.Close()
		End If
		
	End Sub
	
	''' <summary>
	''' The query fills the rows first and RefreshDisplay then binds them to the grid.
	''' </summary>
	Private Sub RefreshGrid()
		
		RefreshMyList()
		RefreshDisplay()
		
	End Sub
	
	''' <summary>
	''' Runs the filtered, sorted query from MakeClientReq and writes code, name, contract code and
	''' the joined invoice codes into each row. On a failed query the previous rows and CountReq
	''' stay as they were.
	''' </summary>
	Private Sub RefreshMyList()
		
		Dim rdoTmpQy2 As GBasic.GMDBResultSet = Nothing
		Dim NbRows As Integer
        Dim i As Short
		Dim AQuery As String
		Dim NoError As Boolean
		Dim Customer As String
		Dim Facture As String
		Dim OneC As GBasic.GBString = New GBasic.GBString
		
		AQuery = MakeClientReq
		
		NoError = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(AQuery, rdoTmpQy2, NbRows)
		
		If NoError Then
			X.Redim(0, NbRows - 1, 0, 3)
			CountReq = NbRows
			For i = 0 To NbRows - 1
				X.Value(i, CCODE) = Trim(rdoTmpQy2.rdoColumns("Code").Value)
				X.Value(i, CLABEL) = Trim(rdoTmpQy2.rdoColumns("Name").Value)
				OneC.SQLToVB(rdoTmpQy2.rdoColumns("Contract_Code").Value)
				X.Value(i, CCTR) = OneC.Value
				Customer = CStr(rdoTmpQy2.rdoColumns("Code").Value)
				Facture = GetCustomerFacture(Customer)
				X.Value(i, CFAC) = Facture
				rdoTmpQy2.MoveNext()
			Next i
			rdoTmpQy2.Close()
		End If
		
	End Sub
	
	''' <summary>
	''' Starts from the ride customers of the company that have a contract, then adds one AND
	''' condition per non-empty filter, each built by CreateSQLLimitation from a like pattern. The
	''' invoice filter is first resolved to customer codes through GetFactureCustomer.
	''' </summary>
	Private Function MakeClientReq() As String
		Dim Value As GBasic.GBString = New GBasic.GBString
		Dim Query As String
		Dim i As Short
		Dim RestricRS As GBasic.GCollectionString = New GBasic.GCollectionString
		Dim Factures As String
		
		' filters client, contract, Facture
		Query = " SELECT Code,Name,Contract_Code FROM ContractCustomer "
		Query = Query & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		Query = Query & " AND ContractType= " & GData.GDeclaration.EContractCUType.RIDE
		Query = Query & " AND Contract_Code is not NULL "
		
        If Trim(GComboClient.Text) <> "" Then
            Value.Value = Trim(GComboClient.Text)
            Query = Query & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Value.TranslateLikeCriteria(False), False)
        End If
        If Trim(GComboContrat.Text) <> "" Then
            Value.Value = Trim(GComboContrat.Text)
            Query = Query & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Contract_Code", Value.TranslateLikeCriteria(False), False)
        End If
		
		If Trim(GMaskFacture.Text) <> "" Then
			Factures = GMaskFacture.Text
			GetFactureCustomer(Factures, RestricRS)
			' When no customer has a matching invoice, the invoice text with "$$$" appended is
			' used as a Code criterion instead.
			If RestricRS.Count = 0 Then
				Value.Value = GMaskFacture.Text & "$$$"
                Query = Query & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Value.TranslateLikeCriteria(False), False)
            Else
                ' Joins one Code criterion per found customer with OR inside one bracket:
                ' customers A and B give " AND ( <A> OR <B>)".
                i = 1
                Query = Query & " AND ( "
                While i < RestricRS.Count + 1
                    Value.Value = RestricRS.Item(i)
                    Query = Query & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Value.TranslateLikeCriteria(False), False)
                    i = i + 1
                    If Not i = RestricRS.Count + 1 Then
                        Query = Query & " OR "
                    End If
                End While
                Query = Query & ")"
            End If
		End If
		
		' order by
		Select Case colOrder
			' colOrder 0 orders by Code, 1 by Name and 2 by Contract_Code; the direction from
			' descOrder is appended after.
			Case ELabel.EColCode
				Query = Query & " ORDER BY Code"
			Case ELabel.EColLabel
				Query = Query & " ORDER BY Name"
			Case CCTR
				Query = Query & " ORDER BY Contract_Code"
		End Select
		
		Query = Query & IIf(descOrder, " DESC", " ASC")
		
		' memorize in var. VG the position of the selected Items list
		' of the 2 combos
        VGComboCClient = Trim(GComboClient.BoundText)
        VGComboCContrat = Trim(GComboContrat.BoundText)
        VGMaskFacture = Trim(GMaskFacture.Text)
        MakeClientReq = Query
	End Function
	
	''' <summary>
	''' Empties Customers, then adds the customer code of each control-status invoice of the company
	''' whose code matches the pattern. A customer with several matching invoices appears once per
	''' invoice.
	''' </summary>
	Private Sub GetFactureCustomer(ByRef Facture As String, ByRef Customers As GBasic.GCollectionString)
		Dim ReqSQL As String
		Dim rdoTmpQy As GBasic.GMDBResultSet = Nothing
		Dim NoError As Boolean
		Dim NbRows As Integer
		Dim OneString As GBasic.GBString = New GBasic.GBString
		
		While Customers.Count <> 0
			Customers.Remove(1)
		End While
		OneString.Value = Facture
		ReqSQL = "SELECT ContractCustomer_code FROM invoice"
		ReqSQL = ReqSQL & " WHERE Status=" & CStr(GInvoicing.GDeclaration.EInvoiceStatus.EISControl)
		ReqSQL = ReqSQL & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		ReqSQL = ReqSQL & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", OneString.TranslateLikeCriteria(False), False)
		NoError = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(ReqSQL, rdoTmpQy, NbRows)
		If NoError Then
			While Not rdoTmpQy.EOF
				Customers.Add(Trim(rdoTmpQy.rdoColumns("ContractCustomer_code").Value))
				rdoTmpQy.MoveNext()
			End While
			rdoTmpQy.Close()
		End If
		
	End Sub
	
	''' <summary>
	''' Walks ClientFactures two items at a time, comparing each customer entry and joining the
	''' following invoice codes with "-". For the list C1, F1, C2, F2, C1, F3 and customer C1 the
	''' result is "F1-F3"; with no match it is empty.
	''' </summary>
	Private Function GetCustomerFacture(ByVal Customer As String) As String
		Dim c As Short
		
		GetCustomerFacture = ""
		c = 1
		While c < ClientFactures.Count + 1
			If Trim(Customer) = Trim(ClientFactures.Item(c)) Then
				If GetCustomerFacture <> "" Then
					GetCustomerFacture = GetCustomerFacture & "-" & Trim(ClientFactures.Item(c + 1))
				Else
					GetCustomerFacture = Trim(ClientFactures.Item(c + 1))
				End If
			End If
			c = c + 2
		End While
		
	End Function
	''' <summary>
	''' MyList is pointed at the grid before each bind so its selection works on the current grid.
	''' </summary>
	Private Sub RefreshDisplay()
		
		MyList.List = List
		X.BindToGrid(List)
		
	End Sub
    ''' <summary>
    ''' Sets the progress bar range to 0 through nbStep before the follow-up process starts.
    ''' </summary>
    Private Sub ContractFollowUp_BeforeProcess(ByVal nbStep As Integer) Handles GlobalFollowUp.BeforeProcess
        tsprbBar.Minimum = 0
        tsprbBar.Maximum = nbStep
        tsprbBar.Value = 0
        recapUpdated = True
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Moves the bar one step per processed item and repaints so progress shows during the work.
    ''' </summary>
    Private Sub ContractFollowUp_ProcessStep() Handles GlobalFollowUp.ProcessStep
        tsprbBar.Value += 1
        recapUpdated = True
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Shows the follow-up's status text in the status strip and repaints at once.
    ''' </summary>
    Private Sub ContractFollowUp_StatusChanged(ByVal status As String) Handles GlobalFollowUp.StatusChanged
        ToolStripStatusLabel1.Text = status
        recapUpdated = True
        Me.Refresh()
    End Sub

End Class
