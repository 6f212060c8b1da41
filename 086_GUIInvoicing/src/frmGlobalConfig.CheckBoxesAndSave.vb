' Tracks edits made on the invoicing configuration form and saves them when OK is pressed. Every
' check box handler in this file only sets the shared Modify flag. cmdOK_Click does any work only
' when that flag is set; otherwise it just closes the form. When saving, it validates the form and
' copies its values into GI.IConfig, packing groups of check boxes into integer bit masks. Inside
' one transaction it then rewrites the config, the three grid-backed lists, the GGlobal.Config
' settings and, when dunning is allowed, the dunning letter templates and languages. Every step
' folds its outcome into Result, which both ends the transaction and decides whether the form
' closes or shows an error.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GBasicCS
Imports GData
Imports GUI
Imports GInvoicing
Imports GSDControl.GModule

Partial Friend Class frmGlobalConfig
    Inherits System.Windows.Forms.Form
	
    Private Sub chkBInvoice_Click()
        ' Modify is the only state these handlers change. cmdOK_Click reads it to decide whether
        ' anything is written at all. A new saved check box needs a handler like this one;
        ' otherwise, if it is the only change, pressing OK closes without saving it.
        Modify = True
    End Sub
	
    Private Sub chkBlockPriceGroup_Click()
        Modify = True
    End Sub
	
	Private Sub chkHT_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHT.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICAccount_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICAccount.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICActivityCode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICActivityCode.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCActivityCode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCActivityCode.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCapital_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCapital.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCBillingPeriod_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCBillingPeriod.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCDateOfPay_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCDateOfPay.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCDateOfPayType_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCDateOfPayType.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCLegalStatus_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCLegalStatus.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCLimitOfPayment_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCLimitOfPayment.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCoord_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCoord.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCPaymentType_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCPaymentType.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCRef_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCRef.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICCTaxID_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCTaxID.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICLegalStatus_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICLegalStatus.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICRef_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICRef.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkICTaxID_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICTaxID.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkMoreInfo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMoreInfo.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkCommPricegroup_Click()
        Modify = True
    End Sub
	
	Private Sub chkNullInvoiceCancel_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNullInvoiceCancel.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkNullInvoiceFree_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNullInvoiceFree.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkNullInvoiceSalePay_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNullInvoiceSalePay.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkPTotals_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPTotals.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkTax_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTax.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkTaxCashing_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaxCashing.CheckStateChanged
        Modify = True
    End Sub
	
	Private Sub chkTTCarryOver_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTTCarryOver.CheckStateChanged
        Modify = True
    End Sub
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' cal is set before Close(), so it already holds True when the form's closing events run.
        cal = True
        Close()
    End Sub
	
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        ' The window handle is passed as Int32 together with the help page name of this
        ' configuration screen.
        GGlobal.MHelp.DisplayTopic(Handle.ToInt32, "GUIInvoicing_Configuration.htm")
    End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim Result As Boolean

        Dim sCode As New GBasic.GBString
        Dim sCompanyCode As New GBasic.GBString
        Dim nRate As Short
        Dim i As Short
        Dim item As New GData.GInfoListItem
        Dim eContractCalculation As GInvoicing.GDeclaration.EStartPaymentDateCalculation
        Dim oGroup As New GData.GGroup
        Dim oInvoiceCode As New GBasic.GBString
        Dim sSetting As String
        Dim haccessnr As New GBasic.GBString
        Dim sBorgNr As New GBasic.GBString
        Dim oAdjAccount As New GInvoicing.GAdjAccount

        Dim oLetterConfig As GInvoicing.GletterConfig
        Dim bFound As Boolean
        Dim bSuccess As Boolean
        Dim sTemplate As String
        Dim sSub2Value As String

        ' Result starts True, so when Modify is False the method skips all saving and reaches
        ' Close() with nothing written.
        Result = True
        If Modify Then
            ' On failed validation the method returns before the cursor changes or a transaction
            ' starts, so the form stays open and nothing is stored.
            If Not ValidateData Then Exit Sub
            Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' The three lists are updated here, before the save loops below read their data
            ' through X, Y and IC.
            ListPay.Update()
            ListStart.Update()
            ListIC.Update()
            mdiMainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' The margin is clamped to 40..120 before it is stored. For example, "35" becomes 40,
            ' "150" becomes 120 and "80" is kept as is.
            If CShort(MskMargin.Text) < 40 Then
                MskMargin.Text = CStr(40)
            ElseIf MskMargin.Text > 120 Then 
                MskMargin.Text = CStr(120)
            End If
            GInvoicingGIGlobal_definst.GI.IConfig.BottomMargin = CShort(MskMargin.Text)
            GInvoicingGIGlobal_definst.GI.IConfig.MailBody.Value = txtMailBody.Text
            GInvoicingGIGlobal_definst.GI.IConfig.MailFrom.Value = txtMailFrom.Text
            GInvoicingGIGlobal_definst.GI.IConfig.ShowNegativeAmount.Value = optShowNegativeAmount.Checked
            ' The account code and its company code are set or cleared together, so IConfig never
            ' holds a code without a company. The company is always the config's own CompanyCode.
            If GComboAccount.BoundText <> "" Then
                GInvoicingGIGlobal_definst.GI.IConfig.IAccount_Code.Value = GComboAccount.BoundText
                GInvoicingGIGlobal_definst.GI.IConfig.IAccount_CompanyCode.Value = GInvoicingGIGlobal_definst.GI.IConfig.CompanyCode.Value
            Else
                GInvoicingGIGlobal_definst.GI.IConfig.IAccount_Code.Value = ""
                GInvoicingGIGlobal_definst.GI.IConfig.IAccount_CompanyCode.Value = ""
            End If
            ' The number part passes through CDbl before concatenation, so leading zeros are
            ' dropped. For example, "inv " and "0042" give "INV42". The payment and credit codes
            ' below follow the same rule.
            GInvoicingGIGlobal_definst.GI.IConfig.IInvoiceCode.Value = UCase(Trim(mskCodeFac.Text)) & CDbl(Trim(mskNumFac.Text))
            GInvoicingGIGlobal_definst.GI.IConfig.IPaymentCode.Value = UCase(Trim(mskCodeReg.Text)) & CDbl(Trim(mskNumReg.Text))
            GInvoicingGIGlobal_definst.GI.IConfig.ICreditCode.Value = UCase(Trim(mskCreditCode.Text)) & CDbl(Trim(mskCreditNum.Text))

            GInvoicingGIGlobal_definst.GI.IConfig.ITotalsCarryOver.Value = chkTTCarryOver.CheckState = System.Windows.Forms.CheckState.Checked
            GInvoicingGIGlobal_definst.GI.IConfig.IMoreInfo.Value = chkMoreInfo.CheckState = System.Windows.Forms.CheckState.Checked

            ' Builds a bit mask with 1 for free, 2 for sale/pay and 4 for cancel, since Checked
            ' counts as 1 and Unchecked as 0. With free and cancel checked the value is 1 + 4 = 5.
            GInvoicingGIGlobal_definst.GI.IConfig.NullInvoice = 1 * chkNullInvoiceFree.CheckState + 4 * chkNullInvoiceCancel.CheckState + 2 * chkNullInvoiceSalePay.CheckState

            GInvoicingGIGlobal_definst.GI.IConfig.TaxCashing.Value = chkTaxCashing.CheckState = System.Windows.Forms.CheckState.Checked

            ' The mask is reset to 0 and then only checked flags are added, so a box the user
            ' unchecked also clears its bit in the stored value.
            GInvoicingGIGlobal_definst.GI.IConfig.ITotalsPresentation = 0
            If chkPTotals.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ITotalsPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ITotalsPresentation + GInvoicing.GDeclaration.EITotalsPresentation.eitptotals
            If chkHT.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ITotalsPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ITotalsPresentation + GInvoicing.GDeclaration.EITotalsPresentation.eitpHT
            If chkTax.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ITotalsPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ITotalsPresentation + GInvoicing.GDeclaration.EITotalsPresentation.eitpTax
            '
            GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = 0
            ' Each company field adds its own power of two, from 1 for name up to 128 for tax ID.
            ' With only reference and tax ID checked, the stored value is 2 + 128 = 130.
            If chkICName.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 1
            If chkICRef.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 2
            If chkICActivityCode.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 4
            If chkICLegalStatus.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 8
            If chkICCapital.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 16
            If chkICCoord.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 32
            If chkICAccount.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 64
            If chkICTaxID.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation = GInvoicingGIGlobal_definst.GI.IConfig.ICompanyPresentation + 128
            '
            GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = 0
            ' Contract customer bits run 1 to 32, then 128 for limit of payment, 64 for payment
            ' type and 256 for tax ID. With every box checked the total is 511.
            If chkICCRef.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 1
            If chkICCActivityCode.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 2
            If chkICCLegalStatus.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 4
            If chkICCDateOfPay.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 8
            If chkICCDateOfPayType.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 16
            If chkICCBillingPeriod.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 32
            If chkICCLimitOfPayment.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 128
            If chkICCPaymentType.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 64
            If chkICCTaxID.CheckState = System.Windows.Forms.CheckState.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation = GInvoicingGIGlobal_definst.GI.IConfig.IContractCustomerPresentation + 256
            GInvoicingGIGlobal_definst.GI.IConfig.IDetailPresentation = 0
            ' Only one preset survives; if several options were checked, the later line wins, and
            ' if none is, the value stays 0. Voucher gives 766, date gives 254 (the voucher set
            ' without 512) and reference gives 252 (the date set without 2).
            If OptVoucher.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IDetailPresentation = CType(2 + 4 + 8 + 16 + 32 + 64 + 128 + 512, GInvoicing.GDeclaration.EIDetailPresentation)
            If optDate.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IDetailPresentation = CType(2 + 4 + 8 + 16 + 32 + 64 + 128, GInvoicing.GDeclaration.EIDetailPresentation)
            If optRef.Checked Then GInvoicingGIGlobal_definst.GI.IConfig.IDetailPresentation = CType(4 + 8 + 16 + 32 + 64 + 128, GInvoicing.GDeclaration.EIDetailPresentation)

            GInvoicingGIGlobal_definst.GI.IConfig.IComment.Value = mskLegalCom.Text
            GInvoicingGIGlobal_definst.GI.IConfig.Duplicate.Value = mskDuplicate.Text
            ' The rollup combo's bound text must convert to a Short here; CShort raises an error
            ' on text that is not numeric.
            GInvoicingGIGlobal_definst.GI.IConfig.IRollup = CShort(GEComboCumul.BoundText)
            '
            GInvoicingGIGlobal_definst.GI.IConfig.Logo = GBasicGBGlobal_definst.GB.ImageToBytes(picLogo.Image)
            '
            GInvoicingGIGlobal_definst.GI.IConfig.DunningPrinter.Value = CStr(comboInstalledPrinters.SelectedItem)

            GInvoicingGIGlobal_definst.GI.IConfig.StoreInvoice.Value = chkStoreInvoice.Checked
            ' The folder is kept only while storing is on. Turning it off writes an empty folder,
            ' so no old path stays in the config.
            If chkStoreInvoice.Checked Then
                GInvoicingGIGlobal_definst.GI.IConfig.StoreFolder.Value = txtStoreFolder.Text
            Else
                GInvoicingGIGlobal_definst.GI.IConfig.StoreFolder.Value = String.Empty
            End If

            ' Each later step runs only while Result is still True. The first failure skips all
            ' remaining database work, and that False value reaches EndTransaction.
            Result = GInvoicingGIGlobal_definst.GI.BeginTransaction
            If Result Then Result = GInvoicingGIGlobal_definst.GI.IConfig.Update(False)
            If Result Then Result = GInvoicingGIGlobal_definst.GI.IConfig.DeleteAllPaymentDateCalculation(False)
            If Result Then Result = GInvoicingGIGlobal_definst.GI.IConfig.DeleteAllStartPaymentDateCalculation(False)
            If Result Then Result = GInvoicingGIGlobal_definst.GI.IConfig.DeleteAllInvoiceCode(False)
            ' The three child lists were just deleted in full and are rebuilt from the grids
            ' below, so after a successful save the stored rows match the grid rows exactly.
            If Result Then
                'Save Payment Date View
                For i = 0 To CType(NbrX - 1, Short)
                    ' Rows whose value is not numeric, such as blank rows, are skipped without an
                    ' error. With NbrX at 0 the loop runs 0 To -1 and does nothing.
                    If IsNumeric(X.Value(i, XVAL)) Then
                        sCode.Value = CStr(X.Value(i, XCODE))
                        ' The row code is looked up in the company's system info list for payment
                        ' date calculation. A code that is not found makes Result False, and the
                        ' row is not added.
                        Result = GDataGDGlobal_definst.GD.FindInfoListItem(GGlobal.UI.Company.Code, New GBasic.GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.PAYDATECALC).Code), sCode, item)
                        nRate = X.Value(i, XVAL)
                        If Result Then Result = GInvoicingGIGlobal_definst.GI.IConfig.AddNewPaymentDateCalculation(item, nRate, False)
                    End If
                    ' Stops at the first failed lookup or insert, leaving Result False so the rest
                    ' of the save is skipped.
                    If Not Result Then Exit For
                Next i
            End If
            If Result Then
                'Save Contract Calculation View
                For i = 0 To CType(NbrY - 1, Short)
                    If IsNumeric(Y.Value(i, YVAL)) Then
                        sCode.Value = CStr(Y.Value(i, YCODE))
                        Result = GDataGDGlobal_definst.GD.FindInfoListItem(GGlobal.UI.Company.Code, New GBasic.GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.START_PAYDATECALC).Code), sCode, item)
                        ' The numeric grid value is converted with CShort and stored as the enum
                        ' that AddNewStartPaymentDateCalculation takes.
                        eContractCalculation = CShort(Y.Value(i, YVAL))
                        If Result Then Result = GInvoicingGIGlobal_definst.GI.IConfig.AddNewStartPaymentDateCalculation(item, eContractCalculation, False)
                    End If
                    If Not Result Then Exit For
                Next i
            End If
            If Result Then
                'Save IC View
                For i = 0 To CType(NbrIC - 1, Short)
                    ' A row is saved only when both its code and its number are non-blank. Rows
                    ' with either one empty are skipped silently.
                    If Trim(IC.Value(i, CICNUM)) <> "" And Trim(IC.Value(i, CICCODE)) <> "" Then
                        sCode.Value = CStr(IC.Value(i, CICGroup))
                        Result = GDataGDGlobal_definst.GD.FindGroup(GGlobal.UI.Company.Code, GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice), sCode, oGroup)
                        ' Unlike the header codes above, the number stays as text here, so leading
                        ' zeros remain. For example, "inv" and "007" give "INV007".
                        oInvoiceCode.Value = UCase(Trim(IC.Value(i, CICCODE))) & Trim(IC.Value(i, CICNUM))
                        If Result Then Result = GInvoicingGIGlobal_definst.GI.IConfig.AddNewInvoiceCode(oGroup, oInvoiceCode, False)
                    End If
                    If Not Result Then Exit For
                Next i
            End If
            If Result Then
                ' The picture path is written to GGlobal.Config, and a failed write also sets
                ' Result False and so fails the whole save.
                Result = GGlobal.Config.WriteString("Parameters", "Picture", mskLogo.Text)
                ' Only non-admin cashiers see the main window's background change at once. For
                ' admins, only the stored setting changes.
                If Result And Not GGlobal.UI.Cashier.IsAdmin Then
                    GGlobal.UI.PictureName = Trim(mskLogo.Text)
                    If Trim(GGlobal.UI.PictureName) <> "" Then
                        Try
                            ' An image file that cannot be loaded clears the background instead of
                            ' stopping the save.
                            mdiMainForm.BackgroundImage = System.Drawing.Image.FromFile(GGlobal.UI.PictureName)
                        Catch ex As Exception
                            mdiMainForm.BackgroundImage = Nothing
                        End Try
                    Else
                        mdiMainForm.BackgroundImage = Nothing
                    End If
                End If
            End If

            'Update Cashdesk Definition (.ini file)
            If GcboCashDeskModel.BoundText <> "" Then
                sSetting = GcboCashDeskModel.BoundText
                ' A failed database write above stays failed (rolled back, shown) whatever the file write gives.
                Result = Result And GGlobal.Config.WriteString("Adjustment", "CashDeskModel", sSetting)
                ' The in-memory model is updated even when the write above failed.
                GGlobal.UI.CashDeskModel.Value = GcboCashDeskModel.BoundText
            End If
            '
            If mskUser.Text <> "" Then
                sSetting = mskUser.Text
                ' VB's And evaluates both operands, so the setting is written even when Result is
                ' already False.
                Result = Result And GGlobal.Config.WriteString("Adjustment", "User", sSetting)
                GGlobal.UI.User.Value = mskUser.Text
            End If

            If DunningAllowed Then

                oLetterConfig = New GInvoicing.GletterConfig
                ' A new, empty object is used here only to check whether letter 1 already exists.
                ' The result chooses Update or Addnew for the replacement built just below.
                bFound = oLetterConfig.Find(1, New GBasic.GBString)
                bSuccess = True

                ' Each dunning level's template path is the root folder joined with that level's
                ' file name. For example, root "Root" and "a.doc" give "Root\a.doc".
                sTemplate = System.IO.Path.Combine(txtRoot.Text, txtTemplate1.Text)
                oLetterConfig = New GInvoicing.GletterConfig(1, String.Empty, sTemplate)
                If bFound Then
                    ' Because And evaluates both sides, the remaining letters are still written
                    ' after one fails, but bSuccess stays False.
                    bSuccess = bSuccess And oLetterConfig.Update(False)
                Else
                    bSuccess = bSuccess And oLetterConfig.Addnew(False)
                End If

                sTemplate = System.IO.Path.Combine(txtRoot.Text, txtTemplate2.Text)
                ' Find is called on the previous level's object before it is replaced by the new
                ' level 2 object.
                bFound = oLetterConfig.Find(2, New GBasic.GBString)
                oLetterConfig = New GInvoicing.GletterConfig(2, String.Empty, sTemplate)
                If bFound Then
                    bSuccess = bSuccess And oLetterConfig.Update(False)
                Else
                    bSuccess = bSuccess And oLetterConfig.Addnew(False)
                End If

                sTemplate = System.IO.Path.Combine(txtRoot.Text, txtTemplate3.Text)
                bFound = oLetterConfig.Find(3, New GBasic.GBString)
                oLetterConfig = New GInvoicing.GletterConfig(3, String.Empty, sTemplate)

                If bFound Then
                    bSuccess = bSuccess And oLetterConfig.Update(False)
                Else
                    bSuccess = bSuccess And oLetterConfig.Addnew(False)
                End If

                ' The second-language letters use the same three template names under the txtSub2
                ' folder, stored with the "_LG2_" key instead of an empty one.
                If Lang2Activated Then
                    sSub2Value = txtSub2.Text
                    sTemplate = System.IO.Path.Combine(sSub2Value, txtTemplate1.Text)
                    bFound = oLetterConfig.Find(1, New GBasic.GBString("_LG2_"))
                    oLetterConfig = New GInvoicing.GletterConfig(1, "_LG2_", sTemplate)
                    If bFound Then
                        bSuccess = bSuccess And oLetterConfig.Update(False)
                    Else
                        bSuccess = bSuccess And oLetterConfig.Addnew(False)
                    End If

                    sTemplate = System.IO.Path.Combine(sSub2Value, txtTemplate2.Text)
                    bFound = oLetterConfig.Find(2, New GBasic.GBString("_LG2_"))
                    oLetterConfig = New GInvoicing.GletterConfig(2, "_LG2_", sTemplate)
                    If bFound Then
                        bSuccess = bSuccess And oLetterConfig.Update(False)
                    Else
                        bSuccess = bSuccess And oLetterConfig.Addnew(False)
                    End If

                    sTemplate = System.IO.Path.Combine(sSub2Value, txtTemplate3.Text)
                    bFound = oLetterConfig.Find(3, New GBasic.GBString("_LG2_"))
                    oLetterConfig = New GInvoicing.GletterConfig(3, "_LG2_", sTemplate)
                    If bFound Then
                        bSuccess = bSuccess And oLetterConfig.Update(False)
                    Else
                        bSuccess = bSuccess And oLetterConfig.Addnew(False)
                    End If

                    ' All "NAT" language rows for the company are deleted before the list box
                    ' contents are added back, so the stored set mirrors lstIn.
                    If GInvoicingGIGlobal_definst.GI.DeleteAllLanguages(GGlobal.UI.Company.Code, New GBasic.GBString("NAT"), False) Then
                        For Each oItem As GBasic.GItem In lstIn.Items
                            Dim oSearchLanguage As New GData.GInfoListItem
                            ' Each list item's Suffix becomes the company code and its Code
                            ' becomes the entry code in the "NAT" info list.
                            oSearchLanguage.CompanyCode.Value = oItem.Suffix
                            oSearchLanguage.Code.Value = oItem.Code
                            oSearchLanguage.InfoList_Code.Value = "NAT"

                            Dim oLanguage As New GInvoicing.GLanguage(oSearchLanguage, "_LG2_")
                            bSuccess = bSuccess And oLanguage.Addnew(False)
                            ' Adding stops at the first language that fails, and bSuccess stays
                            ' False.
                            If Not bSuccess Then Exit For
                        Next
                    End If
                End If
                '
                Result = Result And bSuccess
                '
            End If
            '
            mdiMainForm.Cursor = System.Windows.Forms.Cursors.Default
            ' The main window cursor is restored before the transaction ends. EndTransaction then
            ' receives the combined result of every step, including the config file writes.
            GInvoicingGIGlobal_definst.GI.EndTransaction(Result)
        End If
        Cursor = System.Windows.Forms.Cursors.Default
        ' On success the form closes. On failure it stays open, and the error held by GD is
        ' displayed.
        If Result Then
            Close()
        Else
            GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True, "")
        End If
    End Sub

    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        GUI.GGUI.PicBrowser(mskLogo.Text)
    End Sub

    Private Sub frmGlobalConfig_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Any error while focusing or positioning the lists is ignored, so activation never stops
        ' on one.
        On Error Resume Next
        mskLogo.Focus()
        ' Bookmarks are set only when the lists have rows, since position 0 does not exist in an
        ' empty list.
        If NbrX > 0 Then
            ListPay.Bookmark = 0
            ListPay.Refresh()
        End If
        If NbrY > 0 Then
            ListStart.Bookmark = 0
            ListStart.Refresh()
        End If
    End Sub

End Class
