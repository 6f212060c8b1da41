''' <summary>
''' Shows the follow-up of one ride contract customer in an MDI child window. On load it looks up a
''' GICRide.GContractFollowup and generates it. It then copies the follow-up's detail collections
''' into GXArray buffers bound to four grids: ride turnover per day, turnover, sale payments and
''' term payments. It also prints the totals in the main currency and, when one is set, the second
''' currency. LoadTurnOver sets AuMoinsUn, which InitFac then reads to decide whether the invoice
''' button stays enabled, so LoadTurnOver must run before InitFac. Closing the window removes it
''' from the main form's MDI registry and reopens the ride contract list when no other such window
''' remains.
''' </summary>
Friend Class mdiRideContract
	Inherits GGlobal.GAbstractContractMDI
	
	Private Enum ELabel
		
		ETitle
		EcmdClose
		EcmdPrint
		EcmdFac
		ETabTO
		ETabSP
		ECTOACC
		ECTOGRP
		ECTOAMO
		ECTOFAC
		ECSPACC
		ECSPAMO
		ElblTO
		Elblsp
		EfraFac
		ETabTERM
		Efraterm
		EfraRide
		Ecrdate
		Ecrqty
		ETabRIDE
		Ecramo
		EcmdShowContract
		
	End Enum
	
	
	''' <summary>
	''' Key under which this window is registered in MDIMainForm.MDIs; it is taken from the main
	''' form's counter at load and used again to unregister on close.
	''' </summary>
	Private MDIKey As String
	''' <summary>
	''' In-memory tables, each filled row by row and then bound to its grid (ListTO, ListSP,
	''' ListTerm, ListRide).
	''' </summary>
	Private XTO As New GUI.GXArray
	Private XSP As New GUI.GXArray
	Private XTERM As New GUI.GXArray
	Private XRIDE As New GUI.GXArray
	Private ContractFollowUp As GICRide.GContractFollowup
	''' <summary>
	''' Contract code, filled only when the follow-up is found and generated; LoadMessage leaves it
	''' out of the title while it is empty.
	''' </summary>
	Private CCODE As New GBasic.GBString
	''' <summary>
	''' True when the follow-up still has an amount left to invoice; set in LoadTurnOver and read by
	''' InitFac.
	''' </summary>
	Private AuMoinsUn As Boolean
	
	''' <summary>
	''' Column indexes into XTO; they must match the ListTO column order that LoadMessage captions.
	''' </summary>
	Private Const CTOACC As Short = 0
	Private Const CTOGRP As Short = 1
	Private Const CTOAMO As Short = 2
	Private Const CTOFAC As Short = 3
	
	Private Const CSPACC As Short = 0
	Private Const CSPAMO As Short = 1
	
	Private Const CTERMACC As Short = 0
	Private Const CTERMAMO As Short = 1
	
	''' <summary>
	''' Column indexes into XRIDE: day, number of rides, summed amount.
	''' </summary>
	Private Const CRDATE As Short = 0
	Private Const CRQTY As Short = 1
	Private Const CRAMO As Short = 2
    Private Const CRNBCOL As Short = 3

    ''' <summary>
    ''' Attaches the form as an MDI child of the main form and makes sure the main form is visible.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        InitializeComponent()

        MdiParent = GGlobal.MDIMainForm

        GGlobal.MDIMainForm.Show()

    End Sub


    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

		Me.Close()
		
	End Sub
	
	''' <summary>
	''' Opens the new-invoice dialog for this contract's customer code with the RIDE contract type.
	''' If the dialog's cal flag is False on return, this window closes as well.
	''' </summary>
	Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
		
		Dim Cust As GBasic.GBString
		Dim NewInvoice As frmNewInvoice
		
		Cust = New GBasic.GBString
		' la facture
		NewInvoice = New frmNewInvoice
		Cust.Value = ContractFollowUp.ContractCustomer.Code.Value
		NewInvoice.CType_Renamed = GData.GDeclaration.EContractCUType.RIDE
		NewInvoice.Custs.Add(Cust, Nothing, Nothing, Nothing)
		NewInvoice.ShowDialog()
		If Not NewInvoice.cal Then
			Me.Close()
		End If
		NewInvoice.Dispose()
		
	End Sub
	
	Private Sub mdiRideContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim OK As Boolean
		Dim RideTOSecond As Double
		
		' Str puts a leading space before a positive number and Trim removes it, so counter 7
		' gives key "7". The counter is then incremented so the next window gets a different key.
		MDIKey = Trim(Str(GGlobal.MDIMainForm.MDIKey))
		GGlobal.MDIMainForm.MDIs.Add(Me, MDIKey, Nothing, Nothing)
		GGlobal.MDIMainForm.MDIKey = GGlobal.MDIMainForm.MDIKey + 1
		
		GGlobal.MDIMainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
		GGlobal.MDIMainForm.CenterMDI(Me)
		GGlobal.InitList(ListTO, False)
		GGlobal.InitList(ListSP, False)
		GGlobal.InitList(ListTerm, False)
		GGlobal.InitList(ListRide, False)
		
		ContractFollowUp = New GICRide.GContractFollowup
		' OK stays True only if the follow-up is found and Generate also succeeds; every later
		' step depends on both.
		OK = GGlobal.UI.GICRide.FindContractFollowup(GGlobal.UI.Company.Code, CCCode, ContractFollowUp)
		If OK Then
			GInvoicing.Trace.WriteSectionSeparator()
			GInvoicing.Trace.WriteArgs("Generate follow up", GBasicCS.TraceLevel.Intermediate, "{0} ({1})", ContractFollowUp.ContractCustomer.Name, ContractFollowUp.ContractCustomer.Code)
			OK = ContractFollowUp.Generate()
		End If
		If OK Then CCODE.Value = ContractFollowUp.Contract.Code.Value
		' Runs on success and on failure, so the title and captions are set either way.
		LoadMessage()
		If OK Then
			LoadTurnOver()
			LoadSalePayment()
			LoadTermPayment()
			LoadRideTO()
			
			' For customers not invoiced by group, the group column (CTOGRP) is hidden and the
			' amount column is widened to take its place.
			If Not ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value Then
				ListTO.Splits(0).DisplayColumns(1).Visible = False
				ListTO.Splits(0).DisplayColumns(2).Width = 200
			End If
			
			lblTOMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOver.Value)
			lblSPMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.SalePayment.Value)
			lblFac.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.InvoiceRest.Value)
			lblTerm.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPayment.Value)
			lblRideTO.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.RTurnOver.Value)
			
			If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency Is Nothing = False Then
				lblTOEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TurnOverEUR.Value)
				lblSPEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.SalePaymentEUR.Value)
				lblTermEuro.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TermPaymentEUR.Value)
				' Appends the second-currency remainder in parentheses after the main-currency
				' figure, e.g. "1,200.00 (…)".
				lblFac.Text = lblFac.Text & " (" & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.InvoiceRestEUR.Value) & ")"
				' The ride turnover is held in the main currency only; Generate has already checked the rate.
				UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(ContractFollowUp.RTurnOver.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, RideTOSecond)
				lblRideTOSecond.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(RideTOSecond)
			Else
				lblTOEUR.Text = ""
				lblSPEUR.Text = ""
				lblTermEuro.Text = ""
				lblRideTOSecond.Text = ""
			End If
			
			InitFac()
			GGlobal.MDIMainForm.Cursor = System.Windows.Forms.Cursors.Default
		Else
			' On failure, the total labels are hidden and the wait cursor is reset before the
			' error is shown.
			lblRideTO.Visible = False
			lblRideTOSecond.Visible = False
			lblTOEUR.Visible = False
			lblTOMain.Visible = False
			lblSPEUR.Visible = False
			lblSPMain.Visible = False
			lblTerm.Visible = False
			lblTermEuro.Visible = False
			lblFac.Visible = False
			GGlobal.MDIMainForm.Cursor = System.Windows.Forms.Cursors.Default
			GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
		' Fixes the loaded size as the minimum, so the window cannot be shrunk below its initial
		' layout.
		MinimumSize = Size
		
	End Sub
	
	''' <summary>
	''' Each text is looked up in message group 55 by the numeric value of an ELabel member, so the
	''' enum order has to follow the message numbering. The sale-payment and term grids reuse the
	''' turnover date caption and the sale-payment amount caption.
	''' </summary>
	Private Sub LoadMessage()
		
		If (CCODE.Value <> "") Then
			Text = GGlobal.MMessage.FindMessage(55, ELabel.ETitle) & " " & CCODE.Value & " - " & ContractFollowUp.ContractCustomer.Name.Value & " (" & ContractFollowUp.ContractCustomer.Code.Value & ")"
		Else
			Text = GGlobal.MMessage.FindMessage(55, ELabel.ETitle) & " " & ContractFollowUp.ContractCustomer.Name.Value & " (" & ContractFollowUp.ContractCustomer.Code.Value & ")"
		End If
		
		SSTab1.TabPages(0).Text = GGlobal.MMessage.FindMessage(55, ELabel.ETabRIDE)
		SSTab1.TabPages(1).Text = GGlobal.MMessage.FindMessage(55, ELabel.ETabTO)
		SSTab1.TabPages(2).Text = GGlobal.MMessage.FindMessage(55, ELabel.ETabSP)
		SSTab1.TabPages(3).Text = GGlobal.MMessage.FindMessage(55, ELabel.ETabTERM)
		
		cmdClose.Text = GGlobal.MMessage.FindMessage(55, ELabel.EcmdClose)
		cmdFac.Text = GGlobal.MMessage.FindMessage(55, ELabel.EcmdFac)
		
		ListRide.Columns(0).Caption = GGlobal.MMessage.FindMessage(55, ELabel.Ecrdate)
		ListRide.Columns(1).Caption = GGlobal.MMessage.FindMessage(55, ELabel.Ecrqty)
		ListRide.Columns(2).Caption = GGlobal.MMessage.FindMessage(55, ELabel.Ecramo)
		ListTO.Columns(0).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECTOACC)
		ListTO.Columns(1).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECTOGRP)
		ListTO.Columns(2).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECTOAMO)
		ListTO.Columns(3).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECTOFAC)
		ListSP.Columns(0).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECTOACC)
		ListSP.Columns(1).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECSPAMO)
		ListTerm.Columns(0).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECTOACC)
		ListTerm.Columns(1).Caption = GGlobal.MMessage.FindMessage(55, ELabel.ECSPAMO)
		
		fraTotal.Text = GGlobal.MMessage.FindMessage(55, ELabel.ElblTO)
		fraSP.Text = GGlobal.MMessage.FindMessage(55, ELabel.Elblsp)
		fraFac.Text = GGlobal.MMessage.FindMessage(55, ELabel.EfraFac)
		fraTerm.Text = GGlobal.MMessage.FindMessage(55, ELabel.Efraterm)
		fraRide.Text = GGlobal.MMessage.FindMessage(55, ELabel.EfraRide)
		
	End Sub
	
	''' <summary>
	''' Unregisters this window, and if no other ride contract window is still open, hides it and
	''' shows the contract list.
	''' </summary>
	Private Sub mdiRideContract_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		
		Dim FormObj As frmRideContractList
		
		GGlobal.MDIMainForm.MDIs.Remove(MDIKey)
		
		If Not GGlobal.MDIMainForm.IsOpen("mdiRideContract") Then
			FormObj = New frmRideContractList
			Me.Hide()
			GGlobal.ShowFormList(FormObj)
		End If
		
	End Sub
	
	''' <summary>
	''' Detail items are read 1-based (Item(1) to Item(Count)) and written to 0-based rows, hence i
	''' - 1. The last column is the remainder to invoice: Amount 500 and AmountInvoice 200 gives
	''' 300.
	''' </summary>
	Private Sub LoadTurnOver()
		
		Dim i As Short
		Dim Solde As GBasic.GBDouble
		
		Solde = New GBasic.GBDouble
		
		' This flag is the first setting of the invoice button; InitFac may change the button
		' again afterwards.
		AuMoinsUn = ContractFollowUp.InvoiceRest.Value > 0
		XTO.Redim(0, ContractFollowUp.TurnOverDetails.Count - 1, 0, 3)
		For i = 1 To ContractFollowUp.TurnOverDetails.Count
			XTO.Value(i - 1, CTOACC) = ContractFollowUp.TurnOverDetails.Item(i).AccountingDate.DateFormatString
			XTO.Value(i - 1, CTOGRP) = ContractFollowUp.TurnOverDetails.Item(i).Group_Code.Value
			XTO.Value(i - 1, CTOAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOverDetails.Item(i).Amount.Value)
			
			Solde.Value = ContractFollowUp.TurnOverDetails.Item(i).Amount.Value - ContractFollowUp.TurnOverDetails.Item(i).AmountInvoice.Value
			XTO.Value(i - 1, CTOFAC) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Solde.Value)
			
		Next 
		XTO.BindToGrid(ListTO)
		
		If AuMoinsUn Then
			cmdFac.Enabled = True
		Else
			cmdFac.Enabled = False
		End If
		
	End Sub
	
	Private Sub LoadSalePayment()
		
		Dim i As Short
		
		XSP.Redim(0, ContractFollowUp.PaymentDetails.Count - 1, 0, 1)
		For i = 1 To ContractFollowUp.PaymentDetails.Count
			XSP.Value(i - 1, CSPACC) = ContractFollowUp.PaymentDetails.Item(i).AccountingDate.DateFormatString
			XSP.Value(i - 1, CSPAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.PaymentDetails.Item(i).Amount.Value)
		Next 
		XSP.BindToGrid(ListSP)
		
	End Sub
	
	Private Sub LoadTermPayment()
		
		Dim i As Short
		
		XTERM.Redim(0, ContractFollowUp.TermPaymentDetails.Count - 1, 0, 1)
		For i = 1 To ContractFollowUp.TermPaymentDetails.Count
			XTERM.Value(i - 1, CTERMACC) = ContractFollowUp.TermPaymentDetails.Item(i).AccountingDate.DateFormatString
			XTERM.Value(i - 1, CTERMAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPaymentDetails.Item(i).Amount.Value)
		Next 
		XTERM.BindToGrid(ListTerm)
		
	End Sub
	
	''' <summary>
	''' Makes two passes over RideDetails. The first counts day changes to size XRIDE. The second
	''' merges consecutive details of the same day into one row holding their count and summed
	''' amount. Days D1, D1, D2 with amounts 10, 15 and 7 give two rows: (D1, 2, 25) and (D2, 1, 7).
	''' Only adjacent details merge, but both passes count day changes the same way, so the row
	''' count always matches the table size.
	''' </summary>
	Private Sub LoadRideTO()
		
		Dim CurrentDate As GBasic.GBDate
		Dim PreviousDate As GBasic.GBDate
		Dim Quantity As Integer
		Dim CurrentAmount As Double
		Dim i, j, NBLine As Integer
		
		CurrentDate = New GBasic.GBDate
		PreviousDate = New GBasic.GBDate
		' PreviousDate starts null before each pass, so the first detail opens a new day.
		PreviousDate.SetDateNull()
		
		' mise en page de la grille
		ListRide.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
		
		NBLine = 0
		PreviousDate.SetDateNull()
		For i = 1 To ContractFollowUp.RideDetails.Count
			' found the current date of this row
			CurrentDate.Value = ContractFollowUp.RideDetails.Item(i).RideDate.Value
			
			If Not (CurrentDate.IsDayEgalTo(PreviousDate)) Then
				' new date :
				PreviousDate.Value = CurrentDate.Value
				
				' the counter add by 1
				NBLine = NBLine + 1
			End If
		Next 
		XRIDE.Redim(0, NBLine - 1, 0, 2)
		
		j = 0
		PreviousDate.SetDateNull()
		For i = 1 To ContractFollowUp.RideDetails.Count
			' found the current date of this row
			CurrentDate.Value = ContractFollowUp.RideDetails.Item(i).RideDate.Value
			
			If Not (CurrentDate.IsDayEgalTo(PreviousDate)) Then
				' new date :
				
				' add the previous row
				If Not PreviousDate.DateIsNull Then
					' add the row
					AddNewRideRow(j, PreviousDate, Quantity, CurrentAmount)
					j = j + 1
				End If
				PreviousDate.Value = CurrentDate.Value
				
				' keep the current values
				Quantity = 1
				CurrentAmount = ContractFollowUp.RideDetails.Item(i).Amount.Value
			Else
				' the counter add by 1 and accumulate amount
				Quantity = Quantity + 1
				CurrentAmount = CurrentAmount + ContractFollowUp.RideDetails.Item(i).Amount.Value
			End If
			
		Next 
		' The last day group is only written after the loop ends, since no later day change
		' flushes it.
		If Not PreviousDate.DateIsNull Then
			' add the row
			AddNewRideRow(j, PreviousDate, Quantity, CurrentAmount)
			j = j + 1
		End If
		
		XRIDE.BindToGrid(ListRide)
		
		
	End Sub
	
	''' <summary>
	''' Writes one day row: the date string, the raw ride count and the amount formatted in the main
	''' currency.
	''' </summary>
	Private Sub AddNewRideRow(ByRef row As Integer, ByRef RideDate As GBasic.GBDate, ByRef Quantity As Integer, ByRef Amount As Double)
		
		XRIDE.Value(row, CRDATE) = RideDate.DateFormatString
		XRIDE.Value(row, CRQTY) = Quantity
		XRIDE.Value(row, CRAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Amount)
		
	End Sub
	
	''' <summary>
	''' Sets whether invoicing is allowed. Only when something is left to invoice, it counts this
	''' company's invoices for the contract customer that have the EISControl status. With no such
	''' invoices, the button is enabled. Otherwise it is disabled, and for customers invoiced by
	''' group it is enabled again when the company has more ride-customer groups than those
	''' invoices: 3 groups and 2 invoices re-enable it.
	''' </summary>
	Private Sub InitFac()
		
		Dim Sql As String
		Dim Rd2 As GBasic.GMDBResultSet = Nothing
		Dim NBR2 As Integer
		Dim OK As Boolean
		Dim RD3 As GBasic.GMDBResultSet = Nothing
		Dim Nbr3 As Integer
		
		If AuMoinsUn Then
			Sql = "SELECT " & "count(*) as NBR"
			Sql = Sql & " FROM " & "Invoice "
			Sql = Sql & " WHERE (" & "Status" & "=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl & ")"
			Sql = Sql & " AND " & "ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
			Sql = Sql & " AND " & "ContractCustomer_Code " & CCCode.VBtoSQLEgal
			OK = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Sql, Rd2, NBR2)
			
			If OK Then
				' A count query returns one row; NBR2 > 0 checks that the row exists before it is
				' read.
				If NBR2 > 0 Then
					If Rd2.rdoColumns("NBR").Value = 0 Then
						cmdFac.Enabled = True
					Else
						cmdFac.Enabled = False
						
						If ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value = True Then
							Sql = "SELECT " & "count(*) as NBRGRP "
							Sql = Sql & " FROM " & "TGroup "
							Sql = Sql & " WHERE " & "CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                            Sql = Sql & " AND " & "GroupType_Code " & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.RideCustomer).VBtoSQLEgal
							OK = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Sql, RD3, Nbr3)
							
							If OK Then
								If Nbr3 > 0 Then
									If RD3.rdoColumns("NBRGRP").Value > Rd2.rdoColumns("Nbr").Value Then
										cmdFac.Enabled = True
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If
		' The cashier's "SFInvoiceUpd" right overrides everything above; without it the button is
		' always disabled.
		If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") = True Then
			cmdFac.Enabled = False
		End If
	End Sub
End Class
