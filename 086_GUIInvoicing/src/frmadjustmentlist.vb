''' <summary>
''' Lists the current company's adjustment operations in a multi-select grid. Users filter by
''' customer, group, voucher and accounting date, and click a column header to sort. MakeReq builds
''' the SELECT from the current sort and from MakeQueryLimit's filters, MyList.Req receives it, and
''' RefreshList reloads the grid, reports the row count and restores the saved cursor position for
''' list 24. Load must configure the combos, the grid and FormLoaded before UpdateContext enables
''' the buttons. The filter values and sort order live in Shared fields, so they carry over to the
''' next instance of the form. Open, New and Delete hand off to an mdiAdjustment detail form or
''' delete the selected operations.
''' </summary>
Friend Class frmAdjustmentList
    Inherits GGlobal.GAbstractFormList

#Region " Attributes "

    Private MyForm As New GUI.GForm

    ' Myform
    Private MyList As New GUI.GTDBGrid
    Private StatusMessage As String
    ''' <summary>
    ''' Stays False until Load has finished setting up TL and MyList, so UpdateContext leaves the
    ''' Open/Delete/New buttons alone before then; Closed resets it.
    ''' </summary>
    Private FormLoaded As Boolean

    ' MyList
    Private Const CRef As Short = 0
    ''' <summary>
    ''' Grid column indices, shared by TL.Columns and by colOrder in MakeReq; CRef (0) holds the
    ''' hidden InternalRef key.
    ''' </summary>
    Private Const CCCode As Short = 1
    Private Const CCMD As Short = 2
    Private Const CGRP As Short = 3
    Private Const CPER As Short = 4
    Private Const CAMOUNT As Short = 5

    ''' <summary>
    ''' Members take implicit values 0, 1, 2… and serve as message ids within group 24, so inserting
    ''' a member shifts every later id.
    ''' </summary>
    Private Enum ELabel
        ETitle
        EStatus
        ELOpen
        ELDelete
        ELClose
        ELColCmd
        ELColCust
        ELColGrp
        ELColPer
        ELColAmount
        ELabelClient
        ELabelGroupe
        ELabelCommand
        ELabelDate
        EcmdList
        EFrameSelection
        ELReset
        ELBadDate
    End Enum

    ' Sauve les valeurs des champs avant pour le prochain affichage
    Private Shared VGComboCLient As String
    ''' <summary>
    ''' Every MakeQueryLimit call writes these and Load reads them back, so the last filters
    ''' reappear when the list is reopened; VGMaskDate starts at NODATE so the date filter is
    ''' initially empty.
    ''' </summary>
    Private Shared VGComboGroup As String
    Private Shared VGMaskCommand As String
    Private Shared VGMaskDate As String = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE

    ' Memorisation du champ et de l'ordre (Ascendant / decendant)
    Private Shared colOrder As Short = 0
    ''' <summary>
    ''' Sort column index and direction; HeadClick changes them and MakeReq reads them. Being
    ''' Shared, they also survive closing the form.
    ''' </summary>
    Private Shared descOrder As Boolean = False

#End Region

    Public Sub New()
        MyBase.New(GetType(mdiAdjustment))

        InitializeComponent()
    End Sub

#Region " MyBase Implemented "

    ''' <summary>
    ''' Builds the detail form for the row under the grid cursor, keyed by the text of the hidden
    ''' InternalRef cell.
    ''' </summary>
    Protected Overrides Function CreateMdi() As GGlobal.GAbstractFormMDI
        Dim RetValue As GUIInvoicing.mdiAdjustment

        RetValue = New mdiAdjustment
        RetValue.Internalref = TL.Columns(CRef).Text
        CreateMdi = RetValue

    End Function

    ''' <summary>
    ''' An open detail form matches the current row when its Internalref equals the hidden reference
    ''' cell, compared as text.
    ''' </summary>
    Protected Overrides Function IsSameMDi(ByVal O As GGlobal.GAbstractFormMDI) As Boolean
        IsSameMDi = TL.Columns(CRef).Text = (CType(O, mdiAdjustment)).Internalref
    End Function

#End Region

    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ShowMdi()
    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
        Dim frm As New mdiAdjustment

        ' The new form is not shown here: it is stored in FormToShow with ShowAction EShowMdi and
        ' the list closes itself, leaving the base class to act on those values.
        frm.Create = True
        FormToShow = frm
        ShowAction = GGlobal.EShowAction.EShowMdi
        Me.Close()
    End Sub

    Private Sub UpdateContext()
        If FormLoaded Then
            ' Open needs at least one visible row and fewer than two selected bookmarks, so
            ' selecting two rows disables it. Delete additionally needs IsOpen() to return Nothing
            ' and the SFAdjustmentUpd right.
            cmdOpen.Enabled = TL.VisibleRows > 0 And MyList.SelBookmarks.Count < 2
            cmdDelete.Enabled = (IsOpen() Is Nothing And TL.VisibleRows > 0) And UI.Cashier.Allow("SFAdjustmentUpd")
            cmdNew.Enabled = UI.Cashier.Allow("SFAdjustmentUpd")
        End If

        ' Runs even before FormLoaded: List stays enabled only while the date mask holds a valid
        ' date or the NODATE placeholder.
        CmdList.Enabled = UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(UpgradeSupport.GUIGUIGlobal_definst.GU.IsDateFieldValid(GMaskDate.Text) Or GMaskDate.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE, LabelDate)
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes every selected row after a Yes to the confirmation, which is built with Scr =
    ''' Nothing.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim AdjOper As New GInvoicing.GAdjustmentOperation
        Dim Bool As Boolean = True
        Dim Nbr As Double
        Dim Bkmk As Object
        Dim Scr As GUI.GDeclaration.ETypeMessageBox

        Scr = Nothing
        If GUI.GMessageBox.Display(Scr) = MsgBoxResult.Yes Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            For Each Bkmk In MyList.SelBookmarks
                ' The reference cell text is converted implicitly to Double, so a non-numeric
                ' value would raise an error here.
                Nbr = TL.Columns(CRef).CellText(Bkmk)

                Bool = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindAdjustmentOperation(UI.Company.Code, Nbr, AdjOper)
                If Bool Then Bool = AdjOper.Delete(True)

                ' Stops at the first lookup or delete failure; rows deleted before it stay
                ' deleted, and the GD error is then shown.
                If Not Bool Then
                    Exit For
                End If
            Next

            If Not Bool Then
                GUI.GErrorMessage.Display(UpgradeSupport.GDataGDGlobal_definst.GD.Error, True, "")
            Else
                ' Updates the saved position for list 24 with the current bookmark before
                ' RefreshList repositions from GetCurRows(24).
                ChangeCurRows(24, TL.Bookmark)
                RefreshList()
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub CmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdList.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Init
        MyList.Req = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq)
        RefreshList()

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CommandReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandReset.Click
        GComboCLient.Text = ""
        GComboGroup.Text = ""
        GMaskCommand.Text = ""
        ' After clearing, the list is rerun through CmdList_Click, so the Shared filter fields are
        ' emptied as well.
        GMaskDate.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
        CmdList_Click(CmdList, New System.EventArgs())
    End Sub

    Private Sub frmAdjustmentList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Any failure during refresh or focus is ignored, so the cursor is always set back to
        ' Default.
        On Error Resume Next

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Refresh()

        ' Init
        RefreshList()
        UpdateContext()
        cmdOpen.Focus()

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub RefreshList()
        MyList.Refresh()
        ' The count query runs only when the grid reports -1 rows; otherwise the existing RowCount
        ' is displayed.
        If MyList.RowCount = -1 Then
            MyList.RowCount = CountReq()
        End If

        ' Status bar pane 1 shows the count followed by StatusMessage, e.g. "12 " plus the loaded
        ' text.
        mdiMainForm.MyStatusBar.State(1, CStr(MyList.RowCount) & " " & StatusMessage)

        If MyList.RowCount > 0 Then
            ' With no saved position for list 24 the cursor goes to the first row; otherwise it
            ' moves to the saved bookmark.
            If GetCurRows(24) = "" Then
                TL.MoveFirst()
            Else
                ' If moving to the saved bookmark raises an error, control jumps to L0, which
                ' moves one row back instead.
                On Error GoTo L0
                TL.MoveRelative(0, GetCurRows(24))
            End If
        End If

        Exit Sub

L0:
        TL.MovePrevious()

    End Sub

    Private Sub frmAdjustmentList_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 keeps only the modifier bits: Delete alone (&H2E) gives 0,
        ' while Shift+Delete (&H1002E) gives 1 and is ignored.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If Shift = 0 Then
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Delete
                    ' The Delete key only triggers deletion when the Delete button is enabled, so
                    ' the same rights and open-form checks apply.
                    If cmdDelete.Enabled Then cmdDelete.PerformClick() : Shift = 0 : KeyCode = 0
            End Select
        End If
    End Sub

    Private Sub frmAdjustmentList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        ' Saves the row count and bookmark under list 24 so RefreshList can return to that row on
        ' the next activation.
        SaveCurRows(24, MyList.RowCount, TL.Bookmark)
        mdiMainForm.MyStatusBar.State(1, "")

    End Sub

    Private Sub frmAdjustmentList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        FormLoaded = False

        MyForm.Frm = Me
        MyForm.CenterScreen()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The combos must have their SQL and bound column before BoundText is assigned below.
        LoadCombos()

        ' Black magic
        ' Ne pas mettre de bookmark sur le combo
        On Error Resume Next
        GComboCLient.BoundText = VGComboCLient
        GComboGroup.BoundText = VGComboGroup
        GMaskCommand.Text = VGMaskCommand
        GMaskDate.Text = VGMaskDate
        On Error GoTo 0

        ' MyLis
        MyList.List = TDBGrid1
        ' TL aliases the grid for the rest of the class; it must be set before the query, Init and
        ' column setup below.
        TL = MyList.List
        MyList.MultipleSelect = True
        MyList.Req = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq)
        MyList.Init(UpgradeSupport.GInvoicingGIGlobal_definst.GI.DSN, 6, 0.2)
        ' These DataField names must match the aliases in MakeReq's SELECT: InternalRef, Voucher,
        ' CCCode, Grp, Per and Amount.
        TL.Columns(CRef).DataField = "InternalRef"
        TL.Columns(CCMD).DataField = "Voucher"
        TL.Columns(CCCode).DataField = "CCCode"
        TL.Columns(CGRP).DataField = "Grp"
        TL.Columns(CPER).DataField = "Per"
        TL.Columns(CAMOUNT).DataField = "Amount"

        ' Masquer la premiere colonne
        ' et definir la taille du reste des colonnes
        TL.Splits(0).DisplayColumns(CRef).Visible = False
        TL.Splits(0).DisplayColumns(CRef).AllowSizing = False
        TL.Splits(0).DisplayColumns(CCCode).Width = 250
        TL.Splits(0).DisplayColumns(CGRP).Width = 100
        TL.Splits(0).DisplayColumns(CPER).Width = 200

        TL.Splits(0).DisplayColumns(CAMOUNT).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CPER).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        ' This TrueDBGrid format value routes Amount cells through TDBGrid1_FormatText for
        ' display.
        TL.Columns(CAMOUNT).NumberFormat = "FormatText Event"
        LoadMessage()

        FormLoaded = True
        ' The designed size becomes the minimum, so the form cannot shrink below its layout.
        Me.MinimumSize = Size

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Every caption comes from message group 24, looked up by its ELabel id.
    ''' </summary>
    Private Sub LoadMessage()
        ' FForm
        Text = MMessage.FindMessage(24, ELabel.ETitle)
        StatusMessage = MMessage.FindMessage(24, ELabel.EStatus)
        cmdOpen.Text = MMessage.FindMessage(24, ELabel.ELOpen)
        cmdDelete.Text = MMessage.FindMessage(24, ELabel.ELDelete)
        cmdClose.Text = MMessage.FindMessage(24, ELabel.ELClose)

        ' Column
        TL.Columns(CGRP).Caption = MMessage.FindMessage(24, ELabel.ELColGrp)
        TL.Columns(CPER).Caption = MMessage.FindMessage(24, ELabel.ELColPer)
        TL.Columns(CCCode).Caption = MMessage.FindMessage(24, ELabel.ELColCust)
        TL.Columns(CCMD).Caption = MMessage.FindMessage(24, ELabel.ELColCmd)
        TL.Columns(CAMOUNT).Caption = MMessage.FindMessage(24, ELabel.ELColAmount)

        LabelClient.Text = MMessage.FindMessage(24, ELabel.ELabelClient)
        LabelGroupe.Text = MMessage.FindMessage(24, ELabel.ELabelGroupe)
        LabelCommand.Text = MMessage.FindMessage(24, ELabel.ELabelCommand)
        LabelDate.Text = MMessage.FindMessage(24, ELabel.ELabelDate)

        CmdList.Text = MMessage.FindMessage(24, ELabel.EcmdList)
        FrameSelection.Text = MMessage.FindMessage(24, ELabel.EFrameSelection)
        CommandReset.Text = MMessage.FindMessage(24, ELabel.ELReset)
    End Sub

    ''' <summary>
    ''' Joins AdjustmentOperation to B2BLabel on ContractCustomerCode = Code and shows the label as
    ''' CCCode. An unknown colOrder falls back to InternalRef, and colOrder 4 with descOrder True
    ''' gives "ORDER BY AccountingDate DESC".
    ''' </summary>
    Private Function MakeReq() As String
        Dim Req As String

        Req = "SELECT InternalRef, Voucher, B2BLabel.Label AS CCCode, GroupCode as Grp,"
        Req = Req & "AccountingDate as Per, Amount"
        Req = Req & " FROM AdjustmentOperation, B2BLabel "
        Req = Req & " WHERE AdjustmentOperation.CompanyCode " & UI.Company.Code.VBtoSQLEgal
        Req = Req & "AND ContractCustomerCode = Code"
        Req = Req & MakeQueryLimit()
        Req = Req & " ORDER BY "

        Select Case colOrder
            Case CRef
                Req = Req & "InternalRef"
            Case CCCode
                Req = Req & "B2BLabel.Label"
            Case CCMD
                Req = Req & "Voucher"
            Case CGRP
                Req = Req & "GroupCode"
            Case CPER
                Req = Req & "AccountingDate"
            Case CAMOUNT
                Req = Req & "Amount"
            Case Else
                Req = Req & "InternalRef"
        End Select

        Req = Req & IIf(descOrder, " DESC", " ASC")
        MakeReq = Req
    End Function

    ''' <summary>
    ''' Each non-blank, trimmed filter adds an " AND" clause through CreateSQLLimitation. Both
    ''' MakeReq and CountReq call this, so the list and its count always use the same filters.
    ''' </summary>
    Private Function MakeQueryLimit() As String
        Dim Req As String = ""
        Dim Bstr As New GBasic.GBString
        Dim Bdt As New GBasic.GBDate

        If Trim(GComboCLient.Text) <> "" Then
            Bstr.Value = Trim(GComboCLient.Text)
            Req = Req & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "ContractCustomerCode", Bstr.TranslateLikeCriteria(False), False)
        End If

        If Trim(GComboGroup.Text) <> "" Then
            Bstr.Value = Trim(GComboGroup.Text)
            Req = Req & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Groupcode", Bstr.TranslateLikeCriteria(False), False)
        End If

        If Trim(GMaskCommand.Text) <> "" Then
            Bstr.Value = Trim(GMaskCommand.Text)
            Req = Req & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Voucher", Bstr.TranslateLikeCriteria(False), False)
        End If

        ' The date filter applies only when the mask text parses as a date and matches
        ' AccountingDate exactly, formatted for GI.BaseType.
        If IsDate(GMaskDate.Text) Then
            Bdt.Value = CDate(GMaskDate.Text)
            Req = Req & " AND AccountingDate = " & Bdt.DateVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
        End If

        ' A side effect of every call: the current filters are saved for the next opening of the
        ' form.
        VGComboCLient = Trim(GComboCLient.Text)
        VGComboGroup = Trim(GComboGroup.Text)
        VGMaskCommand = Trim(GMaskCommand.Text)
        VGMaskDate = GMaskDate.Text

        MakeQueryLimit = Req
    End Function

    ''' <summary>
    ''' Uses the same FROM and WHERE as MakeReq without ORDER BY, so the count matches the listed
    ''' rows; a failed query yields 0.
    ''' </summary>
    Private Function CountReq() As Integer
        Dim Req As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim Ok As Boolean
        Dim Nbr As Integer

        Ok = True

        Req = "SELECT count(*) as Nbr "
        Req = Req & " FROM AdjustmentOperation, B2BLabel "
        Req = Req & " WHERE AdjustmentOperation.CompanyCode " & UI.Company.Code.VBtoSQLEgal
        Req = Req & " AND ContractCustomerCode = Code"
        Req = Req & MakeQueryLimit

        Ok = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Req, RS, Nbr)
        If Ok Then
            CountReq = CInt(RS.rdoColumns("Nbr").Value)
        Else
            CountReq = 0
        End If
    End Function

    Private Sub frmAdjustmentList_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saves the position on close as well, for the next instance of the form to restore.
        SaveCurRows(24, MyList.RowCount, TL.Bookmark)

    End Sub

    Private Sub frmAdjustmentList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Black magic on (commenter cette ligne provoque une GPF dans l'appli si deux applis utilisent un
        ' Combo croise: Typiquement ContractCustomer -> Group
        On Error Resume Next
        GComboCLient.GConnectClose()
        GComboGroup.GConnectClose()
        On Error GoTo 0

        ' Clears the status pane and resets FormLoaded so later UpdateContext calls no longer
        ' touch the grid.
        mdiMainForm.MyStatusBar.State(1, "")
        FormLoaded = False
    End Sub

    Private Sub GComboClient_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCLient.Enter
        ' While a filter field has focus, Enter runs the List command.
        Me.AcceptButton = CmdList
    End Sub

    Private Sub GComboGroup_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboGroup.Enter
        Me.AcceptButton = CmdList
    End Sub

    Private Sub GMaskCommand_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskCommand.Enter
        Me.AcceptButton = CmdList
    End Sub

    Private Sub GMaskDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskDate.Change
        UpdateContext()
    End Sub

    Private Sub GMaskDate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskDate.Enter
        Me.AcceptButton = CmdList
    End Sub

    Private Sub TDBGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDBGrid1.DoubleClick
        ' Double-click goes through the same enabled check as the Open button, so it does nothing
        ' while several rows are selected.
        If cmdOpen.Enabled Then cmdOpen_Click(cmdOpen, New System.EventArgs())
    End Sub

    Private Sub TDBGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.AcceptButton = cmdOpen
    End Sub

    Private Sub TDBGrid1_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
        Me.Cursor = Cursors.WaitCursor

        ' Clicking the current sort column flips the direction, and any other column starts
        ' ascending: with Amount (5) sorted ascending, a second click gives DESC.
        If e.ColIndex = colOrder Then
            descOrder = Not descOrder
        Else
            descOrder = False
        End If

        colOrder = e.ColIndex

        ' Init
        MyList.Req = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq)
        RefreshList()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TDBGrid1_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        ' Moving the cursor also adds the new current row to the selection, so Delete acts on it
        ' without an explicit selection; adding stops once the selection count reaches RowCount.
        If MyList.SelBookmarks.Count < MyList.RowCount Then
            MyList.SelBookmarks.Add(TL.Bookmark, Nothing, Nothing, Nothing)
        End If

        UpdateContext()
    End Sub

    Private Sub TDBGrid1_SelChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TDBGrid1.SelChange
        UpdateContext()
    End Sub

    Private Sub TDBGrid1_FormatText(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles TDBGrid1.FormatText
        ' Formats Amount with the main currency's FormatCurr, the only column set to "FormatText
        ' Event".
        e.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
    End Sub

    ''' <summary>
    ''' Both combos bind to the trimmed code (CCode) but show "code label", so BoundText restores
    ''' and filters work on codes. Customers are ordered by code or by name depending on the company
    ''' setting, and groups are limited to type FACTU.
    ''' </summary>
    Private Sub LoadCombos()
        ' ContractCustomer
        Dim Req As String
        Dim RS As GBasic.GMDBResultSet = Nothing

        Req = "SELECT ltrim(rtrim(Code)) As CCode,ltrim(rtrim(Code))+' '+ltrim(rtrim(Name)) As CodeLabel"
        Req = Req & " FROM ContractCustomer where CompanyCode "
        Req = Req & UI.Company.Code.VBtoSQLEgal
        Req = Req & " ORDER BY"
        If UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            Req = Req & " Code"
        Else
            Req = Req & " Name"
        End If

        GComboCLient.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboCLient.SQL = Req
        GComboCLient.BoundColumn = "CCode"
        GComboCLient.ListField = "CodeLabel"

        ' Fill GComboGroup
        Req = "SELECT DISTINCT ltrim(rtrim(Code)) AS CCode, ltrim(rtrim(code)) + ' ' +ltrim(rtrim(label)) as CodeLabel"
        Req = Req & " FROM TGroup"
        Req = Req & " WHERE Grouptype_code = 'FACTU'"

        GComboGroup.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboGroup.SQL = Req
        GComboGroup.BoundColumn = "CCode"
        GComboGroup.ListField = "CodeLabel"

    End Sub

    ''' <summary>
    ''' Blank input counts as valid. Otherwise the first two and next two characters are split off
    ''' with slashes, e.g. "311224" becomes "31/12/24", and IsDate decides the result.
    ''' </summary>
    Private Function IsAValidDate(ByRef Value As String) As Boolean
        Dim CDt As String

        If Trim(Value) = "" Then
            IsAValidDate = True
        Else
            CDt = Mid(Value, 1, 2) & "/" & Mid(Value, 3, 2) & "/" & Mid(Value, 5)
            IsAValidDate = IsDate(CDt)
        End If
    End Function

End Class
