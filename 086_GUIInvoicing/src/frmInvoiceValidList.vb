' Lists the validated invoices of the current company in a grid and lets the user filter, sort,
' open, print, mail and unvalidate them. The filter controls feed MakeQueryLimit, whose SQL
' fragment is shared by the list query, the row count and the footer totals. MakeQueryLimitForCR
' builds the same filter in braced report-formula syntax for printed reports. Filter values, the
' sort column and the sort direction live in Shared fields, so a reopened form gets them back in
' Load. The grid position is saved on Deactivate and Closing and restored by RefreshList.
' Unvalidation runs inside transactions on the invoicing and accounting layers.
Imports GICComm.GICCommDeclaration
''' <summary>
''' List form over validated invoices. The base class receives the detail MDI type, and CreateMdi
''' and IsSameMDi tie each detail window to the invoice code in grid column 0.
''' </summary>
Friend Class frmInvoiceValidList
	Inherits GGlobal.GAbstractFormList

	''' <summary>
	''' Wrapper that is handed this form in Load so it can center it on screen.
	''' </summary>
	Private MyForm As GUI.GForm
	''' <summary>
	''' Grid wrapper that holds the list query (Req), the row count and the multi-selection
	''' bookmarks. It is bound to TDBGrid1 in Load before any query runs.
	''' </summary>
	Private MyList As GUI.GTDBGrid
	''' <summary>
	''' Localized text that RefreshList appends to the row count in the main status bar; set in
	''' LoadMessage.
	''' </summary>
	Private StatusMessage As String

	''' <summary>
	''' Grid column indexes. They must agree with the DataField mapping in Load, the captions in
	''' LoadMessage and the Case labels of MakeQueryOrderBy. CRef (3) sits before CPER (4) in the
	''' grid, and Load hides it.
	''' </summary>
	Private Const CCODE As Short = 0
	Private Const CCCode As Short = 1
	Private Const CGRP As Short = 2
	Private Const CPER As Short = 4
	Private Const CRef As Short = 3
	Private Const CAMOUNT As Short = 5
    Private Const CPayRest As Short = 6
	''' <summary>
	''' Indexes into message group 10, passed to FindMessage for captions and message boxes. Only
	''' the numeric values matter, so gaps and out-of-order entries are harmless. EColCust is tied
	''' to the customer column constant.
	''' </summary>
	Private Enum ELabel
		EColCode = 0
		EColCust = CCCode
		ETitle = 2
		EStatus = 3
		ELOpen = 4
		ELPrint = 7
		ELClose = 8
		ELColGrp = 9
		ELColPer = 10
		ELColRef = 11
		ELColAmount = 12
		ElblIAmount = 13
		ElblType = 14
		EMessagePrint = 15
		ETitlePrint = 16
		ELControl = 17
        EcmdList = 18
        ELabelTitre = 21
		Elblcc = 19
        EColpayrest = 20
		ELabelFrom = 23
		ELabelTo = 24
		ElblInvoiceCode = 25
		EFrameSelection = 26
		ELabelReset = 27
		ELMsgBadDate = 28
		ELValidationDate = 29
		ELInvoicingDate = 30
		ELPaymentDate = 31
		ELPeriodDate = 32
        Elbltotal = 33
        ECmdUnvalidate = 34
        EMsgUnvalidate = 35
        EMsgInCtrl = 36
        EMsgTransmitted = 37
        ETitleUnvalidate = 38
        EMsgUnValOK = 39
        EInvoiceTypeStd = 40
        EInvoiceTypeExc = 41
        EInvoiceTypeDisc = 42
        EInvoiceTypeRes = 43
        EInvoiceTypeRide = 44
        ElblMail = 45
        EMsgAdjusted = 46
        ELPrintEnded = 47
    End Enum
	''' <summary>
	''' Indexes into message group 31, used by PrintVentil to fill the report's label formulas.
	''' </summary>
	Private Enum EReportInvoiceVentil
		ERIVTitle = 0
		ERIVComment = 1
		ERIVRemain = 2
		ERIVVentil = 3
		ERIVPaymentType = 4
		ERIVCustomer = 5
		ERIVCode = 6
		ERIVAmount = 7
		ERIVDate = 8
		ERIVTotal = 9
	End Enum

	''' <summary>
	''' Shared filter values outlive the form instance. MakeQueryLimit stores the current control
	''' values here every time it builds a query, and Load writes them back into the controls on the
	''' next opening.
	''' </summary>
	Private Shared VGComboCC As String
	Private Shared VGComboGroup As String

	Private Shared VGMaskInvoice As String
	Private Shared VcmbIAmountComparison As Short
	Private Shared VmskIAmount As String
	Private Shared VcmbInvoicePeriod As Short

    ''' <summary>
    ''' Compared with the checked count in chkInvoiceTypeList_LostFocus; LoadInvoiceTypeList sets it
    ''' to 0, and no other code here assigns it.
    ''' </summary>
    Private Shared VChkNumber As Short
    ''' <summary>
    ''' Saved index of cmbMail: 0 is blank (no mail filter), 1 is Yes, 2 is No, in the order
    ''' LoadCombo inserts them.
    ''' </summary>
    Private Shared VcmbMail As Short

    ''' <summary>
    ''' True only after the list has been run with the current filters. The filter fields'
    ''' Enter/Change handlers clear it, and cmdPrint offers mailing only when it is true and the
    ''' mail filter is Yes.
    ''' </summary>
    Private filterapply As Boolean

	''' <summary>
	''' Sort column and direction, Shared so they persist between openings. HeadClick changes them,
	''' and MakeQueryOrderBy and MakeQueryOrderByForReport read them.
	''' </summary>
	Private Shared colOrder As Short = 0
	Private Shared descOrder As Boolean = False

	''' <summary>
	''' Start as the empty-date placeholder, so a first opening shows empty date masks and
	''' MakeQueryLimit adds no date criteria.
	''' </summary>
	Private Shared VGMaskFrom As String = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
	Private Shared VGMaskTo As String = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE


    ''' <summary>
    ''' The base class receives the MDI detail form type; the GUI wrappers must exist before Load
    ''' uses them.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(mdiInvoiceValid))
        MyForm = New GUI.GForm
        MyList = New GUI.GTDBGrid

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
    End Sub

    ' Crée un mdi et l'initialise pour un nouvel objet
    Protected Overrides Function CreateMdi() As GGlobal.GAbstractFormMDI
        ' New detail window keyed by the invoice code in column 0 of the current grid row.
        Dim myMdi As New mdiInvoiceValid
        myMdi.Code.Value = TL.Columns(0).Text
        Return myMdi
    End Function
    ' Teste que le mdi a le même numéro que l'objet passé en argument
    Protected Overrides Function IsSameMDi(ByVal O As GGlobal.GAbstractFormMDI) As Boolean
        ' Trimming both sides lets padded codes from the grid match the detail window's code.
        Return (Trim(TL.Columns(0).Text) = Trim(CType(O, mdiInvoiceValid).Code.Value))
    End Function

	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
		ShowMdi()
	End Sub


	''' <summary>
	''' Enables the row-dependent buttons from the visible row count, then validates the date range
	''' and enables listing only when the range is acceptable.
	''' </summary>
	Private Sub UpdateContext()
		Dim SelectionOK As Boolean
		Dim VFromDate As New GBasic.GBDate
		Dim VToDate As New GBasic.GBDate

		If Not TL Is Nothing Then
			' With no visible rows, opening, printing, control and unvalidation all have nothing
			' to act on.
			If TL.VisibleRows > 0 Then
				cmdOpen.Enabled = True
				cmdPrint.Enabled = True
				cmdControl.Enabled = True
				cmdUnvalidate.Enabled = True
			Else
				cmdPrint.Enabled = False
				cmdOpen.Enabled = False
				cmdControl.Enabled = False
				cmdUnvalidate.Enabled = False
			End If
		End If

		SelectionOK = True


		' A date mask passes if it holds the NODATE placeholder or a valid date; IsFieldValid
		' flags the matching label when it fails.
		SelectionOK = SelectionOK And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GMaskFrom.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE OrElse UpgradeSupport.GUIGUIGlobal_definst.GU.IsDateFieldValid(GMaskFrom.Text), LabelFrom)
		SelectionOK = SelectionOK And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GMaskTo.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE OrElse UpgradeSupport.GUIGUIGlobal_definst.GU.IsDateFieldValid(GMaskTo.Text), LabelTo)

		' Only when both dates are filled is their order checked. Example: From set to the 10th
		' and To set to the 5th of the same month makes IsInfOrEgalTo false, both labels are
		' flagged, and cmdList is disabled.
		If SelectionOK And GMaskFrom.Text <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE And GMaskTo.Text <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE Then
			VFromDate.Value = CDate(GMaskFrom.Text)
			VToDate.Value = CDate(GMaskTo.Text)

            SelectionOK = VFromDate.IsInfOrEgalTo(VToDate)
			UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(SelectionOK, LabelFrom)
			UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(SelectionOK, LabelTo)
		End If

		' These assignments come after the row-count block, so cmdControl finally follows date
		' validity rather than the row count.
		cmdList.Enabled = SelectionOK
		cmdControl.Enabled = SelectionOK

	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Prints the control report of validated invoices with the same filters and sort as the list,
	''' after a destination dialog.
	''' </summary>
	Private Sub cmdcontrol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdControl.Click
		Dim VFCenter As New GBasic.GBString
		Dim VFCode As New GBasic.GBString
		Dim VFCompanyCenter As New GBasic.GBString
		Dim MyForm As New frmPrintValid
		Dim PRFacture As New GUI.GReportDoc

		' Sets the shared invoice status before the dialog opens, for code that reads
		' GGlobal.InvoiceStatus.
		GGlobal.InvoiceStatus = GInvoicing.GDeclaration.EInvoiceStatus.EISValid
		' Preset to true; the report is produced only if OkPrint is still true after the dialog
		' closes.
		MyForm.OkPrint = True
		MyForm.ShowDialog()

		If MyForm.OkPrint Then
			VFCenter.Value = VGComboCC
			VFCode.Value = VGMaskInvoice
			VFCompanyCenter.Value = VGComboGroup
			' Report-syntax filter and sort fields are passed, so the printout matches the grid
			' content and order.
			UI.EditCtrl(PRFacture, MyForm.Destination, MakeQueryLimitForCR(), MakeQueryOrderByForReport())
		End If
	End Sub

    ''' <summary>
    ''' Rebuilds the list query from the current filters, reloads the grid, and publishes the chosen
    ''' dates to the global DateBegin and DateEnd.
    ''' </summary>
    Private Sub CmdList_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdList.Click
        Me.Cursor = Cursors.WaitCursor
        ' MakeReq also calls MakeQueryLimit, which saves the filter values into the Shared fields
        ' as a side effect.
        MyList.Req = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        RefreshList()
        ' Global dates are updated only for filled masks; an empty mask leaves the previous global
        ' value in place.
        If Me.GMaskFrom.Text <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE Then
            GGlobal.DateBegin.Value = CDate(Me.GMaskFrom.Text)
        End If
        If Me.GMaskTo.Text <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE Then
            GGlobal.DateEnd.Value = CDate(Me.GMaskTo.Text)
        End If
        Me.UpdateContext()
        ' Marks the filters as applied so a later print can offer mailing.
        filterapply = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prints or mails the selected invoices one by one, or prints the allocation report, depending
    ''' on the item chosen in frmPrintList.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdPrint.Click
        Dim MyInvoice As GBasic.GBString
        Dim Findex As Object
        Dim SelectedInvoice As New GInvoicing.GInvoice()
        Dim IFound As Boolean
        Dim destination As Short
        Dim ReportItem As String
        Dim MyForm As New frmPrintList
        ' Mailing is offered only when the list was run with the mail filter set to Yes, so every
        ' listed customer is one from the with-mail list.
        If cmbMail.SelectedIndex = 1 And filterapply Then
            MyForm.WithMail = True
        Else
            MyForm.WithMail = False
        End If
        MyForm.ShowButtons = True
        MyForm.ShowDate1 = False
        MyForm.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDInvoiceValidList
        MyForm.ShowDialog()
        ' Cancelling the print dialog ends here, before any mail settings are prepared.
        If MyForm.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim mymsparam As New GUI.MSMailParam
        ' Sender defaults to the company mail address; a non-empty MailFrom in the invoicing
        ' configuration overrides it, and a non-empty MailBody sets the message.
        mymsparam.MSMail_From = GGlobal.UI.Company.Mail.Value
        If Not String.IsNullOrEmpty(UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.MailFrom.Value) Then
            mymsparam.MSMail_From = UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.MailFrom.Value
        End If
        If Not String.IsNullOrEmpty(UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.MailBody.Value) Then
            mymsparam.MSMail_Message = UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.MailBody.Value
        End If
        destination = MyForm.Destination
        ' For the mail destination the user edits the message first; anything but OK aborts the
        ' whole print.
        If MyForm.Destination = GUI.GReportViewer.DestinationEnum.Mail Then
            Dim MailForm As New GUI.frmMailMessage
            MailForm.MailParam = mymsparam
            MailForm.mode = GUI.frmMailMessage.EmsgMode.MsgModify
            If MailForm.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
        End If
        ' Subject, body, copy lists and sender are set once on the invoice object that FindInvoice
        ' then fills for each selected row.
        SelectedInvoice.SetSubjectAndBody(mymsparam.MSMail_Subject, mymsparam.MSMail_Message, mymsparam.MSMail_ccList, mymsparam.MSMail_bccList, mymsparam.MSMail_From)
        ReportItem = MyForm.ReportItem
        Me.Cursor = Cursors.WaitCursor
        ' Items "0" and "1" print the selected invoices individually, "1" passing True to Edition;
        ' item "2" prints the allocation report for the whole filtered set.
        Select Case ReportItem
            Case "0", "1"
                For Each Findex In MyList.SelBookmarks
                    MyInvoice = New GBasic.GBString()
                    ' Each bookmark is a grid row index, used to read the invoice code from column
                    ' 0.
                    MyInvoice.Value = TL.Columns(0).CellText(CInt(Findex))
                    IFound = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoice(GGlobal.UI.Company.Code, MyInvoice, SelectedInvoice)
                    If IFound Then
                        SelectedInvoice.Edition(destination, CDbl(ReportItem) = 1)
                    End If
                    ' The first selected code that cannot be found stops the loop, and later
                    ' selections are not printed.
                    If Not IFound Then Exit For
                Next
                If MyForm.Destination = GUI.GReportViewer.DestinationEnum.Mail Then
                    ' After mailing, an information box signals that the run has ended.
                    GUI.GMessageBox.Information(GGlobal.MMessage.FindMessage(10, ELabel.ELPrintEnded), Me.Text)
                End If
            Case "2"
                PrintVentil(MyForm.Destination)
        End Select

        Me.Cursor = Cursors.Default
    End Sub

	''' <summary>
	''' Clears every filter, resets the global dates to the configured start and end dates, unchecks
	''' all invoice types, and reruns the list.
	''' </summary>
	Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
		Dim I As Integer

		GComboCC.BoundText = ""
		GComboGroup.Text = ""
		GMaskInvoice.Text = ""
		GMaskTo.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
		GMaskFrom.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
		GGlobal.DateBegin.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
		GGlobal.DateEnd.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
		mskIAmount.Text = ""
		cmbIAmountComparison.SelectedIndex = 0
		cmbInvoicePeriod.SelectedIndex = 0
        cmbMail.SelectedIndex = 0
        ' Unchecking must also reset the Code flag in the shared GGlobal.VInvoiceType list, or
        ' LoadInvoiceTypeList would re-check the items at the next opening.
        If chkInvoiceTypeList.CheckedItems.Count > 0 Then
            For I = 0 To chkInvoiceTypeList.Items.Count - 1
                chkInvoiceTypeList.SetItemChecked(I, False)
                CType(GGlobal.VInvoiceType.Item(I), GBasic.GItem).Code = CStr(False)
            Next I
        End If
		' Reruns the list through the button handler, which also stores the cleared filters in the
		' Shared fields.
		CmdList_Click(cmdList, New System.EventArgs())
	End Sub

    ''' <summary>
    ''' Unvalidates the selected invoices after confirmation. It skips adjusted or already
    ''' transmitted invoices and those whose counterpart invoice is found by
    ''' FindInvoiceWithContractCustomer, and stops at the first failure.
    ''' </summary>
    Private Sub cmdUnvalidate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnvalidate.Click
        Dim MyInvoice As GBasic.GBString
        Dim Findex As Object
        Dim SelectedInvoice As New GInvoicing.GInvoice()
        Dim IFound As Boolean
        Dim MyInvoiceBis As New GInvoicing.GInvoice
        Dim ExternalRef As GData.GGroup
        Dim Result As Short
        Dim InvoiceFound As Boolean
        Dim MSG As String

        Dim TitleMsg As String
        Dim IndexOK As Short = 0
        Dim JIndex As Short = 0

        ' DefaultButton2 makes No the default, so pressing Enter does not unvalidate.
        Result = MsgBox(GGlobal.MMessage.FindMessage(10, ELabel.EMsgUnvalidate), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, GGlobal.MMessage.FindMessage(10, ELabel.ETitleUnvalidate))
        If Not Result = MsgBoxResult.Yes Then
            Exit Sub
        End If

        ' The accounting transaction starts only if the invoicing one did. IFound then carries the
        ' success state through the loop and decides how both transactions end.
        IFound = UpgradeSupport.GInvoicingGIGlobal_definst.GI.BeginTransaction()
        If IFound Then IFound = UpgradeSupport.GAccountGAGlobal_definst.GA.BeginTransaction()

        For Each Findex In MyList.SelBookmarks
            ' JIndex counts every selection entered, including skipped ones, and is the
            ' denominator of the final summary.
            JIndex = JIndex + 1S

            ' Any failure from the previous iteration ends the loop, so later selections are left
            ' untouched.
            If Not IFound Then
                Exit For
            End If

            MyInvoice = New GBasic.GBString()
            MyInvoice.Value = TL.Columns(0).CellText(CInt(Findex))

            ' A code that is not found sets IFound to False without a message, which ends the loop
            ' at the next pass.
            IFound = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoice((GGlobal.UI.Company.Code), MyInvoice, SelectedInvoice)

            If IFound Then
                ' Adjusted and already transmitted invoices are reported and skipped; IFound stays
                ' True, so the loop continues.
                If SelectedInvoice.Adjustment.Value Then
                    MSG = GGlobal.MMessage.FindMessage(10, ELabel.EMsgAdjusted) + " " + SelectedInvoice.Code.Value
                    MsgBox(MSG, MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(10, ELabel.ETitleUnvalidate))
                Else
                    If SelectedInvoice.IsAlreadySent.Value = True Then
                        MSG = GGlobal.MMessage.FindMessage(10, ELabel.EMsgTransmitted) + " " + SelectedInvoice.Code.Value
                        MsgBox(MSG, MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(10, ELabel.ETitleUnvalidate))
                    Else
                        ' When the invoice belongs to a group, the group record is loaded and
                        ' passed to the counterpart search; without a group, Nothing is passed.
                        If SelectedInvoice.Group_Code.Value <> "" Then
                            ExternalRef = New GData.GGroup
                            IFound = UpgradeSupport.GDataGDGlobal_definst.GD.FindGroup(SelectedInvoice.Group_CompanyCode, SelectedInvoice.Group_Type, SelectedInvoice.Group_Code, ExternalRef)
                        Else
                            ExternalRef = Nothing
                        End If
                        If IFound Then
                            ' Searches for an invoice for the same contract customer, group and
                            ' type; finding one blocks unvalidation with the EMsgInCtrl message.
                            InvoiceFound = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(SelectedInvoice.ContractCustomer_CompanyCode, SelectedInvoice.ContractCustomer_Code, ExternalRef, SelectedInvoice.IType, MyInvoiceBis)
                            ' Standard and contract-discount invoices are also checked against
                            ' each other: when no same-type invoice is found, the search is
                            ' repeated with the other of these two types.
                            If Not InvoiceFound And (SelectedInvoice.IType = GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount Or SelectedInvoice.IType = GInvoicing.GDeclaration.EInvoiceType.EITStandard) Then
                                If SelectedInvoice.IType = GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount Then
                                    InvoiceFound = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(SelectedInvoice.ContractCustomer_CompanyCode, SelectedInvoice.ContractCustomer_Code, ExternalRef, GInvoicing.GDeclaration.EInvoiceType.EITStandard, MyInvoiceBis)
                                End If
                                If SelectedInvoice.IType = GInvoicing.GDeclaration.EInvoiceType.EITStandard Then
                                    InvoiceFound = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(SelectedInvoice.ContractCustomer_CompanyCode, SelectedInvoice.ContractCustomer_Code, ExternalRef, GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount, MyInvoiceBis)
                                End If
                            End If
                        End If

                        If IFound And Not (InvoiceFound) Then
                            GInvoicing.Trace.WriteSectionSeparator()
                            GInvoicing.Trace.WriteArgs("Unvalidate", GBasicCS.TraceLevel.Infos, "[Invoice {0}]", SelectedInvoice.Code.Value)
                            ' UnValidate is called with False; its result becomes IFound and
                            ' decides whether the loop and the transactions continue.
                            IFound = SelectedInvoice.UnValidate(False)
                            ' Counted as soon as UnValidate is attempted; the summary is shown
                            ' only if IFound is still True at the end.
                            IndexOK = IndexOK + 1S
                        Else
                            If InvoiceFound Then
                                MsgBox(GGlobal.MMessage.FindMessage(10, ELabel.EMsgInCtrl), MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(10, ELabel.ETitleUnvalidate))
                            End If
                        End If

                        ' Shows the invoicing layer's last error for a failed group lookup or
                        ' unvalidation.
                        If Not IFound Then
                            GUI.GErrorMessage.Display(UpgradeSupport.GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
                        End If
                    End If
                End If
            End If
        Next
        ' Ends the transactions in reverse order of opening, passing the same final flag to both.
        UpgradeSupport.GAccountGAGlobal_definst.GA.EndTransaction(IFound)
        UpgradeSupport.GInvoicingGIGlobal_definst.GI.EndTransaction(IFound)

        ' Example: three rows selected, one of them adjusted, two unvalidated: the title reads the
        ' EMsgUnValOK text followed by (2/3), and the grid is refreshed.
        If IFound And IndexOK > 0 Then
            TitleMsg = GGlobal.MMessage.FindMessage(10, ELabel.EMsgUnValOK) + " (" + CStr(CInt(IndexOK)) + "/" + CStr(CInt(JIndex)) + ")"
            MsgBox(TitleMsg, MsgBoxStyle.Information, GGlobal.MMessage.FindMessage(10, ELabel.ETitleUnvalidate))
            RefreshList()
        End If
    End Sub
    ''' <summary>
    ''' Each activation reloads the grid and totals, and recomputes button states, so changes made
    ''' in detail windows show up.
    ''' </summary>
    Private Sub frmInvoiceValidList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Propriétés standard GForm
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()    'Pour effacer un éventuel dialogue (ShowVentil par exemple)
        RefreshList()
        UpdateContext()
        cmdOpen.Focus()
        Cursor = Cursors.Default

    End Sub
    ' Rafraîchit la liste en iconique
    Private Sub RefreshList()
        ' Reloads the grid, then restores the row position saved by Deactivate/Closing under list
        ' id 10, and refreshes the footer totals.
        MyList.Refresh()
        'un count négatif signifie que le grid n'a jamais été refreshé
        If MyList.RowCount = -1 Then
            'il suffit de faire un count pour avoir le nombre de lignes
            MyList.RowCount = CountReq()
        End If
        ' Status bar shows the row count followed by the localized message, e.g. "42 " plus
        ' StatusMessage.
        GGlobal.mdiMainForm.MyStatusBar.State(GUI.GStatusBar.PanelName.Primary, CStr(MyList.RowCount) + " " + StatusMessage)
        If MyList.RowCount > 0 Then
            ' On the first time we load the form, we try to synchronize the last record read with the new one
            If GGlobal.GetCurRows(10) = "" Then
                TL.MoveFirst()
            Else
                ' The saved position may no longer exist after a reload; an error in MoveRelative
                ' jumps to ErrorHandler instead of stopping the form.
                On Error GoTo ErrorHandler
                ' Moves by the saved offset from the current row.
                TL.MoveRelative(0, CInt(GGlobal.GetCurRows(10)))
            End If
        End If
        RefreshTotal()
        Exit Sub
ErrorHandler:
        ' On a failed move the totals are still refreshed, and the grid steps back one row.
        RefreshTotal()
        TL.MovePrevious()
    End Sub

    ''' <summary>
    ''' Order matters: combos and lists are filled before the Shared values are restored into them,
    ''' and the grid is bound and queried only after the filters are in place.
    ''' </summary>
    Private Sub frmInvoiceValidList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' DATEFORM is filled once and used by MakeReq to format the period column.
        If GGlobal.DATEFORM = "" Then
            GGlobal.DATEFORM = GBasic.GBDate.StringFormatOfDate()
        End If
        ' Propriétés standard GForm
        MyForm.Frm = Me
        ' Positionne la fiche au centre de l'écran
        MyForm.CenterScreen()
        Me.Cursor = Cursors.WaitCursor
        ' The unvalidate button is shown only to administrators or to admin cashiers.
        If UI.UserAdmin Or UI.Cashier.IsAdmin() Then
            cmdUnvalidate.Visible = True
        Else
            cmdUnvalidate.Visible = False
        End If
        ' Init Message
        loadCmbIAmountComparison()
        LoadCmbInvoicePeriod()
        LoadCombo()
        LoadInvoiceTypeList()
        ' Customer filter from the last closing, saved by the Closing handler.
        GComboCC.BoundText = GGlobal.CCInvoiceValid.Value
        GGlobal.DateBegin.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        GGlobal.DateEnd.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
        ' execute pendant on error resume qd on reactive une fiche invoice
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
        ' A restored mail filter counts as applied, so printing can offer mailing without
        ' re-listing.
        filterapply = If(VcmbMail = 0, False, True)
        On Error GoTo 0

        ' TL is the grid that every other method reads; the query must be set before Init opens it
        ' on the invoicing DSN.
        MyList.List = TDBGrid1
        TL = MyList.List
        MyList.MultipleSelect = True
        MyList.Req = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        MyList.Init(UpgradeSupport.GInvoicingGIGlobal_definst.GI.DSN)
        ' DataField names match the column aliases produced by MakeReq.
        TL.Columns(0).DataField = "Code"
        TL.Columns(CCCode).DataField = "CCCode"
        TL.Columns(CGRP).DataField = "Grp"
        TL.Columns(CPER).DataField = "Per"
        TL.Columns(CRef).DataField = "Ref"
        TL.Columns(CAMOUNT).DataField = "Amount"
        TL.Columns(CPayRest).DataField = "PaymentAmountRest"
        ' Column 3 (external reference) is loaded but hidden and cannot be resized.
        TL.Splits(0).DisplayColumns(3).Visible = False
        TL.Splits(0).DisplayColumns(3).AllowSizing = False
        TL.Splits(0).DisplayColumns(0).Width = 80
        TL.Splits(0).DisplayColumns(1).Width = 230
        TL.Splits(0).DisplayColumns(2).Width = 65
        TL.Splits(0).DisplayColumns(5).Width = 130
        TL.Splits(0).DisplayColumns(4).Width = 200
        TL.Splits(0).DisplayColumns(5).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(6).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far


        TL.Splits(0).DisplayColumns(4).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
        TL.Splits(0).DisplayColumns(2).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

        ' Footers display the totals written by RefreshTotal, in green, right-aligned, in the
        ' grid's font.
        TL.ColumnFooters = True
        TL.FooterStyle.ForeColor = System.Drawing.Color.Green
        TL.FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.FooterStyle.Font = TL.Splits(0).Style.Font

        ' This NumberFormat routes display of the amount columns through TDBGrid1_FormatText,
        ' which applies the main currency format.
        TL.Columns(5).NumberFormat = "FormatText Event"
        TL.Columns(6).NumberFormat = "FormatText Event"
        ' Init Message
        mskIAmount.ViewFormat = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value

        LoadMessage()
        ' Mail filtering is enabled only when the company has a mail server name.
        cmbMail.Enabled = If(String.IsNullOrEmpty(GGlobal.UI.Company.MailServerName.Value), False, True)
        ' Limite la taille minimale de la fiche
        MinimumSize = Me.Size
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets grid captions, the window title, the status message and control labels from message
    ''' group 10.
    ''' </summary>
    Private Sub LoadMessage()
        TL.Columns(CCODE).Caption = GGlobal.MMessage.FindMessage(10, ELabel.EColCode)
        TL.Columns(CCCode).Caption = GGlobal.MMessage.FindMessage(10, ELabel.EColCust)
        Me.Text = GGlobal.MMessage.FindMessage(10, ELabel.ETitle)
        StatusMessage = GGlobal.MMessage.FindMessage(10, ELabel.EStatus)

        ' Propriétés internationales des contrôles
        cmdOpen.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELOpen)
        cmdPrint.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELPrint)
        cmdClose.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELClose)
        cmdControl.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELControl)

        TL.Columns(CGRP).Caption = GGlobal.MMessage.FindMessage(10, ELabel.ELColGrp)
        TL.Columns(CPER).Caption = GGlobal.MMessage.FindMessage(10, ELabel.ELColPer)
        TL.Columns(CRef).Caption = GGlobal.MMessage.FindMessage(10, ELabel.ELColRef)
        TL.Columns(CAMOUNT).Caption = GGlobal.MMessage.FindMessage(10, ELabel.ELColAmount)
        TL.Columns(CPayRest).Caption = GGlobal.MMessage.FindMessage(10, ELabel.EColpayrest)


        cmdList.Text = GGlobal.MMessage.FindMessage(10, ELabel.EcmdList)
        lblCust.Text = GGlobal.MMessage.FindMessage(10, ELabel.Elblcc)
        lblGroup.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELabelTitre)
        LabelFrom.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELabelFrom)
        LabelTo.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELabelTo)
        lblInvoiceCode.Text = GGlobal.MMessage.FindMessage(10, ELabel.ElblInvoiceCode)
        FrameSelection.Text = GGlobal.MMessage.FindMessage(10, ELabel.EFrameSelection)
        cmdReset.Text = GGlobal.MMessage.FindMessage(10, ELabel.ELabelReset)
        lblIAmount.Text = GGlobal.MMessage.FindMessage(10, ELabel.ElblIAmount)
        lblType.Text = GGlobal.MMessage.FindMessage(10, ELabel.ElblType)
        cmdUnvalidate.Text = GGlobal.MMessage.FindMessage(10, ELabel.ECmdUnvalidate)
        Me.lblMail.Text = GGlobal.MMessage.FindMessage(10, ELabel.ElblMail)
    End Sub
    ' Initialise les periodes combobox
    Private Sub LoadCmbInvoicePeriod()
        ' The position of each entry is the index tested in MakeQueryLimit and
        ' MakeQueryLimitForCR: 0 period dates, 1 invoicing date, 2 validation date, 3 payment
        ' date.
        Me.cmbInvoicePeriod.Items.Insert(0, GGlobal.MMessage.FindMessage(10, ELabel.ELPeriodDate))
        Me.cmbInvoicePeriod.Items.Insert(1, GGlobal.MMessage.FindMessage(10, ELabel.ELInvoicingDate))
        Me.cmbInvoicePeriod.Items.Insert(2, GGlobal.MMessage.FindMessage(10, ELabel.ELValidationDate))
        Me.cmbInvoicePeriod.Items.Insert(3, GGlobal.MMessage.FindMessage(10, ELabel.ELPaymentDate))
        Me.cmbInvoicePeriod.SelectedIndex = 0
    End Sub
    ' Initialise le SQL
    Private Function MakeReq() As String
        ' List query: validated invoices of the current company, joined to B2BLabel for the
        ' customer label, filtered by MakeQueryLimit and sorted by MakeQueryOrderBy.
        MakeReq = "SELECT Invoice.Code,B2BLabel.Label AS CCCode, Invoice.Group_Code as Grp, ("
        ' The Per column is the formatted start date, " - ", and the formatted end date, built in
        ' the database's own date syntax for BaseType.
        MakeReq = MakeReq & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType, "Invoice.StartDate", GGlobal.DATEFORM) & "+' - '+"
        MakeReq = MakeReq & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType, "Invoice.EndDate", GGlobal.DATEFORM)
        MakeReq = MakeReq & ") as Per, Invoice.ExternalRef as Ref, Invoice.InvoiceAmount as Amount, Invoice.PaymentAmountRest"
        MakeReq = MakeReq & " FROM Invoice, B2BLabel"
        MakeReq = MakeReq & " WHERE Invoice.CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        ' The join uses both customer code and company code, so labels from another company cannot
        ' attach.
        MakeReq = MakeReq & " AND Invoice.ContractCustomer_Code = B2BLabel.Code AND Invoice.ContractCustomer_CompanyCode = B2BLabel.CompanyCode"
        MakeReq = MakeReq & " AND Invoice.STATUS=" & CInt(GInvoicing.GDeclaration.EInvoiceStatus.EISValid)
        MakeReq = MakeReq & MakeQueryLimit()
        MakeReq = MakeReq & MakeQueryOrderBy()
        Return MakeReq
    End Function

    'Fonction qui gère la requete du tri
    Private Function MakeQueryOrderBy() As String
        ' Builds the ORDER BY clause for the Shared sort column; the direction is appended to the
        ' last key, and for two-key sorts also to the first.
        MakeQueryOrderBy = " ORDER BY "
        Select Case colOrder
            Case CCCode
                MakeQueryOrderBy &= "Invoice.ContractCustomer_Code"
            Case CGRP
                MakeQueryOrderBy &= "Invoice.Group_Code"
            Case CAMOUNT
                MakeQueryOrderBy &= "Invoice.InvoiceAmount"
            Case CPER
                ' Period sorts by start date, then end date, both in the chosen direction.
                MakeQueryOrderBy &= "Invoice.StartDate" & IIf(descOrder = True, " DESC", " ASC")
                MakeQueryOrderBy &= ", Invoice.EndDate"
            Case CPayRest
                MakeQueryOrderBy &= "Invoice.PaymentAmountRest"
            Case Else
                ' Code column, hidden reference column and anything else: sort by the
                ' two-character prefix, then by the rest converted to a number. Example: FA9 sorts
                ' before FA10 because 9 < 10, where plain text order would put FA10 first.
                MakeQueryOrderBy &= "LEFT(LTRIM(RTRIM(Invoice.Code)),2)" & IIf(descOrder = True, " DESC", " ASC")
                MakeQueryOrderBy &= ", " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCLng(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType, "RIGHT(LTRIM(RTRIM(Invoice.Code)),LEN(LTRIM(RTRIM(Invoice.Code)))-2)")
        End Select
        ' Example: sorting on the amount column descending gives " ORDER BY Invoice.InvoiceAmount
        ' DESC".
        MakeQueryOrderBy &= IIf(descOrder = True, " DESC", " ASC")
    End Function
    ''' <summary>
    ''' Same sort as MakeQueryOrderBy in report sort-field form, one entry per key, with "+" for
    ''' ascending and "-" for descending after each field.
    ''' </summary>
    Private Function MakeQueryOrderByForReport() As GBasic.GGenericCollection(Of String)
        MakeQueryOrderByForReport = New GBasic.GGenericCollection(Of String)()
        Dim strval As String = String.Empty
        Select Case colOrder
            Case CCCode
                strval = "{Invoice.ContractCustomer_Code}"
            Case CGRP
                strval = "{Invoice.Group_Code}"
            Case CAMOUNT
                strval = "{Invoice.InvoiceAmount}"
            Case CPER
                strval = "{Invoice.StartDate}"
                ' The first key gets its own direction suffix before being added; the second key
                ' gets the suffix below.
                strval &= IIf(descOrder = True, "-", "+")
                MakeQueryOrderByForReport.Add(strval)
                strval = "{Invoice.EndDate}"
            Case Else
                strval = "left(ltrim(rtrim({Invoice.Code})),2)"
                strval &= IIf(descOrder = True, "-", "+")
                MakeQueryOrderByForReport.Add(strval)
                strval = UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCLng(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType, "right(ltrim(rtrim({Invoice.Code})),len(ltrim(rtrim({Invoice.Code})))-2)")
        End Select
        strval &= IIf(descOrder = True, "-", "+")
        MakeQueryOrderByForReport.Add(strval)
    End Function

	''' <summary>
	''' Counts the validated invoices matching the current filters; returns 0 when the query fails.
	''' </summary>
	Private Function CountReq() As Integer
		Dim Req As String
        Dim RsCount As GBasic.GMDBResultSet = Nothing
        Dim ResNumber As Integer
		Dim StartOk As Boolean
		StartOk = True
		Req = "SELECT COUNT(*) AS Nbr "
		Req = Req & " FROM Invoice "
		Req = Req & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		Req = Req & " AND Status=" & CInt(GInvoicing.GDeclaration.EInvoiceStatus.EISValid)
        Req = Req & MakeQueryLimit()
        StartOk = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Req, RsCount, ResNumber)
		If StartOk Then
            Return RsCount.rdoColumns("Nbr").Value
		Else
			Return 0
		End If


	End Function

	''' <summary>
	''' Builds the WHERE fragment, each criterion starting with " AND ", from the filter controls,
	''' and saves the control values into the Shared fields for the next opening. An empty result
	''' means no filters.
	''' </summary>
	Private Function MakeQueryLimit() As String
		Dim VFDate As New GBasic.GBDate
		Dim VFString As New GBasic.GBString
		Dim IString As String = ""

		'To make query limit if combox is not empty
		If Trim(GComboCC.Text) <> "" Then
			VFString.Value = GComboCC.Text
			' Customer, group and invoice-code masks go through TranslateLikeCriteria, so wildcard
			' input becomes a pattern condition.
			IString = IString & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Invoice.ContractCustomer_Code", VFString.TranslateLikeCriteria(False), False)
		End If

        ' Mail filter: Yes keeps customers from the with-mail list, No those from the without-mail
        ' list; the list is turned into an IN clause.
        If cmbMail.SelectedIndex <> 0 Then
            Dim WithMail As Boolean
            WithMail = False
            If cmbMail.SelectedIndex = 1 Then
                WithMail = True
            End If
            Dim CCList As String
            CCList = UpgradeSupport.GBasicGBGlobal_definst.GB.PrepareEnumCriteria(GData.GContractCustomer.MakeItemListWithMail(GGlobal.UI.Company, True, False, WithMail))
            If String.IsNullOrEmpty(CCList) Then
                ' An empty customer list becomes ('') so the IN clause stays valid; it then
                ' matches only an empty customer code.
                CCList = "('')"
            End If
            IString &= " AND Invoice.ContractCustomer_Code IN " & CCList
        End If

		' to redefine group if combox is not empty
		If Trim(GComboGroup.Text) <> "" Then
			VFString.Value = Trim(GComboGroup.Text)
			IString = IString & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Invoice.Group_code", VFString.TranslateLikeCriteria(False), False)
		End If

		'redefinition of from invoice if maskInvoices is not empty
        If Trim(GMaskInvoice.Text <> "") Then
            VFString.Value = Trim(GMaskInvoice.Text)
            IString = IString & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Invoice.Code", VFString.TranslateLikeCriteria(False), False)
        End If

        ' if from date is not empty:  Addcriteria is called for define Start date invoice
		If Trim(GMaskFrom.Text) <> "" And IsDate(GMaskFrom.Text) Then
			VFDate.Value = CDate(GMaskFrom.Text)
			' Index 0 checks the invoice period, comparing the start date against From and the end
			' date against To; other indexes compare one date column against both bounds.
			If cmbInvoicePeriod.SelectedIndex = 0 Then
				IString = IString & " AND Invoice.StartDate >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 1 Then
				IString = IString & " AND Invoice.InvoiceDate >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 2 Then
				IString = IString & " AND Invoice.ValidationDate >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 3 Then
				IString = IString & " AND Invoice.PaymentDate >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			End If
		End If

		' if from date is not empty:  Addcriteria is called for define End date invoice
		If Trim(GMaskTo.Text) <> "" And IsDate(GMaskTo.Text) Then
			Dim MyDate As Date

			MyDate = CDate(GMaskTo.Text)
			' Adding one day and removing one second makes the To bound include the whole day: a
			' To value of day D becomes D at 23:59:59.
			MyDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, MyDate)
			MyDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, MyDate)
			VFDate.Value = MyDate
			If cmbInvoicePeriod.SelectedIndex = 0 Then
				IString = IString & " AND Invoice.EndDate <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 1 Then
				IString = IString & " AND Invoice.InvoiceDate <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 2 Then
				IString = IString & " AND Invoice.ValidationDate <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 3 Then
				IString = IString & " AND Invoice.PaymentDate <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			End If
		End If

		' if  mskIAmount and cmbIAmountComparison are not empty:  Addcriteria is called for amount
        If cmbIAmountComparison.Text <> "" And mskIAmount.Text <> "" Then
            Dim VFReal As New GBasic.GBDouble(CDbl(mskIAmount.Text))
            VcmbIAmountComparison = cmbIAmountComparison.SelectedIndex
            IString = IString & " AND Invoice.InvoiceAmount" & cmbIAmountComparison.Text & VFReal.VBtoSQL
        End If

		Dim I As Boolean
        I = True
        ' Checked invoice types become an IN list of their Suffix values, the numeric type codes,
        ' e.g. two checked items give " AND Invoice.IType IN (a,b) ".
        If chkInvoiceTypeList.CheckedItems.Count > 0 Then
            IString = IString & " AND Invoice.IType IN ("
            For Each it As GBasic.GItem In chkInvoiceTypeList.CheckedItems
                If I = True Then
                    I = False
                Else
                    IString = IString & ","
                End If
                IString = IString & it.Suffix
            Next it
            IString = IString & ") "
        End If

        ' Saved on every call, including calls from the count and totals queries, so the Shared
        ' fields always hold the last values queried.
        VmskIAmount = mskIAmount.Text
        VcmbIAmountComparison = cmbIAmountComparison.SelectedIndex
        VcmbInvoicePeriod = Me.cmbInvoicePeriod.SelectedIndex
        VGMaskTo = GMaskTo.Text
        VGMaskFrom = GMaskFrom.Text
        VGComboCC = Trim(GComboCC.Text)
        VGMaskInvoice = Trim(GMaskInvoice.Text)
        VGComboGroup = Trim(GComboGroup.Text)

        VcmbMail = cmbMail.SelectedIndex

		Return IString

	End Function
	''' <summary>
	''' Same criteria as MakeQueryLimit, written with braced field names for report selection
	''' formulas. It does not save the filter values, except the amount comparison index.
	''' </summary>
	Private Function MakeQueryLimitForCR() As String
		Dim VFDate As New GBasic.GBDate
		Dim VFString As New GBasic.GBString
		Dim IString As String = ""

		'To make query limit if combox is not empty
		If Trim(GComboCC.Text) <> "" Then
			VFString.Value = GComboCC.Text
			IString = IString & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Invoice.ContractCustomer_Code}", VFString.TranslateLikeCRCriteria(False), False)
		End If

        If cmbMail.SelectedIndex <> 0 Then
            Dim WithMail As Boolean
            WithMail = False
            If cmbMail.SelectedIndex = 1 Then
                WithMail = True
            End If
            Dim CCList As String
            CCList = UpgradeSupport.GBasicGBGlobal_definst.GB.PrepareEnumCriteria(GData.GContractCustomer.MakeItemListWithMail(GGlobal.UI.Company, True, False, WithMail))
            If String.IsNullOrEmpty(CCList) Then
                CCList = "('')"
            End If
            IString &= " AND {Invoice.ContractCustomer_Code} IN " & CCList
        End If

		' to redefine group if combox is not empty
		If Trim(GComboGroup.Text) <> "" Then
			VFString.Value = Trim(GComboGroup.Text)
			IString = IString & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Invoice.Group_code}", VFString.TranslateLikeCRCriteria(False), False)
		End If

		'redefinition of from invoice if maskInvoices is not empty
        If Trim(GMaskInvoice.Text <> "") Then
            VFString.Value = Trim(GMaskInvoice.Text)
            IString = IString & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Invoice.Code}", VFString.TranslateLikeCRCriteria(False), False)
        End If

		' if from date is not empty:  Addcriteria is called for define Start date invoice
		If Trim(GMaskFrom.Text) <> "" And IsDate(GMaskFrom.Text) Then
			VFDate.Value = CDate(GMaskFrom.Text)
			If cmbInvoicePeriod.SelectedIndex = 0 Then
				IString = IString & " AND {Invoice.StartDate} >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 1 Then
				IString = IString & " AND {Invoice.InvoiceDate} >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 2 Then
				IString = IString & " AND {Invoice.ValidationDate} >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 3 Then
				IString = IString & " AND {Invoice.PaymentDate} >= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			End If
		End If

		' if from date is not empty:  Addcriteria is called for define End date invoice
		If Trim(GMaskTo.Text) <> "" And IsDate(GMaskTo.Text) Then
			Dim MyDate As Date

			MyDate = CDate(GMaskTo.Text)
			MyDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, MyDate)
			MyDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, MyDate)
			VFDate.Value = MyDate
			If cmbInvoicePeriod.SelectedIndex = 0 Then
				IString = IString & " AND {Invoice.EndDate} <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 1 Then
				IString = IString & " AND {Invoice.InvoiceDate} <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 2 Then
				IString = IString & " AND {Invoice.ValidationDate} <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			ElseIf cmbInvoicePeriod.SelectedIndex = 3 Then
				IString = IString & " AND {Invoice.PaymentDate} <= " & VFDate.DateTimeVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
			End If
		End If

		' if  mskIAmount and cmbIAmountComparison are not empty:  Addcriteria is called for amount
        If cmbIAmountComparison.Text <> "" And mskIAmount.Text <> "" Then
            Dim VFReal As New GBasic.GBDouble(CDbl(mskIAmount.Text))
            VcmbIAmountComparison = cmbIAmountComparison.SelectedIndex
            IString = IString & " AND {Invoice.InvoiceAmount}" & cmbIAmountComparison.Text & VFReal.VBtoSQL
        End If

		Dim I As Boolean
        I = True
        If chkInvoiceTypeList.CheckedItems.Count > 0 Then
            ' One checked type gives an equality; several are joined with OR inside parentheses.
            If chkInvoiceTypeList.CheckedItems.Count = 1 Then
                Dim iit As GBasic.GItem
                iit = CType(chkInvoiceTypeList.CheckedItems.Item(0), GBasic.GItem)
                IString = IString & " AND {Invoice.IType}=" & iit.Suffix
            Else
                IString = IString & " AND ("
                For Each it As GBasic.GItem In chkInvoiceTypeList.CheckedItems
                    If I = True Then
                        I = False
                        IString = IString & " {Invoice.IType}=" & it.Suffix
                    Else
                        IString = IString & " OR {Invoice.IType}=" & it.Suffix
                    End If
                Next it
                IString = IString & ") "
            End If
        End If

        Return IString

    End Function
    ''' <summary>
    ''' Saves the grid position, clears the status bar, and keeps the bound customer code so Load
    ''' can restore it.
    ''' </summary>
    Private Sub frmInvoiceValidList_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Sauvegarde de la position courante de la grille 10 = PBCCInvoiceValidList
        GGlobal.SaveCurRows(10, CShort(MyList.RowCount), CStr(TL.Bookmark))
        GGlobal.mdiMainForm.MyStatusBar.State(GUI.GStatusBar.PanelName.Primary, "")
        GGlobal.CCInvoiceValid.Value = Trim(Me.GComboCC.BoundText)
    End Sub

	''' <summary>
	''' Saves the grid position under the same list id as Closing, so switching windows and coming
	''' back keeps the current row.
	''' </summary>
	Private Sub frmInvoiceValidList_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
		' Propriétés standard GForm
		GGlobal.SaveCurRows(10, CShort(MyList.RowCount), CStr(TL.Bookmark))
		GGlobal.mdiMainForm.MyStatusBar.State(GUI.GStatusBar.PanelName.Primary, "")
	End Sub
	''' <summary>
	''' Releases the data connections opened by the two combo boxes.
	''' </summary>
	Private Sub frmInvoiceValidList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		' Propriétés standard GForm
		GComboCC.GConnectClose()
		GComboGroup.GConnectClose()

	End Sub
	''' <summary>
	''' Editing or entering a filter makes Enter run the list and marks the filters as not applied.
	''' </summary>
	Private Sub GComboCC_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Change
		Me.AcceptButton = cmdList
        filterapply = False
	End Sub
	Private Sub GComboCC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Enter
		Me.AcceptButton = cmdList
        filterapply = False
	End Sub

	Private Sub GComboGroup_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboGroup.Enter
		Me.AcceptButton = cmdList
        filterapply = False
    End Sub
	''' <summary>
	''' Date changes revalidate the range at once, enabling or disabling the list button.
	''' </summary>
	Private Sub GMaskFrom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFrom.Change
		UpdateContext()
	End Sub


	Private Sub GMaskInvoice_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskInvoice.Enter
		Me.AcceptButton = cmdList
        filterapply = False
	End Sub

	Private Sub cmbIAmountComparison_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbIAmountComparison.TextChanged
		Me.AcceptButton = cmdList
        filterapply = False
	End Sub
	Private Sub GMaskTo_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskTo.Change
		UpdateContext()
	End Sub
	Private Sub mskIAmount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskIAmount.Enter
		Me.AcceptButton = cmdList
        filterapply = False
	End Sub
	Private Sub GMaskFrom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFrom.Enter
		Me.AcceptButton = cmdList
        filterapply = False
	End Sub

	Private Sub GMaskTo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskTo.Enter
		Me.AcceptButton = cmdList
        filterapply = False
	End Sub

	''' <summary>
	''' Double-click opens the row only when cmdOpen is enabled, that is when rows are visible.
	''' </summary>
	Private Sub TDBGrid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDBGrid1.DoubleClick
		If cmdOpen.Enabled Then cmdOpen_Click(cmdOpen, New System.EventArgs())
	End Sub
	Private Sub TDBGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.AcceptButton = cmdOpen
	End Sub
    ' Verifie si la ligne selectionne a change
    Private Sub TDBGrid1_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        ' Each row change adds the new current row to the selection used by print and unvalidate.
        MyList.SelBookmarks.Add(TL.Bookmark)
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Formats the amount columns set to "FormatText Event" in Load with the main currency.
    ''' </summary>
    Private Sub TDBGrid1_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles TDBGrid1.FormatText
        e.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
    End Sub

	''' <summary>
	''' Fills the invoice-type checklist. The first call creates the shared GGlobal.VInvoiceType
	''' list; later calls rebuild the checklist from it, keeping the checked state.
	''' </summary>
	Private Sub LoadInvoiceTypeList()
		Dim it As GBasic.GItem

		' The shared list is built once per application run; its item order must match the
		' checklist order, since LostFocus and cmdReset sync them by index.
		If GGlobal.VInvoiceType Is Nothing Then
			GGlobal.VInvoiceType = New GBasic.GItemList(False, False)
			it = New GBasic.GItem
			' Code holds the checked state as "True"/"False" text; Suffix holds the numeric
			' invoice type used in queries.
			it.Code = "False"
            it.Label = GGlobal.MMessage.FindMessage(10, ELabel.EInvoiceTypeStd)
			it.Suffix = CStr(GInvoicing.GDeclaration.EInvoiceType.EITStandard)
			GGlobal.VInvoiceType.Add(it)
            chkInvoiceTypeList.Items.Add(it, False)

			it = New GBasic.GItem
			it.Code = "False"
			it.Label = GGlobal.MMessage.FindMessage(10, ELabel.EInvoiceTypeExc)
			it.Suffix = CStr(GInvoicing.GDeclaration.EInvoiceType.EITExceeding)
			GGlobal.VInvoiceType.Add(it)
            chkInvoiceTypeList.Items.Add(it, False)

			it = New GBasic.GItem
			it.Code = "False"
			it.Label = GGlobal.MMessage.FindMessage(10, ELabel.EInvoiceTypeDisc)
			it.Suffix = CStr(GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount)
			GGlobal.VInvoiceType.Add(it)
            chkInvoiceTypeList.Items.Add(it, False)

			it = New GBasic.GItem
			it.Code = "False"
			it.Label = GGlobal.MMessage.FindMessage(10, ELabel.EInvoiceTypeRes)
			it.Suffix = CStr(GInvoicing.GDeclaration.EInvoiceType.EAcompt)
			GGlobal.VInvoiceType.Add(it)
            chkInvoiceTypeList.Items.Add(it, False)

			it = New GBasic.GItem
			it.Code = "False"
			it.Label = GGlobal.MMessage.FindMessage(10, ELabel.EInvoiceTypeRide)
			it.Suffix = CStr(GInvoicing.GDeclaration.EInvoiceType.EITRide)
			GGlobal.VInvoiceType.Add(it)
            chkInvoiceTypeList.Items.Add(it, False)

			VChkNumber = 0
        Else
            ' Items whose Code is "True" are re-added checked and selected, restoring the last
            ' choice.
            For Each it In GGlobal.VInvoiceType
                If it.Code = CStr(True) Then
                    Me.chkInvoiceTypeList.Items.Add(it, True)
                    Me.chkInvoiceTypeList.SetSelected(Me.chkInvoiceTypeList.Items.IndexOf(it), True)
                Else
                    Me.chkInvoiceTypeList.Items.Add(it, False)
                End If
            Next
		End If

	End Sub
    ''' <summary>
    ''' Sets up the customer combo, the group combo and the mail filter combo.
    ''' </summary>
    Private Sub LoadCombo()
        Dim RequestString As String
        RequestString = " SELECT LTRIM(rtrim(Code)) AS CCode,LTRIM(rtrim(Code))+' '+LTRIM(rtrim(Name)) AS CodeLabel"
        RequestString = RequestString & " FROM ContractCustomer "
        RequestString = RequestString & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        RequestString = RequestString & " ORDER BY"
        ' Customers are listed by code or by name according to the company's ordering setting; the
        ' bound value is always the trimmed code.
        If GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            RequestString = RequestString & " Code"
        Else
            RequestString = RequestString & " Name"
        End If

        GComboCC.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboCC.SQL = RequestString
        GComboCC.BoundColumn = "CCode"
        GComboCC.ListField = "CodeLabel"
        'ComboGroup
        'if a new group is created and if the panel invoicevalid is open, combobox group must be loaded
        RequestString = "SELECT DISTINCT LTRIM(rtrim(Code)) AS CCode,LTRIM(rtrim(Code))+' '+LTRIM(rtrim(Label)) AS CodeLabel "
        RequestString = RequestString & " FROM TGroup"
        ' Only groups of type FACTU are offered; DISTINCT removes duplicate code/label pairs.
        RequestString = RequestString & " WHERE GroupType_Code = 'FACTU'"
        Me.GComboGroup.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        Me.GComboGroup.SQL = RequestString
        Me.GComboGroup.BoundColumn = "CCode"
        Me.GComboGroup.ListField = "CodeLabel"

        Dim it As GBasic.GItem
        it = New GBasic.GItem
        it.Code = "0"
        it.Label = ""
        it.Suffix = ""
        ' Item positions are the indexes tested elsewhere: 0 blank, 1 Yes, 2 No.
        cmbMail.Items.Insert(0, it)
        it = New GBasic.GItem
        it.Code = "1"
        it.Label = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalYes)
        it.Suffix = ""
        cmbMail.Items.Insert(1, it)
        it = New GBasic.GItem
        it.Code = "2"
        it.Label = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNo)
        it.Suffix = ""
        cmbMail.Items.Insert(2, it)
        cmbMail.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' When a customer filter is set, rows with a nonzero remaining payment are shown in blue on
    ''' grey.
    ''' </summary>
    Private Sub TDBGrid1_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles TDBGrid1.FetchRowStyle
        If GComboCC.BoundText <> "" Then
            If TL.Columns(CPayRest).CellValue(e.Row) <> 0 Then
                e.CellStyle.ForeColor = System.Drawing.Color.Blue
                e.CellStyle.BackColor = UpgradeSupport.GUIGUIGlobal_definst.GU.GGrey
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking the current sort column flips the direction; clicking another column sorts it
    ''' ascending. The list is then re-queried.
    ''' </summary>
    Private Sub TDBGrid1_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
        Me.Cursor = Cursors.WaitCursor
        If e.ColIndex = colOrder Then
            ' Equivalent to Not descOrder.
            descOrder = descOrder <> True
        Else
            descOrder = False
        End If

        colOrder = e.ColIndex
        MyList.Req = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        RefreshList()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Each item is used verbatim as an SQL operator; the blank first item means no amount filter.
    ''' </summary>
    Private Sub loadCmbIAmountComparison()
        Me.cmbIAmountComparison.Items.Add("")
        Me.cmbIAmountComparison.Items.Add("<")
        Me.cmbIAmountComparison.Items.Add("<=")
        Me.cmbIAmountComparison.Items.Add(">")
        Me.cmbIAmountComparison.Items.Add(">=")
        Me.cmbIAmountComparison.Items.Add("=")
        Me.cmbIAmountComparison.Items.Add("<>")
    End Sub
    ' Initialise le SQL
    Private Function MakeReqTotal() As String
        ' Totals query over the same filters as the list, without join or sort.
        MakeReqTotal = "SELECT Sum(InvoiceAmount) as TotalAmount, Sum(PaymentAmountRest) as TotalAmountRest"
        MakeReqTotal = MakeReqTotal & " FROM Invoice"
        MakeReqTotal = MakeReqTotal & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        MakeReqTotal = MakeReqTotal & " AND STATUS=" & CInt(GInvoicing.GDeclaration.EInvoiceStatus.EISValid)
        MakeReqTotal = MakeReqTotal & MakeQueryLimit()

        Return MakeReqTotal

    End Function
    ''' <summary>
    ''' Writes the sums of invoice amount and remaining payment into the grid footers, or clears
    ''' them.
    ''' </summary>
    Private Sub RefreshTotal()
        Dim Req As String
        Dim Rs As GBasic.GMDBResultSet = Nothing
        Dim Found As Boolean
        Dim TotalAmountRestSTR As String = ""
        Dim TotalAmountSTR As String = ""

        Req = MakeReqTotal()
        Found = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(Req, Rs)
        ' AndAlso keeps Rs unread when the query fails; SUM over no rows gives NULL, which also
        ' leaves both footers empty.
        Found = Found AndAlso Not IsDBNull(Rs.rdoColumns("TotalAmount").Value)
        If Found Then
            TotalAmountRestSTR = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Rs.rdoColumns("TotalAmountRest").Value, True)
            TotalAmountSTR = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Rs.rdoColumns("TotalAmount").Value, True)
        End If
        Me.TL.Columns(CPayRest).FooterText = TotalAmountRestSTR
        Me.TL.Columns(CAMOUNT).FooterText = TotalAmountSTR
    End Sub
    ''' <summary>
    ''' Prints the allocation report over the filtered validated invoices, sorted like the grid.
    ''' </summary>
    Private Sub PrintVentil(ByRef dest As GUI.GReportViewer.DestinationEnum)

        Dim ReportName As String = String.Empty
        Dim DDR As New GUI.GReportDoc


        DDR.WindowState = System.Windows.Forms.FormWindowState.Maximized
        DDR.ReportTitle = GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVTitle)         ' Title of the document
        DDR.WindowTitle = DDR.ReportTitle     ' Title of the window
        DDR.Destination = dest
        ' Label formulas are localized from message group 31 and escaped with VBtoCR before being
        ' quoted; the formula slot numbers must match the report file.
        DDR.Formulas(0) = "FPHContractCustomerLbl = '" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVCustomer)) & "'"
        DDR.Formulas(1) = "FPHDateLbl = '" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVDate)) & "'"
        DDR.Formulas(6) = "FPHAmount = '" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVAmount)) & "'"
        DDR.Formulas(7) = "FPHCode = '" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVCode)) & "'"
        DDR.Formulas(9) = "FHRCompany = '" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.UI.Company.Name.Value & "(" & GGlobal.UI.Company.Code.Value & ")") & "'"
        DDR.Formulas(10) = "FPHPayTypeCode='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVPaymentType)) & "'"
        DDR.Formulas(11) = "FPHComment='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVComment)) & "'"
        DDR.Formulas(12) = "FPHRemain='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVRemain)) & "'"
        DDR.Formulas(13) = "FPHVentil='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVVentil)) & "'"
        DDR.Formulas(14) = "FRFTotal='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(31, EReportInvoiceVentil.ERIVTotal)) & "'"
        ' Selection formula: current company, validated status, plus the braced-syntax filters.
        DDR.SelectionFormula = "{Invoice.CompanyCode}" & GGlobal.UI.Company.Code.VBtoSQLEgal & " AND {Invoice.Status}=" & CInt(GInvoicing.GDeclaration.EInvoiceStatus.EISValid) & MakeQueryLimitForCR()
        Dim I As Short = 0
        Dim tmp As String
        ' Sort keys fill SortFields from slot 0 upward in the grid's order.
        For Each tmp In MakeQueryOrderByForReport()
            DDR.SortFields(I) = tmp
            I = CType(I + 1, Short)
        Next
        ' Report file name comes from the Valid/ReportVentil configuration entry and is looked up
        ' under G7Path.
        Call GGlobal.Config.ReadString("Valid", "ReportVentil", "", ReportName, False)
        DDR.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & ReportName      ' Name of report file
        DDR.SubreportToChange = ""             ' Init subreport
        ' Connection string built from the invoicing DSN and the session user name and password.
        DDR.Connect = "DSN=" & UpgradeSupport.GInvoicingGIGlobal_definst.GI.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
        ' Setting Action to 1 runs the report to the chosen destination.
        DDR.Action = 1

    End Sub

    ''' <summary>
    ''' When the checked count differs from VChkNumber, copies each item's checked state into the
    ''' shared type list by index, so the next opening restores it.
    ''' </summary>
    Private Sub chkInvoiceTypeList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInvoiceTypeList.LostFocus
        If chkInvoiceTypeList.CheckedItems.Count <> VChkNumber Then   'on a cliquer sur le checkbox
            'mise a jour du typelist
            For I As Integer = 0 To chkInvoiceTypeList.Items.Count - 1
                If chkInvoiceTypeList.GetItemChecked(I) = True Then
                    CType(GGlobal.VInvoiceType.Item(I), GBasic.GItem).Code = "True"
                Else
                    CType(GGlobal.VInvoiceType.Item(I), GBasic.GItem).Code = "False"
                End If
            Next I
        End If
    End Sub
End Class
