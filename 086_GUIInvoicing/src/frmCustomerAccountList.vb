' Lists the current company's contract customers with their invoice total, payment total and
' balance, narrowed by the selection frame, and prints one of three reports for them. LoadList
' runs the customer query from MakeQuery and MakeQueryLimit. MakeLimitOnPeriod then collects the
' customers that have invoices or payments in the chosen date ranges. Each customer is kept only
' if it is in that set and passes the amount comparison, and kept rows go into the X array bound
' to the grid. CountReq and X are shared with cmdPrint_Click, which passes selected or listed
' codes to PrintAccount, PrintAccountReport or PrintAccountReportList. Each print routine clears
' and refills stored account records, then sets up one of CR1 to CR3.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmCustomerAccountList
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Message numbers looked up with FindMessage in the customer account report domain to fill
	''' report formula texts. The values are message keys, so ECARDate (5) and ECARDEbit (4) must
	''' keep their numbers even though they are listed out of order.
	''' </summary>
	Private Enum ECARReportLabel
		EcarEdit = 0
		ECARTitle = 1
		EcarCopyRight = 2
		ECARCredit = 3
		ECARDate = 5
		ECARDEbit = 4
		ECARLabel = 6
		ECAROpInvoice = 7
		ECAROpPayment = 8
		ECARSolde = 9
		ECARDebitName = 10
		ECARCreditName = 11
		ECARTitle2 = 12
		ECARGTotal = 13
		ECARTitle3 = 14
		ECARPaymentAmount = 15
		ECARBalance = 16
		ECARInvoiceAmount = 17
		ECARCustomer = 18
		FDOpGuarantee = 19
		FHSaleAmount = 20
		FHPaymentAmountRest = 21
		EFHPaymentAmountRest = 22
	End Enum
	''' <summary>
	''' Message numbers in the customer account list domain for grid captions, buttons, labels and
	''' combo items. LoadMessage and LoadCmbPeriod pass them to FindMessage, so changing a value
	''' changes which text appears.
	''' </summary>
	Private Enum ELabel
		EColCode = 0
		EColLabel = 1
		Etitle = 2
		EColreg = 3
		EColFac = 4
		EStatus = 5
		ELClose = 6
		ELPrint = 7
		EColSolde = 8
		ELabelClient = 9
		ELabelList = 10
		EFrameSelection = 11
		ElblCustomerType = 12
		ElblCType = 13
		ElblContract = 14
		ElblTotal = 15
		ELInvoicePeriodDate = 16
		ELInvoicingDate = 17
		ELInvoicePaymentDate = 18
		ELInvoiceValidationDate = 19
		ELPaymentInsertDate = 20
		ELPaymentDate = 21
		ELabelFrom = 22
		ELabelTo = 23
	End Enum

	Const SPACE_Renamed As Short = 5

	'======================================================================
	Dim MyList As New GUI.GTDBGrid
	Dim MyForm As New GUI.GForm
	Dim StatusMessage As String
	''' <summary>
	''' Number of customer rows accepted by the last LoadList. It is the row count of X, the figure
	''' shown in the status bar and the loop bound when the whole list is printed.
	''' </summary>
	Private CountReq As Short
	''' <summary>
	''' Grid data with one row per listed customer. Column 0 is the code, 1 the name, 2 the invoice
	''' total, 3 the payment total and 4 the balance, matching the column constants below.
	''' </summary>
	Dim X As New GUI.GXArray

	''' <summary>
	''' Grid column indexes. CFAC (invoice total) is 2 and CREG (payment total) is 3, the same
	''' positions LoadList writes in X.
	''' </summary>
	Const CCODE As Short = 0
	Const CLABEL As Short = 1
	Const CREG As Short = 3
	Const CFAC As Short = 2
	Const CSOLDE As Short = 4

	''' <summary>
	''' One report document per report kind. CR3 is used for the summary (report item 0), CR1 for
	''' one customer's detail (item 1) and CR2 for the detail list (item 2). Each is reset before it
	''' is configured again.
	''' </summary>
	Dim CR1 As New GUI.GReportDoc
	Dim CR2 As New GUI.GReportDoc
	Dim CR3 As New GUI.GReportDoc

	''' <summary>
	''' Customer codes that have an invoice or payment in the chosen date ranges, used as a set with
	''' key and value both the code. MakeLimitOnPeriod rebuilds it on every LoadList.
	''' </summary>
	Private SelectedB2B As Dictionary(Of String, String)
	''' <summary>
	''' True when at least one invoice or payment date bound was entered. Together with an empty
	''' SelectedB2B it makes LoadList accept no customer at all.
	''' </summary>
	Private LimitOnDate As Boolean = False

	''' <summary>
	''' Print is enabled whenever the grid shows at least one row, whatever the number of selected
	''' rows, and disabled when the grid is empty.
	''' </summary>
	Private Sub UpdateContext()
		If List.VisibleRows > 0 Then
			Select Case CShort(MyList.SelBookmarks.Count)
				Case 1
					cmdPrint.Enabled = True
				Case Else
					cmdPrint.Enabled = True
			End Select
		Else
			cmdPrint.Enabled = False
		End If
	End Sub

	'======================================================================
	Private Sub cmbContract_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbContract.TextChanged
		' Editing a filter makes Enter run the list. Changing the contract type combo or entering
		' the grid makes Enter run printing instead.
		AcceptButton = cmdList
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click
		Close()
	End Sub

	Private Sub CmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click
		' Reloads the grid with the current filters and moves to the first row. It then shows the
		' accepted row count with the status text, and UpdateContext runs last so the Print button
		' matches the new contents.
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		LoadList()
		List.MoveFirst()
		List.Refresh()
		Refresh()
		GGlobal.mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
		UpdateContext()
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
		' Asks frmPrintList for a report kind and a destination, then prints. Item 0 passes the
		' codes of the selected rows together to PrintAccount. Item 1 prints one
		' PrintAccountReport per selected row. Item 2 passes every code held in X to
		' PrintAccountReportList. OK starts True, so the error message appears only when a print
		' routine returns False.
		Dim Collec As New GBasic.GCollectionGBString
        Dim OK As Boolean = True
        Dim CodeStr As String

		Dim DateTimeSel As New GBasic.GBDate


		DateTimeSel.Value = Now
		Dim I As Short, CRDest As Short

        Dim MyCollec As New GBasic.GCollectionGBString
        Dim bookMarkVar As Object

		Dim frmPrintList1 As New frmPrintList
		'======================================================================
		'   Second Page


        If MyList.SelBookmarks.Count <> 0 Then
            frmPrintList1.ShowDate1 = False
            frmPrintList1.ShowButtons = True
            frmPrintList1.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList
            frmPrintList1.ShowDialog()

            Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Read after the modal dialog has closed, so it holds the destination the user picked.
            CRDest = frmPrintList1.Destination

            Select Case frmPrintList1.ReportItem
                Case CStr(0)
                    For Each bookMarkVar In MyList.SelBookmarks
                        Dim Val As New GBasic.GBString
                        ' Each bookmark is used as a row index into the code column, so the code
                        ' is taken as the grid shows it.
                        Val.Value = List.Columns(CCODE).CellText(CInt(bookMarkVar))
                        MyCollec.Add(Val, Nothing, Nothing, Nothing)
                    Next bookMarkVar
                    OK = PrintAccount(MyCollec, CRDest)
                Case CStr(1)
                    For Each bookMarkVar In MyList.SelBookmarks
                        CodeStr = List.Columns(CCODE).CellText(CInt(bookMarkVar))
                        ' PrintAccountReport only prepares CR1, and the Action assignment after it
                        ' runs the report for this customer. The loop stops at the first customer
                        ' that fails, leaving OK False.
                        OK = PrintAccountReport(CodeStr, CRDest)
                        If Not OK Then Exit For
                        CR1.Action = 1
                    Next bookMarkVar
                Case CStr(2)
                    ' Reads X rather than the selection, rows 0 to CountReq-1, so every customer
                    ' of the last list is included.
                    For I = 0 To CountReq - 1
                        Dim Val As New GBasic.GBString
                        Val.Value = X.Value(I, 0)
                        MyCollec.Add(Val, Nothing, Nothing, Nothing)
                    Next I
                    OK = PrintAccountReportList(MyCollec, CRDest)
            End Select

            Cursor = System.Windows.Forms.Cursors.Default
		End If

		If Not OK Then
            GUI.GErrorMessage.Display(UpgradeSupport.GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
		End If
	End Sub


	Private Sub frmCustomerAccountList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' On Error Resume Next lets activation go on even if refreshing the status bar raises an
		' error.
		On Error Resume Next
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		Refresh()
		' Restores the row count and status text, which the Deactivate handler clears when another
		' form becomes active.
		GGlobal.mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
		UpdateContext()
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub frmCustomerAccountList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
	End Sub

	Private Sub frmCustomerAccountList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' MyForm must point to this form before CenterScreen. LoadMessage and LoadCmbPeriod fill
		' cmbAmountCaption and the period combos and set their indexes, and LoadList reads those
		' indexes, so they must run first. InitList formats the grid after it has been bound.
		MyForm.Frm = Me
		MyForm.CenterScreen()

		LoadMessage()

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		LoadCombos()
		LoadCmbContract()
		LoadcmbIAmountComparison()
        LoadCmbPeriod()

		LoadList()
		InitList()

		' The form cannot be shrunk below the size it opens with.
		MinimumSize = Size
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub InitList()
		' Widens the name column and turns on column footers. The footers show the totals LoadList
		' writes, right-aligned in green and in the grid's own font.
		GGlobal.InitList(List, True)
		List.Splits(0).DisplayColumns(1).Width = 300
        List.ColumnFooters = True
        List.FooterStyle.ForeColor = Color.Green
        List.FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        List.FooterStyle.Font = List.Splits(0).Style.Font
	End Sub

	Private Sub LoadMessage()
		' Grid captions, form title, status text and button texts come from the list domain. The
		' List and Reset captions come from the global GUI messages instead.
		List.Columns(CCODE).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColCode)
		List.Columns(CLABEL).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColLabel)
		List.Columns(CREG).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColreg)
		List.Columns(CFAC).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColFac)
		List.Columns(CSOLDE).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColSolde)
		Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.Etitle)
		StatusMessage = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EStatus)
		cmdclose.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELClose)
		cmdPrint.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELPrint)

		lblCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELabelClient)
		cmdList.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ListButtonCaption)
		cmdClear.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ResetButtonCaption)
		FrameSelection.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EFrameSelection)
		lblCustomerType.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ElblCustomerType)
		lblCType.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ElblCType)
		lblContract.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ElblContract)
        LabelInvFrom.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELabelFrom)
        LabelPayFrom.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELabelFrom)
        LabelInvTo.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELabelTo)
        LabelPayTo.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELabelTo)
        ' Items are added in the order invoice total, payment total, balance. LoadList tests
        ' SelectedIndex 0, 1 and 2 in that same order, so the order must not change. Index 2 makes
        ' the balance the default amount checked by the comparison filter.
        cmbAmountCaption.Items.Add(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColFac)) & " :")
        cmbAmountCaption.Items.Add(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColreg)) & " :")
        cmbAmountCaption.Items.Add(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.EColSolde)) & " :")
        cmbAmountCaption.SelectedIndex = 2
	End Sub

	Private Sub frmCustomerAccountList_Closing(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Cancel is copied before GConnectClose and written back after it, so closing the combo's
		' connection leaves the event's Cancel flag as it came in.
		Dim Cancel As Short = eventArgs.Cancel
		GComboClient.GConnectClose()
		eventArgs.Cancel = Cancel
	End Sub

    Private Sub frmCustomerAccountList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed

		' Clears the status bar and releases MyForm and X. It also closes the customer combo's
		' connection again, after the Closing handler has already done so once.
		GGlobal.mdiMainForm.MyStatusBar.State(1, "")
		MyForm = Nothing
		X = Nothing
		GComboClient.GConnectClose()
	End Sub

	''' <summary>
	''' Fills the grid with customers that pass every filter, together with their invoice total,
	''' payment total and balance. It also writes the grand totals into the column footers. CountReq
	''' and X are rebuilt from zero on each call.
	''' </summary>
	Private Sub LoadList()
		Dim Nb As Integer
		Dim rdoTmp As GBasic.GMDBResultSet = Nothing
		Dim rc As Boolean
		Dim GGContractCustomer As New GData.GContractCustomer
		Dim OpInvoice As New GBasic.GBDouble
		Dim OpPayment As New GBasic.GBDouble
		Dim TotalDebit As Double
		Dim TotalCredit As Double
		Dim TotalOpInvoice As Double
		Dim Temp As String = ""
		Dim IsSelected As Boolean
		Dim TotOpPayment As String = ""
		Dim TotOpsolde As String = ""

		CountReq = 0
		TotalDebit = 0
		TotalOpInvoice = 0
		TotalCredit = 0
		' The customer query runs first, then MakeLimitOnPeriod rebuilds SelectedB2B and
		' LimitOnDate. This must happen before the loop below reads them. Nb receives a count from
		' ExecuteQueryWithResult and later decides whether the footers are filled.
		rc = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(MakeQuery, rdoTmp, Nb)
		MakeLimitOnPeriod()
		If rc Then
            ' With CountReq at 0 the upper bound is -1, so X starts with no rows. Each accepted
            ' row then grows it by one.
            X.Redim(0, CountReq - 1, 0, 4)
			While Not rdoTmp.EOF
				' The same customer object is reused for every row. The company code and the row's
				' code are set each time before the totals are asked for.
				GGContractCustomer.CompanyCode = GGlobal.UI.Company.Code
				GGContractCustomer.Code.SQLToVB(rdoTmp.rdoColumns("Code"))

                ' Example: an invoice date range that matched customers C1 and C2 lets only those
                ' two through. A range that matched nothing leaves LimitOnDate True with an empty
                ' set, so no customer is listed. With no dates entered, every customer from the
                ' query goes on to the amount test.
                If SelectedB2B.Count > 0 Then
                    IsSelected = SelectedB2B.ContainsKey(GGContractCustomer.Code.Value)
                ElseIf LimitOnDate Then
                    IsSelected = False
                Else
                    IsSelected = True
                End If


                If IsSelected Then
					' Totals are fetched only for customers still selected. The payment total is
					' fetched only when the invoice-amount test (index 0) passed.
					rc = UpgradeSupport.GInvoicingGIGlobal_definst.GI.GetInvoiceTotal(GGContractCustomer, OpInvoice)
                    If cmbAmountCaption.SelectedIndex = 0 Then IsSelected = IsAmountMatch(OpInvoice.Value)
                End If

				If IsSelected Then
					rc = UpgradeSupport.GInvoicingGIGlobal_definst.GI.GetPaymentTotal(GGContractCustomer, OpPayment)
                    If cmbAmountCaption.SelectedIndex = 1 Then IsSelected = IsAmountMatch(OpPayment.Value)
                End If

                ' The balance is the payment total minus the invoice total. Example: invoices of
                ' 1200 and payments of 1000 give -200. With comparison ">=" and amount 0, that
                ' customer is dropped.
                If IsSelected And cmbAmountCaption.SelectedIndex = 2 Then
                    IsSelected = IsAmountMatch(OpPayment.Value - OpInvoice.Value)
                End If

				If IsSelected Then
                    ' X is grown to CountReq+1 rows, and the new row is written at index CountReq
                    ' before the counter advances.
                    X.Redim(0, CountReq, 0, 4)
					X.Value(CountReq, 0) = Trim(rdoTmp.rdoColumns("Code").Value)
					X.Value(CountReq, 1) = Trim(rdoTmp.rdoColumns("Name").Value)
					X.Value(CountReq, 3) = OpPayment.Value
					X.Value(CountReq, 2) = OpInvoice.Value
					X.Value(CountReq, 4) = OpPayment.Value - OpInvoice.Value
					' TotalDebit collects the balance. The footers are built from TotalOpInvoice,
					' TotalCredit and their difference.
					TotalDebit += OpPayment.Value - OpInvoice.Value
					TotalOpInvoice += OpInvoice.Value
					TotalCredit += OpPayment.Value
					CountReq += 1
				End If
				rdoTmp.MoveNext()
			End While
		End If

		' Footers are formatted in the main currency only when Nb is positive. Otherwise they are
		' set to empty strings, which clears totals left from an earlier list. Example: totals of
		' 1200 invoiced and 1000 paid put -200 in the balance footer.
		If Nb > 0 Then
            TotOpsolde = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TotalOpInvoice, True)
            TotOpPayment = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TotalCredit, True)
            Temp = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TotalCredit - TotalOpInvoice, True)

		End If
		List.Columns(CFAC).FooterText = TotOpsolde
		List.Columns(CREG).FooterText = TotOpPayment
		List.Columns(CSOLDE).FooterText = Temp

		' Binding X to the grid replaces the grid's contents with the rows just collected.
		MyList.List = List

        X.BindToGrid(List)

    End Sub

	Private Sub GcmbCustomerType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbCustomerType.Change
		AcceptButton = cmdList
	End Sub

	Private Sub GComboClient_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboClient.Enter
		AcceptButton = cmdList
	End Sub

	Private Sub GEcboCType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEcboCType.Change
		AcceptButton = cmdPrint
	End Sub

	Private Sub List_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		AcceptButton = cmdPrint
	End Sub
    Private Sub mskIAmount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskIAmount.Load
        AcceptButton = Me.cmdList
    End Sub

    Private Sub List_FormatText(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles List.FormatText
        ' Every value the grid passes to this event is shown through the main currency's
        ' FormatCurr.
        e.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
    End Sub

    Private Sub List_RowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
        ' A plain move replaces the selection with the current row. With a modifier key held, the
        ' current row is added to the rows already selected.
        If ModifierKeys = System.Windows.Forms.Keys.None Then MyList.SelBookmarks.Clear()
        MyList.SelBookmarks.Add(List.Bookmark, Nothing, Nothing, Nothing)
        UpdateContext()
    End Sub

    Private Sub List_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List.DoubleClick
        ' Double-clicking goes through the same print dialog as the button, but only while
        ' printing is enabled.
        If cmdPrint.Enabled Then

            cmdPrint_Click(cmdPrint, New System.EventArgs())
        End If
    End Sub


	''' <summary>
	''' Clears all stored account detail lines. For each code it then asks
	''' MakeCustomerAccountDetailReport for the lines and stores them one by one, so the report
	''' covers every code passed in. Any failure stops both loops and skips the report, and the
	''' function returns rc.
	''' </summary>
	Private Function PrintAccountReportList(ByRef Codes As GBasic.GCollectionGBString, ByRef dest As Short) As Boolean
        Dim rc As Boolean

        Dim Code As New GBasic.GBString
        Dim AccountDetailCollection As GInvoicing.GCollectionGCustomerAccountDetail

		Dim GBCompanyReport As New GBasic.GBString
		Dim Report1 As String = ""

		rc = GGlobal.MCustomerAccountDetail.DeleteAllCustomerAccountDetail(True)

		If rc Then
			For Each Code In Codes

				' A new collection for each code keeps an earlier customer's lines from being
				' stored again.
				AccountDetailCollection = New GInvoicing.GCollectionGCustomerAccountDetail
                rc = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeCustomerAccountDetailReport(GGlobal.UI.Company.Code, Code, AccountDetailCollection)
                If rc Then
                    Dim Account1 As GInvoicing.GCustomerAccountDetail
                    For Each Account1 In AccountDetailCollection
                        rc = GGlobal.MCustomerAccountDetail.AddNewCustomerAccountDetail(Account1, True)
                        If Not rc Then Exit For
                    Next Account1
                End If

                If Not rc Then Exit For
            Next Code
		End If

		If rc Then
            ' CR2 is a form field reused across prints, so Reset clears the earlier settings
            ' first.
            CR2.Reset()
            CR2.WindowTitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARTitle2)
            CR2.ReportTitle = CR2.WindowTitle


            ' Each formula text is a localized message escaped with VBtoCR and wrapped in single
            ' quotes. FRHNow joins the edit label and the current date and time.
            CR2.Formulas(0) = "FRHNow='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.EcarEdit)) + " " & VB.Now & "'"
            CR2.Formulas(1) = "FPFCopyRight='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.EcarCopyRight)) + "'"
            GBCompanyReport.Value = "" + GGlobal.UI.Company.Name.Value & " (" & GGlobal.UI.Company.Code.Value & ")"
            CR2.Formulas(2) = "FHRCompany='" + GBCompanyReport.VBtoCR + "'"
            CR2.Formulas(3) = "FHCredit='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARCredit)) + "'"
            CR2.Formulas(4) = "FHDate='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARDate)) + "'"
            CR2.Formulas(5) = "FHDebit='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARDEbit)) + "'"
            CR2.Formulas(6) = "FHLabel='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARLabel)) + "'"
            CR2.Formulas(7) = "FDOpInvoice='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECAROpInvoice)) + "'"
            CR2.Formulas(8) = "FDOpPayment='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECAROpPayment)) + "'"
            CR2.Formulas(9) = "FPSolde='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARSolde)) + "'"
            CR2.Formulas(10) = "FTDebitName='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARDebitName)) + "'"
            CR2.Formulas(11) = "FTCreditName='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARCreditName)) + "'"

            Dim CAlpha As String

            ' Currency code for the report, with a blank between code and amount when the currency
            ' asks for one. The blank goes after the code when the symbol comes first and before
            ' it otherwise. Example: EUR shown first with a blank becomes "EUR ", and shown after
            ' it becomes " EUR".
            CAlpha = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
            If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
                If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then CAlpha = CAlpha & " " Else CAlpha = " " & CAlpha
            End If

            CR2.Formulas(12) = "FCodeAlpha='" & CAlpha & "'"
            CR2.Formulas(13) = "FPGTotal='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARGTotal)) + "'"

            CR2.Formulas(14) = "FHSaleAmount='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.FHSaleAmount)) + "'"
            CR2.Formulas(15) = "FDOpGuarantee='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.FDOpGuarantee)) + "'"
            ' This report takes its label from message 22 (EFHPaymentAmountRest).
            ' PrintAccountReport uses message 21 for the formula of the same name.
            CR2.Formulas(16) = "FHPaymentAmountRest='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.EFHPaymentAmountRest)) + "'"

            CR2.Formulas(17) = "FSymbolPlace='" & IIf(UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"
            CR2.Formulas(18) = "FFormat='" & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"


            ' The report file name is read from section CustomerAccount, key ReportAccountList,
            ' and joined to G7Path. rc takes the result of this read, so the function's return
            ' value reports it. The report is configured whether or not the read succeeded.
            rc = GGlobal.Config.ReadString("CustomerAccount", "ReportAccountList", "", Report1, False)
            CR2.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" + Report1
            CR2.WindowState = System.Windows.Forms.FormWindowState.Maximized
            CR2.Destination = dest
            ' The connection is set on CR2 after every other setting, and Action is assigned last.
            GGlobal.UI.connectCR(CR2)
            CR2.Action = 1
        End If

        PrintAccountReportList = rc
    End Function

    ''' <summary>
    ''' Prepares CR1 for one customer's detail report. It refills the stored detail lines for that
    ''' code and loads the customer record for the title and address. It then sets the main
    ''' formulas, the customer parameter and the subreport's address formulas. It never assigns
    ''' Action; cmdPrint_Click does that after each call.
    ''' </summary>
    Private Function PrintAccountReport(ByRef CCCode As String, ByRef dest As Short) As Boolean
        Dim rc As Boolean
        Dim CCNum As New GBasic.GBString
        Dim AccountDetailCollection As New GInvoicing.GCollectionGCustomerAccountDetail
        Dim i As Integer

        Dim GBCompanyReport As New GBasic.GBString
        Dim Report1 As String = ""
        Dim GGContractCustomer As New GData.GContractCustomer

        rc = True
        CCNum.Value = CCCode

        rc = GGlobal.MCustomerAccountDetail.DeleteAllCustomerAccountDetail(True)
        If rc Then
            rc = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeCustomerAccountDetailReport(GGlobal.UI.Company.Code, CCNum, AccountDetailCollection)
            If rc Then
                ' The collection is read by 1-based Item from 1 to Count. An empty collection
                ' stores nothing and leaves rc True.
                For i = 1 To AccountDetailCollection.Count
                    rc = GGlobal.MCustomerAccountDetail.AddNewCustomerAccountDetail(AccountDetailCollection.Item(i), True)
                    If Not rc Then Exit For
                Next i
            End If
        End If
        ' The customer record is looked up only after its detail lines were stored. A failed
        ' lookup skips the whole report setup.
        If rc Then rc = UpgradeSupport.GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, CCNum, GGContractCustomer)

        If rc Then
            CR1.Reset()
            ' The window and report title is the title message followed by the customer's name and
            ' code in brackets.
            CR1.WindowTitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARTitle) + " " + GGContractCustomer.Name.Value & " (" & GGContractCustomer.Code.Value & ")"
            CR1.ReportTitle = CR1.WindowTitle
            CR1.Formulas(0) = "FRHNow='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.EcarEdit)) + " " & VB.Now & "'"
            CR1.Formulas(1) = "FPFCopyRight='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.EcarCopyRight)) + "'"
            GBCompanyReport.Value = "" + GGlobal.UI.Company.Name.Value & " (" & GGlobal.UI.Company.Code.Value & ")"
            CR1.Formulas(2) = "FHRCompany='" + GBCompanyReport.VBtoCR + "'"
            CR1.Formulas(3) = "FHCredit='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARCredit)) + "'"
            CR1.Formulas(4) = "FHDate='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARDate)) + "'"
            CR1.Formulas(5) = "FHDebit='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARDEbit)) + "'"
            CR1.Formulas(6) = "FHLabel='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARLabel)) + "'"
            CR1.Formulas(7) = "FDOpInvoice='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECAROpInvoice)) + "'"
            CR1.Formulas(8) = "FDOpPayment='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECAROpPayment)) + "'"
            CR1.Formulas(10) = "FTDebitName='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARDebitName)) + "'"
            CR1.Formulas(11) = "FTCreditName='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARCreditName)) + "'"

            Dim CAlpha As String

            CAlpha = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
            If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
                If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then CAlpha = CAlpha & " " Else CAlpha = " " & CAlpha
            End If

            CR1.Formulas(12) = "FCodeAlpha='" & CAlpha & "'"

            CR1.Formulas(13) = "FDOpGuarantee='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.FDOpGuarantee)) + "'"
            CR1.Formulas(14) = "FHSaleAmount='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.FHSaleAmount)) + "'"
            CR1.Formulas(15) = "FHPaymentAmountRest='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.FHPaymentAmountRest)) + "'"
            CR1.Formulas(16) = "FSymbolPlace='" & IIf(UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"
            CR1.Formulas(17) = "FFormat='" & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"

            ' Passes the customer code as parameter PCustomer, in the string form the report
            ' document expects.
            CR1.ParameterFields(0) = "PCustomer;" & CCNum.VBtoCR & ";TRUE"


            ' The report file for one customer is read from key ReportAccount in the same
            ' CustomerAccount section.
            rc = GGlobal.Config.ReadString("CustomerAccount", "ReportAccount", "", Report1, False)
            CR1.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" + Report1
            CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
            CR1.Destination = dest

            ' Formulas assigned while SubreportToChange names IContractCustomer go to that
            ' subreport. Indexes 0 to 6 here therefore do not replace the main report's formulas
            ' set above. Clearing it afterwards sends later settings back to the main report.
            CR1.SubreportToChange = "IContractCustomer"



            CR1.Formulas(0) = "FCCName='" & GGContractCustomer.Name.VBtoCR & "'"
            ' The billing address (the B fields) is printed when its first line is filled.
            ' Example: a customer with an empty BAddress1 prints Address1 to Address3, PostCode,
            ' Town and Country instead.
            If GGContractCustomer.BAddress1.Value = "" Then
                CR1.Formulas(1) = "FCCAdress1='" & GGContractCustomer.Address1.VBtoCR & "'"
                CR1.Formulas(2) = "FCCAdress2='" & GGContractCustomer.Address2.VBtoCR & "'"
                CR1.Formulas(3) = "FCCAdress3='" & GGContractCustomer.Address3.VBtoCR & "'"
                CR1.Formulas(4) = "FCCPostal='" & GGContractCustomer.PostCode.VBtoCR & "'"
                CR1.Formulas(5) = "FCCTown='" & GGContractCustomer.Town.VBtoCR & "'"
                CR1.Formulas(6) = "FCCCountry='" & GGContractCustomer.Country.VBtoCR & "'"
            Else
                CR1.Formulas(1) = "FCCAdress1='" & GGContractCustomer.BAddress1.VBtoCR & "'"
                CR1.Formulas(2) = "FCCAdress2='" & GGContractCustomer.BAddress2.VBtoCR & "'"
                CR1.Formulas(3) = "FCCAdress3='" & GGContractCustomer.BAddress3.VBtoCR & "'"
                CR1.Formulas(4) = "FCCPostal='" & GGContractCustomer.BPostCode.VBtoCR & "'"
                CR1.Formulas(5) = "FCCTown='" & GGContractCustomer.BTown.VBtoCR & "'"
                CR1.Formulas(6) = "FCCCountry='" & GGContractCustomer.BCountry.VBtoCR & "'"
            End If

            CR1.SubreportToChange = ""

            GGlobal.UI.connectCR(CR1)
        End If

        PrintAccountReport = rc
    End Function

    ''' <summary>
    ''' Summary report for the codes given. It clears the stored account summaries and has
    ''' MakeCustomerAccountReport build one collection for all codes at once. It then stores each
    ''' entry and sets up and runs CR3 to dest. A failure at any step skips the report and returns
    ''' False.
    ''' </summary>
    Private Function PrintAccount(ByRef Codes As GBasic.GCollectionGBString, ByRef dest As Short) As Boolean
        Dim rc As Boolean
        Dim BCustomerNumber As New GBasic.GBString
        Dim AccountCollection As New GInvoicing.GCollectionGCustomerAccount
        Dim i As Short

        Dim GBCompanyReport As New GBasic.GBString
        Dim Report1 As String = ""
        Dim GGContractCustomer As New GData.GContractCustomer

        rc = True
        BCustomerNumber.Value = ""

        rc = GGlobal.MCustomerAccountDetail.DeleteAllCustomerAccount(True)
        If rc Then
            rc = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeCustomerAccountReport(GGlobal.UI.Company.Code, Codes, AccountCollection)
            If rc Then
                For i = 1 To AccountCollection.Count
                    rc = GGlobal.MCustomerAccountDetail.AddNewCustomerAccount(AccountCollection.Item(i), True)
                    If Not rc Then Exit For
                Next i
            End If
        End If

        If rc Then
            CR3.Reset()
            CR3.WindowTitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARTitle3)
            CR3.ReportTitle = CR3.WindowTitle

            CR3.Formulas(0) = "FRHNow='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.EcarEdit)) + " " & VB.Now & "'"
            CR3.Formulas(1) = "FPFCopyRight='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.EcarCopyRight)) + "'"
            GBCompanyReport.Value = "" + GGlobal.UI.Company.Name.Value & " (" & GGlobal.UI.Company.Code.Value & ")"
            CR3.Formulas(2) = "FHRCompany='" + GBCompanyReport.VBtoCR + "'"
            CR3.Formulas(3) = "FHRLabel='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARCustomer)) + "'"
            CR3.Formulas(4) = "FHRPayAmount='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARPaymentAmount)) + "'"
            CR3.Formulas(5) = "FHRBalance='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARBalance)) + "'"
            CR3.Formulas(6) = "FHRInvoiceAmount='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.ECARInvoiceAmount)) + "'"
            ' CR3 uses its own slot order: FFormat at 7 and the currency text under the name
            ' FCurrency at 8.
            CR3.Formulas(7) = "FFormat='" & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"

            Dim CAlpha As String

            CAlpha = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
            If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
                If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then CAlpha = CAlpha & " " Else CAlpha = " " & CAlpha
            End If

            CR3.Formulas(8) = "FCurrency='" & CAlpha & "'"

            CR3.Formulas(9) = "FHSaleAmount='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.FHSaleAmount)) + "'"
            CR3.Formulas(10) = "FHGuarantee='" + UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountReport, ECARReportLabel.FDOpGuarantee)) + "'"
            CR3.Formulas(11) = "FSymbolPlace='" & IIf(UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

            ' The summary report file is read from key CustomerAccount in the CustomerAccount
            ' section, and its result becomes the return value.
            rc = GGlobal.Config.ReadString("CustomerAccount", "CustomerAccount", "", Report1, False)
            CR3.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" + Report1
            CR3.WindowState = System.Windows.Forms.FormWindowState.Maximized
            CR3.Destination = dest
            GGlobal.UI.connectCR(CR3)
            CR3.Action = 1
        End If

        PrintAccount = rc

    End Function

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ' Resets every filter. Text combos are emptied, the contract, comparison and period combos
        ' go back to their first item, and the dates are set to NODATE so no date limit is built.
        ' It then reruns the list so the grid matches the cleared filters.
        GComboClient.BoundText = ""
        GEcboCType.BoundText = ""
        GcmbCustomerType.BoundText = ""
        cmbContract.SelectedIndex = 0
        mskIAmount.Text = ""
        cmbIAmountComparison.SelectedIndex = 0
        cmbInvoicePeriod.SelectedIndex = 0
        cmbPaymentPeriod.SelectedIndex = 0
        GMaskInvFrom.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
        GMaskInvTo.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
        GMaskPayFrom.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
        GMaskPayTo.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
        CmdList_Click(cmdList, New System.EventArgs())

    End Sub


	Private Sub LoadCombos()
		Dim SQL As String
		'Select code item......
		SQL = "SELECT LTRIM(rtrim(Code)) AS CCode,Code+' '+Name AS CodeLabel"
		SQL = SQL & " FROM ContractCustomer "
		SQL = SQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		SQL = SQL & " ORDER BY"

        ' Orders by code or name according to the company setting, the same rule MakeQuery applies
        ' to the grid.
        If GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            SQL = SQL & " Code"
        Else
            SQL = SQL & " Name"
        End If

		GComboClient.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GComboClient.SQL = SQL

		' The combo stores the trimmed code and shows "code name". MakeQueryLimit reads its Text
		' when it builds the code filter.
		GComboClient.BoundColumn = "CCode"
		GComboClient.ListField = "CodeLabel"

		'Combo Customer Type......
		GEcboCType.Language = UpgradeSupport.GBasicGBGlobal_definst.GB.Language
		' The contract type combo draws its entries from the message database in the current
		' language. Its BoundText holds the type number that MakeQueryLimit and LoadCmbContract
		' read.
		GEcboCType.DatabaseName = UpgradeSupport.GDataGDGlobal_definst.GD.MMessage.Source
        GEcboCType.Domain = GData.GDeclaration.EUIDenominationDomain.EUIDIDContractCUType

		'Combo Customer type......
        SQL = "SELECT ltrim(rtrim(Code)) as LCode,Code+' '+Label As LLabel"
		SQL = SQL & " FROM InfoListItem "
		SQL = SQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		' Limits the customer type combo to the items of the system customer-type info list for
		' this company.
		SQL = SQL & " AND InfoList_Code " & New GBasic.GBString(UpgradeSupport.GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.GGCustomerType).Code).VBtoSQLEgal
		SQL = SQL & " ORDER BY Code,Label"

		GcmbCustomerType.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbCustomerType.SQL = SQL
		GcmbCustomerType.BoundColumn = "LCode"
		GcmbCustomerType.ListField = "LLabel"
	End Sub


	Private Sub LoadCmbContract()
		' Index 0 is always a blank entry meaning no contract filter, and MakeQueryLimit relies on
		' this by testing SelectedIndex > 0. With no contract type chosen, standard contracts and
		' every component's contracts are listed. With the standard type only standard contracts
		' are listed. Any other type lists the contracts of the component for that number, if
		' there is one.
		cmbContract.Items.Clear()
		cmbContract.Items.Add("")
		If GEcboCType.BoundText = "" Then
			AddStdContracts()
			Dim Contracts As GData.GCollectionGAbstractSYSALIXComponent = UpgradeSupport.GDataGDGlobal_definst.GD.GetAllSYSALIXComponents
            Dim contr As GData.GAbstractSYSALIXComponent
			For Each contr In Contracts
				AddContracts(contr)
			Next contr

		ElseIf GEcboCType.BoundText = CStr(GData.GDeclaration.EContractCUType.GCTStandard) Then
			AddStdContracts()
		Else
            Dim Contract As GData.GAbstractSYSALIXComponent = UpgradeSupport.GDataGDGlobal_definst.GD.GetSYSALIXComponentFromEnum(CLng(GEcboCType.BoundText))
			If Not Contract Is Nothing Then AddContracts(Contract)
		End If
	End Sub

	''' <summary>
	''' Appends each contract of the component as its code, a space and its label. Nothing is added
	''' for a Nothing component or when FindAllContracts fails.
	''' </summary>
	Private Sub AddContracts(ByRef Component As GData.GAbstractSYSALIXComponent)
		Dim Contracts As GData.GCollectionGAbstractGContract = Nothing
		Dim rc As Boolean
        Dim Contract As GData.GAbstractGContract

		If Not Component Is Nothing Then
			rc = Component.FindAllContracts(GGlobal.UI.Company, Contracts)
			If rc Then
				For Each Contract In Contracts
					cmbContract.Items.Add(Contract.Code.Value & " " & Contract.Label.Value)
				Next Contract
			End If
		End If
	End Sub

	Private Sub AddStdContracts()
		Dim Contracts As GData.GCollectionGAbstractGContract = Nothing
		Dim rc As Boolean
        Dim Contract As GData.GAbstractGContract

		rc = UpgradeSupport.GDataGDGlobal_definst.GD.FindAllContracts(GGlobal.UI.Company.Code, False, Contracts)
		If rc Then
			For Each Contract In Contracts
				cmbContract.Items.Add(Contract.Code.Value & " " & Contract.Label.Value)
			Next Contract
		End If
	End Sub

    ''' <summary>
    ''' Builds the AND clauses appended to MakeQuery's WHERE, one for each filled filter. With every
    ''' filter blank it returns an empty string, and every customer of the company is queried.
    ''' </summary>
    Private Function MakeQueryLimit() As String
        Dim Temp As String = ""
        Dim B As New GBasic.GBString

        Dim TempContract As String = ""
        Dim TempValue As String = ""
        Dim CTType As Short

        If Trim(GComboClient.Text) <> "" Then
            B.Value = GComboClient.Text
            Temp = Temp & " AND" & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "ContractCustomer.Code", B.TranslateLikeCriteria(True), False)
        End If

        If Trim(GEcboCType.BoundText) <> "" Then
            ' CShort raises an error if the bound text is not a number.
            CTType = CShort(Trim(GEcboCType.BoundText))
            Temp = Temp & " AND ContractCustomer.ContractType=" & CStr(CTType)
        End If

        If Trim(GcmbCustomerType.Text) <> "" Then
            B.Value = GcmbCustomerType.Text
            Temp = Temp & " AND" & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "ContractCustomer.CustomerType", B.TranslateLikeCriteria(True), False)
        End If

        If cmbContract.SelectedIndex > 0 Then
            ' TempContract, the first output of Separate on a space, is the value compared with
            ' ContractCustomer.Contract_Code.
            B.Value = VB6.GetItemString(cmbContract, cmbContract.SelectedIndex)
            B.Separate(" ", TempContract, TempValue, CompareMethod.Binary)
            B.Value = TempContract
            Temp = Temp & " AND ContractCustomer.Contract_Code" & B.VBtoSQLEgal
        End If

        MakeQueryLimit = Temp
    End Function

	''' <summary>
	''' Base customer query for the current company, narrowed by MakeQueryLimit and ordered by code
	''' or name as B2BOrderBy says. LoadList reads its Code and Name columns by those names.
	''' </summary>
	Private Function MakeQuery() As String
		Dim Query As String

		Query = "SELECT Code,Name"
		Query = Query & " FROM ContractCustomer"
		Query = Query & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		Query = Query & MakeQueryLimit()
        Query = Query & " ORDER BY "
        If GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            Query = Query & " Code"
        Else
            Query = Query & " Name"
        End If
        MakeQuery = Query
	End Function

	Private Sub LoadcmbIAmountComparison()
		' A blank first item means no comparison. The texts must match the Case labels in
		' IsAmountMatch exactly.
		cmbIAmountComparison.Items.Add("")
		cmbIAmountComparison.Items.Add("<")
		cmbIAmountComparison.Items.Add("<=")
		cmbIAmountComparison.Items.Add(">")
		cmbIAmountComparison.Items.Add(">=")
		cmbIAmountComparison.Items.Add("=")
		cmbIAmountComparison.Items.Add("<>")
	End Sub
    ''' <summary>
    ''' Returns True, letting the row through, unless both a comparison and an amount are given.
    ''' Then Amount is compared on the left through the GB IsDouble helpers. Example: "&lt;" with
    ''' 500 keeps an amount of 200 and drops 800. CDbl raises an error if the amount text is not a
    ''' number.
    ''' </summary>
    Private Function IsAmountMatch(ByVal Amount As Double) As Boolean
        IsAmountMatch = True
        If cmbIAmountComparison.Text <> "" And mskIAmount.Text <> "" Then
            Select Case cmbIAmountComparison.Text
                Case "<"
                    IsAmountMatch = UpgradeSupport.GBasicGBGlobal_definst.GB.IsDoubleLT(Amount, CDbl(mskIAmount.Text))
                Case ">"
                    IsAmountMatch = UpgradeSupport.GBasicGBGlobal_definst.GB.IsDoubleGT(Amount, CDbl(mskIAmount.Text))
                Case "<="
                    IsAmountMatch = UpgradeSupport.GBasicGBGlobal_definst.GB.IsDoubleLE(Amount, CDbl(mskIAmount.Text))
                Case ">="
                    IsAmountMatch = UpgradeSupport.GBasicGBGlobal_definst.GB.IsDoubleGE(Amount, CDbl(mskIAmount.Text))
                Case "="
                    IsAmountMatch = UpgradeSupport.GBasicGBGlobal_definst.GB.IsDoubleEQ(Amount, CDbl(mskIAmount.Text))
                Case "<>"
                    IsAmountMatch = Not UpgradeSupport.GBasicGBGlobal_definst.GB.IsDoubleEQ(Amount, CDbl(mskIAmount.Text))
            End Select
        End If
    End Function
    Private Sub LoadCmbPeriod()
        ' The index order is what MakeLimitInvoicePeriod tests: 0 the invoice period, 1 the
        ' invoicing date, 2 the validation date, 3 the payment date. For payments, index 0 is the
        ' payment date and 1 the insert date.
        cmbInvoicePeriod.Items.Insert(0, GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELInvoicePeriodDate))
        cmbInvoicePeriod.Items.Insert(1, GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELInvoicingDate))
        cmbInvoicePeriod.Items.Insert(2, GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELInvoiceValidationDate))
        cmbInvoicePeriod.Items.Insert(3, GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELInvoicePaymentDate))
        cmbInvoicePeriod.SelectedIndex = 0
        cmbPaymentPeriod.Items.Insert(0, GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELPaymentDate))
        cmbPaymentPeriod.Items.Insert(1, GGlobal.MMessage.FindMessage(GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList, ELabel.ELPaymentInsertDate))
        cmbPaymentPeriod.SelectedIndex = 0
    End Sub

    Private Sub MakeLimitOnPeriod()
        ' Resets the date state on every call. Invoice and payment codes then go into the same
        ' set, so the result is their union. Example: invoices in range for C1 and payments in
        ' range for C2 give both.
        LimitOnDate = False
        SelectedB2B = New Dictionary(Of String, String)
        MakeLimitOnInvoice()
        MakeLimitOnPayment()

    End Sub
    Private Sub MakeLimitOnInvoice()
        Dim rc As Boolean
        Dim Nb As Integer
        Dim rdoTmp As GBasic.GMDBResultSet = Nothing
        Dim Str As String
        Dim B2BCode As New GBasic.GBString

        ' The clause is built once only to see whether any invoice date bound was given. With
        ' none, LimitOnDate and SelectedB2B are left as they are. Otherwise the clause is built
        ' again and appended to the query.
        Str = MakeLimitInvoicePeriod()
        If String.IsNullOrEmpty(Str) Then Exit Sub

        LimitOnDate = True
        Str = "SELECT ContractCustomer_Code FROM Invoice WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        Str = Str + MakeLimitInvoicePeriod()

        rc = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Str, rdoTmp, Nb)

        ' Each code is added only once, so a customer with several invoices in the range appears
        ' once in the set.
        If rc And Nb > 0 Then
            While Not rdoTmp.EOF
                B2BCode = New GBasic.GBString
                B2BCode.SQLToVB(rdoTmp.rdoColumns("ContractCustomer_Code").Value)
                If Not SelectedB2B.ContainsKey(B2BCode.Value) Then
                    SelectedB2B(B2BCode.Value) = B2BCode.Value
                End If
                rdoTmp.MoveNext()
            End While
        End If

    End Sub
    Private Sub MakeLimitOnPayment()
        Dim rc As Boolean
        Dim Nb As Integer
        Dim rdoTmp As GBasic.GMDBResultSet = Nothing
        Dim Str As String
        Dim B2BCode As New GBasic.GBString

        ' Same test as for invoices: without a payment date bound, nothing is queried or changed.
        Str = MakeLimitPaymentPeriod()
        If String.IsNullOrEmpty(Str) Then Exit Sub

        LimitOnDate = True
        ' The query selects the customer code of each payment in range. SelectedB2B is shared with
        ' MakeLimitOnInvoice, which ran just before.
        Str = " SELECT ContractCustomer_Code FROM Payment WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        Str = Str + MakeLimitPaymentPeriod()

        rc = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Str, rdoTmp, Nb)

        If rc And Nb > 0 Then
            While Not rdoTmp.EOF
                B2BCode = New GBasic.GBString
                B2BCode.SQLToVB(rdoTmp.rdoColumns("ContractCustomer_Code").Value)
                If Not SelectedB2B.ContainsKey(B2BCode.Value) Then
                    SelectedB2B(B2BCode.Value) = B2BCode.Value
                End If
                rdoTmp.MoveNext()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Returns AND clauses for the invoice date bounds, or an empty string when neither bound holds
    ''' a usable date. A bound is used only if its text differs from NODATE and passes IsDate. Index
    ''' 0 needs StartDate on or after From and EndDate on or before To, so the whole period lies
    ''' inside the range. Indexes 1 to 3 bound one date column on both sides.
    ''' </summary>
    Private Function MakeLimitInvoicePeriod() As String
        Dim Libelle1 As String = String.Empty
        Dim DateTime1 As New GBasic.GBDate

        If Trim(GMaskInvFrom.Text) <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE And IsDate(GMaskInvFrom.Text) Then
            DateTime1.Value = CDate(GMaskInvFrom.Text)
            If cmbInvoicePeriod.SelectedIndex = 0 Then
                Libelle1 = Libelle1 & " AND Invoice.StartDate >= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf cmbInvoicePeriod.SelectedIndex = 1 Then
                Libelle1 = Libelle1 & " AND Invoice.InvoiceDate >= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf cmbInvoicePeriod.SelectedIndex = 2 Then
                Libelle1 = Libelle1 & " AND Invoice.ValidationDate >= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf cmbInvoicePeriod.SelectedIndex = 3 Then
                Libelle1 = Libelle1 & " AND Invoice.PaymentDate >= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            End If
        End If
        If Trim(GMaskInvTo.Text) <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE And IsDate(GMaskInvTo.Text) Then
            Dim InvoiceDate As Date = CDate(GMaskInvTo.Text)
            ' Moves the To date to the last second of that day, so invoices dated any time on it
            ' are included. Example: To March 31 becomes April 1 00:00:00, then March 31 23:59:59.
            InvoiceDate = DateAdd(DateInterval.Day, 1, InvoiceDate)
            InvoiceDate = DateAdd(DateInterval.Second, -1, InvoiceDate)
            DateTime1.Value = InvoiceDate
            If cmbInvoicePeriod.SelectedIndex = 0 Then
                Libelle1 = Libelle1 & " AND Invoice.EndDate <= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf cmbInvoicePeriod.SelectedIndex = 1 Then
                Libelle1 = Libelle1 & " AND Invoice.InvoiceDate <= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf cmbInvoicePeriod.SelectedIndex = 2 Then
                Libelle1 = Libelle1 & " AND Invoice.ValidationDate <= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf cmbInvoicePeriod.SelectedIndex = 3 Then
                Libelle1 = Libelle1 & " AND Invoice.PaymentDate <= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            End If
        End If

        Return Libelle1
    End Function

    ''' <summary>
    ''' Same rules as MakeLimitInvoicePeriod, applied to payment dates. An empty result means no
    ''' payment date limit.
    ''' </summary>
    Private Function MakeLimitPaymentPeriod() As String
        Dim Libelle1 As String = String.Empty
        Dim DateTime1 As New GBasic.GBDate

        If Trim(GMaskPayFrom.Text) <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE And IsDate(GMaskPayFrom.Text) Then
            DateTime1.Value = CDate(GMaskPayFrom.Text)
            ' Index 0 bounds Payment.PaymentDate. Index 1 and any other value bound
            ' Payment.InsertDate.
            If cmbPaymentPeriod.SelectedIndex = 0 Then
                Libelle1 = Libelle1 & " AND Payment.PaymentDate >= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            Else
                Libelle1 = Libelle1 & " AND Payment.InsertDate >= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            End If
        End If
        If Trim(GMaskPayTo.Text) <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE And IsDate(GMaskPayTo.Text) Then
            DateTime1.Value = CDate(GMaskPayTo.Text)
            ' The same end-of-day shift, done directly on DateTime1.Value: the To day plus one
            ' day, minus one second.
            DateTime1.Value = DateAdd(DateInterval.Day, 1, DateTime1.Value)
            DateTime1.Value = DateAdd(DateInterval.Second, -1, DateTime1.Value)
            If cmbPaymentPeriod.SelectedIndex = 0 Then
                Libelle1 = Libelle1 & " AND Payment.PaymentDate <= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            Else
                Libelle1 = Libelle1 & " AND Payment.InsertDate <= " & DateTime1.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
            End If
        End If

        Return Libelle1
    End Function

End Class
