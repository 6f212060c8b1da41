' Shows the current company's invoices that are still in control status in a grid and lets the
' user open, recalculate, validate, print, control-print or delete the selected rows. The filter
' covers customer, group, code, a date range on a chosen date kind, an amount comparison, whether
' the customer has a mail address, and invoice types. MakeQueryLimit builds that filter once for
' the grid query (MakeReq), the row count (CountReq) and the footer total (MakeReqTotal), and
' copies the control values into Shared fields that Load restores on the next instance.
' MakeQueryLimitForCR repeats the same filter in report-formula syntax for the control report.
' Deleting with auto-pack renumbers the remaining control invoices within each two-letter prefix,
' filling gaps left in valid invoice numbers, and then moves the stored next-code counters
' forward.
#Region "Imports"
Imports Microsoft.VisualBasic.Compatibility
Imports GUI
Imports GData
Imports GInvoicing
Imports GBasic
Imports GSale

#End Region

''' <summary>
''' The detail window type is handed to the base class in New, and the two overrides below tie that
''' window to the invoice code in the current grid row.
''' </summary>
Friend Class frmInvoiceList
    Inherits GGlobal.GAbstractFormList

    ''' <summary>
    ''' These values are positions in cmbInvoicePeriod, in the order Load adds its items.
    ''' </summary>
    Private Enum ComboValue
        ''' <summary>
        ''' Filters From on Invoice.StartDate and To on Invoice.EndDate, so only invoices whose
        ''' whole period lies inside the range are kept.
        ''' </summary>
        CtrlPeriodDate = 0
        ''' <summary>
        ''' Both bounds apply to Invoice.InvoiceDate.
        ''' </summary>
        CtrlInvoicingDate = 1
        ''' <summary>
        ''' Both bounds apply to Invoice.PaymentDate.
        ''' </summary>
        CtrlPaymentDate = 2
    End Enum

    ''' <summary>
    ''' Message keys passed to MMessage.FindMessage in the EUIIDInvoicelist domain. The values are
    ''' keys, not a dense sequence (25 is skipped), so each one must keep matching its entry in the
    ''' message table.
    ''' </summary>
    Private Enum ELabel
        ''' <summary>
        ''' Also used as a column index into TL.Columns. That works only because it equals CCODE
        ''' (0).
        ''' </summary>
        EColCode = 0
        EColCust = 1
        Etitle = 2
        EStatus = 3
        ELOpen = 4
        ELrefresh = 5
        ELDelete = 6
        ELPrint = 7
        ELClose = 8
		ELColGrp = 9
		ELColPer = 10
		ELColRef = 11
		ELColAmount = 12
        EMessageValid = 13
        ETitleValid = 14
        ESValid = 15
        ESRefresh = 16
        EcmdValidTTT = 17
        Elblcc = 18
        ELabelTitre = 19
		ELabelPeriode1 = 20
		Elabelperiode2 = 21
		ElblInvoiceCode = 22
        EcmdList = 23
        EFrameSelection = 24
        ''' <summary>
        ''' The jump from 24 to 26 matches the message table, so renumbering would fetch the wrong
        ''' texts.
        ''' </summary>
        ELabelReset = 26
        EMsgBadDate = 27
        EcmdControl = 28
        ELInvoicingDate = 29
        ELPaymentDate = 30
        ELPeriodDate = 31
        ElblType = 32
        ElblIAmount = 33
        EInvoiceTypeStd = 34
        EInvoiceTypeExc = 35
        EInvoiceTypeDisc = 36
        EInvoiceTypeRes = 37
        EInvoiceTypeRide = 38
        ElblMail = 39
    End Enum

    ''' <summary>
    ''' A working object that is replaced with a new GInvoice for each selected row in the command
    ''' loops. After a loop it holds the last invoice looked up.
    ''' </summary>
    Private Invoice As GInvoice

    ''' <summary>
    ''' Snapshot of the control invoice codes, taken once in Load from the grid query as it stood
    ''' then. cmdcontrol checks that each code still resolves, and CmdList does not rebuild this
    ''' list.
    ''' </summary>
    Private InvoiceCodes As GCollectionString
    Private MyForm As New GForm
    ''' <summary>
    ''' Wraps TDBGrid1. Its Req, RowCount and SelBookmarks drive the listing, the counts and every
    ''' per-row command.
    ''' </summary>
    Private MyList As New GTDBGrid
	
	
    ''' <summary>
    ''' Text shown after the row count in the status bar by RefreshList.
    ''' </summary>
    Private StatusMessage As String
	
    ''' <summary>
    ''' Grid column positions. Load binds each position to the field alias of the same name in
    ''' MakeReq, and header clicks store the clicked position in colOrder, which the two order-by
    ''' builders map to sort expressions.
    ''' </summary>
    Private Const CCODE As Short = 0
	Private Const CCCode As Short = 1
	Private Const CGRP As Short = 2
	Private Const CPER As Short = 4
	Private Const CRef As Short = 3
	Private Const CAMOUNT As Short = 5
    ''' <summary>
    ''' Status bar prefixes written before each invoice code during validation and recalculation.
    ''' They are loaded by LoadMessage.
    ''' </summary>
    Private SValid As String
    Private SRefresh As String

    ''' <summary>
    ''' Set before the print and control dialogs open, so the Activated event raised when the form
    ''' regains focus skips its refresh once. Activated then clears it.
    ''' </summary>
    Private bprint As Boolean

	''' <summary>
	''' Shared, so the chosen sort survives closing and reopening the form. The default 0 falls into
	''' the Case Else of both order-by builders and sorts by invoice code.
	''' </summary>
	Private Shared colOrder As Short = 0 ' Colonne servant à l'ordonnancement de la requete
	''' <summary>
	''' Toggled by clicking the same header again. Applies to every sort expression built from
	''' colOrder.
	''' </summary>
	Private Shared descOrder As Boolean = False ' Sens de l'ordonnancement

    'Sauvegarde des valeurs lors de reinit de la form
    Private Shared VGComboCC As String
    ''' <summary>
    ''' The V* fields hold the last filter used. MakeQueryLimit writes them on every call and Load
    ''' reads them back into the controls. Being Shared, they outlive the form instance.
    ''' </summary>
    Private Shared VGComboGroup As String
    Private Shared VGMaskInvoice As String
    Private Shared VcmbIAmountComparison As Short
    Private Shared VmskIAmount As String
    ''' <summary>
    ''' Starts as NODATE, so the first opening shows empty date bounds and UpdateContext treats them
    ''' as valid.
    ''' </summary>
    Private Shared VGMaskFrom As String = GUIGUIGlobal_definst.GU.NODATE
    Private Shared VGMaskTo As String = GUIGUIGlobal_definst.GU.NODATE
	Private Shared VcmbInvoicePeriod As Short
    ''' <summary>
    ''' Set to 0 when the invoice type list is first built. chkInvoiceTypeList_LostFocus compares
    ''' the checked count against it.
    ''' </summary>
    Private Shared VChkNumber As Short
    Private Shared VcmbMail As Short

    Private Const RNGCODE As Short = 1
    Private Const RNGGROUP As Short = 2
    Private Const RNGMIN As Short = 3
    Private Const RNGMAX As Short = 4
	''' <summary>
	''' Cursor over the valid invoices of one prefix, ordered by number. FindFirstValidFree opens
	''' it, BasicFindFreeValidNum and FindNextValidFreeNum move it forward, and Closed closes it. It
	''' stays Nothing unless a pack has run.
	''' </summary>
	Private resultValidFree As GMDBResultSet
	''' <summary>
	''' Last number taken from a gap in valid codes. PackAllInvoices resets it to 0 and the gap
	''' search advances it.
	''' </summary>
	Private lastFreeNum As Integer

	Private frmLoaded As Boolean
    ''' <summary>
    ''' True once CmdList has run with the current filter, or when Load restored a mail filter.
    ''' Entering any filter field clears it, so cmdPrint offers mail only when the grid matches the
    ''' mail filter shown.
    ''' </summary>
    Private filterapplied As Boolean = False
    ''' <summary>
    ''' Passes the detail window type to the base list form before the designer controls are
    ''' created.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(GUIInvoicing.mdiInvoice))
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Creates the detail window preset with the code in the current row's code column.
    ''' </summary>
    Protected Overrides Function CreateMdi() As GGlobal.GAbstractFormMDI
        CreateMdi = New GUIInvoicing.mdiInvoice
        CType(CreateMdi, mdiInvoice).Code.Value = TL.Columns(ELabel.EColCode).Text
    End Function
    ''' <summary>
    ''' Compares trimmed codes, so padding differences between the grid and an open window still
    ''' count as the same invoice.
    ''' </summary>
    Protected Overrides Function IsSameMDi(ByVal O As GGlobal.GAbstractFormMDI) As Boolean
        Return Trim(TL.Columns(ELabel.EColCode).Text) = Trim(CType(O, mdiInvoice).Code.Value)
    End Function
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ShowMdi()
    End Sub
	''' <summary>
	''' Sets which commands are enabled from the number of visible rows, whether a detail window is
	''' open, the cashier's permission and the validity of the date bounds, in that order, with
	''' later steps overriding earlier ones.
	''' </summary>
	Private Sub UpdateContext() 
        Dim cond As Boolean = True
        Dim Minimum As New GBDate
        Dim Maximum As New GBDate

        If Not TL Is Nothing Then
            If (TL.VisibleRows > 0) Then
                cmdvalid.Enabled = True
                cmdOpen.Enabled = True
                cmdPrint.Enabled = True
                cmdcontrol.Enabled = True
                cmdrefresh.Enabled = True
                ' Delete is allowed only while IsOpen returns Nothing for the current row.
                If IsOpen() Is Nothing Then
                    cmdDelete.Enabled = True
                Else
                    cmdDelete.Enabled = False
                End If
            Else
                cmdvalid.Enabled = False
                cmdPrint.Enabled = False
                cmdcontrol.Enabled = False
                cmdDelete.Enabled = False
                cmdOpen.Enabled = False
                cmdrefresh.Enabled = False
            End If
        End If

        ' Without the SFInvoiceUpd permission, validate and delete stay disabled whatever the
        ' rows.
        If Not (UI.Cashier.Allow("SFInvoiceUpd")) Then
            cmdvalid.Enabled = False
            cmdDelete.Enabled = False
        End If

        cond = True

        ' A bound is valid when it parses as a date or is exactly NODATE. IsFieldValid also marks
        ' the matching label, so an unparsable From date flags LabelPeriode1 and makes cond False.
        cond = cond And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(GMaskFrom.Text) Or GMaskFrom.Text = GUIGUIGlobal_definst.GU.NODATE, LabelPeriode1)
        cond = cond And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(GMaskTo.Text) Or GMaskTo.Text = GUIGUIGlobal_definst.GU.NODATE, LabelPeriode2)

        ' Ordering is checked only when both bounds are set. For example, From on the 10th and To
        ' on the 5th of the same month makes cond False and marks both labels.
        If cond And (GMaskFrom.Text <> GUIGUIGlobal_definst.GU.NODATE) And (GMaskTo.Text <> GUIGUIGlobal_definst.GU.NODATE) Then
            Minimum.Value = CDate(GMaskFrom.Text)
            Maximum.Value = CDate(GMaskTo.Text)
            cond = Minimum.IsInfOrEgalTo(Maximum)
            GUIGUIGlobal_definst.GU.IsFieldValid(cond, LabelPeriode1)
            GUIGUIGlobal_definst.GU.IsFieldValid(cond, LabelPeriode2)
        End If

        ' cmdcontrol is set here from date validity alone, overriding the row-based value set
        ' above.
        cmdList.Enabled = cond
        cmdcontrol.Enabled = cond
		
		
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks that every code in InvoiceCodes still resolves to an invoice and to its contract
    ''' customer, stopping at the first failure. Only when all of them resolve does it show the
    ''' print dialog and run the control report with the report-syntax filter and sort. bEnabled
    ''' starts False, so an empty InvoiceCodes prints nothing.
    ''' </summary>
    Private Sub cmdcontrol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdcontrol.Click
        Dim i As Short
        Dim InvoiceCode As GBString
        Dim Cust As New GContractCustomer
        Dim CC As New GBString
        Dim Group As New GBString
        Dim InvoiceNref As New GBString
        Dim bEnabled As Boolean
        Dim InvoicePeriod As Short
        Dim MinusSymbol As String
        Dim frm As New frmPrintValid
        Dim RepDoc As New GReportDoc

        Me.Cursor = Cursors.WaitCursor

        ' The more-info preparation runs only when the company has a term book info code and the
        ' invoicing configuration enables it. The same guard appears before every batch below.
        If UI.Company.TermBookInfo_Code.Value <> "" And GInvoicingGIGlobal_definst.GI.IConfig.IMoreInfo.Value Then
            UI.PrepareToMoreInfo()
        End If

        For i = 1 To InvoiceCodes.Count
            InvoiceCode = New GBString
            Invoice = New GInvoice

            InvoiceCode.Value = InvoiceCodes.Item(i)

            bEnabled = GInvoicingGIGlobal_definst.GI.FindInvoice(UI.Company.Code, InvoiceCode, Invoice)
            If bEnabled Then
                bEnabled = GDataGDGlobal_definst.GD.FindContractCustomer(UI.Company.Code, Invoice.ContractCustomer_Code, Cust)
            End If
            If Not bEnabled Then
                Exit For
            End If
        Next i

        ' bprint is raised before the modal dialog so the refresh in Activated is skipped when it
        ' closes.
        If bEnabled Then
            bprint = True
            InvoiceStatus = GInvoicing.GDeclaration.EInvoiceStatus.EISControl
            frm.OkPrint = True
            frm.ShowDialog()

            If cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPeriodDate Then
                InvoicePeriod = GInvoicing.GDeclaration.EInvoiceDateType.eidtPeriodDate
            ElseIf cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlInvoicingDate Then
                InvoicePeriod = GInvoicing.GDeclaration.EInvoiceDateType.eidtInvoicingDate
            ElseIf cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPaymentDate Then
                InvoicePeriod = GInvoicing.GDeclaration.EInvoiceDateType.eidtPaymentDate
            End If

            ' The report runs only if the dialog leaves OkPrint True.
            If frm.OkPrint Then
                CC.Value = VGComboCC
                InvoiceNref.Value = VGMaskInvoice

                Group.Value = VGComboGroup
                If cmbIAmountComparison.Text <> "" And mskIAmount.Text <> "" Then
                    MinusSymbol = cmbIAmountComparison.Text & mskIAmount.Text
                End If

                ' The report filter is rebuilt from the controls as they are now, through
                ' MakeQueryLimitForCR, together with the report sort list for the current colOrder
                ' and descOrder.
                UI.EditCtrl(RepDoc, frm.Destination, MakeQueryLimitForCR(), MakeQueryOrderByForReport)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
	
    ''' <summary>
    ''' Asks for confirmation and the auto-pack choice, deletes each selected invoice, and packs the
    ''' remaining control codes when requested and every delete succeeded.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim bookMarkVar As Object
        Dim Inv As New GInvoice
        Dim Grp As New GGroup
        Dim bEnabled As Boolean
        Dim MinCodes As Collection = Nothing
        Dim bPack As Boolean
		Dim delete As New frmDeleteInvoice

        delete.Init(Nothing)
        delete.ShowDialog()
        bEnabled = True
        bPack = delete.AutoPack

        If delete.rep = MsgBoxResult.Yes Then

            Me.Cursor = Cursors.WaitCursor
            If bPack Then
                ' Minimum codes are read before deleting, so the pack restarts each prefix at the
                ' lowest number that existed, including deleted ones. Example: control FA10, FA11,
                ' FA12 with FA10 deleted gives a minimum of 10, and the pack renames FA11 to FA10
                ' and FA12 to FA11.
                bEnabled = FindMinCode(MinCodes)
            End If

            ' Stops at the first invoice that cannot be found or deleted, shows the error, and
            ' keeps the deletes already made.
            For Each bookMarkVar In MyList.SelBookmarks
                Inv.Code.Value = Trim(TL.Columns(ELabel.EColCode).CellText(bookMarkVar))
                bEnabled = GInvoicingGIGlobal_definst.GI.FindInvoice(UI.Company.Code, Inv.Code, Inv)
                If bEnabled Then
                    bEnabled = Inv.Delete(True)
                End If
                If Not bEnabled Then
                    GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
                    Exit For
                End If
            Next bookMarkVar

            ' MinCodes.Count is 0 when no control invoice existed before the delete, and then
            ' there is nothing to pack. After a pack the row count is recomputed from the
            ' database.
            If bEnabled And bPack Then
                If MinCodes.Count > 0 Then
                    PackAllInvoices(MinCodes)
                    MyList.RowCount = CountReq()
                    MyList.Refresh()
                End If
            End If

			Me.Cursor = Cursors.Default
			' Saves the current bookmark before refreshing so RefreshList can return to it.
			ChangeCurRows(EUIInvoicingDomain.EUIIDInvoicelist, CStr(TL.Bookmark))
            RefreshList()
		End If
    End Sub
	
	''' <summary>
	''' Rebuilds the grid query from the controls, refreshes the grid, and publishes the date bounds
	''' to the global DateBegin and DateEnd.
	''' </summary>
	Private Sub CmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		' MakeReq goes through MakeQueryLimit, which also saves this filter into the Shared fields
		' for the next opening.
		MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())

		RefreshList()

		' NODATE bounds leave the global dates unchanged.
		If GMaskFrom.Text <> GUIGUIGlobal_definst.GU.NODATE Then
			GGlobal.DateBegin.Value = CDate(GMaskFrom.Text)
		End If
		If GMaskTo.Text <> GUIGUIGlobal_definst.GU.NODATE Then
			GGlobal.DateEnd.Value = CDate(GMaskTo.Text)
		End If

        UpdateContext()
        filterapplied = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
	
    ''' <summary>
    ''' Shows the print dialog. If it is confirmed, builds mail parameters and prints or sends each
    ''' selected invoice to the chosen destination.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim myFrm As frmPrintList
        Dim bookMarkVar As Object
        Dim CodeControl As New GBString

        Dim rep As Boolean

        myFrm = New frmPrintList
        Dim MailPrm As GUI.MSMailParam = Nothing
        ' Index 1 is the Yes item added by loadCmbMail. Mail is offered only if the grid was
        ' listed with that filter.
        If cmbMail.SelectedIndex = 1 And filterapplied Then
            myFrm.WithMail = True
        Else
            myFrm.WithMail = False
        End If
        bprint = True
        myFrm.ShowButtons = True
        myFrm.ShowDate1 = False
        myFrm.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDInvoicelist
        myFrm.ShowDialog()
        ' bprint stays True on cancel, so the next activation still skips its refresh.
        If myFrm.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            Return

        End If
        ' The sender defaults to the company mail address. A non-empty MailFrom or MailBody in the
        ' invoicing configuration replaces the default sender or message.
        MailPrm = New GUI.MSMailParam
        MailPrm.MSMail_From = UI.Company.Mail.Value
        If Not String.IsNullOrEmpty(GInvoicingGIGlobal_definst.GI.IConfig.MailFrom.Value) Then
            MailPrm.MSMail_From = GInvoicingGIGlobal_definst.GI.IConfig.MailFrom.Value
        End If
        'lecture de l'objet et de la body du mail du général plutôt que le hard codé 
        If Not String.IsNullOrEmpty(GInvoicingGIGlobal_definst.GI.IConfig.MailBody.Value) Then
            MailPrm.MSMail_Message = GInvoicingGIGlobal_definst.GI.IConfig.MailBody.Value
        End If
        If myFrm.Destination = GUI.GReportViewer.DestinationEnum.Mail Then
            Dim frmMail As New GUI.frmMailMessage

            frmMail.MailParam = MailPrm
            frmMail.mode = GUI.frmMailMessage.EmsgMode.ExportAction
            ' For mail, the user edits the message first, and leaving that dialog without OK
            ' aborts everything.
            If frmMail.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Return
            End If
        End If
        ' Brings this form back to the front after the dialogs.
        Activate()


        ' An empty ReportItem means nothing was chosen, so no invoice is printed.
        If myFrm.ReportItem <> "" Then

            Me.Cursor = Cursors.WaitCursor

            If UI.Company.TermBookInfo_Code.Value <> "" And GInvoicingGIGlobal_definst.GI.IConfig.IMoreInfo.Value Then
                UI.PrepareToMoreInfo()
            End If

            For Each bookMarkVar In MyList.SelBookmarks
                Invoice = New GInvoice
                ' MailPrm is created on every path that reaches the loop, so each invoice gets the
                ' subject, body, copy lists and sender.
                If MailPrm IsNot Nothing Then
                    Invoice.SetSubjectAndBody(MailPrm.MSMail_Subject, MailPrm.MSMail_Message, MailPrm.MSMail_ccList, MailPrm.MSMail_bccList, MailPrm.MSMail_From)
                End If
                CodeControl.Value = TL.Columns(ELabel.EColCode).CellText(bookMarkVar)

                rep = GInvoicingGIGlobal_definst.GI.FindInvoice(UI.Company.Code, CodeControl, Invoice)

                If rep Then
                    Invoice.Edition(myFrm.Destination, False)
                End If

                ' Stops at the first code that cannot be found. Invoices earlier in the selection
                ' have already been sent to the destination.
                If Not rep Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Next bookMarkVar

            Me.Cursor = Cursors.Default

        End If

    End Sub
	
    ''' <summary>
    ''' Recalculates each selected invoice. It looks up the invoice and its customer, finds the
    ''' followup for the customer's contract type, recalculates, then updates the invoice. The batch
    ''' stops at the first failing step.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdrefresh.Click
        Dim CodeControl As GBString
        Dim bookMarkVar As Object
        Dim Folw As GAbstractContractFollowup = Nothing
        Dim Cust As New GContractCustomer
        Dim bEnabled As Boolean
        Dim DateDebug As Date

        ' Taken once before the loop, so each WriteDuration reports the time elapsed since the
        ' whole batch started, not per invoice.
        DateDebug = Now
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        If UI.Company.TermBookInfo_Code.Value <> "" And GInvoicingGIGlobal_definst.GI.IConfig.IMoreInfo.Value Then
            UI.PrepareToMoreInfo()
        End If

        For Each bookMarkVar In MyList.SelBookmarks

            CodeControl = New GBString
            Invoice = New GInvoice

            CodeControl.Value = TL.Columns(ELabel.EColCode).CellText(bookMarkVar)

            bEnabled = GInvoicingGIGlobal_definst.GI.FindInvoice(UI.Company.Code, CodeControl, Invoice)

            mdiMainForm.MyStatusBar.State(1, SRefresh & " " & Invoice.Code.Value)

            If bEnabled Then
                bEnabled = GDataGDGlobal_definst.GD.FindContractCustomer(UI.Company.Code, Invoice.ContractCustomer_Code, Cust)
            End If
            If bEnabled Then
                GInvoicing.Trace.WriteSectionSeparator()
                GInvoicing.Trace.WriteArgs("Recalculate", GBasicCS.TraceLevel.T_SECT, "{0} ({1}), [Invoice {2}]", Cust.Name, Cust.Code, Invoice.Code.Value)
            End If
            If bEnabled Then
                ' The followup object depends on the customer's contract type, and it is the
                ' object that does the recalculation.
                bEnabled = GGlobal.FindFollowup(Cust.ContractType, Cust.Code, Folw)
            End If
            If bEnabled Then
                bEnabled = Folw.CalculateInvoice(Invoice, True, True)
            End If
            If bEnabled Then
                bEnabled = Invoice.Update(True)
            End If
            GInvoicing.Trace.WriteDuration("Recalculate", GBasicCS.TraceLevel.T_SECT, DateDebug)

            If Not bEnabled Then
                Exit For
            End If
        Next bookMarkVar
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' The list is refreshed before the error is shown, so it reflects the invoices updated
        ' before the failure.
        RefreshList()

        If Not bEnabled Then
            GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
        End If

    End Sub
	
    ''' <summary>
    ''' Validates each selected invoice through its customer's followup while holding the database
    ''' lock. When the configuration asks for it, each validated invoice is also printed and stored.
    ''' </summary>
    Private Sub cmdValid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdvalid.Click
        Dim CodeControl As New GBString
        Dim bookMarkVar As Object
        Dim Folw As GAbstractContractFollowup = Nothing
        Dim Cust As New GContractCustomer
        Dim bEnabled As Boolean = True
        Dim MessageAValider As String
        Dim TitredeMessage As String
        Dim Style As MsgBoxStyle

        ' Does nothing when no row is selected.
        If MyList.SelBookmarks.Count <> 0 Then

            MessageAValider = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EMessageValid)
            TitredeMessage = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ETitleValid)
            Style = MsgBoxStyle.OkOnly
            If GMessageBox.Question(MessageAValider, TitredeMessage, Style) = MsgBoxResult.Yes Then

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                ' If the lock cannot be taken, the loop and the unlock are skipped and only the
                ' error is shown.
                bEnabled = GAccountGAGlobal_definst.GA.LockDatabase()

                If bEnabled Then

                    If UI.Company.TermBookInfo_Code.Value <> "" And GInvoicingGIGlobal_definst.GI.IConfig.IMoreInfo.Value Then
                        UI.PrepareToMoreInfo()
                    End If

                    For Each bookMarkVar In MyList.SelBookmarks
                        Invoice = New GInvoice

                        ' The same CodeControl instance is reused, and its value is overwritten
                        ' for each row.
                        CodeControl.Value = Trim(TL.Columns(ELabel.EColCode).CellText(bookMarkVar))

                        bEnabled = GInvoicingGIGlobal_definst.GI.FindInvoice(UI.Company.Code, CodeControl, Invoice)

                        mdiMainForm.MyStatusBar.State(1, SValid & " " & Invoice.Code.Value)

                        If bEnabled Then
                            bEnabled = GDataGDGlobal_definst.GD.FindContractCustomer(UI.Company.Code, Invoice.ContractCustomer_Code, Cust)
                        End If

                        If bEnabled Then
                            bEnabled = GGlobal.FindFollowup(Cust.ContractType, Cust.Code, Folw)
                        End If

                        If bEnabled Then
                            GInvoicing.Trace.WriteSectionSeparator()
                            GInvoicing.Trace.WriteArgs("Validate", GBasicCS.TraceLevel.T_SECT, "{0} ({1}), [Invoice {2}]", Cust.Name, Cust.Code, Invoice.Code.Value)
                            bEnabled = Folw.ValidateInvoice(Invoice, True)
                        End If
                        ' Printing and storing happens only for invoices whose validation
                        ' succeeded.
                        If GInvoicingGIGlobal_definst.GI.IConfig.StoreInvoice.Value And bEnabled Then
                            Invoice.Edition(GUI.GReportViewer.DestinationEnum.PrintAndStore, False)
                        End If

                        If Not bEnabled Then
                            Exit For
                        End If
                    Next bookMarkVar
                    Me.Cursor = System.Windows.Forms.Cursors.Default

					' The list shows control-status invoices only, so rows whose status changes
					' during validation drop out on this refresh. The position is saved first.
					ChangeCurRows(EUIInvoicingDomain.EUIIDInvoicelist, CStr(TL.Bookmark))
					RefreshList()
                    ' Unlocks whenever the lock was obtained, whether or not every invoice
                    ' validated.
                    GAccountGAGlobal_definst.GA.UnLockDatabase()
                End If

                If Not bEnabled Then
                    GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
                End If
            End If
        End If


    End Sub
	
    ''' <summary>
    ''' Clears every filter control and resets the global customer code and date range to the
    ''' configured defaults. Then it reruns the listing, which also overwrites the saved filter with
    ''' these empty values.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
        Dim i As Integer

        GComboCC.Text = ""
        GGlobal.ContractCustomerCode.Value = ""
        GComboGroup.Text = ""
        GMaskInvoice.Text = ""
        GMaskTo.Text = GUIGUIGlobal_definst.GU.NODATE
        GMaskFrom.Text = GUIGUIGlobal_definst.GU.NODATE

        GGlobal.DateBegin.Value = GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        GGlobal.DateEnd.Value = GDataGDGlobal_definst.GD.GDConfig.EndDate.Value

        mskIAmount.Text = ""
        cmbIAmountComparison.SelectedIndex = 0
        cmbMail.SelectedIndex = 0

        ' CInvoiceType and chkInvoiceTypeList are filled in the same order, so index i refers to
        ' the same type in both. Setting Code to "False" stops the next Load from re-checking the
        ' type.
        If chkInvoiceTypeList.CheckedItems.Count > 0 Then
            For i = 0 To chkInvoiceTypeList.Items.Count - 1
                chkInvoiceTypeList.SetItemChecked(i, False)
                CInvoiceType.Item(i).Code = "False"
            Next i
        End If

        CmdList_Click(cmdList, New System.EventArgs())
    End Sub
	
    ''' <summary>
    ''' Reloads and revalidates the list each time the form becomes active, except once after a
    ''' print or control dialog. On Error Resume Next ignores failures such as focusing a disabled
    ''' button.
    ''' </summary>
    Private Sub frmInvoiceList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        On Error Resume Next

        If Not bprint Then
            Me.Cursor = Cursors.WaitCursor

            Me.Refresh()
            RefreshList()
            UpdateContext()

            cmdOpen.Focus()
            Me.Cursor = Cursors.Default

        Else
            bprint = False
        End If

    End Sub
    ''' <summary>
    ''' Refreshes the grid, counts the rows if needed, shows the count, returns to the saved row,
    ''' and updates the amount total in the footer.
    ''' </summary>
    Private Sub RefreshList()
        MyList.Refresh()

        ' A RowCount of -1 means no count is known yet, so one is run with CountReq.
        If (MyList.RowCount = -1) Then MyList.RowCount = CountReq()

		mdiMainForm.MyStatusBar.State(1, CStr(MyList.RowCount) & " " & StatusMessage)

		If MyList.RowCount > 0 Then
			' With no saved position, the first row becomes current.
			If (GetCurRows(EUIInvoicingDomain.EUIIDInvoicelist) = "") Then
				TL.MoveFirst()
			Else
				' If converting or moving to the saved bookmark fails, control jumps to L0, which
				' still updates the total and steps back one row.
				On Error GoTo L0
				TL.MoveRelative(0, CInt(GetCurRows(EUIInvoicingDomain.EUIIDInvoicelist)))
			End If
		End If

		RefreshTotal()
		Exit Sub
L0:
		RefreshTotal()
		TL.MovePrevious()

    End Sub

    ''' <summary>
    ''' Pressing Delete with no modifier triggers the delete command when it is enabled.
    ''' </summary>
    Private Sub frmInvoiceList_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyAscii As Short = eventArgs.KeyCode
        ' Integer division by &H10000 turns the modifier bits of KeyData into 1 for Shift, 2 for
        ' Control and 4 for Alt. Control+Delete gives 2, so it does not delete.
        Dim Shift As Short = eventArgs.KeyData \ &H10000


        If Shift = 0 And KeyAscii = System.Windows.Forms.Keys.Delete Then
            If cmdDelete.Enabled Then
                cmdDelete.PerformClick()
                Shift = 0 : KeyAscii = 0
            End If
        End If

    End Sub

	''' <summary>
	''' Saves the row count and bookmark that RefreshList restores on the next activation, and
	''' clears the status bar text.
	''' </summary>
	Private Sub frmInvoiceList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		SaveCurRows(EUIInvoicingDomain.EUIIDInvoicelist, MyList.RowCount, CStr(TL.Bookmark))
		mdiMainForm.MyStatusBar.State(1, "")
	End Sub
	
    ''' <summary>
    ''' The comparison, mail and period combos must be filled before the saved indexes are set on
    ''' them, and the period's order must stay period, invoicing, payment to match ComboValue.
    ''' Errors while restoring are ignored so the form still opens when a saved value does not fit
    ''' the current lists.
    ''' </summary>
    Private Sub frmInvoiceList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Rs As GMDBResultSet = Nothing
        Dim bs As Boolean
        Dim ReqInvoice As String


        ' DATEFORM is computed once and then reused by MakeReq to format the period column.
        If DATEFORM = "" Then DATEFORM = GBDate.StringFormatOfDate()
        frmLoaded = False

        loadCmbIAmountComparison()
        loadCmbMail()
        cmbInvoicePeriod.Items.Add(MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELPeriodDate))
        cmbInvoicePeriod.Items.Add(MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELInvoicingDate))
        cmbInvoicePeriod.Items.Add(MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELPaymentDate))
        cmbInvoicePeriod.SelectedIndex = 0

        MyForm.Frm = Me
        MyForm.CenterScreen()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The global date range is reset to the configured defaults on every opening.
        DateBegin.Value = GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        DateEnd.Value = GDataGDGlobal_definst.GD.GDConfig.EndDate.Value

        LoadInvoiceTypeList()

        On Error Resume Next

        mskIAmount.Text = VmskIAmount
        cmbIAmountComparison.SelectedIndex = VcmbIAmountComparison
        cmbInvoicePeriod.SelectedIndex = VcmbInvoicePeriod

        GMaskTo.Text = VGMaskTo
        GMaskFrom.Text = VGMaskFrom
        GComboCC.Text = VGComboCC
        GMaskInvoice.Text = VGMaskInvoice
        GComboGroup.Text = VGComboGroup

        cmbMail.SelectedIndex = VcmbMail
        ' A restored mail filter counts as applied because the grid query built below already uses
        ' it.
        filterapplied = (VcmbMail <> 0)
        On Error GoTo 0

        ' TL must be bound before MakeReq, the column setup, and UpdateContext, which skips the
        ' row-based part while TL is Nothing.
        MyList.List = TDBGrid1
        TL = MyList.List

        MyList.MultipleSelect = True

        ' Built from the restored controls, so the grid opens with the last filter used. Through
        ' MakeQueryLimit it also writes the same values back to the Shared fields.
        ReqInvoice = MakeReq()

        MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(ReqInvoice)

        MyList.Init(GInvoicingGIGlobal_definst.GI.DSN, 6, 0.2)

        ' Each DataField matches a column alias in MakeReq's SELECT.
        TL.Columns(CCODE).DataField = "Code"
        TL.Columns(CCCode).DataField = "CCCode"
        TL.Columns(CGRP).DataField = "Grp"
        TL.Columns(CPER).DataField = "Per"
        TL.Columns(CRef).DataField = "Ref"
        TL.Columns(CAMOUNT).DataField = "Amount"

        ' Ref is fetched but hidden, and it cannot be resized.
        TL.Splits(0).DisplayColumns(CRef).Visible = False
        TL.Splits(0).DisplayColumns(CRef).AllowSizing = False

        TL.Splits(0).DisplayColumns(CCODE).Width = 100
        TL.Splits(0).DisplayColumns(CCCode).Width = 250
        TL.Splits(0).DisplayColumns(CGRP).Width = 100

        TL.Splits(0).DisplayColumns(CPER).Width = 200
        TL.Splits(0).DisplayColumns(CAMOUNT).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CPER).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CCCode).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
        TL.Splits(0).DisplayColumns(CGRP).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

        'Affichage du montant total du résultat de la requete
        ' Pour récupérer le montant total, j'effectue une requete à part, l'alternative aurait éte d'adapter la requete pour qu'elle retourne une seule ligne, avec en premiere colonne le montant
        ' total, et en seconde colonnes, les widgets dont le montant total est égale à ce "montant Total". Il me semble que cela aurait été plus efficace (à vérifier) mais cela aurait aussi
        ' demandé une adaptation de toutes les requetes qui se basent sur celle-ci.

        TL.ColumnFooters = True
        TL.FooterStyle.ForeColor = Color.Green
        TL.FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

        TL.FooterStyle.Font = TL.Splits(0).Style.Font
        ' This NumberFormat makes the grid raise FormatText for the amount column.
        ' TDBGrid1_FormatText handles that event and formats the value in the main currency.
        TL.Columns(CAMOUNT).NumberFormat = "FormatText Event"

        ' Fills the snapshot used by cmdcontrol from the same query text. If the query fails, the
        ' loop never runs and the snapshot stays empty.
        InvoiceCodes = New GCollectionString
        bs = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(ReqInvoice, Rs)
        While bs And Not Rs.EOF
            InvoiceCodes.Add(Trim(CStr(Rs.rdoColumns("Code").Value)), Nothing, Nothing, Nothing)
            Rs.MoveNext()
        End While

        ' The customer and group combos receive their list queries here.
        InitMySelection()

        Call LoadMessage()

        mskIAmount.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value
        frmLoaded = True

		' The mail filter can only be used when the company has a mail server name.
		cmbMail.Enabled = Not String.IsNullOrEmpty(UI.Company.MailServerName.Value)

        Call UpdateContext()


        ' The form cannot be shrunk below its designed size.
        Me.MinimumSize = Me.Size

        Me.Cursor = Cursors.Default

    End Sub
	
    ''' <summary>
    ''' Loads every caption and status string from the message table in the EUIIDInvoicelist domain.
    ''' It sets column captions, so TL must already be bound.
    ''' </summary>
    Private Sub LoadMessage()
		
        TL.Columns(CCODE).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EColCode)
		
        TL.Columns(CCCode).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EColCust)
		
        Me.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.Etitle)
		
        StatusMessage = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EStatus)
		
        SValid = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ESValid)
        SRefresh = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ESRefresh)
        cmdOpen.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELOpen)
        cmdrefresh.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELrefresh)
        cmdDelete.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELDelete)
        cmdPrint.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELPrint)
        cmdClose.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELClose)
        TL.Columns(CGRP).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELColGrp)
        TL.Columns(CPER).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELColPer)
        TL.Columns(CRef).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELColRef)
        TL.Columns(CAMOUNT).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELColAmount)
        ToolTip1.SetToolTip(cmdvalid, MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EcmdValidTTT))
        lblCC.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.Elblcc)
        lblGroup.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELabelTitre)
        LabelPeriode1.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELabelPeriode1)
        LabelPeriode2.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.Elabelperiode2)
        lblInvoiceCode.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ElblInvoiceCode)
        cmdList.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EcmdList)
        FrameSelection.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EFrameSelection)
        cmdReset.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ELabelReset)
        cmdcontrol.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EcmdControl)
        lblType.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ElblType)
        lblIAmount.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ElblIAmount)
        lblMail.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.ElblMail)


    End Sub
	
    ''' <summary>
    ''' Builds the grid query. It joins each invoice to B2BLabel on customer code and company to
    ''' show the label, and concatenates formatted start and end dates into Per, displayed as start
    ''' - end. Then it appends the shared filter and the current sort.
    ''' </summary>
    Private Function MakeReq() As String

        MakeReq = "SELECT Invoice.Code,B2BLabel.Label AS CCCode, Invoice.Group_Code as Grp, ("
        MakeReq = MakeReq & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GInvoicingGIGlobal_definst.GI.BaseType, "Invoice.StartDate", DATEFORM) & "+' - '+"
        MakeReq = MakeReq & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GInvoicingGIGlobal_definst.GI.BaseType, "Invoice.EndDate", DATEFORM) & ") as Per, Invoice.ExternalRef as Ref, Invoice.InvoiceAmount as Amount"
        MakeReq = MakeReq & " FROM Invoice, B2BLabel"
        MakeReq = MakeReq & " WHERE Invoice.CompanyCode " & UI.Company.Code.VBtoSQLEgal
        MakeReq = MakeReq & " AND Invoice.ContractCustomer_Code = B2BLabel.Code AND Invoice.ContractCustomer_CompanyCode = B2BLabel.CompanyCode"
        ' Only invoices in control status are listed.
        MakeReq = MakeReq & " AND Invoice.STATUS=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl
        MakeReq = MakeReq & MakeQueryLimit()
        MakeReq = MakeReq & MakeQueryOrderBy()

    End Function
	
	''' <summary>
	''' Maps the sorted column to an ORDER BY clause. Any index not matched, including the code
	''' column and the hidden Ref column, sorts by the two-letter prefix and then by the numeric
	''' rest of the code. For example, FA10, FA9 and FB2 sort as FA9, FA10, FB2, not in plain text
	''' order.
	''' </summary>
	Private Function MakeQueryOrderBy() As String
		
		Dim Suffix As String
		
		Suffix = " ORDER BY "
		
		Select Case colOrder
			Case CCCode
				Suffix = Suffix & "Invoice.ContractCustomer_Code"
			Case CGRP
                Suffix = Suffix & "Invoice.Group_Code"
            Case CAMOUNT
                Suffix = Suffix & "Invoice.InvoiceAmount"
			Case CPER
				' For the period, the direction is applied to StartDate here and to EndDate by the
				' suffix added below.
				Suffix = Suffix & "Invoice.StartDate" & IIf(descOrder, " DESC", " ASC")
				Suffix = Suffix & ", Invoice.EndDate"
			Case Else
				Suffix = Suffix & "left(ltrim(rtrim(Invoice.Code)),2)" & IIf(descOrder, " DESC", " ASC")
				Suffix = Suffix & ", " & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(ltrim(rtrim(Invoice.Code)),len(ltrim(rtrim(Invoice.Code)))-2)")
		End Select
		
        ' Applies the direction to the last expression: the column itself, EndDate, or the numeric
        ' part of the code.
        Suffix = Suffix & IIf(descOrder, " DESC", " ASC")
		
		MakeQueryOrderBy = Suffix
		
	End Function

	''' <summary>
	''' Gives the same sort as MakeQueryOrderBy in report syntax, as a list of fields each ending in
	''' + for ascending or - for descending. The period and code sorts add two entries, the others
	''' one.
	''' </summary>
	Private Function MakeQueryOrderByForReport() As GGenericCollection(Of String)

        MakeQueryOrderByForReport = New GGenericCollection(Of String)
		Dim myOrder As String = String.Empty

		Select Case colOrder
			Case CCCode
				myOrder = "{Invoice.ContractCustomer_Code}"
            Case CGRP
                myOrder = "{Invoice.Group_Code}"
            Case CAMOUNT
                myOrder = "{Invoice.InvoiceAmount}"
            Case CPER
                myOrder = "{Invoice.StartDate}"
                myOrder = myOrder & IIf(descOrder, "-", "+")
                MakeQueryOrderByForReport.Add(myOrder, Nothing, Nothing, Nothing)
                myOrder = "{Invoice.EndDate}"
            Case Else
                myOrder = "left(ltrim(rtrim({Invoice.Code})),2)"
                myOrder = myOrder & IIf(descOrder, "-", "+")
                MakeQueryOrderByForReport.Add(myOrder, Nothing, Nothing, Nothing)
                myOrder = GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(ltrim(rtrim({Invoice.Code})),len(ltrim(rtrim({Invoice.Code})))-2)")
		End Select

		myOrder = myOrder & IIf(descOrder, "-", "+")
		MakeQueryOrderByForReport.Add(myOrder, Nothing, Nothing, Nothing)

	End Function
	
    ''' <summary>
    ''' Returns a string of " AND ..." clauses, empty when nothing is filtered, appended to a WHERE
    ''' that already fixes the company and the status. As side effects, it sets the global customer
    ''' code and saves every control value into the Shared fields, so every query built through it
    ''' also updates the saved filter.
    ''' </summary>
    Private Function MakeQueryLimit() As String
        Dim result As String = ""
        Dim Date_Renamed As GBDate = New GBDate
        Dim ContractCustomerKey As New GBString
        Dim GroupKey As New GBString
        Dim InvoiceKey As New GBString

        ContractCustomerKey.Value = Trim(GComboCC.Text)
        ContractCustomerCode.Value = ContractCustomerKey.Value

        ' The trimmed customer text becomes a LIKE-style limitation through TranslateLikeCriteria.
        If (Trim(GComboCC.Text) <> "") Then result = result & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Invoice.ContractCustomer_Code", ContractCustomerKey.TranslateLikeCriteria(False), False)

        ' Index 1 (Yes) keeps customers with a mail address and index 2 (No) those without. Index
        ' 0 adds no clause.
        If cmbMail.SelectedIndex <> 0 Then
            Dim bwithmail As Boolean = False
            If cmbMail.SelectedIndex = 1 Then
                bwithmail = True
            End If
            Dim s As String = GBasicGBGlobal_definst.GB.PrepareEnumCriteria(GContractCustomer.MakeItemListWithMail(UI.Company, True, False, bwithmail))
            ' The substitute also keeps the SQL syntactically valid, since an empty IN list is
            ' rejected.
            If String.IsNullOrEmpty(s) Then 'false condition to prevent nothing return
                s = "('')"
            End If
            result = result & " AND Invoice.ContractCustomer_Code IN " & s
        End If

		GroupKey.Value = Trim(GComboGroup.Text)
		If (Trim(GComboGroup.Text) <> "") Then result = result & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Invoice.Group_code", GroupKey.TranslateLikeCriteria(False), False)
		
        ' code
		InvoiceKey.Value = Trim(GMaskInvoice.Text)
        If Trim(GMaskInvoice.Text <> "") Then result = result & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Invoice.Code", InvoiceKey.TranslateLikeCriteria(False), False)

        ' The lower bound applies only to a non-blank, parseable From date, using the date column
        ' chosen by the period combo.
        If Trim(GMaskFrom.Text) <> "" And IsDate(GMaskFrom.Text) Then
            Date_Renamed.Value = CDate(GMaskFrom.Text)
            If (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPeriodDate) Then
                result = result & " AND Invoice.StartDate >= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlInvoicingDate) Then
                result = result & " AND Invoice.InvoiceDate >= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
	
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPaymentDate) Then
                result = result & " AND Invoice.PaymentDate >= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)

            End If

        End If
		
        ' code
		If Trim(GMaskTo.Text) <> "" And IsDate(GMaskTo.Text) Then
			Dim tmp As Date
			tmp = CDate(GMaskTo.Text)
			' The upper bound is pushed to the last second of the To day, so rows with a time on
			' that day are included. For example, To on the 15th becomes the 16th at 00:00:00
			' minus one second, which is the 15th at 23:59:59.
			tmp = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, tmp)
			tmp = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, tmp)
			Date_Renamed.Value = tmp
			If (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPeriodDate) Then
				result = result & " AND Invoice.EndDate <= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlInvoicingDate) Then
                result = result & " AND Invoice.InvoiceDate <= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPaymentDate) Then
                result = result & " AND Invoice.PaymentDate <= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
			End If
		End If
        Dim dInvoiceAmount As GBDouble

        ' The operator text comes straight from the comparison combo items, and the first, empty
        ' item disables the filter. For example, >= with 100 appends Invoice.InvoiceAmount>=
        ' followed by 100 in SQL form.
        If cmbIAmountComparison.Text <> "" And mskIAmount.Text <> "" Then
            dInvoiceAmount = New GBDouble(CDbl(mskIAmount.Text))
            result = result & " AND Invoice.InvoiceAmount" & cmbIAmountComparison.Text & dInvoiceAmount.VBtoSQL()
        End If
        Dim bLastItem As Boolean = True
        Dim item As GItem

        ' The checked types become an IN list of their Suffix values, which are invoice type enum
        ' values. bLastItem is True only before the first item, so no comma comes before it.
        If (chkInvoiceTypeList.CheckedItems.Count > 0) Then

            result &= " AND Invoice.IType IN ("

            For Each item In chkInvoiceTypeList.CheckedItems

                If bLastItem Then
                    bLastItem = False
                Else

                    result &= ","
                End If
                result &= item.Suffix
            Next
            result &= ") "

        End If

        ' The permission exclusions are added on top of any type selection, so a checked type the
        ' cashier may not see still returns no rows.
        If Not UI.Cashier.Allow("SFStandardContract") Then
            result = result & " AND Invoice.IType<>" & GInvoicing.GDeclaration.EInvoiceType.EITStandard
        End If

        ' Ride invoices are also hidden whenever bRideOK is False.
        If (Not UI.Cashier.Allow("SFRideContract")) Or Not bRideOK Then
            result = result & " AND Invoice.IType<>" & GInvoicing.GDeclaration.EInvoiceType.EITRide
        End If

        If Not UI.Cashier.Allow("SFBedDayContract") Then
            result = result & " AND Invoice.IType<>" & GInvoicing.GDeclaration.EInvoiceType.EITExceeding
        End If

        ' This saves the filter that Load restores. cmdcontrol also reads VGComboCC, VGMaskInvoice
        ' and VGComboGroup from here.
        VmskIAmount = mskIAmount.Text
        VcmbIAmountComparison = cmbIAmountComparison.SelectedIndex
        VcmbInvoicePeriod = cmbInvoicePeriod.SelectedIndex
        VGMaskTo = GMaskTo.Text
        VGMaskFrom = GMaskFrom.Text
        VGComboCC = Trim(GComboCC.Text)
        VGMaskInvoice = Trim(GMaskInvoice.Text)
        VGComboGroup = Trim(GComboGroup.Text)
        VcmbMail = cmbMail.SelectedIndex
        Return result

    End Function
	
    ''' <summary>
    ''' Builds the same filter as MakeQueryLimit in report selection syntax, with fields in braces,
    ''' for the control report. It does not save the Shared fields, but it does set the global
    ''' customer code. Any change to the filter must be made in both functions.
    ''' </summary>
    Private Function MakeQueryLimitForCR() As String
        Dim result As String = ""
        Dim Date_Renamed As GBDate = New GBDate
        Dim ContractCustomerKey As New GBString
        Dim GroupKey As New GBString
        Dim InvoiceKey As New GBString

        ContractCustomerKey.Value = Trim(GComboCC.Text)
        ContractCustomerCode.Value = ContractCustomerKey.Value
        If (Trim(GComboCC.Text) <> "") Then result = result & " AND " & GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Invoice.ContractCustomer_Code}", ContractCustomerKey.TranslateLikeCRCriteria(False), False)

        If cmbMail.SelectedIndex <> 0 Then
            Dim bwithmail As Boolean = False
            If cmbMail.SelectedIndex = 1 Then
                bwithmail = True
            End If
            Dim s As String = GBasicGBGlobal_definst.GB.PrepareEnumCriteria(GContractCustomer.MakeItemListWithMail(UI.Company, True, False, bwithmail))
            If String.IsNullOrEmpty(s) Then 'false condition to prevent nothing return
                s = "('')"
            End If
            result = result & " AND {Invoice.ContractCustomer_Code} IN " & s
        End If

        GroupKey.Value = Trim(GComboGroup.Text)
        If (Trim(GComboGroup.Text) <> "") Then result = result & " AND " & GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Invoice.Group_code}", GroupKey.TranslateLikeCRCriteria(False), False)

        ' code
        InvoiceKey.Value = Trim(GMaskInvoice.Text)
        If Trim(GMaskInvoice.Text <> "") Then result = result & " AND " & GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Invoice.Code}", InvoiceKey.TranslateLikeCRCriteria(False), False)

        If Trim(GMaskFrom.Text) <> "" And IsDate(GMaskFrom.Text) Then
            Date_Renamed.Value = CDate(GMaskFrom.Text)
            If (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPeriodDate) Then
                result = result & " AND {Invoice.StartDate} >= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlInvoicingDate) Then
                result = result & " AND {Invoice.InvoiceDate} >= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPaymentDate) Then
                result = result & " AND {Invoice.PaymentDate} >= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            End If
        End If

        If Trim(GMaskTo.Text) <> "" And IsDate(GMaskTo.Text) Then
            Dim tmp As Date
            tmp = CDate(GMaskTo.Text)
            tmp = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, tmp)
            tmp = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, tmp)
            Date_Renamed.Value = tmp
            If (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPeriodDate) Then
                result = result & " AND {Invoice.EndDate} <= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlInvoicingDate) Then
                result = result & " AND {Invoice.InvoiceDate} <= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            ElseIf (cmbInvoicePeriod.SelectedIndex = ComboValue.CtrlPaymentDate) Then
                result = result & " AND {Invoice.PaymentDate} <= " & Date_Renamed.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            End If
        End If

        Dim dInvoiceAmount As GBDouble

        If cmbIAmountComparison.Text <> "" And mskIAmount.Text <> "" Then
            dInvoiceAmount = New GBDouble(CDbl(mskIAmount.Text))
            result = result & " AND {Invoice.InvoiceAmount}" & cmbIAmountComparison.Text & dInvoiceAmount.VBtoSQL()
        End If
        Dim bLastItem As Boolean = True
        Dim item As GItem

        ' A single type becomes one equality test. Several types become an OR chain in
        ' parentheses. For example, two types give ( {Invoice.IType}=a OR {Invoice.IType}=b).
        If (chkInvoiceTypeList.CheckedItems.Count > 0) Then
            If (chkInvoiceTypeList.CheckedItems.Count = 1) Then
                item = chkInvoiceTypeList.CheckedItems(0)
                result = result & " AND {Invoice.IType}=" & item.Suffix
            Else
                result &= " AND ("
                For Each item In chkInvoiceTypeList.CheckedItems

                    If bLastItem Then
                        bLastItem = False
                        result = result & " {Invoice.IType}=" & item.Suffix
                    Else
                        result = result & " OR {Invoice.IType}=" & item.Suffix
                    End If
                Next
                result &= ") "
            End If
        End If

        If Not UI.Cashier.Allow("SFStandardContract") Then
            result = result & " AND {Invoice.IType}<>" & GInvoicing.GDeclaration.EInvoiceType.EITStandard
        End If

        If (Not UI.Cashier.Allow("SFRideContract")) Or Not bRideOK Then
            result = result & " AND {Invoice.IType}<>" & GInvoicing.GDeclaration.EInvoiceType.EITRide
        End If

        If Not UI.Cashier.Allow("SFBedDayContract") Then
            result = result & " AND {Invoice.IType}<>" & GInvoicing.GDeclaration.EInvoiceType.EITExceeding
        End If

        Return result

    End Function
	
    ''' <summary>
    ''' Counts the invoices matching the shared filter, without the B2BLabel join that MakeReq uses,
    ''' and returns 0 when the query fails.
    ''' </summary>
    Private Function CountReq() As Integer
        Dim Cpt As New GBDate
        Dim temp As New GBString
        Dim Req As String
        Dim Rs As GMDBResultSet = Nothing

        Dim bEnabled As Boolean
        Dim Nbr As Integer

        bEnabled = True

        Req = " SELECT COUNT(*) AS Nbr "
        Req = Req & " FROM Invoice "
        Req = Req & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        Req = Req & " AND Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl
        Req = Req & MakeQueryLimit()

        ' Nbr receives the result-set size reported by the query call. The count itself is read
        ' from the Nbr column.
        bEnabled = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Req, Rs, Nbr)

        If bEnabled Then
            CountReq = CInt(Rs.rdoColumns("Nbr").Value)
        Else
            CountReq = 0
        End If

    End Function
	
	''' <summary>
	''' Saves the position so it is restored when the list is next refreshed.
	''' </summary>
	Private Sub frmInvoiceList_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		SaveCurRows(EUIInvoicingDomain.EUIIDInvoicelist, MyList.RowCount, CStr(TL.Bookmark))
		
	End Sub
	
	''' <summary>
	''' Releases the combo connections and the valid-code cursor. resultValidFree stays Nothing
	''' unless a pack ran, so On Error Resume Next lets Close fail quietly in that case.
	''' </summary>
	Private Sub frmInvoiceList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		
		mdiMainForm.MyStatusBar.State(1, "")
		On Error Resume Next
		GComboGroup.GConnectClose()
		
		GComboCC.GConnectClose()
		resultValidFree.Close()
	End Sub
	
    ''' <summary>
    ''' In a filter field, Enter runs the listing, and the filter counts as not applied until it
    ''' does.
    ''' </summary>
    Private Sub GComboCC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Enter
        Me.AcceptButton = cmdList
        filterapplied = False
    End Sub
	
    Private Sub GComboGroup_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboGroup.Enter
        Me.AcceptButton = cmdList
        filterapplied = False
    End Sub
	
    ''' <summary>
    ''' Revalidates the date bounds on each edit, so List and Control are enabled or disabled as the
    ''' user types.
    ''' </summary>
    Private Sub GMaskFrom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFrom.Change
        UpdateContext()
    End Sub
	
    Private Sub GMaskInvoice_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskInvoice.Enter
        Me.AcceptButton = cmdList
        filterapplied = False
    End Sub
	
    Private Sub GMaskFrom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFrom.Enter
        Me.AcceptButton = cmdList
        filterapplied = False
    End Sub
	
    Private Sub GMaskTo_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskTo.Change
        UpdateContext()
    End Sub
	
    Private Sub mskIAmount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskIAmount.Enter
        Me.AcceptButton = cmdList
        filterapplied = False
    End Sub
	
    Private Sub GMaskTo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskTo.Enter
        Me.AcceptButton = cmdList
        filterapplied = False
    End Sub
	
    Private Sub chkStdInvoice_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.AcceptButton = cmdList
        filterapplied = False
    End Sub
	
	''' <summary>
	''' Opens the detail window only when Open is enabled, which requires visible rows.
	''' </summary>
	Private Sub TDBGrid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDBGrid1.DoubleClick
        If Me.cmdOpen.Enabled = True Then
            Me.cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
	End Sub
	
    Private Sub TDBGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.AcceptButton = cmdOpen
    End Sub
	
	''' <summary>
	''' Adds the row just reached to the selection, so the per-row commands include it. Nothing is
	''' added once the selection count reaches the row count.
	''' </summary>
	Private Sub TDBGrid1_RowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        If MyList.SelBookmarks.Count < MyList.RowCount Then
            MyList.SelBookmarks.Add(TL.Bookmark, Nothing, Nothing, Nothing)
        End If
		UpdateContext()
    End Sub
	
    ''' <summary>
    ''' Called for the amount column because of the NumberFormat set in Load.
    ''' </summary>
    Private Sub TDBGrid1_FormatText(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles TDBGrid1.FormatText
        e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
    End Sub
	
    ''' <summary>
    ''' Clicking the sorted column again reverses the direction, and clicking another column sorts
    ''' it ascending. For example, Amount twice gives ASC then DESC, and then Code gives ASC. The
    ''' sort is Shared, so it persists.
    ''' </summary>
    Private Sub TDBGrid1_HeadClick(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
		'This code will change the req in order to sort data
		
        Me.Cursor = Cursors.WaitCursor

        If (e.ColIndex = colOrder) Then
            descOrder = Not descOrder
        Else
            descOrder = False
        End If
        colOrder = e.ColIndex

        MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())

        RefreshList()

        Me.Cursor = Cursors.Default

    End Sub
	
    ''' <summary>
    ''' The customer combo lists trimmed codes with their names, ordered by code or by name
    ''' according to the company setting. The group combo lists the distinct groups of one group
    ''' type. The bound column CCode is the text that later becomes the filter.
    ''' </summary>
    Private Sub InitMySelection()
		Dim ListReq As String
		
        ListReq = "SELECT LTRIM(rtrim(Code)) AS CCode,LTRIM(rtrim(Code))+' '+LTRIM(rtrim(Name)) AS CodeLabel"
        ListReq = ListReq & " FROM ContractCustomer"
        ListReq = ListReq & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        ListReq = ListReq & " ORDER BY "
		
        If (UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.B2BLabel) Then
            ListReq = ListReq & " Code"
        Else
            ListReq = ListReq & " Name"
        End If
		
        GComboCC.DSN = GDataGDGlobal_definst.GD.DSN
        GComboCC.SQL = ListReq
        GComboCC.BoundColumn = "CCode"
        GComboCC.ListField = "CodeLabel"
		
        ListReq = "SELECT DISTINCT LTRIM(rtrim(Code)) AS CCode,LTRIM(rtrim(Code))+' '+ LTRIM(rtrim(Label)) AS CodeLabel"
        ListReq = ListReq & " FROM TGroup"
        ListReq = ListReq & " WHERE GroupType_Code='FACTU'"

        GComboGroup.DSN = GDataGDGlobal_definst.GD.DSN
        GComboGroup.SQL = ListReq
        GComboGroup.BoundColumn = "CCode"
        GComboGroup.ListField = "CodeLabel"
    End Sub
	
	Private Function IsAValidDate(ByRef Value As String) As Boolean
		Dim NewValue As String
		
		If Trim(Value) = "" Then
			IsAValidDate = True
			Exit Function
		End If
		
        NewValue = Mid(Value, 1, 2) & "/" & Mid(Value, 3, 2) & "/" & Mid(Value, 5)
		
        IsAValidDate = IsDate(NewValue)
	End Function
	
    ''' <summary>
    ''' Index 0 (empty) means no amount filter. The saved VcmbIAmountComparison is an index into
    ''' this list, so the order must stay the same.
    ''' </summary>
    Private Sub loadCmbIAmountComparison()
        cmbIAmountComparison.Items.Add("")
        cmbIAmountComparison.Items.Add("<")
        cmbIAmountComparison.Items.Add("<=")
        cmbIAmountComparison.Items.Add(">")
        cmbIAmountComparison.Items.Add(">=")
        cmbIAmountComparison.Items.Add("=")
        cmbIAmountComparison.Items.Add("<>")
    End Sub
	''' <summary>
	''' MakeQueryLimit and cmdPrint test SelectedIndex, not Code, so the items must stay at indexes
	''' 0 (none), 1 (Yes) and 2 (No).
	''' </summary>
	Private Sub loadCmbMail()
        Dim item As New GItem
        item.Code = "0"
        item.Label = ""
        item.Suffix = ""
        cmbMail.Items.Insert(0, item)

        item = New GItem
        item.Code = "1"
        item.Label = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalYes)
        item.Suffix = ""

        cmbMail.Items.Insert(1, item)
        item = New GItem
        item.Code = "2"
        item.Label = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNo)
        item.Suffix = ""

        cmbMail.Items.Insert(2, item)
        cmbMail.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Builds CInvoiceType once with five types. Code holds the checked state as the text "True" or
    ''' "False", and Suffix holds the type value used in queries. Later openings rebuild the
    ''' checklist from those saved states.
    ''' </summary>
    Private Sub LoadInvoiceTypeList()
        Dim item As GItem

        If CInvoiceType Is Nothing Then
            CInvoiceType = New GItemList(False, False)
            item = New GItem
            item.Code = "False"
            item.Label = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EInvoiceTypeStd)
            item.Suffix = GInvoicing.GDeclaration.EInvoiceType.EITStandard
            CInvoiceType.Add(item)
            chkInvoiceTypeList.Items.Add(item, False)

            item = New GItem
            item.Code = "False"
            item.Label = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EInvoiceTypeExc)
            item.Suffix = GInvoicing.GDeclaration.EInvoiceType.EITExceeding
            CInvoiceType.Add(item)
            chkInvoiceTypeList.Items.Add(item, False)

            item = New GItem
            item.Code = "False"
            item.Label = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EInvoiceTypeDisc)
            item.Suffix = GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount
            CInvoiceType.Add(item)
            chkInvoiceTypeList.Items.Add(item, False)

            item = New GItem
            item.Code = "False"
            item.Label = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EInvoiceTypeRes)
            item.Suffix = GInvoicing.GDeclaration.EInvoiceType.EAcompt
            CInvoiceType.Add(item)
            chkInvoiceTypeList.Items.Add(item, False)

            item = New GItem
            item.Code = "False"
            item.Label = MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicelist, ELabel.EInvoiceTypeRide)
            item.Suffix = GInvoicing.GDeclaration.EInvoiceType.EITRide
            CInvoiceType.Add(item)
            chkInvoiceTypeList.Items.Add(item, False)
            VChkNumber = 0
        Else
            For Each item In CInvoiceType
                If item.Code = "True" Then
                    chkInvoiceTypeList.Items.Add(item, True)
                    ' Restored checked items are also highlighted.
                    chkInvoiceTypeList.SetSelected(chkInvoiceTypeList.Items.IndexOf(item), True)

                Else
                    chkInvoiceTypeList.Items.Add(item, False)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns, keyed by two-letter prefix, the smallest numeric part among control invoices. For
    ''' example, FA10, FA11 and FB3 give FA=10 and FB=3. It returns False and an empty collection
    ''' when the query fails.
    ''' </summary>
    Private Function FindMinCode(ByRef MinCodes As Collection) As Boolean
        Dim SQLQuery As String
        Dim Rs As GMDBResultSet = Nothing
        Dim MinCode As GBString
        Dim Letter As New GBString
        Dim bEnabled As Boolean

        MinCodes = New Collection
        SQLQuery = "SELECT LEFT(Code,2) as Letter, Min(" & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(rtrim(Code),len(rtrim(Code)) - 2)") & ") as MinCode FROM Invoice"
        SQLQuery = SQLQuery & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
        SQLQuery = SQLQuery & " AND Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl
        SQLQuery = SQLQuery & " GROUP BY LEFT(Code,2)"

        bEnabled = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(SQLQuery, Rs)

        If bEnabled Then
            While Not Rs.EOF
                MinCode = New GBString
                Letter.SQLToVB(Rs.rdoColumns("Letter"))
                MinCode.SQLToVB(Rs.rdoColumns("MinCode"))
                MinCodes.Add(MinCode, Letter.Value)
                Rs.MoveNext()
            End While
        End If

        Return bEnabled
    End Function
    ''' <summary>
    ''' After a pack, reads the highest numeric code for each prefix and group across all statuses,
    ''' highest first, and moves the stored next codes forward. When the prefix matches, each
    ''' group's invoice code and the global IInvoiceCode become the prefix followed by the highest
    ''' number plus one. The work runs inside its own transaction.
    ''' </summary>
    Private Function UpdateIConfigCodes() As Boolean
        Dim SQLQuery As String
        Dim Rs As GMDBResultSet = Nothing
        Dim HighestNum As Integer
        Dim OldLetter As String = ""
        Dim RepInfoUpdate As Boolean
        Dim RepFind As Boolean
        Dim ExistingCode As Boolean
        Dim NewInvoiceCode As New GBString
        Dim LastInvoiceCode As New GBString
        Dim Letter As New GBString
        Dim ExistingGrp As New GBString
        Dim Grp As GGroup

        RepInfoUpdate = True
        GInvoicingGIGlobal_definst.GI.BeginTransaction()

        SQLQuery = "SELECT LEFT(Code,2) as Letter, Group_Code, Max(" & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(rtrim(Code),len(rtrim(Code)) - 2)") & ") as LastCode"
        SQLQuery = SQLQuery & " FROM Invoice"
        SQLQuery = SQLQuery & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
        SQLQuery = SQLQuery & " GROUP BY LEFT(Code,2), Group_Code ORDER BY Max(" & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(rtrim(Code),len(rtrim(Code)) - 2)") & ") DESC"

        ' HighestNum first receives the row count and is then reused for each row's highest
        ' number.
        RepInfoUpdate = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQLQuery, Rs, HighestNum)

        If RepInfoUpdate And HighestNum > 0 Then
            While Not Rs.EOF
                Grp = New GGroup
                Grp.Code.SQLToVB(Rs.rdoColumns("Group_Code"))
                Letter.SQLToVB(Rs.rdoColumns("Letter"))
                HighestNum = CInt(Rs.rdoColumns("LastCode").Value)
                ' For example, prefix FA with a highest number of 41 gives FA42.
                LastInvoiceCode.Value = Letter.Value & (HighestNum + 1)

                ' On passe à la lettre suivante
                ExistingCode = Letter.Value <> OldLetter

                If ExistingCode Then
                    OldLetter = Letter.Value
                    ExistingCode = True
                End If
                ' Rows without a group only update the global code below.
                If Grp.Code.Value <> "" Then
                    RepInfoUpdate = GDataGDGlobal_definst.GD.FindGroup(UI.Company.Code, GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice), Grp.Code, Grp)
                    RepFind = GInvoicingGIGlobal_definst.GI.IConfig.FindInvoiceCode(Grp, ExistingGrp)
                    ' A group is updated only when it is found and its stored code has the same
                    ' prefix, compared without case.
                    If RepInfoUpdate And UCase(Strings.Left(ExistingGrp.Value, 2)) = UCase(Letter.Value) Then
                        If HighestNum > GetInvoiceNum(ExistingGrp.Value) Or ExistingCode Then
                            RepInfoUpdate = GInvoicingGIGlobal_definst.GI.IConfig.UpdateInvoiceCode(Grp, LastInvoiceCode, False)
                        End If
                    End If
                End If

                ' The global counter follows the same rule as the groups.
                If UCase(Strings.Left(GInvoicingGIGlobal_definst.GI.IConfig.IInvoiceCode.Value, 2)) = UCase(Letter.Value) Then
                    If HighestNum > GetInvoiceNum(GInvoicingGIGlobal_definst.GI.IConfig.IInvoiceCode.Value) Or ExistingCode Then
                        GInvoicingGIGlobal_definst.GI.IConfig.IInvoiceCode.Value = LastInvoiceCode.Value
                        RepInfoUpdate = GInvoicingGIGlobal_definst.GI.IConfig.Update(False)
                    End If
                End If
                Rs.MoveNext()

            End While
        End If

        ' The transaction begun above is ended with True.
        GInvoicingGIGlobal_definst.GI.EndTransaction(True)

        Return True

    End Function
    ''' <summary>
    ''' Numeric part after the two-letter prefix, for example FA123 gives 123. CInt raises an error
    ''' if the rest is not numeric.
    ''' </summary>
    Private Function GetInvoiceNum(ByRef InvoiceCode As String) As Integer

        GetInvoiceNum = CInt(Mid(InvoiceCode, 3))

    End Function
    ''' <summary>
    ''' Opens resultValidFree on the valid invoices with this prefix and looks for the first gap in
    ''' their numbers. If a gap exists, FreeNum is the gap and the result is True. If the valid
    ''' numbers have no gap, FreeNum becomes the highest number plus one and the result is False. If
    ''' there are no valid invoices, FreeNum is left as passed. For example, valid FA1, FA2 and FA5
    ''' give FreeNum 3.
    ''' </summary>
    Private Function FindFirstValidFree(ByRef Letter As GBString, ByRef ExistValid As Boolean, ByRef LastNum As Integer, ByRef FreeNum As Integer) As Boolean
		
		Dim Where As String
		Dim lb As Boolean
		Dim NbrL As Integer
		
		lb = False
		ExistValid = False
		
		Where = "SELECT Code"
		Where = Where & " FROM Invoice"
		Where = Where & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
		Where = Where & " AND Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
        Where = Where & " AND "
		' The prefix is upper-cased on the database side. PackAllInvoices passes an upper-cased
		' Letter.
		Where = Where & GBasicGBGlobal_definst.GB.SQLConverter.GUCase(GInvoicingGIGlobal_definst.GI.BaseType, "LEFT(Code,2)") & Letter.VBtoSQLEgal
		Where = Where & " ORDER BY "
		Where = Where & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(rtrim(Code),len(rtrim(Code)) - 2)")
		Where = Where & " ASC"
		
		lb = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Where, resultValidFree, NbrL)
		
		If lb Then
			ExistValid = NbrL > 0
			lb = ExistValid
		End If
		If lb Then
			lb = BasicFindFreeValidNum(FreeNum, LastNum) 
			If Not lb Then FreeNum = LastNum + 1
		End If
		
		FindFirstValidFree = lb
		
	End Function
	
	''' <summary>
	''' Returns the next unused number after lastFreeNum. While lastFreeNum + 1 is still below the
	''' valid code under the cursor, that number is free. Otherwise the scan continues to the next
	''' gap. For example, with valid FA1, FA2 and FA6, the first gap gives 3, and the next calls
	''' give 4 and then 5.
	''' </summary>
	Private Function FindNextValidFreeNum(ByRef FreeNum As Integer, ByRef LastNum As Integer) As Boolean
		
		Dim lb As Boolean
		Dim Code As New GBString
		Dim LastCode As New GBString
		
		lb = Not resultValidFree.EOF
		If lb Then
			LastCode.SQLToVB(resultValidFree.rdoColumns("Code"))
			If lastFreeNum + 1 < GetInvoiceNum(LastCode.Value) Then
				lastFreeNum = lastFreeNum + 1
				FreeNum = lastFreeNum
				lb = True
			Else
				lb = BasicFindFreeValidNum(FreeNum, LastNum)
			End If
		End If
		
		FindNextValidFreeNum = lb
		
	End Function
	
	''' <summary>
	''' Reads the code under the cursor, then walks forward through consecutive valid numbers until
	''' one jumps by more than one. The number after the last consecutive one goes into lastFreeNum
	''' and FreeNum, and the cursor stays on the code after the gap. LastNum tracks the highest
	''' consecutive number read. Reaching the end without a gap returns False.
	''' </summary>
	Private Function BasicFindFreeValidNum(ByRef FreeNum As Integer, ByRef LastNum As Integer) As Boolean
		
		Dim Code As New GBString
		Dim LastCode As New GBString
		Dim bEnabled As Boolean = False
		
		If Not resultValidFree.EOF Then
			LastCode.SQLToVB(resultValidFree.rdoColumns("Code"))
			LastNum = GetInvoiceNum(LastCode.Value)
			resultValidFree.MoveNext()
		End If
		Do While Not resultValidFree.EOF
			Code.SQLToVB(resultValidFree.rdoColumns("Code"))
			If GetInvoiceNum(LastCode.Value) + 1 < GetInvoiceNum(Code.Value) Then
				lastFreeNum = GetInvoiceNum(LastCode.Value) + 1
				FreeNum = lastFreeNum
				bEnabled = True
				Exit Do
			Else
				LastCode.Value = Code.Value
				LastNum = GetInvoiceNum(LastCode.Value)
				resultValidFree.MoveNext()
			End If
		Loop 
		
		BasicFindFreeValidNum = bEnabled
		
	End Function
	
	''' <summary>
	''' Walks every control invoice, ordered by prefix and then by number, inside one transaction.
	''' Each prefix restarts at its minimum code, or at the first gap in or after the valid codes.
	''' Any invoice whose number differs from the next number to use is renamed, and each rename is
	''' recorded as "old -&gt; new". Afterwards the stored next codes are updated and the list of
	''' renames is shown.
	''' </summary>
	Private Sub PackAllInvoices(ByRef MinCodes As Collection)

        Dim SQLQuery As String
        Dim Rs As GMDBResultSet = Nothing
        Dim bEnabled As Boolean
        Dim MinCode As GBString
        Dim Letter As New GBString
        Dim OldLetter As String = ""
        Dim InvoiceCode As New GBString
        Dim bLetterChange As Boolean
        Dim bExistingValidFree As Boolean
        Dim LastNum As Integer
        Dim bValidFree As Boolean
        Dim NextNumToUse As Integer
        Dim NumInvoiceCode As Boolean
        Dim Store As GCollectionString = New GCollectionString

        Invoice = New GInvoice
        ' Resets the gap counter used by FindNextValidFreeNum for this pack.
        lastFreeNum = 0
        bEnabled = GInvoicingGIGlobal_definst.GI.BeginTransaction()

        If bEnabled Then
            SQLQuery = "SELECT Code"
            SQLQuery = SQLQuery & " FROM Invoice"
            SQLQuery = SQLQuery & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
            SQLQuery = SQLQuery & " AND Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl
            SQLQuery = SQLQuery & " ORDER BY LEFT(Code,2) ASC, " & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(Code,len(Code) - 2)") & " ASC"
            bEnabled = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(SQLQuery, Rs)
        End If
        If bEnabled Then
            While Not Rs.EOF
                InvoiceCode.SQLToVB(Rs.rdoColumns("Code"))
                ' Prefixes are compared upper-cased, so codes differing only in case are treated
                ' as the same prefix.
                Letter.Value = UCase(Strings.Left(InvoiceCode.Value, 2))

                bLetterChange = Letter.Value <> OldLetter
                If bLetterChange Then
                    OldLetter = Letter.Value
                    ' Each prefix starts from the minimum taken before the delete.
                    ' FindFirstValidFree then replaces that start when valid codes exist for the
                    ' prefix.
                    MinCode = CType(GBasicGBGlobal_definst.GB.FindColItem(MinCodes, OldLetter), GBString)
                    NextNumToUse = CInt(MinCode.Value)
                    bValidFree = FindFirstValidFree(Letter, bExistingValidFree, LastNum, NextNumToUse)
                End If
                ' Invoices already holding the expected number are left alone and only move the
                ' counter on.
                If GetInvoiceNum(InvoiceCode.Value) <> NextNumToUse Then
                    bEnabled = GInvoicingGIGlobal_definst.GI.FindInvoice(UI.Company.Code, InvoiceCode, Invoice)
                    If bEnabled Then
                        GInvoicing.Trace.WriteArgs("GUIInvoicing.PackAllInvoices", GBasicCS.TraceLevel.T_COMP, "{0} -> {1}", InvoiceCode.Value, Strings.Left(InvoiceCode.Value, 2) & NextNumToUse)

                        Store.Add(InvoiceCode.Value & "   ->   " & Strings.Left(InvoiceCode.Value, 2) & NextNumToUse, Nothing, Nothing, Nothing)
                        InvoiceCode.Value = Strings.Left(InvoiceCode.Value, 2) & NextNumToUse
                        bEnabled = Invoice.ChangeCode(InvoiceCode, False)
                        NumInvoiceCode = True
                    End If
                End If
                ' While valid-code gaps remain, the next number comes from the gaps. Once they run
                ' out, numbering continues one by one.
                If (bExistingValidFree) Then
                    bValidFree = FindNextValidFreeNum(NextNumToUse, LastNum)
                    If Not bValidFree Then
                        NextNumToUse = NextNumToUse + 1
                        bExistingValidFree = False
                    End If
                Else
                    NextNumToUse = NextNumToUse + 1
                End If
                Rs.MoveNext()
            End While
        End If
        ' bEnabled, as it stands after the loop, is passed as the outcome.
        GInvoicingGIGlobal_definst.GI.EndTransaction(bEnabled)

        ' The counters are updated in a separate transaction after this one has ended.
        UpdateIConfigCodes()

        ' The rename list is shown only if at least one rename was attempted.
        If NumInvoiceCode And bEnabled Then
            Dim frm As New frmDeleteInvoice

            frm.Init(Store)
            frm.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' Copies each checked state into the matching CInvoiceType Code, so the next opening restores
    ''' it. With VChkNumber at 0, a list with nothing checked is not copied, and cmdReset clears the
    ''' codes itself.
    ''' </summary>
    Private Sub chkInvoiceTypeList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInvoiceTypeList.LostFocus
        Dim i As Integer
        If chkInvoiceTypeList.CheckedItems.Count <> VChkNumber Then
            For i = 0 To chkInvoiceTypeList.Items.Count - 1
                If chkInvoiceTypeList.GetItemChecked(i) Then
                    CInvoiceType.Item(i).Code = "True"
                Else
                    CInvoiceType.Item(i).Code = "False"
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sums InvoiceAmount under the same company, status and shared filter as the grid, without the
    ''' B2BLabel join.
    ''' </summary>
    Private Function MakeReqTotal() As String

        MakeReqTotal = "SELECT Sum(InvoiceAmount) as TotalAmount FROM Invoice WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        MakeReqTotal = MakeReqTotal & " AND STATUS=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl
        MakeReqTotal = MakeReqTotal & MakeQueryLimit()

    End Function
    ''' <summary>
    ''' Shows the formatted total in the amount column footer. The footer is left empty when the
    ''' query fails or the sum is NULL, which happens when no row matches. AndAlso keeps Rs from
    ''' being read after a failed query.
    ''' </summary>
    Private Sub RefreshTotal()
        Dim rep As Boolean
        Dim Req As String
        Dim result As String = ""
        Dim Rs As GMDBResultSet = Nothing

        Req = MakeReqTotal()

        rep = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(Req, Rs)
        rep = rep AndAlso Not IsDBNull(Rs.rdoColumns("TotalAmount").Value)
        If (rep) Then
            result = CObj(GDataGDGlobal_definst.GD.MainCurrency).FormatCurrency(Rs.rdoColumns("TotalAmount").Value, True)
        End If
        ' Affichage automatique du montant total
        TL.Columns(CAMOUNT).FooterText = result
    End Sub


End Class
