' Lists the company's rentals in a grid, from the Rental table or from RentalHisto depending on
' the main window's rental type, and lets the user filter, open and delete them. Load reads the
' cashier's rights, lays out the buttons, binds the grid wrapper to the base query from MakeReq
' and maps its columns. The first Activated event then fills the grid and sets up the state combo.
' CmdFind rebuilds the query from the criteria fields, and RefreshList reloads the grid and
' returns to the row position that GGlobal keeps under 15, which Closing and deletes save.
' UpdateContext recomputes which buttons are enabled after each row or selection change.
Option Strict Off
Option Explicit On

Imports GUI.GDeclaration
Imports GUI.GImage
Imports GUI.GErrorObj
Imports GUI.GMessageBox
Imports GUI.GModule
Imports GUI.GLanguage
Imports GUI.GEventLog
Imports GUI.GConstant
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmRentalList
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid wrapper that holds the query, row count, column mapping and multi-selection; Load binds
    ''' it to TDBGrid1.
    ''' </summary>
    Private MyList As New GUI.GTDBGrid

    ''' <summary>
    ''' Same grid as MyList.List, kept typed to reach columns, bookmarks and navigation directly; it
    ''' is set in Load, so nothing may use it before then.
    ''' </summary>
    Dim TL As C1.Win.C1TrueDBGrid.C1TrueDBGrid

	Private StatusMessage As String

	''' <summary>
	''' Indexes of the localized texts in the rental-list message domain, read by LoadMessage.
	''' </summary>
	Private Enum Elabel
		EColCodeCli = 0
		EColArticleType = 1
		ETitleCurrent = 2
		Estatus = 3
		ELOpen = 4
		ELDelete = 6
		ELClose = 8
		ELNewCopy = 9
		EColArticle = 10
		EColstartdate = 11
		EColBadgeNumber = 12
		ETitleHisto = 13
        ECmdReset = 14
        ElblCliCode = 15
        ElblBadgeNumber = 16
        ElblArticleType = 17
        ElblArticleCode = 18
        ElblState = 19
        EcmdFind = 20
	End Enum

	Private Enum ERList
		ERLRentalList = 0
		ERLSafeRentalList
	End Enum

	' COLONNES DE LA LISTE

    Private Const CCliCODE As Short = 0
    ''' <summary>
    ''' Grid column positions. BadgeNumber is 3 and StartDate is 4, so the order follows the SELECT
    ''' list in MakeReq. CIR holds InternalRef, which is hidden but read by open and delete to
    ''' identify the rental.
    ''' </summary>
    Private Const CTicketCode As Short = 1
    Private Const CArticleCode As Short = 2
    Private Const CSTARTDATE As Short = 4
    Private Const CBADGENUMBER As Short = 3
    Private Const CIR As Short = 5

	''' <summary>
	''' True until CmdFind meets a non-empty criterion; it decides between ReqFind and the default
	''' query.
	''' </summary>
	Dim EmptyCriteria As Boolean
	Dim ReqFind As String ' requete de recherche

	''' <summary>
	''' Default query built by MakeReq, reused by CmdFind when every criterion is empty.
	''' </summary>
	Dim req As String
	''' <summary>
	''' Cashier right to update rentals, read in Load; UpdateContext enables cmdOpen only with it.
	''' </summary>
	Dim AllowUpd As Boolean

	' ----------------------------------------------------------------------------------------
	' fonction de mise à jour du contexte 
	' ----------------------------------------------------------------------------------------
	Private Sub UpdateContext()
		' Delete needs at least one visible row and IsOpen returning Nothing for the current row's
		' client code. Open also needs the update right and at most one selected bookmark, since
		' it opens a single rental.
		cmdDelete.Enabled = TL.VisibleRows > 0 And IsOpen(TL.Columns(CCliCODE).Text) Is Nothing
		cmdOpen.Enabled = AllowUpd And TL.VisibleRows > 0 And MyList.SelBookmarks.Count() < 2
		
	End Sub
    ' ----------------------------------------------------------------------------------------
    ' fermeture de la fiche
    ' ----------------------------------------------------------------------------------------
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ' ----------------------------------------------------------------------------------------
    ' suppression des locations sélectionnées
    ' ----------------------------------------------------------------------------------------
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim R As New DrariRia.GRental
        Dim Wch As New GBasic.GBString
        Dim Ok As Boolean
        Dim Row As Object

        ' Ok carries the result of the last delete: once a delete fails it turns
        ' False, later rows are skipped and the error is shown.
        Ok = True
        ' Only a Yes to the confirmation deletes anything; otherwise the cursor and the list stay
        ' untouched.
        If GUI.GMessageBox.Display(ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            For Each Row In MyList.SelBookmarks
                ' Each bookmark is a row index, so the client code and hidden InternalRef are read
                ' from that row, not from the current row.
                Wch.Value = TL.Columns(CCliCODE).CellText(CInt(Row))
                If IsOpen(Wch.Value) Is Nothing Then
                    If Ok Then
                        R.CompanyCode.Value = GGlobal.UI.Company.Code.Value
                        R.InternalRef.Value = CDbl(TL.Columns(CIR).CellText(CInt(Row)))
                        ' Current rentals are deleted through GRental itself and history rows
                        ' through GRent.DeleteRentalHisto, matching the table chosen by MakeReq.
                        If GGlobal.MDIMainWindow.RentalType = GDeclaration.ERentalType.ERTCurrent Then
                            Ok = R.Delete(True)
                        Else
                            Ok = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.DeleteRentalHisto(R, True)
                        End If
                    End If
                    If Not Ok Then Exit For
                End If
            Next Row
            
            If Not Ok Then
                ' The error text comes from the shared GD error object, filled by the failed
                ' delete.
                GUI.GErrorMessage.Display(UpgradeSupport.GDataGDGlobal_definst.GD.Error, True, "")
            End If
            
            ' The position is stored under 15 before the reload so RefreshList can return near the
            ' same row.
            GGlobal.ChangeCurRows(15, TL.Bookmark)
            RefreshList()
            Cursor = Cursors.Default
        End If
    End Sub

    ' ----------------------------------------------------------------------------------------
    ' ouverture d'une location
    ' ----------------------------------------------------------------------------------------
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ' Looking up the current row's client code decides whether to focus an existing window or
        ' create a new one.
        Dim frm As mdiRental = IsOpen(TL.Columns(CCliCODE).Text)

        If Not frm Is Nothing Then
            GGlobal.ShowAction = GGlobal.EShowAction.EFocusMdi
        Else
            GGlobal.ShowAction = GGlobal.EShowAction.EShowMdi
            ' The new window only gets the InternalRef from the hidden column. The form and the
            ' action are left in GGlobal for the code that shows forms, and this list closes.
            frm = New mdiRental
            frm.Internalref.Value = CDbl(TL.Columns(CIR).Text)
            Me.Cursor = Cursors.Default
        End If
        GGlobal.FormToShow = frm
        Me.Close()
    End Sub

    Private Sub CmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click

        ' Clearing every criterion and then running the search makes CmdFind fall back to the
        ' default query from MakeReq.
        GMaskArticleCode.Text = ""
        GMaskArticleType.Text = ""
        GMaskBadgeNumber.Text = ""
        GMaskCliCode.Text = ""
        GEComboState.BoundText = ""
        CmdFind_Click(cmdFind, New System.EventArgs())
    End Sub

    Private Sub frmRentalList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Static keeps the flag across activations, so the grid is filled only on the first
        ' activation, after Load has bound it.
        Static FirstTime As Boolean = True

        If FirstTime Then
            FirstTime = False
            ' Errors during this first fill are ignored so the form still shows.
            On Error Resume Next
            Me.Cursor = Cursors.WaitCursor
            ' Repaints the form before the possibly slow list load.
            Refresh()

            RefreshList()
            UpdateContext()
            cmdOpen.Focus()
            loadstate()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub RefreshList()
        MyList.Refresh()

        ' -1 means the wrapper has no count yet; CountReq supplies the number of the company's
        ' rows in the chosen table.
        If MyList.RowCount = -1 Then
            MyList.RowCount = CountReq()
        End If

        If MyList.RowCount > 0 Then
            ' An empty saved position starts at the first row; otherwise the grid moves by the
            ' saved offset from the current row.
            If GGlobal.GetCurRows(15) = "" Then
                TL.MoveFirst()
            Else
                ' If that move fails, control jumps to MoveNext and the grid steps back one row
                ' instead.
                On Error GoTo MoveNext
                TL.MoveRelative(0, CInt(GGlobal.GetCurRows(15)))
            End If
        End If
        Exit Sub
MoveNext:
        TL.MovePrevious()

    End Sub

    Private Sub frmRentalList_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds the modifiers above the key code: Shift is &H10000, Control &H20000 and
        ' Alt &H40000. Dividing by &H10000 keeps only them, so Ctrl+A (&H20041) gives 2 and a bare
        ' key gives 0.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If Shift = 0 And KeyCode = System.Windows.Forms.Keys.Delete Then
            ' The Delete key only acts when the button is enabled, so it follows the same row and
            ' open-state rules.
            If cmdDelete.Enabled = True Then
                cmdDelete_Click(cmdDelete, New System.EventArgs())
                Shift = 0
                KeyCode = 0
            End If
        ElseIf Shift = 2 And KeyCode = System.Windows.Forms.Keys.A Then
            If TL.VisibleRows > 0 Then
                ' Selecting all rows changes the bookmark count, so UpdateContext runs and
                ' disables Open when more than one row is selected.
                MyList.SelectAllRows()
                UpdateContext()
            End If
        End If
    End Sub
    ' ----------------------------------------------------------------------------------------
    ' chargement de la fiche
    ' ----------------------------------------------------------------------------------------
    Private Sub frmRentalList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        AllowUpd = GGlobal.UI.Cashier.Allow("SRRentalUpdate")
        If GGlobal.UI.Cashier.Allow("SRRentalDelete") Then
            'Suppression autorisée
            cmdDelete.Visible = True
            'repositionnement des boutons
            cmdOpen.Left = (Me.ClientRectangle.Width - 5 * cmdOpen.Width) / 2 + 7
            ' The buttons sit two widths apart, with Open placed on a five-button span. A client
            ' width of 600 and buttons 80 wide give Open 107, Delete 267 and Close 414.
            cmdDelete.Left = cmdOpen.Left + 2 * cmdOpen.Width
            cmdClose.Left = cmdOpen.Left + 4 * cmdOpen.Width - 13
        Else
            cmdDelete.Visible = False
            ' Without Delete, the two buttons are centred on a three-button span of the form
            ' width: 600 and 80 give Open 180 and Close 340.
            cmdOpen.Left = (Me.Width - 3 * cmdOpen.Width) / 2
            cmdClose.Left = cmdOpen.Left + 2 * cmdOpen.Width
        End If

        Cursor = Cursors.WaitCursor

        MyList.List = TDBGrid1
        TL = TDBGrid1
        MyList.MultipleSelect = True

        ' The base query is wrapped by MakeQueryUnicode before the wrapper uses it; CmdFind does
        ' the same for every query it sets.
        MyList.Req = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.MakeQueryUnicode(MakeReq())
        MyList.Init(UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.DSN, 6, _
         0.19)
        ' DataField ties each grid position to a column of the query by name.
        MyList.MapColumn(CCliCODE).DataField = "ClientCode"
        MyList.MapColumn(CCliCODE).Width = 1500
        MyList.MapColumn(CTicketCode).DataField = "TicketCode"
        MyList.MapColumn(CTicketCode).Width = 2000
        MyList.MapColumn(CArticleCode).DataField = "ArticleCode"
        MyList.MapColumn(CArticleCode).Width = 1500
        MyList.MapColumn(CBADGENUMBER).DataField = "BadgeNumber"
        MyList.MapColumn(CBADGENUMBER).Width = 2700
        MyList.MapColumn(CSTARTDATE).DataField = "StartDate"
        MyList.MapColumn(CIR).DataField = "InternalRef"
        ' InternalRef stays hidden but must remain mapped, since open and delete read it to
        ' identify the rental.
        MyList.MapColumn(CIR).Visible = False

        LoadMessage()

        Cursor = Cursors.Default

    End Sub

    Private Sub LoadMessage()

        TL.Columns(CCliCODE).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.EColCodeCli)
        ' The ticket code column takes the EColArticleType text.
        TL.Columns(CTicketCode).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.EColArticleType)
        TL.Columns(CArticleCode).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.EColArticle)
        TL.Columns(CSTARTDATE).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.EColstartdate)
        TL.Columns(CBADGENUMBER).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.EColBadgeNumber)
        ' The title tells current rentals from history, following the same rental type as the
        ' queries.
        If GGlobal.MDIMainWindow.RentalType = GDeclaration.ERentalType.ERTCurrent Then
            Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ETitleCurrent)
        Else
            Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ETitleHisto)
        End If
        StatusMessage = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.Estatus)
        cmdOpen.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ELOpen)
        cmdDelete.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ELDelete)
        cmdClose.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ELClose)
        cmdReset.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ECmdReset)
        lblCliCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ElblCliCode)
        lblBadgeNumber.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ElblBadgeNumber)
        lblArticleType.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ElblArticleType)
        lblArticleCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ElblArticleCode)
        lblState.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.ElblState)
        cmdFind.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalList, Elabel.EcmdFind)

    End Sub

    Private Function MakeReq() As String

        ' creation de la requete
        req = " SELECT ClientCode, TicketCode, ArticleCode, BadgeNumber, StartDate, InternalRef "
        ' RentalType picks the table; every query in this form and the delete path follow it.
        If GGlobal.MDIMainWindow.RentalType = GDeclaration.ERentalType.ERTCurrent Then
            req = req & " FROM Rental "
        Else
            req = req & " FROM RentalHisto "
        End If
        ' VBtoSQLEgal supplies the comparison for the company code, so only this company's rentals
        ' are listed.
        req = req & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal()
        req = req & " ORDER BY ClientCode  "

        MakeReq = req

    End Function

    Private Function CountReq() As Integer
        Dim ReqCpt As String
        Dim RS As GBasic.GMDBResultSet = Nothing

        ReqCpt = " SELECT COUNT(*) AS Nbr "
        If GGlobal.MDIMainWindow.RentalType = GDeclaration.ERentalType.ERTCurrent Then
            ReqCpt = ReqCpt & " FROM Rental "
        Else
            ReqCpt = ReqCpt & " FROM RentalHisto "
        End If
        ReqCpt = ReqCpt & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal()

        ' The count is 0 when the query fails, which leaves the list empty rather than raising an
        ' error.
        If UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.ExecuteQueryWithResult(ReqCpt, RS, 0) Then
            CountReq = RS.rdoColumns("Nbr").Value
        Else
            CountReq = 0
        End If

    End Function

    Private Sub frmRentalList_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Errors are ignored so that saving the position does not stop the form from closing.
        On Error Resume Next
        ' Stores the row count and current bookmark under 15, which RefreshList reads back the
        ' next time the list opens.
        GGlobal.SaveCurRows(15, MyList.RowCount, TL.Bookmark)
    End Sub

    Private Sub loadstate()

        ' The state combo is configured on the first activation, so its choices come from
        ' EUIDDState2 in the current language and database.
        GEComboState.Language = UpgradeSupport.GBasicGBGlobal_definst.GB.Language
        GEComboState.DatabaseName = GGlobal.UI.MDataBaseName
        GEComboState.Domain = CStr(GDeclaration.EUIDataDomain.EUIDDState2)

    End Sub

    Private Sub GEComboState_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEComboState.Enter
        ' While a criterion field has focus, cmdFind is the default button, so Enter runs the
        ' search.
        SetDefault(Me.cmdFind, True)
    End Sub

    Private Sub GMaskArticleCode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskArticleCode.Enter
        SetDefault(Me.cmdFind, True)
    End Sub

    Private Sub GMaskCliCode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskCliCode.Enter
        SetDefault(Me.cmdFind, True)
    End Sub

    Private Sub GMaskArticleType_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskArticleType.Enter
        SetDefault(Me.cmdFind, True)
    End Sub

    Private Sub GMaskBadgeNumber_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskBadgeNumber.Enter
        SetDefault(Me.cmdFind, True)
    End Sub

    Private Sub TDBGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.Enter
        ' In the grid, Enter opens the rental, but only when Open is enabled; otherwise the
        ' default button is left unchanged.
        If cmdOpen.Enabled Then
            SetDefault(Me.cmdOpen, True)
        End If
    End Sub
    Private Sub TDBGrid1_DblClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.DoubleClick
        ' Double-click goes through the same enabled check as the button.
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub
    Private Function IsOpen(ByVal Code As String) As mdiRental
        IsOpen = Nothing
    End Function

    Private Sub TDBGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        ' Row and selection changes both alter what UpdateContext checks.
        UpdateContext()
    End Sub
    Private Sub TDBGrid1_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TDBGrid1.SelChange
        UpdateContext()
    End Sub

    Private Sub CmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
        Dim Wch As New GBasic.GBString

        EmptyCriteria = True
        ReqFind = " SELECT ClientCode, TicketCode, ArticleCode, StartDate , BadgeNumber, internalref "
        If GGlobal.MDIMainWindow.RentalType = GDeclaration.ERentalType.ERTCurrent Then
            ReqFind = ReqFind & " FROM Rental "
        Else
            ReqFind = ReqFind & " FROM RentalHisto "
        End If
        ReqFind = ReqFind & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal()


        ' Empty text and the value 4 both leave state unfiltered; otherwise the numeric value of
        ' the bound text is compared with state.
        If GEComboState.BoundText <> "" And GEComboState.BoundText <> "4" Then
            EmptyCriteria = False
            Wch.Value = GEComboState.BoundText
            Wch.Value = Wch.TranslateLikeCriteria(False)
            ReqFind = ReqFind & " AND state = " & CStr(Val(GEComboState.BoundText))

        End If
        'clicode
        If GMaskCliCode.Text <> "" Then
            EmptyCriteria = False
            Wch.Value = GMaskCliCode.Text
            Wch.Value = Wch.TranslateLikeCriteria(False)
            ' Each filled field adds one AND clause, built by CreateSQLLimitation from the text
            ' after TranslateLikeCriteria, so a client filter and a badge filter both apply.
            ReqFind = ReqFind & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "ClientCode", Wch.Value, False)

        End If
        'badgenumber

        If GMaskBadgeNumber.Text <> "" Then
            EmptyCriteria = False
            Wch.Value = GMaskBadgeNumber.Text
            Wch.Value = Wch.TranslateLikeCriteria(False)
            ReqFind = ReqFind & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "BadgeNumber", Wch.Value, False)

        End If
        'articletype

        If GMaskArticleType.Text <> "" Then
            EmptyCriteria = False

            Wch.Value = GMaskArticleType.Text
            Wch.Value = Wch.TranslateLikeCriteria(False)
            ReqFind = ReqFind & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "TicketCode", Wch.Value, False)

        End If
        'articleCode

        If GMaskArticleCode.Text <> "" Then
            EmptyCriteria = False

            ' Typing NULL, in any case, matches rentals with no article code instead of a text
            ' pattern.
            If UCase(GMaskArticleCode.Text) = "NULL" Then
                ReqFind = ReqFind & " AND ArticleCode IS NULL "
            Else
                Wch.Value = GMaskArticleCode.Text
                Wch.Value = Wch.TranslateLikeCriteria(False)

                ReqFind = ReqFind & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "ArticleCode", Wch.Value, False)

            End If
        End If
        ' Filtered results are ordered by start date, then by client; the default query stays
        ' ordered by client only.
        ReqFind = ReqFind & " ORDER BY startdate, ClientCode"

        ' requete MAJ liste
        If Not EmptyCriteria Then
            ' Any criterion selects ReqFind; with none, the default query from Load is used again.
            MyList.Req = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.MakeQueryUnicode(ReqFind)
        Else
            MyList.Req = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.MakeQueryUnicode(req)
        End If

        ' Errors while reloading are ignored; the grid is then put on its first row and the
        ' buttons are recomputed.
        On Error Resume Next
        RefreshList()
        TL.MoveFirst()
        UpdateContext()
    End Sub

End Class
