' Collects an accounting date and runs one kind of adjustment, chosen by AdjType, inside a new
' cash-desk shift. cmdOK_Click checks the date against the configured season and finds the cash
' desk bound to the lock key. It opens a shift and dispatches to the block-discount, commission,
' bed-contract or ride routine, then closes the shift under that date and loads it into
' accounting. The routines write sale operations grouped per contract customer: a header
' transaction, ticket or discount lines, and a settling line, followed by an empty closing
' transaction. The block and commission routines share one GSOperation passed ByRef, whose
' InternalRef and TransactionCode grow before each write; the bed and ride routines number their
' own. Processed source records are flagged afterwards, and the shift's local database file is
' deleted unless DirtyLock was set.
Imports GBasicCS.GBasicMethods

Friend Class frmAccountingDate
	Inherits System.Windows.Forms.Form

	' Label identifier
	Private Enum ELabel
		''' <summary>
		''' Message numbers passed with group 49 to GGlobal.MMessage.FindMessage for the title,
		''' captions, status-bar prefixes and message boxes. The numeric values, not the names,
		''' select the text, so renumbering changes what the form shows.
		''' </summary>
		Etitle = 0
		ElblDate = 1
		ecmdOK = 2
		ecmdcancel = 3
		ERepayment = 4
		EEndMess = 5
		EAdjTitle = 6
		EError1Mess1 = 7
		EError1Mess2 = 8
		EError2Mess1 = 9
		ESAdjMonth = 10
		ESAdjMore = 11
		ESMonthCom = 12
		ESMoreCom = 13
		ESAdjBedContract = 14
		EFTComm = 15
		EFTBed = 16
		EFTRide = 17
		ENoConf = 18
		EPayment = 19
		ENoMonthCom = 20
		EErrInConf = 21
		EFTBlock = 22
		ESAdjBlock = 23
		EDateOutOfSeason = 24
		ECashDeskAlreadyOpen = 25
	End Enum
	
	''' <summary>
	''' Chosen adjustment. LoadMessage reads it during Load for the title suffix, and cmdOK_Click
	''' reads it to pick the routine, so the caller sets it before the form loads. Other values get
	''' no title suffix and no adjustment routine.
	''' </summary>
	Public AdjType As GDeclaration.EAdjustType
	''' <summary>
	''' Set True whenever the date text changes.
	''' </summary>
	Public Modify As Boolean

	''' <summary>
	''' Filled from the lock key in cmdOK_Click and used for the shift's identity and its file name;
	''' dropped on cancel and at the end of a run.
	''' </summary>
	Private CashDesk As GData.GCashDesk
	' cash desk to adjust
	
	Public SAdjBedContract As String
	''' <summary>
	''' Status-bar prefixes, with SAdjBedContract above, loaded in LoadMessage. The routines show
	''' them together with the invoice or customer code being processed, and SAdjBedContract also
	''' serves the ride adjustment.
	''' </summary>
	Public SAdjBlock As String
	Public SAdjMonth As String
	Public SAdjMore As String
	Public SMonthCom As String
	Public SMoreCom As String
	
	' Cancel the form
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		
		' Cancel runs before any shift is opened, so only the cash-desk reference needs dropping.
		CashDesk = Nothing
		Me.Close()
		
	End Sub

	' Make repayment process
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' Ticket to use per tax code, keyed by the tax code string. AddNewOperation looks a ticket
		' up here by the code found for an operation's tax rate.
		Dim TaxTickets As New GData.GCollectionGTicket
		' tickets sold for block discount
		Dim AdjAccount As New GInvoicing.GCollectionGAdjAccount
		' additionnal commission for each tax rate
		Dim SAdjAccount As New GInvoicing.GAdjAccount
		' Receives the lock key that FindCashDeskWithLockKey matches to a cash desk.
		Dim SBString As New GBasic.GBString
		Dim SOperation As New GSale.GSOperation
		' Holds the closed shift for GA.LoadSCashStates, keyed by its InternalRef.
		Dim SCashState As New GSale.GCollectionGSCashState
		' set of cash states to delete
		Dim StcCode As Integer
		' Passed to GA.LoadSCashStates together with StcCode, StefCode and PTCode.
		Dim SCCode As Integer
		Dim StefCode As Integer
		Dim PTCode As Integer
		Dim BDate As New GBasic.GBDate
		Dim found As Boolean
		Dim found2 As Boolean
		Dim FoundComm As Boolean
		' Running success flag. Each step runs only if the earlier steps left it True, and its
		' final value picks the end message.
		Dim ConcatThread As Boolean
		' When True, the shift's local database file survives the run. It is set for a shift that
		' is already open and when closing or loading the shift fails.
		Dim DirtyLock As Boolean
		
		ConcatThread = True
		found = False
		FoundComm = False
		found2 = False
		
		' Every early exit below restores the default cursor before leaving.
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		Const ThisMethod As String = "Make adjustment"
		Dim ThisStartTime As Date = Now
		
		GInvoicing.Trace.WriteSectionSeparator()
		GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL3_EXTERN, AdjType.ToString)
		
		' Lock DB
		CashDesk = New GData.GCashDesk
		' Text that is not a date leaves BDate unset. The later DateIsNull test then keeps the
		' shift from being closed.
		If IsDate(Me.mskDate.Text) Then
			BDate.Value = CDate(Me.mskDate.Text)
		End If
		' An accounting date outside the configured start and end days of the season is refused
		' before anything is locked or written.
		If (GDataGDGlobal_definst.GD.GDConfig.StartDate.IsDaySupTo(BDate) Or GDataGDGlobal_definst.GD.GDConfig.EndDate.IsDayInfTo(BDate)) Then
			GUI.GMessageBox.Exclamation(GGlobal.MMessage.FindMessage(49, ELabel.EDateOutOfSeason), Me.Text)
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		
		' LockKey fills SBString. Only when it succeeds is the cash desk bound to that key looked
		' up into CashDesk.
		ConcatThread = GBasicGBGlobal_definst.GB.LockKey(SBString)
		If (ConcatThread) Then
			ConcatThread = GDataGDGlobal_definst.GD.FindCashDeskWithLockKey(GGlobal.UI.Company.Code, SBString, CashDesk)
		End If
		Dim SDBName As String
		' Path of the shift's local database, built from company, cash-desk company, user,
		' cash-desk model and cash-desk code. For example, company C1, user U, model M and cash
		' desk 7 with cash-desk company C1 give GPath\Db\C1\C1-U-M-7.mdb. The file is deleted at
		' the end unless DirtyLock is set.
		SDBName = GBasicGBGlobal_definst.GB.GPath & "\Db\" & GGlobal.UI.Company.Code.Value & "\" & CashDesk.CompanyCode.Value & "-" & GGlobal.UI.User.Value & "-" & GGlobal.UI.CashDeskModel.Value & "-" & CashDesk.Code.Value & ".mdb"
		
		GInvoicing.Trace.WriteArgs(ThisMethod, GBasicCS.TraceLevel.TL3_EXTERN, "Shift=[{0}-{1}-{2}-{3}-{4}], AccountingDate=[{5}]", GGlobal.UI.Company.Code.Value, CashDesk.CompanyCode.Value, GGlobal.UI.User.Value, GGlobal.UI.CashDeskModel.Value, CashDesk.Code.Value, BDate.DateFormatString())
		
		' There are three outcomes. No cash desk matches the key; or a user and a cash-desk model
		' exist, so a shift can be opened; or either of them is empty, which found2 reports with
		' the EError1 message pair.
		If Not ConcatThread Then
			GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL2_WARNING, "No cash desk for the lock key")
		ElseIf GGlobal.UI.User.Value <> "" And GGlobal.UI.CashDeskModel.Value <> "" Then
			' A True result is handled as a shift already open for this user, model and cash desk.
			' The run stops there and leaves that shift alone.
			ConcatThread = GSaleGSLGlobal_definst.GSL.GetCurrentSCashState(GGlobal.UI.Company.Code, GGlobal.UI.User, GGlobal.UI.CashDeskModel, CashDesk.Code)
			If Not ConcatThread Then
				' A new shift is created for the adjustment. DirtyLock stays False, so its file is
				' deleted if the run ends without reaching the close step.
				ConcatThread = GSaleGSLGlobal_definst.GSL.CreateCurrentSCashState(GGlobal.UI.Company.Code, GGlobal.UI.User, GGlobal.UI.CashDeskModel, CashDesk.Code)
				DirtyLock = False
			Else
				DirtyLock = True
				GUI.GMessageBox.Exclamation(GGlobal.MMessage.FindMessage(49, ELabel.ECashDeskAlreadyOpen), Me.Text)
				Me.Cursor = System.Windows.Forms.Cursors.Default
				Exit Sub
			End If
		Else
			' found2 only selects the EError1 message pair below.
			ConcatThread = False
			found2 = True
		End If
		
		' At most one branch matches AdjType. It sets ConcatThread to whether it found something
		' to adjust and wrote it.
		If ConcatThread Then
			
			' Make repayment
            If AdjType = GDeclaration.EAdjustType.EATBlock Then
                ' AdjTaxTickets
                Dim TaxList As New GBasic.GItemList(True, True)
                ' One item per tax of the company. Its count is compared below with the number of
                ' tax codes that have a block-discount ticket.
                TaxList = GData.GTax.MakeItemList(GGlobal.UI.Company, GGlobal.UI.Company.IsOtherConfigSuppliers)
                ' Walks the block-discount accounts, each giving a ticket code, minimum unit and
                ' tax code. SAdjAccount is refilled by every FindNext call.
                found = GInvoicingGIGlobal_definst.GI.FindFirstTicketByTax(GGlobal.UI.Company.Code, GInvoicing.GDeclaration.ECommissionType.ECTBlockDiscount, SAdjAccount)
                Do While found
                    Dim CBTicket As New GData.GTicket
                    GDataGDGlobal_definst.GD.FindTicket(GGlobal.UI.Company.Code, SAdjAccount.TicketCode, SAdjAccount.TicketMinUnit, CBTicket)
                    ' Keyed by tax code for the lookup in AddNewOperation.
                    TaxTickets.Add(CBTicket, SAdjAccount.TaxCode.Value)
                    found = GInvoicingGIGlobal_definst.GI.FindNextTicketByTax(SAdjAccount)
                Loop

                ' Every tax needs a ticket. With three taxes but tickets for only two tax codes,
                ' the configuration error is shown and nothing is written.
                If TaxList.Count > TaxTickets.Count Then
                    Dim ST As String
                    ST = GGlobal.MMessage.FindMessage(49, ELabel.EErrInConf)
                    ' Uses the same message texts as the commission branch.
                    MsgBox(GGlobal.MMessage.FindMessage(49, ELabel.ENoMonthCom), MsgBoxStyle.Critical, ST)
                    GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL2_WARNING, ST)
                    ConcatThread = False
                Else
                    ' Operation and transaction numbers start from zero for this shift. The
                    ' routines increment them before each write.
                    SOperation.InternalRef = 0
                    SOperation.TransactionCode = 0
                    GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL3_EXTERN, "BlockDiscount")
                    ConcatThread = AdjBlockDiscount(TaxTickets, SOperation)
				End If
			End If
			
			' Commission adjustment. The month-commission tickets are collected per tax code and
			' checked as above, then the more-commission accounts are gathered.
			If AdjType = GDeclaration.EAdjustType.EATComm Then
				' AdjTaxTickets
				Dim TaxList As New GBasic.GItemList(True, True)
				TaxList = GData.GTax.MakeItemList(GGlobal.UI.Company, GGlobal.UI.Company.IsOtherConfigSuppliers)
				found = GInvoicingGIGlobal_definst.GI.FindFirstTicketByTax(GGlobal.UI.Company.Code, GInvoicing.GDeclaration.ECommissionType.ECTMonthCom, SAdjAccount)
				Do While found
					Dim CTicket As New GData.GTicket
					GDataGDGlobal_definst.GD.FindTicket(GGlobal.UI.Company.Code, SAdjAccount.TicketCode, SAdjAccount.TicketMinUnit, CTicket)
					TaxTickets.Add(CTicket, SAdjAccount.TaxCode.Value)
					found = GInvoicingGIGlobal_definst.GI.FindNextTicketByTax(SAdjAccount)
				Loop
				
                If TaxList.Count > TaxTickets.Count Then
                    Dim ST As String
                    ST = GGlobal.MMessage.FindMessage(49, ELabel.EErrInConf)
                    MsgBox(GGlobal.MMessage.FindMessage(49, ELabel.ENoMonthCom), MsgBoxStyle.Critical, ST)
                    GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL2_WARNING, ST)
                    ConcatThread = False
                Else
                    ' Accounts of the more-commission type are collected by tax code.
                    ' AdjMoreCommission takes the ticket for each tax rate from this collection.
                    found = GInvoicingGIGlobal_definst.GI.FindFirstTicketByTax(GGlobal.UI.Company.Code, GInvoicing.GDeclaration.ECommissionType.ECTMoreCom, SAdjAccount)
                    Do While found
                        AdjAccount.Add(SAdjAccount, SAdjAccount.TaxCode.Value)
                        ' A fresh object is handed to each FindNext call, so the entry just added
                        ' is not the object refilled next.
                        SAdjAccount = New GInvoicing.GAdjAccount
                        found = GInvoicingGIGlobal_definst.GI.FindNextTicketByTax(SAdjAccount)
                    Loop
                    SOperation.InternalRef = 0
                    SOperation.TransactionCode = 0
                    GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL3_EXTERN, "MonthCommission")
                    ' Both routines share SOperation, so the more-commission transactions continue
                    ' the numbering left by the month commissions.
                    found = AdjMonthCommission(TaxTickets, SOperation)
                    GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL3_EXTERN, "MoreCommission")
                    FoundComm = AdjMoreCommission(AdjAccount, SOperation)
                    ' The run counts as done when either routine wrote something.
                    ConcatThread = (found Or FoundComm)
                End If
			End If
			
			If AdjType = GDeclaration.EAdjustType.EATBED Then
				' Bed contracts use the exceeding invoice type and number their own operations
				' inside AdjustBedContract.
				ConcatThread = AdjustBedContract(GInvoicing.GDeclaration.EInvoiceType.EITExceeding)
			End If
			
			If AdjType = GDeclaration.EAdjustType.EATRide Then
				' Ride adjustments use the ride invoice type and also number their own operations.
				ConcatThread = AdjustRideContract(GInvoicing.GDeclaration.EInvoiceType.EITRide)
			End If
			
		End If
        
        If ConcatThread Then
			' The shift can only be closed with a valid accounting date.
			If Not BDate.DateIsNull Then
				GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL4_VERBOSE, "Close shift")
				' Closes the shift under the accounting date the user entered.
				ConcatThread = GSaleGSLGlobal_definst.GSL.StopCashDesk(BDate)
			Else
				ConcatThread = False
			End If
			If ConcatThread Then
				GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL4_VERBOSE, "Load shift")
				' The closed shift is handed over as a one-item collection keyed by its
				' InternalRef. It is disconnected before the accounting module loads it.
				SCashState.Add(GSaleGSLGlobal_definst.GSL.SCashState, GSaleGSLGlobal_definst.GSL.SCashState.InternalRef.Value)
				GSaleGSLGlobal_definst.GSL.DisconnectSCashState()
				' Loading is attempted only after GA.Init succeeds for the company.
				' AutomaticMoreInfoCancel is passed through from the company settings.
				ConcatThread = GAccountGAGlobal_definst.GA.Init(GGlobal.UI.Company.Code)
				If ConcatThread Then ConcatThread = GAccountGAGlobal_definst.GA.LoadSCashStates(SCashState, GGlobal.UI.Company.AutomaticMoreInfoCancel.Value, StcCode, SCCode, StefCode, PTCode)
			End If
            ' The end message is shown only when closing and loading succeeded; otherwise the
            ' shift's file is kept.
            If ConcatThread Then
                MsgBox(GGlobal.MMessage.FindMessage(49, ELabel.EEndMess), MsgBoxStyle.Information, GGlobal.MMessage.FindMessage(49, ELabel.EAdjTitle))
            Else
                DirtyLock = True
                MsgBox(GGlobal.MMessage.FindMessage(49, ELabel.EError2Mess1), MsgBoxStyle.OkOnly, GGlobal.MMessage.FindMessage(49, ELabel.EAdjTitle))
            End If
        Else
            ' A missing user or cash-desk model shows the EError1 pair. Every other failure before
            ' the close step shows EError2Mess1.
            If found2 Then
                MsgBox(GGlobal.MMessage.FindMessage(49, ELabel.EError1Mess1) & vbNewLine & GGlobal.MMessage.FindMessage(49, ELabel.EError1Mess2), MsgBoxStyle.OkOnly, GGlobal.MMessage.FindMessage(49, ELabel.EAdjTitle))
            Else
                MsgBox(GGlobal.MMessage.FindMessage(49, ELabel.EError2Mess1), MsgBoxStyle.OkOnly, GGlobal.MMessage.FindMessage(49, ELabel.EAdjTitle))
            End If
        End If

        ' Reached on every path that did not exit early, whether the run succeeded or failed.
        GSaleGSLGlobal_definst.GSL.DisconnectSCashState()
        ' The shift's local file is removed after the run. DirtyLock keeps it when the shift could
        ' not be closed or loaded.
        If GBasicGBGlobal_definst.GB.FileIsAccessible(SDBName, False) And Not DirtyLock Then Kill(SDBName)
		CashDesk = Nothing

		GInvoicing.Trace.WriteDuration(ThisMethod, GBasicCS.TraceLevel.TL3_EXTERN, ThisStartTime)

		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		' The form closes after each run that gets this far, whatever the outcome.
		Me.Close()
	End Sub
	
	' Initialize form
	Private Sub frmAccountingDate_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Errors raised while focusing the field are ignored.
		On Error Resume Next
		
		Me.mskDate.Focus()
	End Sub
	
	' Process after lose the focus
	Private Sub frmAccountingDate_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
		
		' Clears the status-bar text that the routines write as progress.
		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
		
	End Sub

	' Initialize form
	Private Sub frmAccountingDate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The date field starts at today, in the application's date format.
        Dim DNow As New GBasic.GBDate
        DNow.Value = Now()
		Me.mskDate.Text = DNow.DateFormatString
        
		LoadMessage()
		
	End Sub

	' Closing form
	Private Sub frmAccountingDate_Closed(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Closed
		
		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
		
	End Sub
	
	' Load the messages from the DB
	Private Sub LoadMessage()
		
		' The title is the base text plus a suffix for the adjustment type; for example, EATBED
		' appends the EFTBed text.
		Me.Text = GGlobal.MMessage.FindMessage(49, ELabel.Etitle)
		Select Case AdjType
			Case GDeclaration.EAdjustType.EATComm : Me.Text = Me.Text & " " & GGlobal.MMessage.FindMessage(49, ELabel.EFTComm)
			Case GDeclaration.EAdjustType.EATBED : Me.Text = Me.Text & " " & GGlobal.MMessage.FindMessage(49, ELabel.EFTBed)
			Case GDeclaration.EAdjustType.EATRide : Me.Text = Me.Text & " " & GGlobal.MMessage.FindMessage(49, ELabel.EFTRide)
			Case GDeclaration.EAdjustType.EATBlock : Me.Text = Me.Text & " " & GGlobal.MMessage.FindMessage(49, ELabel.EFTBlock)
		End Select
		Me.lblDate.Text = GGlobal.MMessage.FindMessage(49, ELabel.ElblDate)
		Me.SAdjBedContract = GGlobal.MMessage.FindMessage(49, ELabel.ESAdjBedContract)
		Me.SAdjBlock = GGlobal.MMessage.FindMessage(49, ELabel.ESAdjBlock)
		Me.SAdjMonth = GGlobal.MMessage.FindMessage(49, ELabel.ESAdjMonth)
		Me.SAdjMore = GGlobal.MMessage.FindMessage(49, ELabel.ESAdjMore)
		Me.SMonthCom = GGlobal.MMessage.FindMessage(49, ELabel.ESMonthCom)
		Me.SMoreCom = GGlobal.MMessage.FindMessage(49, ELabel.ESMoreCom)
		
		cmdOK.Text = GGlobal.MMessage.FindMessage(49, ELabel.ecmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(49, ELabel.ecmdcancel)
		
	End Sub
	
	' Process after modifying field
	Private Sub mskdate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDate.Change
		
		' Each change revalidates the date and enables OK only for a valid one.
		Modify = True
		UpdateContext()
		
	End Sub
	
	' Process before leaving the field
	Private Sub mskdate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDate.Leave
		
		' An empty field or the bare mask separators may leave the field. Only a filled but
		' invalid date keeps the focus.
		If Trim(Me.mskDate.Text) <> "" And Trim(Me.mskDate.Text) <> "/  /" Then
			If Not IsDate(Me.mskDate.Text) Then
				Me.mskDate.Focus()
				Exit Sub
			End If
		End If
		
	End Sub
	
	' Update the context to unable or disable control
	Private Sub UpdateContext()
		Dim ok As Boolean
		
		ok = True
		' ok starts True and is combined with And, so further field checks can be chained.
		' IsFieldValid receives the date check result and lblDate.
		ok = ok And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(Me.mskDate.Text), Me.lblDate)
		
		cmdOK.Enabled = ok
		
	End Sub
	
	' Adjustment of the block discounts
	Private Function AdjBlockDiscount(ByVal TaxTickets As GData.GCollectionGTicket, ByRef SOperation As GSale.GSOperation) As Boolean
		' Invoice details are walked in the order the finder returns them. A customer's
		' accumulated totals become a transaction whenever the customer code in SBString changes,
		' so details that arrive in runs of one customer give one transaction per customer.
		Dim AdjInvoiceDetail As New GInvoicing.GInvoiceDetail
		' invoice detail to update
		Dim SBString As New GBasic.GBString
		' Current customer. Its Code is compared with each detail's customer code to detect the
		' end of a run.
		Dim ContractCustomer As New GData.GContractCustomer
		' Invoice codes to flag as adjusted, each added once.
		Dim SCollGInvoice As New GBasic.GCollectionGBString
		' invoice list that need adjustment self-bill
		Dim AdjustOperationList As New GSale.GCollectionGSOperation
		' Set of operations to adjust
		Dim AdjustOperation As GSale.GSOperation
		' Operation number on entry. The routine reports success only if this number has grown.
		Dim InternalRef As Double
		
		Dim found As Boolean
		Dim ret As Boolean
		Dim CompanySetOfBooks As New GData.GCompany
		' company set of books
		Dim stdPriceGroup As New GData.GPriceGroup
		' default pricegroup
		
		InternalRef = SOperation.InternalRef
		' Total of adjustment
		
		ret = GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, CompanySetOfBooks)
		' Default price group of the company's set of books, stamped on every adjusting operation.
		ret = GDataGDGlobal_definst.GD.FindPriceGroup(CompanySetOfBooks.PriceGroup_CompanyCode, CompanySetOfBooks.PriceGroup_Code, stdPriceGroup)
		
		found = GInvoicingGIGlobal_definst.GI.FindFirstInvoiceDetailByCustomer(GGlobal.UI.Company.Code, AdjInvoiceDetail, SBString, True)
		Do While found
			' Loop on the invoices
			GGlobal.mdiMainForm.MyStatusBar.State(1, SAdjBlock & " " & AdjInvoiceDetail.Invoice_Code.Value)
			
			' On a customer change, the previous customer's totals become a transaction, and the
			' list restarts empty before the new customer is loaded.
			If SBString.Value <> ContractCustomer.Code.Value Then
				If AdjustOperationList.Count > 0 Then
					MakeTransaction(ContractCustomer, AdjustOperationList, TaxTickets, stdPriceGroup, SOperation)
					' Make transaction
					AdjustOperationList = New GSale.GCollectionGSOperation
				End If
				ret = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, SBString, ContractCustomer)
			End If
			
			' Only contract-type details are adjusted. Other details are still walked, so they can
			' still signal a customer change.
			If AdjInvoiceDetail.IDType = GInvoicing.GDeclaration.EInvoiceDetailType.EIDTContract Then
				' One operation per tax rate, keyed by the rate's string form.
				AdjustOperation = AdjustOperationList.FindItem(AdjInvoiceDetail.TaxRate.Value.ToString)
				If AdjustOperation Is Nothing Then
					' Add a detail operation
					AdjustOperation = New GSale.GSOperation
					With AdjustOperation
						.Amount.Value = 0
						.TaxRate.Value = AdjInvoiceDetail.TaxRate.Value
						.PriceGroupCode.Value = stdPriceGroup.Code.Value
					End With
					AdjustOperationList.Add(AdjustOperation, AdjInvoiceDetail.TaxRate.Value.ToString)
				End If
				' Amounts are subtracted. Details of 100 and 50 at rate 20 and 10 at rate 5.5
				' leave -150 and -10, and MakeTransaction then writes a transaction of 160.
				AdjustOperation.Amount.Value = AdjustOperation.Amount.Value - AdjInvoiceDetail.Amount.Value
				' Only invoices of travel-agency customers are collected for the adjustment flag.
				If ContractCustomer.ContractType = GData.GDeclaration.EContractCUType.ECUTTravelAgency And Not SCollGInvoice.ExistItem(AdjInvoiceDetail.Invoice_Code.Value) Then
					SCollGInvoice.Add(New GBasic.GBString(AdjInvoiceDetail.Invoice_Code.Value), AdjInvoiceDetail.Invoice_Code.Value)
				End If
			End If
			' FindNext refills the detail and the customer code for the next pass.
			found = GInvoicingGIGlobal_definst.GI.FindNextInvoiceDetailByCustomer(AdjInvoiceDetail, SBString)
		Loop 
		
		' Flush for the last customer, which no customer change follows.
		If AdjustOperationList.Count > 0 Then
			MakeTransaction(ContractCustomer, AdjustOperationList, TaxTickets, stdPriceGroup, SOperation)
		End If

		' An empty closing transaction ends the run. It is written only when at least one
		' operation was.
		If SOperation.InternalRef > InternalRef Then
			AddNewTransaction(Nothing, 0, SOperation)
		End If
		
		Dim AdjInvoice As New GInvoicing.GInvoice
        ' Each collected invoice is fetched and marked adjusted. A failed lookup skips that
        ' invoice's update.
        For Each InvoiceCode As GBasic.GBString In SCollGInvoice
			ret = GInvoicingGIGlobal_definst.GI.FindInvoice(GGlobal.UI.Company.Code, InvoiceCode, AdjInvoice)
			If ret Then ret = AdjInvoice.UpdateAdjustment(New GBasic.GBBoolean(True), True)
		Next InvoiceCode
		
		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
		
		' True when any operation was written.
		AdjBlockDiscount = SOperation.InternalRef > InternalRef
		
	End Function
	
	' Adjustment of the monthly commissions
	Private Function AdjMonthCommission(ByVal TaxTickets As GData.GCollectionGTicket, ByRef SOperation As GSale.GSOperation) As Boolean
		' Same walk and flush as AdjBlockDiscount. The two differ in which details count and in
		' which customers' invoices get flagged.
		Dim AdjInvoiceDetail As New GInvoicing.GInvoiceDetail
		' invoice detail to update
		Dim SBString As New GBasic.GBString
		Dim ContractCustomer As New GData.GContractCustomer
		Dim SCollGInvoice As New GBasic.GCollectionGBString
		' invoice list that need adjustment self-bill
		Dim AdjustOperationList As New GSale.GCollectionGSOperation
		' Set of operations to adjust
		Dim AdjustOperation As GSale.GSOperation
		Dim InternalRef As Double
		
		Dim found As Boolean
		Dim ret As Boolean
		Dim CompanySetOfBooks As New GData.GCompany
		' company set of books
		Dim stdPriceGroup As New GData.GPriceGroup
		' default pricegroup
		
		InternalRef = SOperation.InternalRef
		' Total of adjustment
		
		ret = GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, CompanySetOfBooks)
		ret = GDataGDGlobal_definst.GD.FindPriceGroup(CompanySetOfBooks.PriceGroup_CompanyCode, CompanySetOfBooks.PriceGroup_Code, stdPriceGroup)
		
		found = GInvoicingGIGlobal_definst.GI.FindFirstInvoiceDetailByCustomer(GGlobal.UI.Company.Code, AdjInvoiceDetail, SBString, True)
		Do While found
			' Loop on the invoices
			GGlobal.mdiMainForm.MyStatusBar.State(1, SAdjMonth & " " & AdjInvoiceDetail.Invoice_Code.Value)
			
			If SBString.Value <> ContractCustomer.Code.Value Then
				If AdjustOperationList.Count > 0 Then
					MakeTransaction(ContractCustomer, AdjustOperationList, TaxTickets, stdPriceGroup, SOperation)
					' Make transaction
					AdjustOperationList = New GSale.GCollectionGSOperation
				End If
				ret = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, SBString, ContractCustomer)
			End If
			
			' Only contract details whose first four reference characters equal GICC.LabelCom
			' count toward the monthly commission.
			If AdjInvoiceDetail.IDType = GInvoicing.GDeclaration.EInvoiceDetailType.EIDTContract And Strings.Left(AdjInvoiceDetail.Reference.Value, 4) = GGlobal.UI.GICC.LabelCom Then
				AdjustOperation = AdjustOperationList.FindItem(AdjInvoiceDetail.TaxRate.Value.ToString)
				If AdjustOperation Is Nothing Then
					' Add a detail operation
					AdjustOperation = New GSale.GSOperation
					With AdjustOperation
						.Amount.Value = 0
						.TaxRate.Value = AdjInvoiceDetail.TaxRate.Value
						.PriceGroupCode.Value = stdPriceGroup.Code.Value
					End With
					AdjustOperationList.Add(AdjustOperation, AdjInvoiceDetail.TaxRate.Value.ToString)
				End If
				AdjustOperation.Amount.Value = AdjustOperation.Amount.Value - AdjInvoiceDetail.Amount.Value
				' Here the invoices of indirect retail-agency customers are flagged, instead of
				' those of travel agencies.
				If ContractCustomer.ContractType = GData.GDeclaration.EContractCUType.ECUTRetailAgencyIndirect And Not SCollGInvoice.ExistItem(AdjInvoiceDetail.Invoice_Code.Value) Then
					SCollGInvoice.Add(New GBasic.GBString(AdjInvoiceDetail.Invoice_Code.Value), AdjInvoiceDetail.Invoice_Code.Value)
				End If
			End If
			found = GInvoicingGIGlobal_definst.GI.FindNextInvoiceDetailByCustomer(AdjInvoiceDetail, SBString)
		Loop 
		
		If AdjustOperationList.Count > 0 Then
			MakeTransaction(ContractCustomer, AdjustOperationList, TaxTickets, stdPriceGroup, SOperation)
		End If
		
		' The closing transaction is written only when this routine wrote something.
		If SOperation.InternalRef > InternalRef Then
			AddNewTransaction(Nothing, 0, SOperation)
		End If

		Dim AdjInvoice As New GInvoicing.GInvoice
        For Each InvoiceCode As GBasic.GBString In SCollGInvoice
            ret = GInvoicingGIGlobal_definst.GI.FindInvoice(GGlobal.UI.Company.Code, InvoiceCode, AdjInvoice)
            If ret Then ret = AdjInvoice.UpdateAdjustment(New GBasic.GBBoolean(True), True)
        Next InvoiceCode

		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
		' True when any operation was written by this routine.
		AdjMonthCommission = SOperation.InternalRef > InternalRef

	End Function
	
	' Make a set of transactions
	Private Sub MakeTransaction(ByVal ContractCustomer As GData.GContractCustomer, ByVal AdjustOperationList As GSale.GCollectionGSOperation, ByVal TaxTickets As GData.GCollectionGTicket, ByVal stdPriceGroup As GData.GPriceGroup, ByRef SOperation As GSale.GSOperation)
		' Receives the per-tax operations of one customer, built by the caller.
		Dim AdjustOperation As GSale.GSOperation
		Dim TotalAmount As Double
		
		' Total of the negative per-tax amounts; for example, -150 and -10 give -160.
		TotalAmount = 0
		For	Each AdjustOperation In AdjustOperationList
			TotalAmount = TotalAmount + AdjustOperation.Amount.Value
		Next AdjustOperation
		
		' A zero total writes nothing, even when individual tax amounts cancel out, as with +10
		' and -10.
		If TotalAmount <> 0 Then
			
			' Writes a header with the positive total of 160, then one discount line per non-zero
			' tax amount, then a payment of 160. All three steps share SOperation, and each
			' increments InternalRef.
			AddNewTransaction(ContractCustomer, -TotalAmount, SOperation)
			' Add new transaction
			
			For Each AdjustOperation In AdjustOperationList
				' Loop on each amount to adjust
				If AdjustOperation.Amount.Value <> 0 Then
					AddNewOperation(ContractCustomer, AdjustOperation, TaxTickets, stdPriceGroup, SOperation)
				End If
			Next AdjustOperation
			' The payment balances the header amount.
			AddNewPaymentOperation(-TotalAmount, SOperation)
			
		End If
		
	End Sub

	''' <summary>
	''' Writes one ticket-discount line for a tax rate. The rate's tax code selects the ticket from
	''' TaxTickets, and the amount is the negative per-tax sum, rounded. Fields it does not set,
	''' such as ContractCustomerCode, keep the values left on SOperation by the header transaction.
	''' </summary>
	Private Sub AddNewOperation(ByVal ContractCustomer As GData.GContractCustomer, ByVal AdjustOperation As GSale.GSOperation, ByVal TaxTickets As GData.GCollectionGTicket, ByVal stdPriceGroup As GData.GPriceGroup, ByRef SOperation As GSale.GSOperation)
		Dim found As Boolean
		
		Dim BTaxCode As New GBasic.GBString
		found = GDataGDGlobal_definst.GD.FindTaxCode(GGlobal.UI.Company.Code, AdjustOperation.TaxRate.Value, BTaxCode)
		Dim Ticket As GData.GTicket = TaxTickets.FindItem(BTaxCode.Value)
		
		With SOperation
			' Only InternalRef moves; TransactionCode keeps the value the header transaction set.
			.InternalRef = .InternalRef + 1
			.OperationType = GSale.GDeclaration.EOperation.EOPTicketDiscount
			
			.MainCurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
			.CurrencyCode.Value = .MainCurrencyCode.Value
			' Validity is today's date, not the accounting date.
			.StartValidityDate.Value = Today
			.EndValidityDate.Value = .StartValidityDate.Value
			.TicketCompanyCode.Value = Ticket.CompanyCode.Value
			.TicketCode.Value = Ticket.Code.Value
			.TicketMinUnit = Ticket.MinUnit
			.TicketLabel.Value = Ticket.Label.Value
			.PriceGroupCode.Value = AdjustOperation.PriceGroupCode.Value
			.Amount.Value = AdjustOperation.Amount.Value
			.TaxRate.Value = AdjustOperation.TaxRate.Value
			' Usage mirrors the ticket's minimum unit.
			.Usage = .TicketMinUnit
			.Quantity = 1
		End With
		
		' The label layout depends on the cash-desk type. The new cash desk gets ticket, price
		' group and date on one line; otherwise the date and the ticket go on two lines.
		If GBasic.GGBasic.IsNewCashDesk Then
			SOperation.Label.Value = SOperation.TicketLabel.Value & " - " & stdPriceGroup.Label.Value & " - " & SOperation.StartValidityDate.DateFormatString
		Else
			SOperation.Label.Value = SOperation.StartValidityDate.DateFormatString & vbNewLine & SOperation.TicketLabel.Value
		End If
		' Travel-agency amounts go through FormatCurrWithPointDouble; all others go through
		' CalculateBusinessAmount with default rounding.
		If ContractCustomer.ContractType = GData.GDeclaration.EContractCUType.ECUTTravelAgency Then
			SOperation.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(SOperation.Amount.Value)
		Else
			SOperation.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(SOperation.Amount.Value, GData.GDeclaration.ERoundMode.ERMDefault)
		End If
        ' The price fields copy the rounded amount, so a quantity of 1 times the price equals the
        ' amount.
        SOperation.TicketPrice.Value = SOperation.Amount.Value
        SOperation.CurrencyTicketPrice.Value = SOperation.Amount.Value
        SOperation.CurrencyAmount.Value = SOperation.Amount.Value
		' The displayed amount is negated, so -150 shows as 150 in the main currency format.
		SOperation.Amountlabel.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(-SOperation.Amount.Value)
		
		' Add to DB
		GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)
		
	End Sub

	''' <summary>
	''' Writes a transaction header. Both counters advance, and amount, voucher, customer code and
	''' amount label are reset first, so no earlier line's values carry over. With ContractCustomer
	''' Nothing and a zero amount, it writes the empty closing transaction.
	''' </summary>
	Private Sub AddNewTransaction(ByVal ContractCustomer As GData.GContractCustomer, ByVal TotalAmount As Double, ByRef SOperation As GSale.GSOperation)
		With SOperation
			.InternalRef = .InternalRef + 1
			.TransactionCode = .TransactionCode + 1
			.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
			.Quantity = 0
			.Amount.Value = TotalAmount
			.Voucher.Value = ""
			.ContractCustomerCode.Value = ""
			.Amountlabel.Value = ""
		End With
		If ContractCustomer IsNot Nothing Then
			SOperation.ContractCustomerCode.Value = ContractCustomer.Code.Value
		End If
		' A zero amount keeps an empty amount label.
		If TotalAmount <> 0 Then
			SOperation.Amountlabel.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(TotalAmount)
		End If
		
		' The new cash desk gets a composed label with date, time, transaction number, amount,
		' customer code and name. In every other case, including the closing transaction,
		' MakeTransactionLabel builds the label.
		If GBasic.GGBasic.IsNewCashDesk AndAlso ContractCustomer IsNot Nothing Then
            SOperation.Label.Value = Now.ToShortDateString + " " + Now.ToShortTimeString + "  Transaction " & SOperation.TransactionCode.ToString & " : " & GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(TotalAmount) & " - " & ContractCustomer.Code.Value & " " & ContractCustomer.Name.Value
		Else
			SOperation.MakeTransactionLabel(False, False, ContractCustomer, SOperation.Voucher, Nothing, Nothing, Nothing, Nothing)
		End If
		
		' Add to DB
		GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)
		
	End Sub

	''' <summary>
	''' Settles the customer's transaction with the term payment type from the configuration.
	''' </summary>
	Private Sub AddNewPaymentOperation(ByVal TotalAmount As Double, ByRef SOperation As GSale.GSOperation)
		' Add to the current sale object
		Dim PaymentType As New GData.GPaymentType
		Dim found As Boolean
		
		With SOperation
			' Another line of the same transaction, so only InternalRef advances.
			.InternalRef = .InternalRef + 1
			.OperationType = GSale.GDeclaration.EOperation.EOPPayment
			.PaymentTypeCode.Value = GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.Value
			found = GDataGDGlobal_definst.GD.FindPaymentType(GDataGDGlobal_definst.GD.GDConfig.TermPayment_CompanyCode, .PaymentTypeCode, PaymentType)
			' The label is the repayment text followed by the payment type's label.
			.Label.Value = GGlobal.MMessage.FindMessage(49, ELabel.ERepayment) & " " & PaymentType.Label.Value
			.PriceGroupCode.Value = ""
			.CurrencyTicketPrice.Value = 0
			.TicketLabel.Value = PaymentType.Label.Value
			.Quantity = 0
			' Amount is the positive total and CurrencyAmount its negation, for example 160 and
			' -160.
			.Amount.Value = TotalAmount
			.CurrencyAmount.Value = -.Amount.Value
			.Amountlabel.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(TotalAmount)
			' Tax rate and price group are cleared, unlike on the discount lines written before it
			' through SOperation.
			.TaxRate.Value = 0
		End With
		
		' Add to DB
		GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)
		
	End Sub
	
	' Adjustment additional commissions
	Private Function AdjMoreCommission(ByVal TaxTickets As GInvoicing.GCollectionGAdjAccount, ByRef SOperation As GSale.GSOperation) As Boolean
		' Walks the more-commission records by contract customer. Per customer it writes a header
		' with voucher "*", ticket-discount lines by tax rate and a payment for the total, then
		' back-fills the header's amount; a customer whose total is zero loses its header.
		' TaxTickets here holds adjustment accounts by tax code, not tickets.
		Dim AdjAccount As New GInvoicing.GAdjAccount
		Dim MoreCommission As New GInvoicing.GMoreCommission
		' more commission detail to update
		Dim SBString As New GBasic.GBString
		Dim SBSOperation As New GSale.GSOperation
		Dim LabStr As String
		Dim BGContractCustomer As New GBasic.GBString
		Dim BGTaxRate As New GBasic.GBDouble
		Dim BGTaxCode As New GBasic.GBString
		Dim Amount As Double
		Dim InternalRef As Double
		Dim Ticket As New GData.GTicket
		Dim Company As New GData.GCompany
		Dim ContractCustomer As New GData.GContractCustomer
		Dim PaymentType As New GData.GPaymentType
		' Processed records, flagged as adjusted after the closing transaction.
		Dim SCollGMoreCommission As New GInvoicing.GCollectionGMoreCommission
		' more commission detail reset
		Dim MoreComm As New GInvoicing.GMoreCommission
		' A local GBBoolean, separate from the form's Modify field, passed to each
		' UpdateAdjustment call.
		Dim Modify As New GBasic.GBBoolean
		' modify more info
		Dim GABPAmount As New GBasic.GBDouble
        Dim stdPriceGroup As New GData.GPriceGroup
        ' default pricegroup
		
		Const ThisMethod As String = "Make adjustment"
		Modify.Value = True
		Dim found As Boolean = True
		Dim ret As Boolean = True
		Dim isMoreCommission As Boolean
		isMoreCommission = True
        ' An empty code makes the first comparison with the company's price group trigger a
        ' lookup, unless that code is empty too.
        stdPriceGroup.Code.Value = ""

		' When no record is found, nothing is adjusted and the result is False.
		found = GInvoicingGIGlobal_definst.GI.FindFirstMoreCommission(GGlobal.UI.Company.Code, MoreCommission)
		If found Then
            ' BGContractCustomer and BGTaxRate hold the customer and tax rate of the run in
            ' progress.
            BGContractCustomer.Value = MoreCommission.ContractCustomerCode.Value
            BGTaxRate.Value = MoreCommission.TaxRate.Value
            Do While found
                GInvoicing.Trace.WriteArgs(ThisMethod, GBasicCS.TraceLevel.TL4_VERBOSE, "B2B=[{0}], Amount=[{1}]", MoreCommission.ContractCustomerCode.Value, MoreCommission.Amount.Value)
                GGlobal.mdiMainForm.MyStatusBar.State(1, SAdjMore & " " & MoreCommission.ContractCustomerCode.Value)
                ' Header for the customer. Both counters advance; the amount starts at zero and is
                ' set later, once the total is known.
                SOperation.InternalRef = SOperation.InternalRef + 1
                SOperation.TransactionCode = SOperation.TransactionCode + 1
                SOperation.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
                SOperation.Quantity = 0
                SOperation.Amount.Value = 0
                SOperation.Amountlabel.Value = ""
                SOperation.ContractCustomerCode.Value = MoreCommission.ContractCustomerCode.Value
                SOperation.Voucher.Value = "*"
                ' found now carries the customer lookup. An unknown customer therefore skips the
                ' lines and also ends the outer loop.
                found = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, MoreCommission.ContractCustomerCode, ContractCustomer)
                SOperation.MakeTransactionLabel(False, False, ContractCustomer, SOperation.Voucher, Nothing, Nothing, Nothing, Nothing)

                ' Add to DB
                GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)

                ' Keeps the header's InternalRef, used to find the header again once the total is
                ' known, and restarts the running total for the payment.
                InternalRef = SOperation.InternalRef
                Amount = 0
                If found Then
                    ' Runs while a record was found and it still belongs to the current customer.
                    Do While Not (BGContractCustomer.Value <> MoreCommission.ContractCustomerCode.Value Or Not found)
                        SOperation.InternalRef = SOperation.InternalRef + 1
                        SOperation.OperationType = GSale.GDeclaration.EOperation.EOPTicketDiscount
                        SOperation.MainCurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
                        SOperation.CurrencyCode.Value = SOperation.MainCurrencyCode.Value
                        SOperation.StartValidityDate.Value = Today
                        SOperation.EndValidityDate.Value = SOperation.StartValidityDate.Value
                        SOperation.TicketCompanyCode.Value = GGlobal.UI.Company.Code.Value
                        ' The company is re-read for each record; the price group is re-read only
                        ' when its code has changed.
                        ret = GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, Company)
                        SOperation.PriceGroupCode.Value = Company.PriceGroup_Code.Value
                        If stdPriceGroup.Code.Value <> Company.PriceGroup_Code.Value Then
                            ret = GDataGDGlobal_definst.GD.FindPriceGroup(Company.PriceGroup_CompanyCode, Company.PriceGroup_Code, stdPriceGroup)
                        End If
                        ret = GDataGDGlobal_definst.GD.FindTaxCode(GGlobal.UI.Company.Code, MoreCommission.TaxRate.Value, BGTaxCode)
                        ' The adjustment account for the tax code supplies the ticket code and
                        ' minimum unit.
                        AdjAccount = TaxTickets.FindItem(BGTaxCode.Value)
                        SOperation.TicketCode.Value = AdjAccount.TicketCode.Value
                        SOperation.TicketMinUnit = AdjAccount.TicketMinUnit
                        SOperation.Usage = SOperation.TicketMinUnit
                        ret = GDataGDGlobal_definst.GD.FindTicket(SOperation.TicketCompanyCode, SOperation.TicketCode, SOperation.TicketMinUnit, Ticket)
                        SOperation.TicketLabel.Value = Ticket.Label.Value
                        SOperation.Quantity = 1
                        If GBasic.GGBasic.IsNewCashDesk Then
                            SOperation.Label.Value = SOperation.TicketLabel.Value & " - " & stdPriceGroup.Label.Value & " - " & SOperation.StartValidityDate.DateFormatString
                        Else
                            SOperation.Label.Value = SOperation.StartValidityDate.DateFormatString & vbNewLine & SOperation.TicketLabel.Value
                        End If
                        ' The line's tax rate comes from the ticket's tax code at the current
                        ' date, not from the record.
                        ret = GDataGDGlobal_definst.GD.FindTaxRate(SOperation.CompanyCode, Ticket.TaxCode, New GBasic.GBDate(Now), GABPAmount)
                        SOperation.TaxRate.Value = GABPAmount.Value
                        ' At the same rate as the previous record, the negated amount is added to
                        ' the pending line, so 30 then 20 give -50. A new rate starts a fresh
                        ' amount and adds it to Amount.
                        If BGTaxRate.Value = MoreCommission.TaxRate.Value Then
                            SOperation.Amount.Value = SOperation.Amount.Value - MoreCommission.Amount.Value
                            Amount = SOperation.Amount.Value
                        Else
                            SOperation.Amount.Value = -MoreCommission.Amount.Value
                            Amount = Amount + SOperation.Amount.Value
                        End If
                        ' Rounding applies to the line only; Amount keeps the unrounded value.
                        SOperation.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(SOperation.Amount.Value, GData.GDeclaration.ERoundMode.ERMDefault)
                        SOperation.TicketPrice.Value = SOperation.Amount.Value
                        SOperation.CurrencyTicketPrice.Value = SOperation.Amount.Value
                        SOperation.CurrencyAmount.Value = SOperation.Amount.Value
                        LabStr = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(SOperation.Amount.Value)
                        ' A minus sign is prepended to the formatted amount.
                        SOperation.Amountlabel.Value = "-" & LabStr
                        ' On a rate change, the line is written at once when non-zero; a zero line
                        ' gives its InternalRef back.
                        If BGTaxRate.Value <> MoreCommission.TaxRate.Value Then
                            If SOperation.Amount.Value <> 0 Then

                                ' Add to DB
                                GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)
                            Else
                                SOperation.InternalRef = SOperation.InternalRef - 1
                            End If
                        End If
                        BGTaxRate.Value = MoreCommission.TaxRate.Value
                        ' Every record of the customer is kept for the adjustment flag, whether or
                        ' not its line was written.
                        SCollGMoreCommission.Add(MoreCommission)
                        MoreCommission = Nothing
                        MoreCommission = New GInvoicing.GMoreCommission
                        ' A new object is used for each FindNext, so stored records are not the
                        ' object being refilled.
                        found = GInvoicingGIGlobal_definst.GI.FindNextMoreCommission(MoreCommission)
                    Loop
                    ' After the customer's records, the pending line is written if it is non-zero
                    ' or if nothing has followed the header; otherwise its InternalRef is given
                    ' back.
                    If SOperation.Amount.Value <> 0 Or (SOperation.InternalRef = InternalRef) Then
                        ' Loop on Invoice

                        ' Add to DB
                        GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)
                    Else
                        SOperation.InternalRef = SOperation.InternalRef - 1
                    End If
                    ' The record that ended the inner loop starts the next customer's run.
                    BGContractCustomer.Value = MoreCommission.ContractCustomerCode.Value
                    ' Update Cash ?
                    If Amount <> 0 Then
                        ' A non-zero total gets a payment of -Amount, for example 50 for
                        ' commissions of 30 and 20.
                        SOperation.InternalRef = SOperation.InternalRef + 1
                        SOperation.OperationType = GSale.GDeclaration.EOperation.EOPPayment
                        SOperation.PaymentTypeCode.Value = GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.Value
                        ret = GDataGDGlobal_definst.GD.FindPaymentType(GDataGDGlobal_definst.GD.GDConfig.TermPayment_CompanyCode, SOperation.PaymentTypeCode, PaymentType)
                        SOperation.Label.Value = GGlobal.MMessage.FindMessage(49, ELabel.ERepayment) & " " & PaymentType.Label.Value
                        SOperation.PriceGroupCode.Value = ""
                        SOperation.CurrencyTicketPrice.Value = 0
                        SOperation.TicketLabel.Value = PaymentType.Label.Value
                        SOperation.Quantity = 0
                        SOperation.Amount.Value = -Amount
                        SOperation.CurrencyAmount.Value = -SOperation.Amount.Value
                        SOperation.Amountlabel.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(-Amount)
                        SOperation.TaxRate.Value = 0

                        ' Add to DB
                        GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)
                        ' The header, found by its InternalRef, takes the payment's amount and
                        ' label.
                        ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SBSOperation)
                        If ret Then
                            SBSOperation.Amount.Value = SOperation.Amount.Value
                            SBSOperation.Amountlabel.Value = SOperation.Amountlabel.Value
                            SBSOperation.Update(True)
                        End If
                    Else
                        ' A zero total removes the header and gives back one InternalRef and one
                        ' TransactionCode.
                        ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SBSOperation)
                        SBSOperation.Delete(True)
                        SOperation.InternalRef = SOperation.InternalRef - 1
                        SOperation.TransactionCode = SOperation.TransactionCode - 1
                    End If
                End If
                ' Loop on contract customer
            Loop
            ' Finish the transaction
            SOperation.InternalRef = SOperation.InternalRef + 1
            ' Closing transaction for the run, with customer, voucher, label and amounts cleared.
            SOperation.TransactionCode = SOperation.TransactionCode + 1
            SOperation.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
            SOperation.TicketCompanyCode.Value = ""
            SOperation.PaymentTypeCode.Value = ""
            SOperation.Label.Value = ""
            SOperation.ContractCustomerCode.Value = ""
            SOperation.Voucher.Value = ""
            SOperation.Amount.Value = 0
            SOperation.Amountlabel.Value = ""

            SOperation.MakeTransactionLabel(False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
			
            ' Add to DB
            GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SOperation, 1, True)

            ' Update more docs
            For Each MoreComm In SCollGMoreCommission
                ' Each processed record is flagged adjusted after all operations are written.
                ret = MoreComm.UpdateAdjustment(Modify, True)
            Next MoreComm
        Else
            isMoreCommission = False
        End If
        GGlobal.mdiMainForm.MyStatusBar.State(1, "")
        ' True means records existed, not that any line was written.
        AdjMoreCommission = isMoreCommission
	End Function

	' Adjustment of the contract
	Private Function AdjustBedContract(ByRef AdType As GInvoicing.GDeclaration.EInvoiceType) As Boolean
		' Turns the adjusted bed-contract records, fetched by customer for invoice type AdType,
		' into ticket sales. Per customer it writes a header, ticket lines from the records, a
		' bed-day line for the total and a back-filled header, then one closing transaction for
		' the run. Numbering starts at zero in its own AdjSOperation.
		Dim AdjAccount As New GInvoicing.GAdjAccount
		Dim AdjBedContract As New GInvoicing.GAdjBedContract
		' Receives the customer code of each record.
		Dim SBString As New GBasic.GBString
        Dim SBSOperation As New GSale.GSOperation
        Dim AdjSOperation As New GSale.GSOperation
		Dim LabStr As String
		Dim BGContractCustomer As New GBasic.GBString
		Dim BGTaxRate As New GBasic.GBDouble
		Dim BGTaxCode As New GBasic.GBString
		Dim Amount As Double
		Dim InternalRef As Double
		Dim BGContract As New GBasic.GBString
		Dim USetCode As Short
		Dim Ticket As New GData.GTicket
		Dim Company As New GData.GCompany
		Dim ContractCustomer As New GData.GContractCustomer
		Dim PaymentType As New GData.GPaymentType
		Dim SCollGAdjBedContract As New GInvoicing.GCollectionGAdjBedContract
		Dim AdjBedContr As New GInvoicing.GAdjBedContract
		Dim Modify As New GBasic.GBBoolean
		Dim stdPriceGroup As New GData.GPriceGroup
		
		Modify.Value = True
		Dim found As Boolean = True
		Dim ret As Boolean = True
		' False only when no record exists.
		Dim Result As Boolean = True
		stdPriceGroup.Code.Value = ""
		Const ThisMethod As String = "Make adjustment"

		found = GInvoicingGIGlobal_definst.GI.FindFirstAdjBedContractbycustomer(GGlobal.UI.Company.Code, AdjBedContract, SBString, AdType)
		If found Then
			BGContractCustomer.Value = SBString.Value
			BGTaxRate.Value = AdjBedContract.TaxRate.Value
			AdjSOperation.InternalRef = 0
			AdjSOperation.TransactionCode = 0
			Do While found
				GInvoicing.Trace.WriteArgs(ThisMethod, GBasicCS.TraceLevel.TL4_VERBOSE, "Invoice=[{0}], Quantity=[{1}], Amount=[{2}]", AdjBedContract.Invoice_Code.Value, AdjBedContract.Quantity.Value, AdjBedContract.Amount.Value)
				GGlobal.mdiMainForm.MyStatusBar.State(1, SAdjBedContract & " " & AdjBedContract.Invoice_Code.Value)
				AdjSOperation.InternalRef = AdjSOperation.InternalRef + 1
				AdjSOperation.TransactionCode = AdjSOperation.TransactionCode + 1
				AdjSOperation.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
				AdjSOperation.Quantity = 0
				AdjSOperation.Amount.Value = 0
				AdjSOperation.Amountlabel.Value = ""
                AdjSOperation.ContractCustomerCode.Value = SBString.Value
                AdjSOperation.Voucher.Value = ""
				' found carries the customer lookup, so an unknown customer ends the walk after
				' its header.
				found = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, SBString, ContractCustomer)
				AdjSOperation.MakeTransactionLabel(False, False, ContractCustomer, AdjSOperation.Voucher, Nothing, Nothing, Nothing, Nothing)


                ' Add to DB
                GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(AdjSOperation, 1, True)

                InternalRef = AdjSOperation.InternalRef
                Amount = 0
                If found Then
                    ' Runs while a record was found and it still belongs to the current customer.
                    Do While Not (BGContractCustomer.Value <> SBString.Value Or Not found)
                        AdjSOperation.InternalRef = AdjSOperation.InternalRef + 1
                        ' These lines are ticket sales, not discounts, and they add positive
                        ' amounts.
                        AdjSOperation.OperationType = GSale.GDeclaration.EOperation.EOPTicket
                        AdjSOperation.MainCurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
                        AdjSOperation.CurrencyCode.Value = AdjSOperation.MainCurrencyCode.Value
                        AdjSOperation.StartValidityDate.Value = Today
                        AdjSOperation.EndValidityDate.Value = AdjSOperation.StartValidityDate.Value
                        AdjSOperation.TicketCompanyCode.Value = GGlobal.UI.Company.Code.Value
                        ret = GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, Company)
                        AdjSOperation.PriceGroupCode.Value = Company.PriceGroup_Code.Value
                        If stdPriceGroup.Code.Value <> Company.PriceGroup_Code.Value Then
                            ret = GDataGDGlobal_definst.GD.FindPriceGroup(Company.PriceGroup_CompanyCode, Company.PriceGroup_Code, stdPriceGroup)
                        End If
                        ret = GDataGDGlobal_definst.GD.FindTaxCode(GGlobal.UI.Company.Code, AdjBedContract.TaxRate.Value, BGTaxCode)
                        ' The ticket comes from the customer's contract: FindContractTicketCode
                        ' gives its ticket code and unit set.
                        ret = CType(GDataGDGlobal_definst.GD.BraleDor, BraleDor.GBraleDor).FindContractTicketCode(ContractCustomer.Contract_CompanyCode, ContractCustomer.Contract_Code, BGContract, USetCode)
                        AdjSOperation.TicketCode.Value = BGContract.Value
                        AdjSOperation.TicketMinUnit = USetCode
                        AdjSOperation.Usage = AdjSOperation.TicketMinUnit
                        ret = GDataGDGlobal_definst.GD.FindTicket(AdjSOperation.TicketCompanyCode, AdjSOperation.TicketCode, AdjSOperation.TicketMinUnit, Ticket)
                        AdjSOperation.TicketLabel.Value = Ticket.Label.Value
                        ' Quantity comes from the record.
                        AdjSOperation.Quantity = AdjBedContract.Quantity.Value
                        If GBasic.GGBasic.IsNewCashDesk Then
                            AdjSOperation.Label.Value = AdjSOperation.TicketLabel.Value & " - " & stdPriceGroup.Label.Value & " - " & AdjSOperation.StartValidityDate.DateFormatString
                        Else
                            AdjSOperation.Label.Value = AdjSOperation.StartValidityDate.DateFormatString & vbNewLine & AdjSOperation.TicketLabel.Value
                        End If
                        AdjSOperation.TaxRate.Value = AdjBedContract.TaxRate.Value
                        ' At the same rate as before, the amount accumulates and is rounded, so 40
                        ' then 60 give 100. A new rate starts over and adds to Amount.
                        If BGTaxRate.Value = AdjBedContract.TaxRate.Value Then
                            AdjSOperation.Amount.Value = AdjSOperation.Amount.Value + AdjBedContract.Amount.Value
                            AdjSOperation.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(AdjSOperation.Amount.Value, GData.GDeclaration.ERoundMode.ERMDefault)
                            Amount = AdjSOperation.Amount.Value
                        Else
                            AdjSOperation.Amount.Value = AdjBedContract.Amount.Value
                            AdjSOperation.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(AdjSOperation.Amount.Value, GData.GDeclaration.ERoundMode.ERMDefault)
                            Amount = Amount + AdjSOperation.Amount.Value
                        End If
                        ' The price fields come from the record's unit price, and CurrencyAmount
                        ' from the record's unrounded amount.
                        AdjSOperation.TicketPrice.Value = AdjBedContract.UnitPrice.Value
                        AdjSOperation.CurrencyTicketPrice.Value = AdjBedContract.UnitPrice.Value
                        AdjSOperation.CurrencyAmount.Value = AdjBedContract.Amount.Value
                        LabStr = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(AdjSOperation.Amount.Value)
                        AdjSOperation.Amountlabel.Value = LabStr
                        ' On a rate change, the line is written at once if non-zero; otherwise its
                        ' InternalRef is given back.
                        If BGTaxRate.Value <> AdjBedContract.TaxRate.Value Then
                            If AdjSOperation.Amount.Value <> 0 Then

                                ' Add to DB
                                GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(AdjSOperation, 1, True)
                            Else
                                AdjSOperation.InternalRef = AdjSOperation.InternalRef - 1
                            End If
                        End If
                        BGTaxRate.Value = AdjBedContract.TaxRate.Value
                        ' Kept for UpdateAdjBedContract after the closing transaction.
                        SCollGAdjBedContract.Add(AdjBedContract)
                        AdjBedContract = Nothing
                        AdjBedContract = New GInvoicing.GAdjBedContract
                        found = GInvoicingGIGlobal_definst.GI.FindNextAdjBedContractbycustomer(AdjBedContract, SBString)
                    Loop
                    ' The pending line is written if it is non-zero or if nothing followed the
                    ' header; otherwise its number is given back.
                    If AdjSOperation.Amount.Value <> 0 Or (AdjSOperation.InternalRef = InternalRef) Then
                        ' Loop on Invoice

                        ' Add to DB
                        GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(AdjSOperation, 1, True)
                    Else
                        AdjSOperation.InternalRef = AdjSOperation.InternalRef - 1
                    End If
                    BGContractCustomer.Value = SBString.Value
                    ' A non-zero total becomes a bed-day line with the EPayment text and the same
                    ' positive amount, for example 100. The header, found again by InternalRef,
                    ' then takes that amount and label.
                    If Amount <> 0 Then
                        AdjSOperation.InternalRef = AdjSOperation.InternalRef + 1
                        AdjSOperation.OperationType = GSale.GDeclaration.EOperation.EOPBedDay
                        AdjSOperation.PaymentTypeCode.Value = GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.Value
                        ret = GDataGDGlobal_definst.GD.FindPaymentType(GDataGDGlobal_definst.GD.GDConfig.TermPayment_CompanyCode, AdjSOperation.PaymentTypeCode, PaymentType)
                        AdjSOperation.Label.Value = GGlobal.MMessage.FindMessage(49, ELabel.EPayment) & " " & PaymentType.Label.Value
                        AdjSOperation.PriceGroupCode.Value = ""
                        AdjSOperation.CurrencyTicketPrice.Value = 0
                        AdjSOperation.TicketLabel.Value = PaymentType.Label.Value
                        AdjSOperation.Quantity = 0
                        AdjSOperation.Amount.Value = Amount
                        AdjSOperation.CurrencyAmount.Value = AdjSOperation.Amount.Value
                        AdjSOperation.Amountlabel.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Amount)
                        AdjSOperation.TaxRate.Value = 0

                        ' Add to DB
                        GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(AdjSOperation, 1, True)
                        ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SBSOperation)
                        If ret Then
                            SBSOperation.Amount.Value = AdjSOperation.Amount.Value
                            SBSOperation.Amountlabel.Value = AdjSOperation.Amountlabel.Value
                            SBSOperation.Update(True)
                        End If
                    Else
                        ' A zero total removes the header and steps both counters back by one.
                        ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SBSOperation)
                        SBSOperation.Delete(True)
                        AdjSOperation.InternalRef = AdjSOperation.InternalRef - 1
                        AdjSOperation.TransactionCode = AdjSOperation.TransactionCode - 1
                    End If
                End If
            Loop
            ' Closing transaction for the run.
            AdjSOperation.InternalRef = AdjSOperation.InternalRef + 1
            AdjSOperation.TransactionCode = AdjSOperation.TransactionCode + 1
            AdjSOperation.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
            AdjSOperation.TicketCompanyCode.Value = ""
            AdjSOperation.PaymentTypeCode.Value = ""
            AdjSOperation.Label.Value = ""
            AdjSOperation.ContractCustomerCode.Value = ""
            AdjSOperation.Voucher.Value = ""
            AdjSOperation.Amount.Value = 0
            AdjSOperation.Amountlabel.Value = ""

            AdjSOperation.MakeTransactionLabel(False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' Add to DB
            GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(AdjSOperation, 1, True)
            For Each AdjBedContr In SCollGAdjBedContract
                ' found is reused for the update result; each processed record is flagged.
                found = AdjBedContr.UpdateAdjBedContract(Modify, True)
            Next AdjBedContr
        Else
            ' Records absent: nothing is written and False is returned.
            GInvoicing.Trace.Write(ThisMethod, GBasicCS.TraceLevel.TL3_EXTERN, "Nothing to adjust")
            Result = False
        End If
        GGlobal.mdiMainForm.MyStatusBar.State(1, "")

        AdjustBedContract = Result

	End Function

	' Adjustment of the ticket lapse
	Private Function AdjustRideContract(ByRef AdType As GInvoicing.GDeclaration.EInvoiceType) As Boolean
		' Turns the ride records, loaded as one list, into ticket sales with their control data.
		' Per contract customer it writes a header, one ticket line per record with CTNUM, UPID
		' and, when present, PSRNM extra info, a bed-day line for the total and a back-filled
		' header. It then writes a closing transaction and sets an adjustment flag per invoice.
		' SO2 is the running operation; SO1 only reads headers back.
		Dim AdjInvoiceRide As New GInvoicing.GAdjInvoiceRide
		Dim SO1 As New GSale.GSOperation
		Dim SO2 As New GSale.GSOperation
		Dim LabStr As String
		Dim BContractCustomer As New GBasic.GBString
		Dim Amount As Double
		Dim InternalRef As Double
		Dim NumBFirstTicket As New GBasic.GBDouble
		Dim NumFirstTicket As New GBasic.GBDouble
		Dim Voucher As New GBasic.GBString
		Dim Ticket As GData.GTicket
		Dim Company As New GData.GCompany
		Dim ContractCustomer As New GData.GContractCustomer
		Dim PaymentType As New GData.GPaymentType
		Dim ListAdjInvoiceRide As New GBasic.GGenericCollection(Of GInvoicing.GAdjInvoiceRide)
		Dim InvoiceDetail As New GInvoicing.GInvoiceDetail
		Dim SSaleMoreInfo As GSale.GSSaleMoreInfo
		Dim BGModify As New GBasic.GBBoolean
		Dim stdPriceGroup As New GData.GPriceGroup
        ' Counts the ticket lines written for the current customer; reset with each new header.
        Dim ctrlCount As Integer
        Dim CurrInvoiceCode As String
        Dim PSRNM As String
		
		ctrlCount = 0
		BGModify.Value = True
		Dim found As Boolean = True
        Dim ret As Boolean = True
		stdPriceGroup.Code.Value = ""
		
		Const ThisMethod As String = "Make adjustment"

        ' All records are loaded up front. An empty result returns False without writing anything.
        found = GInvoicingGIGlobal_definst.GI.FindAllAdjInvoiceRide(GGlobal.UI.Company.Code, ListAdjInvoiceRide, AdType)
        If Not found Then
            Return False
        Else
            ' An empty previous customer marks the first record.
            BContractCustomer.Value = ""
            NumBFirstTicket.Value = 0
            NumFirstTicket.Value = 0

			SO2.InternalRef = 0
			SO2.TransactionCode = 0

            ' The list is read in order. A change of customer code between consecutive records
            ' closes one customer and opens the next.
            For Each AdjInvoiceRide In ListAdjInvoiceRide

                GInvoicing.Trace.WriteArgs(ThisMethod, GBasicCS.TraceLevel.TL4_VERBOSE, "Invoice=[{0}], B2B=[{1}], Quantity=[{2}], Amount=[{3}]", AdjInvoiceRide.Invoice_Code.Value, AdjInvoiceRide.ContractCustomer_Code.Value, AdjInvoiceRide.Quantity.Value, AdjInvoiceRide.Amount.Value)
                GGlobal.mdiMainForm.MyStatusBar.State(1, SAdjBedContract & " " & AdjInvoiceRide.Invoice_Code.Value)

                ' If not first transaction produced for the contract customer

                If (BContractCustomer.Value <> "" And (BContractCustomer.Value <> AdjInvoiceRide.ContractCustomer_Code.Value)) Then
                    ' If the previous customer had ticket lines, its bed-day line is written for
                    ' Amount, and its header, found by InternalRef, takes the amount, label and
                    ' customer code. Otherwise the header is dropped and both counters step back.
                    If (ctrlCount <> 0) Then
                        SO2.InternalRef = SO2.InternalRef + 1
                        SO2.OperationType = GSale.GDeclaration.EOperation.EOPBedDay
                        SO2.PaymentTypeCode.Value = GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.Value
                        ret = GDataGDGlobal_definst.GD.FindPaymentType(GDataGDGlobal_definst.GD.GDConfig.TermPayment_CompanyCode, SO2.PaymentTypeCode, PaymentType)
                        SO2.Label.Value = GGlobal.MMessage.FindMessage(49, ELabel.EPayment) & " " & PaymentType.Label.Value
                        ' prix du ticket '
                        SO2.PriceGroupCode.Value = ""
                        SO2.CurrencyTicketPrice.Value = 0
                        SO2.TicketLabel.Value = PaymentType.Label.Value
                        ' qty du ticket '
                        SO2.Quantity = 0
                        SO2.Amount.Value = Amount
                        SO2.CurrencyAmount.Value = SO2.Amount.Value
                        SO2.Amountlabel.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Amount)
                        SO2.TaxRate.Value = 0

                        ' Add to DB
                        SO2.ContractCustomerCode.Value = BContractCustomer.Value


                        GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SO2, 1, True)
                        ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SO1)
                        If ret Then
                            SO1.Amount.Value = SO2.Amount.Value
                            SO1.Amountlabel.Value = SO2.Amountlabel.Value
                            SO1.ContractCustomerCode.Value = BContractCustomer.Value
                            SO1.Update(True)
                        End If
                    Else
                        ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SO1)
                        SO1.Delete(True)
                        SO2.InternalRef = SO2.InternalRef - 1
                        SO2.TransactionCode = SO2.TransactionCode - 1
                    End If
                End If

                'if a new cch: new transaction

                If ((BContractCustomer.Value = "") Or (BContractCustomer.Value <> AdjInvoiceRide.ContractCustomer_Code.Value)) Then

                    ' Header for the new customer. Its InternalRef is kept for the back-fill, and
                    ' the line count and total restart.
                    SO2.InternalRef = SO2.InternalRef + 1
                    SO2.TransactionCode = SO2.TransactionCode + 1
                    SO2.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
                    SO2.Quantity = 0
                    SO2.Amount.Value = 0
                    SO2.Amountlabel.Value = ""
                    SO2.Voucher.Value = ""
                    SO2.ContractCustomerCode.Value = AdjInvoiceRide.ContractCustomer_Code.Value
                    ' toutes les infos du client '
                    found = GDataGDGlobal_definst.GD.FindContractCustomer(AdjInvoiceRide.ContractCustomer_CompanyCode, AdjInvoiceRide.ContractCustomer_Code, ContractCustomer)
                    ' The customer was looked up with the record's own company code, not the UI
                    ' company.
                    SO2.MakeTransactionLabel(False, False, ContractCustomer, SO2.Voucher, Nothing, Nothing, Nothing, Nothing)


                    ' Add to DB
                    GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SO2, 1, True)

                    InternalRef = SO2.InternalRef
                    ctrlCount = 0
                    Amount = 0

                End If

                ' Ticket line for the record. Every record gets one, whatever its amount.
                SO2.InternalRef = SO2.InternalRef + 1
                SO2.OperationType = GSale.GDeclaration.EOperation.EOPTicket
                SO2.MainCurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
                SO2.CurrencyCode.Value = SO2.MainCurrencyCode.Value
                ' Validity is the record's operation date, whereas the other routines use today.
                SO2.StartValidityDate.Value = AdjInvoiceRide.OperationDate.Value
                SO2.EndValidityDate.Value = SO2.StartValidityDate.Value
                SO2.TicketCompanyCode.Value = GGlobal.UI.Company.Code.Value
                ret = GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, Company)
                ' The price group comes from the record and is looked up only when its code
                ' differs from the last one.
                SO2.PriceGroupCode.Value = AdjInvoiceRide.PriceGroup_Code.Value
                If stdPriceGroup.Code.Value <> SO2.PriceGroupCode.Value Then
                    ret = GDataGDGlobal_definst.GD.FindPriceGroup(AdjInvoiceRide.PriceGroup_CompanyCode, AdjInvoiceRide.PriceGroup_Code, stdPriceGroup)
                End If

                ' GTicketCodeUsage parses the ticket code and usage from the record's reference;
                ' the minimum unit then comes from FindTicketWithoutKey.
                Dim tunnel As New GBasic.GTicketCodeUsage(AdjInvoiceRide.CompanyCode.Value, AdjInvoiceRide.Reference.Value)
                SO2.TicketCode.Value = tunnel.Code
                SO2.Usage = tunnel.Usage

                tunnel = Nothing
                Ticket = New GData.GTicket
                found = GDataGDGlobal_definst.GD.FindTicketWithoutKey(GGlobal.UI.Company.Code, SO2.TicketCode, SO2.Usage, Ticket)
                SO2.TicketMinUnit = Ticket.MinUnit

                SO2.TicketLabel.Value = AdjInvoiceRide.Label.Value
                If GBasic.GGBasic.IsNewCashDesk Then
                    SO2.Label.Value = SO2.TicketLabel.Value & " - " & stdPriceGroup.Label.Value & " - " & SO2.StartValidityDate.DateFormatString
                Else
                    SO2.Label.Value = SO2.StartValidityDate.DateFormatString & vbNewLine & SO2.TicketLabel.Value
                End If
                SO2.TaxRate.Value = AdjInvoiceRide.TaxRate.Value
                ' Amounts are taken from the record unrounded and summed into Amount, so records
                ' of 12 and 8 lead to a bed-day line of 20.
                SO2.Amount.Value = AdjInvoiceRide.Amount.Value
                SO2.Quantity = AdjInvoiceRide.Quantity.Value
                Amount = Amount + SO2.Amount.Value
                SO2.TicketPrice.Value = AdjInvoiceRide.UnitPrice.Value
                SO2.CurrencyAmount.Value = AdjInvoiceRide.Amount.Value
                ' Control number derived from the permission id, also used as the first ticket
                ' number.
                SO2.NumControlTicket = GICRide.GGICRide.GetControlNumber(AdjInvoiceRide.PermissionId.Value)
                SO2.NumFirstTicket = SO2.NumControlTicket
                SO2.Voucher.Value = AdjInvoiceRide.Voucher.Value
                SO2.ContractCustomerCode.Value = AdjInvoiceRide.ContractCustomer_Code.Value

                LabStr = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(SO2.Amount.Value)
                SO2.Amountlabel.Value = LabStr

                ' Add to DB
                GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SO2, 1, True)


                ctrlCount += 1


                ' Extra info is attached after the line is written: CTNUM holds the serial number
                ' and UPID the permission id.
                SSaleMoreInfo = New GSale.GSSaleMoreInfo
                SSaleMoreInfo.Code.Value = "CTNUM"
                SSaleMoreInfo.Info.Value = AdjInvoiceRide.SerialNumber.Value
                SSaleMoreInfo.NumOrder = 1
                SSaleMoreInfo.Quantity = 1
                SSaleMoreInfo.Store.Value = True
                found = SO2.AddNewSSaleMoreInfo(SSaleMoreInfo, False)

                SSaleMoreInfo = New GSale.GSSaleMoreInfo
                SSaleMoreInfo.Code.Value = "UPID"
                SSaleMoreInfo.Info.Value = AdjInvoiceRide.PermissionId.Value
                SSaleMoreInfo.NumOrder = 1
                SSaleMoreInfo.Quantity = 1
                SSaleMoreInfo.Store.Value = True
                found = SO2.AddNewSSaleMoreInfo(SSaleMoreInfo, False)

                ' PSRNM is added only when MakePSNR returns a non-empty value.
                PSRNM = MyGSDControl.GGSDC.MakePSNR(AdjInvoiceRide.PermissionId.Value, AdjInvoiceRide.SerialNumber.Value)
                If Not String.IsNullOrEmpty(PSRNM) Then
                    SSaleMoreInfo = New GSale.GSSaleMoreInfo
                    SSaleMoreInfo.Code.Value = "PSRNM"
                    SSaleMoreInfo.Info.Value = PSRNM
                    SSaleMoreInfo.NumOrder = 1
                    SSaleMoreInfo.Quantity = 1
                    SSaleMoreInfo.Store.Value = True
                    found = SO2.AddNewSSaleMoreInfo(SSaleMoreInfo, False)
                End If

                ' Remembered so the next customer change can be detected.
                BContractCustomer.Value = AdjInvoiceRide.ContractCustomer_Code.Value
            Next
        End If

		' Flush for the last customer. Unlike the flush in the loop, which tests ctrlCount, this
		' one tests Amount first. A last customer whose amounts sum to zero keeps its header at
		' zero and gets no bed-day line.
		If Amount <> 0 Then
            SO2.InternalRef = SO2.InternalRef + 1
            SO2.OperationType = GSale.GDeclaration.EOperation.EOPBedDay
            SO2.PaymentTypeCode.Value = GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.Value
            ret = GDataGDGlobal_definst.GD.FindPaymentType(GDataGDGlobal_definst.GD.GDConfig.TermPayment_CompanyCode, SO2.PaymentTypeCode, PaymentType)
            SO2.Label.Value = GGlobal.MMessage.FindMessage(49, ELabel.EPayment) & " " & PaymentType.Label.Value
            ' prix du ticket '
            SO2.PriceGroupCode.Value = ""
            SO2.CurrencyTicketPrice.Value = 0
            SO2.TicketLabel.Value = PaymentType.Label.Value
            ' qty du ticket '
            SO2.Quantity = 0

            ' total du ticket '
            SO2.Amount.Value = Amount
            SO2.CurrencyAmount.Value = SO2.Amount.Value
            SO2.Amountlabel.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Amount)
            SO2.TaxRate.Value = 0

            ' Add to DB
            GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SO2, 1, True)
            SO2.ContractCustomerCode.Value = BContractCustomer.Value
            ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SO1)
            If ret Then
                SO1.Amount.Value = SO2.Amount.Value
                SO1.Amountlabel.Value = SO2.Amountlabel.Value
                SO1.Update(True)
            End If

        Else
            If ctrlCount = 0 Then
                ret = GSaleGSLGlobal_definst.GSL.FindSOperation(InternalRef, SO1)
                SO1.Delete(True)
                SO2.InternalRef = SO2.InternalRef - 1
                SO2.TransactionCode = SO2.TransactionCode - 1
            End If
        End If

        ' Closing transaction for the run, with customer, voucher, label and amounts cleared.
        SO2.InternalRef = SO2.InternalRef + 1
        SO2.TransactionCode = SO2.TransactionCode + 1
        SO2.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
        SO2.TicketCompanyCode.Value = ""
        SO2.PaymentTypeCode.Value = ""
        SO2.Label.Value = ""

        SO2.ContractCustomerCode.Value = ""
        SO2.Voucher.Value = ""
        SO2.Amount.Value = 0
        SO2.Amountlabel.Value = ""

        SO2.MakeTransactionLabel(False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        ' Add to DB
        GSaleGSLGlobal_definst.GSL.AddNewUpdateSOperation(SO2, 1, True)

        ' Each invoice is flagged once per consecutive run of its records. The flag goes through a
        ' detail that carries only the invoice and company codes.
        CurrInvoiceCode = ""
        BGModify.Value = True
        For Each AdjInvoiceRide In ListAdjInvoiceRide
            If CurrInvoiceCode <> AdjInvoiceRide.Invoice_Code.Value Then
                InvoiceDetail = New GInvoicing.GInvoiceDetail
                InvoiceDetail.Invoice_Code.Value = AdjInvoiceRide.Invoice_Code.Value
                InvoiceDetail.CompanyCode.Value = AdjInvoiceRide.CompanyCode.Value
                found = InvoiceDetail.UpdateInvoiceAdjust(BGModify, True)
                CurrInvoiceCode = AdjInvoiceRide.Invoice_Code.Value
            End If
        Next AdjInvoiceRide

        GGlobal.mdiMainForm.MyStatusBar.State(1, "")

        ' True whenever records existed.
        Return True
    End Function
    End Class
