' Validates and tracks edits on the global configuration form. Change handlers on its fields,
' combos, lists and grids set Modify, and the ones tied to required values also call
' UpdateContext, which re-runs the field checks and enables cmdOK only when every check passes.
' Load routines fill the account and cash-desk combos from SQL and build the payment, start and
' invoice-code grids: each merges a configuration query into a keyed collection, then walks the
' full item list and writes each row into X, Y or IC before binding it to its grid. Grid edits
' reach those arrays through the AfterColUpdate handlers once the BeforeColUpdate handlers accept
' them, and the Closing handler asks before leaving with Modify set.
Imports System.Drawing.Printing
Imports System.IO
Imports GBasic
Imports GData.GDeclaration
Imports GUI.GDeclaration
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmGlobalConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes whether cmdOK may be enabled. It starts from AllowUpd, so when AllowUpd is False
    ''' cmdOK stays disabled whatever the fields hold. Plain And, not AndAlso, is used so every
    ''' IsFieldValid call still runs after an earlier check has failed.
    ''' </summary>
    Private Sub UpdateContext()

        Dim AllOK As Boolean = AllowUpd

        ' Each prefix must be exactly two characters after trimming and its number field must not
        ' be blank. For example, code "FA" with number "100" passes, while "F", or an empty
        ' number, fails.
        AllOK = AllOK And GUIGUIGlobal_definst.GU.IsFieldValid(Len(Trim(mskCodeFac.Text)) = 2 And Len(Trim(mskNumFac.Text)) > 0, lblCodeFac)
        AllOK = AllOK And GUIGUIGlobal_definst.GU.IsFieldValid(Len(Trim(mskCodeReg.Text)) = 2 And Len(Trim(mskNumReg.Text)) > 0, lblCodeReg)
        AllOK = AllOK And GUIGUIGlobal_definst.GU.IsFieldValid(Len(Trim(mskCreditCode.Text)) = 2 And Len(Trim(mskCreditNum.Text)) > 0, lblCodeCredit)

        ' The folder controls follow the checkbox, and the folder only has to exist on disk while
        ' storing is switched on.
        txtStoreFolder.Enabled = chkStoreInvoice.Checked
        cmdBrowseStoreFolder.Enabled = chkStoreInvoice.Checked

        If chkStoreInvoice.Checked Then
            AllOK = AllOK And GUIGUIGlobal_definst.GU.IsFieldValid(Not String.IsNullOrWhiteSpace(txtStoreFolder.Text) AndAlso System.IO.Directory.Exists(txtStoreFolder.Text), lblStoreFolder)
        End If

        ' The dunning fields count only when DunningAllowed is set.
        If DunningAllowed Then
            AllOK = AllOK And TestDunningTab()
        End If

        cmdOK.Enabled = AllOK

    End Sub

    ''' <summary>
    ''' Accepts the dunning settings when the root folder and all three templates are filled, or
    ''' when all four are empty. A partial setup, such as a root folder with no templates, returns
    ''' False.
    ''' </summary>
    Private Function TestDunningTab() As Boolean
        Dim AllOK As Boolean
        AllOK = GUIGUIGlobal_definst.GU.IsFieldValid(Not String.IsNullOrEmpty(Me.txtRoot.Text), lblRoot)
        AllOK = AllOK And GUIGUIGlobal_definst.GU.IsFieldValid(Not String.IsNullOrEmpty(Me.txtTemplate1.Text), lblTemplate1)
        AllOK = AllOK And GUIGUIGlobal_definst.GU.IsFieldValid(Not String.IsNullOrEmpty(Me.txtTemplate2.Text), lblTemplate2)
        AllOK = AllOK And GUIGUIGlobal_definst.GU.IsFieldValid(Not String.IsNullOrEmpty(Me.txtTemplate3.Text), lblTemplate3)
        ' IsFieldValid has already run for each field above; the all-empty case only overrides the
        ' returned result.
        If (Not AllOK) Then
            Dim AllEmpty As Boolean
            AllEmpty = String.IsNullOrEmpty(Me.txtRoot.Text)
            AllEmpty = AllEmpty And String.IsNullOrEmpty(Me.txtTemplate1.Text)
            AllEmpty = AllEmpty And String.IsNullOrEmpty(Me.txtTemplate2.Text)
            AllEmpty = AllEmpty And String.IsNullOrEmpty(Me.txtTemplate3.Text)
            If AllEmpty Then
                AllOK = True
            End If
        End If
        TestDunningTab = AllOK
    End Function

#Region "COMBOS"

    ''' <summary>
    ''' Combo changes only flag the form as modified and do not revalidate.
    ''' </summary>
    Private Sub GcboCashDeskModel_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles GcboCashDeskModel.Change
        Modify = True
    End Sub

    Private Sub GComboAccount_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles GComboAccount.Change
        Modify = True
    End Sub

#End Region

#Region "LISTS"

    ''' <summary>
    ''' Upper-cases the invoice-code cells as they are displayed.
    ''' </summary>
    Private Sub ListIC_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles ListIC.FormatText
        e.Value = UCase(e.Value)
    End Sub
    Private Sub ListPay_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles ListPay.FormatText
        ' Shows day counts as whole numbers with no thousands separator; for example, 30 shows as
        ' "30" and 0 as "0".
        e.Value = VB6.Format(e.Value, "###0")
    End Sub

#End Region

#Region "TEXTBOXES"

    ''' <summary>
    ''' These text handlers only flag the form as modified; none of these fields is checked by
    ''' UpdateContext.
    ''' </summary>
    Private Sub mskDuplicate_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskDuplicate.Change
        Modify = True
    End Sub

    Private Sub mskLegalCom_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskLegalCom.TextChanged
        Modify = True
    End Sub

    Private Sub mskLogo_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskLogo.TextChanged
        Modify = True
    End Sub

#End Region

    ''' <summary>
    ''' Fills the account combo with the accounts linked to the configured company, keyed by trimmed
    ''' code and shown as code plus label, then preselects the configured account.
    ''' </summary>
    Private Sub LoadComboAccount()

        ' Chargement de la combo des comptes 
        Dim Request As String = ""
        Request = " SELECT LTRIM(rtrim(A.Code)) AS  ACode,A.Code+' '+A.Label AS CodeLabel"
        Request = Request & " FROM Account AS A, AccountCompany AS AC "
        ' VBtoSQLEgal's text is appended straight after the column name, so the request depends on
        ' it supplying the comparison as well as the value.
        Request = Request & " WHERE AC.Account_companyCode " & GInvoicingGIGlobal_definst.GI.IConfig.CompanyCode.VBtoSQLEgal()
        ' Both codes are trimmed on each side, so padding in either table does not stop the join
        ' from matching.
        Request = Request & " AND ltrim(rtrim(A.Code)) = ltrim(rtrim(AC.Account_Code))"
        Request = Request & " AND ltrim(rtrim(A.CompanyCode)) = ltrim(rtrim(AC.Account_companyCode))"
        Request = Request & " ORDER BY Code,Label"

        GComboAccount.DSN = GDataGDGlobal_definst.GD.DSN
        GComboAccount.SQL = Request
        GComboAccount.BoundColumn = "ACode"
        GComboAccount.ListField = "CodeLabel"

        ' BoundText is matched against ACode, which holds the trimmed code.
        GComboAccount.BoundText = GInvoicingGIGlobal_definst.GI.IConfig.IAccount_Code.Value

    End Sub

#Region "COMBO"

    ''' <summary>
    ''' Same pattern for the company's cash-desk models, preselecting the value read from
    ''' UI.CashDeskModel.
    ''' </summary>
    Private Sub LoadComboCashDeskModel()

        Dim Request As String = "SELECT LTRIM(rtrim(Code)) AS  ACode,Code+' '+Label AS CodeLabel"
        Request = Request & " FROM CashDeskModel"
        Request = Request & " WHERE CompanyCode " & GInvoicingGIGlobal_definst.GI.IConfig.CompanyCode.VBtoSQLEgal()
        Request = Request & " ORDER BY Code,Label"

        GcboCashDeskModel.DSN = GDataGDGlobal_definst.GD.DSN
        GcboCashDeskModel.SQL = Request
        GcboCashDeskModel.BoundColumn = "ACode"
        GcboCashDeskModel.ListField = "CodeLabel"

        GcboCashDeskModel.BoundText = UI.CashDeskModel.Value

    End Sub

#End Region

#Region "MASK"

    ''' <summary>
    ''' Each prefix or number edit flags the form and re-runs UpdateContext, so cmdOK follows their
    ''' validity as the user types.
    ''' </summary>
    Private Sub mskCodeFac_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskCodeFac.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskCodeReg_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskCodeReg.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskCreditCode_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskCreditCode.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskCreditNum_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskCreditNum.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskNumFac_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskNumFac.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskNumReg_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskNumReg.Change
        Modify = True
        UpdateContext()
    End Sub

#End Region

#Region "Grilles"

    ''' <summary>
    ''' Builds the payment-date grid. The first query gathers NbOfDays per item code into Coll, the
    ''' second lists every item of the same system info list, and each row takes its day count from
    ''' Coll, so items with no stored count still appear.
    ''' </summary>
    Private Sub LoadListPay()

        Dim Request As String
        Dim RsTmp As GMDBResultSet = Nothing, Num As Integer, Ok As Boolean
        Dim i As Short
        Dim Coll As New GCollectionGBDouble
        Dim PayCode As New GBString, PayLabel As New GBString, Freq As GBDouble

        Ok = True

        Request = "SELECT InfoListItem_Code, NbOfDays"
        Request = Request & " FROM PaymentDateCalculation"
        Request = Request & " WHERE InfoListItem_List" & New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(EInfoListType.PAYDATECALC).Code).VBtoSQLEgal()
        Request = Request & " AND CompanyCode" & UI.Company.Code.VBtoSQLEgal()

        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Request, RsTmp, Num)

        For i = 0 To Num - 1

            Freq = New GBDouble(RsTmp.rdoColumns("NbOfDays").Value)
            ' Keys are trimmed item codes; the lookup below uses the code read from the second
            ' query.
            Coll.Add(Freq, Trim(RsTmp.rdoColumns("InfoListItem_code").Value))

            RsTmp.MoveNext()

        Next

        RsTmp.Close()

        Request = "SELECT Code, Label"
        Request = Request & " FROM InfoListItem"
        Request = Request & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal()
        Request = Request & " AND InfoList_Code" & New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(EInfoListType.PAYDATECALC).Code).VBtoSQLEgal()

        Ok = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Request, RsTmp, NbrX)

        ' Rows run from 0 to NbrX - 1, with three columns for the XCODE, XLAB and XVAL slots
        ' written below.
        X.Redim(0, NbrX - 1, 0, 2)

        For i = 0 To NbrX - 1

            PayCode.SQLToVB(RsTmp.rdoColumns("Code").Value)
            X.Value(i, XCODE) = PayCode.Value
            PayLabel.SQLToVB(RsTmp.rdoColumns("Label").Value)
            ' The label column joins code and label with a space; for example, "30J" and "Net"
            ' give "30J Net".
            X.Value(i, XLAB) = PayCode.Value & " " & PayLabel.Value
            ' FindItem returns Nothing for a code missing from Coll, and the cell is then left
            ' empty rather than 0. A stored 45 becomes "45".
            Freq = Coll.FindItem(PayCode.Value)
            If Freq Is Nothing Then
                X.Value(i, XVAL) = ""
            Else
                X.Value(i, XVAL) = CStr(Freq.Value)
            End If

            RsTmp.MoveNext()

        Next

        RsTmp.Close()

        X.BindToGrid(ListPay)

    End Sub

    ''' <summary>
    ''' Builds the start-type grid the same way as LoadListPay, but its value column is a 1/0 choice
    ''' shown as message texts.
    ''' </summary>
    Private Sub LoadListStart()

        Dim Request As String
        Dim RsTmp As GMDBResultSet = Nothing, Num As Integer, Ok As Boolean
        Dim i As Short
        Dim coll As New Collection
        Dim StartCode As New GBString, StartLabel As New GBString
        Dim Start As GBInteger, StartType As Short

        Ok = True

        Dim Value As C1.Win.C1TrueDBGrid.ValueItem
        ' The value items map the stored 1 and 0 to texts from FindMessage; Translate makes the
        ' grid display those texts while the cells keep the numbers.
        With ListStart.Columns(YVAL).ValueItems
            Value = New C1.Win.C1TrueDBGrid.ValueItem
            Value.Value = 1
            Value.DisplayValue = MMessage.FindMessage(12, 1)
            .Values.Add(Value)
            Value = New C1.Win.C1TrueDBGrid.ValueItem
            Value.Value = 0
            Value.DisplayValue = MMessage.FindMessage(12, 0)
            .Values.Add(Value)
            .Translate = True
        End With

        Request = "SELECT InfoListItem_Code, StartType"
        Request = Request & " FROM StartPaymentDateCalculation"
        Request = Request & " WHERE InfoListItem_List " & New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(EInfoListType.START_PAYDATECALC).Code).VBtoSQLEgal()
        Request = Request & " AND CompanyCode " & UI.Company.Code.VBtoSQLEgal()

        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Request, RsTmp, Num)

        For i = 0 To Num - 1

            Start = New GBInteger
            ' CShort throws on a null or non-numeric StartType, so every stored row needs a number
            ' there.
            Start.Value = CShort(RsTmp.rdoColumns("StartType").Value)
            coll.Add(Start, Trim(RsTmp.rdoColumns("InfoListItem_code").Value))

            RsTmp.MoveNext()

        Next

        RsTmp.Close()

        Request = "SELECT Code,Label"
        Request = Request & " FROM InfoListItem"
        Request = Request & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal()
        Request = Request & " AND InfoList_Code" & New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(EInfoListType.START_PAYDATECALC).Code).VBtoSQLEgal()

        Ok = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Request, RsTmp, NbrY)

        Y.Redim(0, NbrY - 1, 0, 2)

        For i = 0 To NbrY - 1

            StartCode.SQLToVB(RsTmp.rdoColumns("Code").Value)
            Y.Value(i, YCODE) = StartCode.Value
            StartLabel.SQLToVB(RsTmp.rdoColumns("Label").Value)
            Y.Value(i, YLAB) = StartCode.Value & " " & StartLabel.Value
            ' Items without a stored start type leave their YVAL cell unset, so no choice is shown
            ' for them.
            Start = GBasicGBGlobal_definst.GB.FindColItem(coll, StartCode.Value)
            If Not Start Is Nothing Then
                StartType = Start.Value
                Y.Value(i, YVAL) = StartType
            End If

            RsTmp.MoveNext()

        Next

        RsTmp.Close()

        Y.BindToGrid(ListStart)

    End Sub

    ''' <summary>
    ''' Builds the invoice-code grid from the company's invoice-type groups, splitting each group's
    ''' stored InvoiceCode into a two-character prefix and the remaining number.
    ''' </summary>
    Private Sub LoadListIC()
        Dim Request As String
        Dim RsTmp As GMDBResultSet = Nothing, Num As Integer, Ok As Boolean
        Dim i As Short
        Dim coll As New GCollectionGBString
        Dim ICText As GBString, ICCode As New GBString, ICLabel As New GBString, CodeIC As String

        Ok = True

        Request = "SELECT Group_Code, InvoiceCode"
        Request = Request & " FROM GroupConfig"
        Request = Request & " WHERE Group_CompanyCode" & UI.Company.Code.VBtoSQLEgal()

        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Request, RsTmp, Num)

        For i = 0 To Num - 1
            ICText = New GBString
            ICText.SQLToVB(RsTmp.rdoColumns("InvoiceCode").Value)
            coll.Add(ICText, Trim(RsTmp.rdoColumns("Group_code").Value))
            RsTmp.MoveNext()
        Next

        ' RsTmp is closed only when the query reported success.
        If Ok Then RsTmp.Close()

        Request = "SELECT Code"
        Request = Request & " FROM TGroup"
        Request = Request & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal()
        Request = Request & " AND GroupType_Code" & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice).VBtoSQLEgal()

        Ok = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Request, RsTmp, NbrIC)

        IC.Redim(0, NbrIC - 1, 0, 2)

        For i = 0 To NbrIC - 1

            ICCode.SQLToVB(RsTmp.rdoColumns("Code").Value)
            IC.Value(i, CICGroup) = ICCode.Value
            ICText = coll.FindItem(ICCode.Value)
            If Not ICText Is Nothing Then
                CodeIC = ICText.Value
                ' Mid splits at a fixed position: "FA1200" gives "FA" and "1200". A code of two
                ' characters or fewer leaves the number cell empty.
                IC.Value(i, CICCODE) = Mid(CodeIC, 1, 2)
                IC.Value(i, CICNUM) = Mid(CodeIC, 3)
            Else
                IC.Value(i, CICCODE) = ""
                IC.Value(i, CICNUM) = ""
            End If
            RsTmp.MoveNext()

        Next

        If Ok Then RsTmp.Close()

        IC.BindToGrid(ListIC)
        ' With no invoice groups, the grid is hidden rather than shown empty.
        If NbrIC = 0 Then
            ListIC.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Copies an accepted edit into IC, using the grid's Bookmark as the row index. Only the prefix
    ''' and number columns are written, but an edit to any column flags the form.
    ''' </summary>
    Private Sub ListIC_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListIC.AfterColUpdate
        Dim Index As Short
        Index = ListIC.Bookmark
        If e.ColIndex = CICNUM Or e.ColIndex = CICCODE Then
            IC.Value(Index, e.ColIndex) = ListIC.Columns(e.ColIndex).Value
        End If
        Modify = True
    End Sub

    Private Sub ListPay_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListPay.AfterColUpdate
        Dim Index As Short
        Index = ListPay.Bookmark
        If e.ColIndex = XVAL Then
            X.Value(Index, e.ColIndex) = ListPay.Columns(e.ColIndex).Value
        End If
        Modify = True
    End Sub

    ''' <summary>
    ''' Rejects bad invoice-code input before it is stored. An empty number is accepted; otherwise
    ''' CInt must convert it, and a failed conversion jumps to NOK. A prefix is accepted when blank
    ''' or exactly two characters long, and any other length falls through to NOK. Other columns
    ''' pass unchecked.
    ''' </summary>
    Private Sub ListIC_BeforeColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColUpdateEventArgs) Handles ListIC.BeforeColUpdate
        If e.ColIndex = CICNUM Then
            If ListIC.Columns(e.ColIndex).Value = "" Then Exit Sub
            On Error GoTo NOK

            Dim Result As Double

            ' Only convertibility is tested. "12.6" is accepted because CInt rounds it, while
            ' "12a" raises an error and cancels the edit.
            Result = CInt(ListIC.Columns(e.ColIndex).Value)
            Exit Sub
        ElseIf e.ColIndex = CICCODE Then
            If Trim(ListIC.Columns(e.ColIndex).Value) = "" Then
                Exit Sub
            Else
                ' Length is taken on the untrimmed text, so " F" with a leading space counts as
                ' two characters.
                If Len(ListIC.Columns(e.ColIndex).Value) = 2 Then
                    Exit Sub
                End If
            End If
        Else
            Exit Sub
        End If
NOK:
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' A day count must be empty or convert to Short. "40000" overflows the -32768 to 32767 range
    ''' and is cancelled like any non-numeric text.
    ''' </summary>
    Private Sub ListPay_BeforeColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColUpdateEventArgs) Handles ListPay.BeforeColUpdate
        If e.ColIndex = XVAL Then
            If ListPay.Columns(e.ColIndex).Value = "" Then Exit Sub
            On Error GoTo NOK

            Dim Result As Double

            Result = CShort(ListPay.Columns(e.ColIndex).Value)
            Exit Sub
        Else
            Exit Sub
        End If
NOK:
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Same write-back as the other grids, limited to the YVAL column.
    ''' </summary>
    Private Sub ListStart_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs)
        Dim Index As Short

        Index = ListStart.Bookmark
        If e.ColIndex = YVAL Then
            Y.Value(Index, e.ColIndex) = ListStart.Columns(e.ColIndex).Value
        End If
        Modify = True
    End Sub

#End Region

#Region "CHECKS"

    Private Sub mskUser_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mskUser.Change
        Modify = True
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the option being cleared and for the one being set, so testing
    ''' Checked counts a switch once.
    ''' </summary>
    Private Sub optDate_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles optDate.CheckedChanged
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

    Private Sub optRef_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles optRef.CheckedChanged
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

    Private Sub optShowNegativeAmount_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles optShowNegativeAmount.CheckedChanged
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

    Private Sub optShowPositiveAmount_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles optShowPositiveAmount.CheckedChanged
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

    Private Sub OptVoucher_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OptVoucher.CheckedChanged
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

#End Region

#Region "Update and Control"

    ''' <summary>
    ''' Requires the three prefixes to differ pairwise, comparing trimmed text without regard to
    ''' case, so "FA", "fa " and "RE" clash on the first two. On a clash it selects the third tab
    ''' and shows the same-lettering error.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Dim Ok As Boolean = True

        If UCase(Trim(mskCodeReg.Text)) = UCase(Trim(mskCreditCode.Text)) Or UCase(Trim(mskCodeReg.Text)) = UCase(Trim(mskCodeFac.Text)) Or UCase(Trim(mskCreditCode.Text)) = UCase(Trim(mskCodeFac.Text)) Then
            Ok = False
            ' An error while selecting the tab is ignored so the message is still shown; On Error
            ' GoTo 0 restores normal error handling first.
            On Error Resume Next
            SSTabFAC.SelectedIndex = 2
            On Error GoTo 0
            GInvoicingGIGlobal_definst.GI.Error_Renamed.Init(MMessage, 3, ELabel.EErrSameLettering, GBasic.GDeclaration.EErrorLevel.EError, "", "", "", "", 0, "")
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, False, "")
        End If

        Return Ok

    End Function

    ''' <summary>
    ''' Prompts only when Modify and cal are both True. Answering No cancels the close and clears
    ''' cal; any other answer lets the form close.
    ''' </summary>
    Private Sub frmGlobalConfig_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Modify And cal Then
            If GUI.GMessageBox.Display(ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                cal = False
            Else
            End If
        Else
        End If
    End Sub

    Private Sub ListStart_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListStart.Change
        Modify = True
    End Sub

    Private Sub MskMargin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MskMargin.TextChanged
        Modify = True
    End Sub

#End Region

    Private Sub txtMailBody_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMailBody.TextChanged
        Modify = True
    End Sub

    Private Sub txtMailFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMailFrom.TextChanged
        Modify = True
    End Sub

    ''' <summary>
    ''' Only an existing bitmap file can be chosen, and cancelling leaves the logo and Modify
    ''' untouched. The picture box takes the chosen path through ImageLocation.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim OpenPicture As New OpenFileDialog()
        With OpenPicture
            .Title = Dt
            .Filter = "Images (*.bmp)|*.bmp"
            .FilterIndex = 1
            .ShowReadOnly = False
            .CheckFileExists = True
            .CheckPathExists = True
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Me.picLogo.ImageLocation = .FileName
            Modify = True
        End With
    End Sub

    ''' <summary>
    ''' Removes the displayed logo and flags the change.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Me.picLogo.Image = Nothing
        Modify = True
    End Sub

    ''' <summary>
    ''' Lists every installed printer, then selects the configured dunning printer by name. When
    ''' that name is in the list, the selection raises SelectedIndexChanged, whose handler sets
    ''' Modify.
    ''' </summary>
    Private Sub LoadPrintersCombo()
        For Each sPrinters As String In PrinterSettings.InstalledPrinters
            comboInstalledPrinters.Items.Add(sPrinters)
        Next
        comboInstalledPrinters.SelectedItem = GInvoicingGIGlobal_definst.GI.IConfig.DunningPrinter.Value
    End Sub

    ''' <summary>
    ''' Lets the user pick a .dot template, starting in the template folder, and writes only the
    ''' file name into txt. The template's TextChanged handler then rebuilds the full path from
    ''' txtRoot, so a file picked outside that folder is cleared again.
    ''' </summary>
    Private Sub SearchFile(ByVal txt As TextBox)
        OpenFileDialog1.Reset()
        OpenFileDialog1.InitialDirectory = GetGPathTemplateFolder()
        OpenFileDialog1.Filter = FilterString & "|*.dot"

        OpenFileDialog1.ShowDialog()
        ' Reset empties FileName beforehand, so a cancelled dialog leaves it empty and txt
        ' unchanged.
        If Not String.IsNullOrEmpty(OpenFileDialog1.FileName) Then
            txt.Text = System.IO.Path.GetFileName(OpenFileDialog1.FileName)
            Modify = True
        End If

        ' Revalidates even after a cancel, keeping cmdOK current.
        UpdateContext()
    End Sub

    Private Sub cmdSearch1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch1.Click
        SearchFile(txtTemplate1)
    End Sub

    Private Sub cmdSearch2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch2.Click
        SearchFile(txtTemplate2)
    End Sub

    Private Sub cmdSearch3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch3.Click
        SearchFile(txtTemplate3)
    End Sub

    ''' <summary>
    ''' Accepts a template only when the file exists under txtRoot and its name ends with ".dot", a
    ''' case-sensitive test that "A.DOT" fails; otherwise the box is emptied. Emptying raises this
    ''' handler again, which then takes the empty branch and only revalidates.
    ''' </summary>
    Private Sub txtTemplate1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTemplate1.TextChanged
        If String.IsNullOrEmpty(txtTemplate1.Text) Then
            UpdateContext()
            Exit Sub
        End If

        ' With an empty txtRoot, Path.Combine returns just the name, which File.Exists then
        ' resolves against the current directory.
        Dim FileName = System.IO.Path.Combine(txtRoot.Text, txtTemplate1.Text)
        If System.IO.File.Exists(FileName) AndAlso txtTemplate1.Text.EndsWith(".dot") Then
            Modify = True
            UpdateContext()
        Else
            txtTemplate1.Text = String.Empty
            UpdateContext()
        End If
    End Sub

    ''' <summary>
    ''' Same rule as txtTemplate1_TextChanged, applied to the second template.
    ''' </summary>
    Private Sub txtTemplate2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTemplate2.TextChanged
        If String.IsNullOrEmpty(txtTemplate2.Text) Then
            UpdateContext()
            Exit Sub
        End If

        Dim FileName = System.IO.Path.Combine(txtRoot.Text, txtTemplate2.Text)
        If System.IO.File.Exists(FileName) AndAlso txtTemplate2.Text.EndsWith(".dot") Then
            Modify = True
            UpdateContext()
        Else
            txtTemplate2.Text = String.Empty
            UpdateContext()
        End If
    End Sub

    ''' <summary>
    ''' Same rule again, applied to the third template.
    ''' </summary>
    Private Sub txtTemplate3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTemplate3.TextChanged
        If String.IsNullOrEmpty(txtTemplate3.Text) Then
            UpdateContext()
            Exit Sub
        End If

        Dim FileName = System.IO.Path.Combine(txtRoot.Text, txtTemplate3.Text)
        If System.IO.File.Exists(FileName) AndAlso txtTemplate3.Text.EndsWith(".dot") Then
            Modify = True
            UpdateContext()
        Else
            txtTemplate3.Text = String.Empty
            UpdateContext()
        End If
    End Sub

    Private Sub comboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboInstalledPrinters.SelectedIndexChanged
        Modify = True
    End Sub


    ''' <summary>
    ''' An existing folder flags the change. Any other text, including every partly typed path, is
    ''' cleared at once, and the nested change event then runs the empty branch.
    ''' </summary>
    Private Sub txtRoot_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRoot.TextChanged
        If String.IsNullOrEmpty(txtRoot.Text) Then
            UpdateContext()
            Exit Sub
        End If

        If System.IO.Directory.Exists(txtRoot.Text) Then
            Modify = True
            UpdateContext()
        Else
            txtRoot.Text = String.Empty
            UpdateContext()
        End If
    End Sub

    ''' <summary>
    ''' Starts browsing at the template folder, and a cancel leaves txtRoot as it was. Setting
    ''' txtRoot.Text runs its TextChanged check before Modify is set here.
    ''' </summary>
    Private Sub cmdRoot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRoot.Click
        FolderBrowserDialog1.Reset()
        FolderBrowserDialog1.SelectedPath = GetGPathTemplateFolder()
        Dim Result As System.Windows.Forms.DialogResult = FolderBrowserDialog1.ShowDialog()
        If Result = System.Windows.Forms.DialogResult.OK AndAlso Not String.IsNullOrEmpty(FolderBrowserDialog1.SelectedPath) Then
            txtRoot.Text = FolderBrowserDialog1.SelectedPath
            Modify = True
        End If

        UpdateContext()
    End Sub

    ''' <summary>
    ''' Same existence rule as txtRoot, but UpdateContext does not check txtSub2, so its content
    ''' never changes cmdOK.
    ''' </summary>
    Private Sub txtSub2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSub2.TextChanged
        If String.IsNullOrEmpty(txtSub2.Text) Then
            UpdateContext()
            Exit Sub
        End If

        If System.IO.Directory.Exists(txtSub2.Text) Then
            Modify = True
            UpdateContext()
        Else
            txtSub2.Text = String.Empty
            UpdateContext()
        End If
    End Sub

    ''' <summary>
    ''' Browsing starts in the Lang2 subfolder of the template folder.
    ''' </summary>
    Private Sub cmdSub2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSub2.Click
        FolderBrowserDialog1.Reset()
        FolderBrowserDialog1.SelectedPath = System.IO.Path.Combine(GetGPathTemplateFolder(), "Lang2")
        Dim Result As System.Windows.Forms.DialogResult = FolderBrowserDialog1.ShowDialog()
        If Result = System.Windows.Forms.DialogResult.OK AndAlso Not String.IsNullOrEmpty(FolderBrowserDialog1.SelectedPath) Then
            txtSub2.Text = FolderBrowserDialog1.SelectedPath
            Modify = True
        End If

        UpdateContext()
    End Sub


    ''' <summary>
    ''' Moves every selected item from lstOut to lstIn. The index advances only when nothing is
    ''' removed, because RemoveAt shifts later items down: with items 1 and 2 selected, both are
    ''' taken while i stays at 1. i starts at 0, the default for a Short.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim i As Short
        Dim Itm As GItem

        If lstOut.SelectedIndex = -1 Then
            Exit Sub
        End If

        While i < lstOut.Items.Count
            If lstOut.GetSelected(i) = True Then
                Itm = lstOut.Items(i)
                lstOut.Items.RemoveAt(i)
                lstIn.Items.Add(Itm)
            Else
                i = i + 1
            End If
        End While

        ' Selection is then cleared and cmdAdd stays disabled until lstOut_SelectedIndexChanged
        ' sees a new selection.
        lstOut.SelectedIndex = -1
        lstOut.Refresh()
        cmdAdd.Enabled = False
        Modify = True

    End Sub

    ''' <summary>
    ''' Mirror of cmdAdd_Click, moving the selected items from lstIn back to lstOut.
    ''' </summary>
    Private Sub cmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim i As Short
        Dim Itm As GItem

        If lstIn.SelectedIndex = -1 Then
            Exit Sub
        End If

        While i < lstIn.Items.Count
            If lstIn.GetSelected(i) = True Then
                Itm = lstIn.Items(i)
                lstIn.Items.RemoveAt(i)
                lstOut.Items.Add(Itm)
            Else
                i = i + 1
            End If
        End While

        lstIn.SelectedIndex = -1
        lstIn.Refresh()
        cmdDel.Enabled = False
        Modify = True

    End Sub

    ''' <summary>
    ''' A double-click reuses the add button's move logic through PerformClick.
    ''' </summary>
    Private Sub lstOut_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOut.DoubleClick
        If lstOut.SelectedIndex = -1 Then
            Exit Sub
        End If

        cmdAdd.PerformClick()

    End Sub

    ''' <summary>
    ''' Keeps cmdAdd enabled exactly while lstOut has a selection.
    ''' </summary>
    Private Sub lstOut_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOut.SelectedIndexChanged
        If lstOut.SelectedIndex = -1 Then
            cmdAdd.Enabled = False
        Else
            cmdAdd.Enabled = True
        End If
    End Sub

End Class
