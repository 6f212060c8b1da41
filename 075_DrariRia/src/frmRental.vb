' Builds the list of article rentals for the current client in a grid backed by the array X,
' mirrored in the shared collection GGlobal.GRentI.BadgeRentals. Rentals are created or edited
' through frmRentArticle dialogs. Each one is stored in BadgeRentals under a negative string key,
' which is also kept in the grid's CKEY column, and fillRow copies one collection item into one
' array row. Rentals already present at load are counted by nbOnBadge and stay read-only, so only
' newer rentals can be modified, deleted or added to the total. OK clears canceled so Closing
' keeps the collection; any other close empties it, after confirmation when new rentals exist.
Option Strict Off
Option Explicit On

Friend Class frmRental
	Inherits System.Windows.Forms.Form
	'Variables
	'**********************************************
	Dim X As New GUI.GXArray
	''' <summary>
	''' nbArticles counts rows in X. Rows below nbOnBadge are the rentals present at load, so
	''' "nbArticles &gt; nbOnBadge" means new rentals exist.
	''' </summary>
	Dim nbArticles As Byte
	Dim nbOnBadge As Byte
	
	'Grid constant
	Private Const CTYPE_Renamed As Short = 0
	Private Const CSTART As Short = 1
	Private Const CEND As Short = 2
	Private Const CPRICE As Short = 3
	Private Const CKEY As Short = 4
	''' <summary>
	''' NBCOL is 5, the same width as the literal upper bound 4 used by the other Redim calls
	''' (columns 0 to 4).
	''' </summary>
	Private Const NBCOL As Short = 5
	
	''' <summary>
	''' formLoaded is off during Load, and while GcmbPriceGroup_Change restores a value itself, so
	''' the change handler does not prompt at those times.
	''' </summary>
	Dim formLoaded As Boolean
	Dim PriceGroup As String
	''' <summary>
	''' canceled starts True at load and only cmdOK_Click clears it; frmRental_Closing discards the
	''' rentals while it is True.
	''' </summary>
	Dim canceled As Boolean
	''' <summary>
	''' XKey counts down from 0, so rentals added here get the keys "-1", "-2" and so on. Each key
	''' is used both as the collection key and in column CKEY.
	''' </summary>
	Dim XKey As Short

	Public GAdditional As Boolean

	''' <summary>
	''' At this count the add loop stops, and UpdateContext disables both add buttons.
	''' </summary>
	Private Const MAXRENTALS As Short = 9


    'TDBGrid Event problems workaround
    Dim booCancel As Boolean

	''' <summary>
	''' Each value is an index passed with group 3 to GGlobal.MMessage.FindMessage, so renumbering
	''' changes which text a control receives.
	''' </summary>
	Private Enum EfrmRental
		ETitle = 0
		EcmdOK = 1
		EcmdCancel = 2
		EcmdModify = 3
		EcmdAdd = 4
		EcmdDelete = 5
		ElblPriceGroup = 6
		ElblClientCode = 7
		ElblClientName = 8
		EfraClient = 9
		EfraArticles = 10
		ECType = 11
		ECStart = 12
		ECEnd = 13
		ECPrice = 14
		ElblClientSurname = 15
		EmsgDeleteAllRentals = 16
		EmsgDeleteAllRentalsTitle = 17
		ElblTotalPrice = 18
		ETitleAdditional = 19
		ElblPost = 20
		ElblTown = 21
		EcmdGuarantee = 22
		EmsgReturnWithPayment = 23
		EmsgReturnWithPaymentTitle = 24
		EcmdAddAll = 25
	End Enum
	
	''' <summary>
	''' The title depends on GAdditional, so that field must be set before the form loads.
	''' </summary>
	Private Sub LoadMessage()
		
		If GAdditional Then
			Me.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ETitleAdditional)
		Else
			Me.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ETitle)
		End If
		cmdOK.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EcmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EcmdCancel)
		cmdModify.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EcmdModify)
		cmdAdd.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EcmdAdd)
		cmdDelete.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EcmdDelete)
		lblPriceGroup.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ElblPriceGroup)
		lblClientCode.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ElblClientCode)
		lblClientName.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ElblClientName)
		fraClient.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EfraClient)
		fraArticles.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EfraArticles)
		
		TDBGrid.Columns.Item(CTYPE_Renamed).Caption = GGlobal.MMessage.FindMessage(3, EfrmRental.ECType)
		TDBGrid.Columns.Item(CSTART).Caption = GGlobal.MMessage.FindMessage(3, EfrmRental.ECStart)
		TDBGrid.Columns.Item(CEND).Caption = GGlobal.MMessage.FindMessage(3, EfrmRental.ECEnd)
		TDBGrid.Columns.Item(CPRICE).Caption = GGlobal.MMessage.FindMessage(3, EfrmRental.ECPrice)
		lblClientSurname.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ElblClientSurname)
		lblTotalPrice.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ElblTotalPrice)
		lblPost.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ElblPost)
		lblTown.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.ElblTown)
		cmdGuarantee.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EcmdGuarantee)
        cmdAddAll.Text = GGlobal.MMessage.FindMessage(3, EfrmRental.EcmdAddAll)
		
	End Sub
	
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		Dim nextRental, articleCanceled As Boolean
        Dim lRental As GRental
		
		' Each pass opens a new frmRentArticle for a fresh GRental prefilled with company and
		' client code. The loop repeats while the dialog reports nextRental, was not cancelled,
		' and the count is not yet MAXRENTALS. For example, with 8 rentals, adding one makes
		' nbArticles 9 and the loop ends.
		Do 
			Dim rentArticleForm As New frmRentArticle
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            lRental = New GRental()
			rentArticleForm.rental = lRental
			lRental.State = GDeclaration.ERentState.ERSRent
			lRental.CompanyCode.Value = GGlobal.GRentI.CompanyCode.Value
			lRental.ClientCode.Value = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code.Value
            rentArticleForm.frmMain = Me
            rentArticleForm.GCreate = True
            rentArticleForm.GCreateAll = False
            rentArticleForm.PackagePriceGroup = GcmbPriceGroup.BoundText
			rentArticleForm.ShowDialog()
			Me.Cursor = System.Windows.Forms.Cursors.Default


            'Add only if the user has clicked the OK button
            If Not rentArticleForm.canceled Then
                nbArticles = nbArticles + 1
                ' The first row creates the array; later rows commit the grid and insert into the
                ' existing array at the new last index.
                If nbArticles <> 1 Then
                    TDBGrid.Update()
                    X.Insert(1, nbArticles - 1)
                Else
                    X.Redim(0, nbArticles - 1, 0, NBCOL - 1)
                End If
                ' New GBDate instances receive the rental's dates, so the global defaults are
                ' separate objects from the rental's own dates.
                GGlobal.defaultEndDate = New GBasic.GBDate
                GGlobal.defaultStartDate = New GBasic.GBDate
                GGlobal.defaultEndDate.Value = lRental.EstimateEndDate.Value
                GGlobal.defaultStartDate.Value = lRental.startDate.Value
                XKey = XKey - 1
                lRental.XKey = CStr(XKey)
                lRental.IsOnBadge = False
                ' The rental is appended, so its 1-based index is nbArticles and
                ' fillRow(nbArticles - 1) reads it.
                GGlobal.GRentI.BadgeRentals.Add(lRental, CStr(XKey))
                fillRow(nbArticles - 1)
                ' Moving the bookmark to the new row makes UpdateContext look up that row's key.
                TDBGrid.Bookmark = nbArticles - 1
                TDBGrid.Refresh()
                refreshPrice()
                UpdateContext()
            End If

            nextRental = rentArticleForm.nextRental
            articleCanceled = rentArticleForm.canceled

            'Loop if the user has checked nextrental and canceled = false and nbArticles < maxRentals
        Loop While (nextRental And Not articleCanceled And nbArticles <> MAXRENTALS)

    End Sub
	
	''' <summary>
	''' frmRentArticle fills lRentals with several rentals at once, limited by nbFree; for example,
	''' with 3 rentals already present, nbFree is 6.
	''' </summary>
	Private Sub cmdAddAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAll.Click
        Dim lRentals As New GCollectionGRental
        Dim rentArticleForm As frmRentArticle

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        rentArticleForm = New frmRentArticle
		
        rentArticleForm.frmMain = Me
        rentArticleForm.Rentals = lRentals
        rentArticleForm.GCreate = True
        rentArticleForm.GCreateAll = True
        rentArticleForm.PackagePriceGroup = GcmbPriceGroup.BoundText
        rentArticleForm.nbFree = MAXRENTALS - nbArticles
        rentArticleForm.ShowDialog()

		If Not rentArticleForm.canceled And lRentals.Count > 0 Then

			' The row index nbArticles - Count + i - 1 places item i after the existing rows; for
			' example, 3 existing and 2 new rentals give rows 3 and 4.
			nbArticles = nbArticles + lRentals.Count
			X.Redim(0, nbArticles - 1, 0, 4)
			
			Dim i As Short
            For i = 1 To lRentals.Count
                XKey = XKey - 1
                lRentals.Item(i).XKey = CStr(XKey)
                lRentals.Item(i).IsOnBadge = False
                GGlobal.GRentI.BadgeRentals.Add(lRentals.Item(i), CStr(XKey))
                fillRow(nbArticles - lRentals.Count + i - 1)
            Next i

            ' The default dates come from the first rental of the batch.
            GGlobal.defaultEndDate = New GBasic.GBDate
            GGlobal.defaultStartDate = New GBasic.GBDate
            GGlobal.defaultEndDate.Value = lRentals.Item(1).EstimateEndDate.Value
            GGlobal.defaultStartDate.Value = lRentals.Item(1).startDate.Value
			
			TDBGrid.Bookmark = nbArticles - 1
			TDBGrid.Refresh()
			
			refreshPrice()
			UpdateContext()
			
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Writes one rental into a row of X: the ticket label, the start and estimated end as
	''' "dd/mm/yyyy hh:mm" (or empty when null), the estimated price in the main currency, and the
	''' key. It reads BadgeRentals by position row + 1 because the collection is 1-based, so grid
	''' rows and collection order must match.
	''' </summary>
	Private Sub fillRow(ByRef row As Short)

        X.Value(row, CTYPE_Renamed) = GGlobal.GRentI.FindTicketLabel(GGlobal.GRentI.BadgeRentals.Item(row + 1).TicketCode.Value, GGlobal.GRentI.BadgeRentals.Item(row + 1).TicketMinunit.Value)
        If GGlobal.GRentI.BadgeRentals.Item(row + 1).startDate.DateIsNull Then
            X.Value(row, CSTART) = ""
        Else
            X.Value(row, CSTART) = GGlobal.GRentI.BadgeRentals.Item(row + 1).startDate.FormatString("dd/mm/yyyy hh:mm")
        End If
        If GGlobal.GRentI.BadgeRentals.Item(row + 1).EstimateEndDate.DateIsNull Then
            X.Value(row, CEND) = ""
        Else
            X.Value(row, CEND) = GGlobal.GRentI.BadgeRentals.Item(row + 1).EstimateEndDate.FormatString("dd/mm/yyyy hh:mm")
        End If

        X.Value(row, CPRICE) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(GGlobal.GRentI.BadgeRentals.Item(row + 1).EstimatePrice.Value)
		X.Value(row, CKEY) = GGlobal.GRentI.BadgeRentals.Item(row + 1).XKey
	End Sub
	
	''' <summary>
	''' Loads the client's guarantees for the company and shows them with GReturn False; nothing
	''' here reads a result back.
	''' </summary>
	Private Sub cmdGuarantee_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGuarantee.Click
        Dim lGGuarantees As New GCollectionGGuarantee
        Dim guaranteeForm As frmGuarantee

        GGlobal.MGuarantee.FindGuaranteeWithClientCode(GGlobal.GRentI.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code, lGGuarantees)

        guaranteeForm = New frmGuarantee
        guaranteeForm.Guarantees = lGGuarantees
        guaranteeForm.GReturn = False
        guaranteeForm.ShowDialog()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' canceled is still True here, so Closing may discard the new rentals.
        Me.Close()
    End Sub
	
	''' <summary>
	''' Removes rentals that are not on the badge, or every rental when clearAll is set, by their
	''' XKey.
	''' </summary>
	Private Sub clearRentals(ByRef clearAll As Boolean)
		Dim sRental As GRental
        For Each sRental In GGlobal.GRentI.BadgeRentals
			If Not sRental.IsOnBadge Or clearAll Then GGlobal.GRentI.BadgeRentals.Remove(sRental.XKey)
		Next sRental
	End Sub
	
	''' <summary>
	''' Rebuilds X from BadgeRentals so the row count equals the collection count again, then
	''' selects the first row.
	''' </summary>
	Private Sub refreshGrid()
		Dim i As Short
		nbArticles = GGlobal.GRentI.BadgeRentals.Count
		X.Redim(0, nbArticles - 1, 0, 4)
		For i = 0 To nbArticles - 1
			fillRow(i)
		Next i
		TDBGrid.Refresh()
		TDBGrid.Bookmark = 0
	End Sub
	
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click

        Dim varbkmrk As Integer

        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
		
			For	Each varbkmrk In GUI.GTDBGrid.GetSelBookmarks(TDBGrid)
                ' Keys are read from X, which stays unchanged until refreshGrid, so each removal
                ' does not shift the keys of the remaining selected rows.
                If Not GGlobal.GRentI.BadgeRentals.Item(X.Value(varbkmrk, CKEY)).IsOnBadge Then
                    GGlobal.GRentI.BadgeRentals.Remove(CStr(X.Value(varbkmrk, CKEY)))
                    nbArticles = nbArticles - 1
                End If
			Next varbkmrk
			refreshGrid()
			refreshPrice()
			UpdateContext()
		End If
		
	End Sub
	
	''' <summary>
	''' Edits the current row's rental in place; Bookmark + 1 turns the zero-based grid row into the
	''' 1-based collection index. The row and the total are refreshed after the dialog closes in
	''' either case.
	''' </summary>
	Private Sub cmdModify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdModify.Click
        Dim rentArticleForm As frmRentArticle

        If Not GGlobal.GRentI.BadgeRentals.Item(TDBGrid.Bookmark + 1).IsOnBadge Then
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            rentArticleForm = New frmRentArticle
            rentArticleForm.frmMain = Me
            rentArticleForm.rental = GGlobal.GRentI.BadgeRentals.Item(TDBGrid.Bookmark + 1)
            rentArticleForm.GCreate = False
            rentArticleForm.GCreateAll = False
            rentArticleForm.PackagePriceGroup = GcmbPriceGroup.BoundText
            rentArticleForm.ShowDialog()
            ' The edited rental's end date becomes the default end date.
            GGlobal.defaultEndDate.Value = GGlobal.GRentI.BadgeRentals.Item(TDBGrid.Bookmark + 1).EstimateEndDate.Value
            Me.Cursor = System.Windows.Forms.Cursors.Default
            fillRow(TDBGrid.Bookmark)
            refreshPrice()
            TDBGrid.Refresh()
        End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim answer As MsgBoxResult

        answer = MsgBoxResult.Yes

        ' Only in additional mode with new rentals is the user asked; otherwise answer stays Yes,
        ' so returnWithPayment becomes True.
        If GGlobal.GRentI.RFunction = GDeclaration.ERentalFunction.ERFAdditionnal And nbArticles > nbOnBadge Then
            answer = MsgBox(GGlobal.MMessage.FindMessage(3, EfrmRental.EmsgReturnWithPayment), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, GGlobal.MMessage.FindMessage(3, EfrmRental.EmsgReturnWithPaymentTitle))
        End If
        GGlobal.GRentI.returnWithPayment.Value = (answer = MsgBoxResult.Yes)

        ' Clearing canceled makes Closing keep BadgeRentals.
        canceled = False
		
		Me.Close()
		
	End Sub
	
	Private Sub frmRental_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress


        ' KeyDown sets booCancel for the shortcuts it handled, so the matching character is marked
        ' handled and not typed.
        If booCancel Then eventArgs.Handled = True

	End Sub
	
	''' <summary>
	''' formLoaded stays False until the end, so setting the price group fires no prompt.
	''' UpdateContext runs last, after XKey and canceled are reset.
	''' </summary>
	Private Sub frmRental_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		formLoaded = False
		GGlobal.defaultStartDate = Nothing
		GGlobal.defaultEndDate = Nothing
		
		lblCCode.Text = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code.Value
		lblCName.Text = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Name.Value
		lblCSurname.Text = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.SurName.Value
		lblPostValue.Text = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.PostCode.Value
		lblTownValue.Text = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Town.Value
		
		
		loadGcmbPriceGroup()
        LoadMessage()
		loadGrid()
		refreshPrice()
		
		XKey = 0
		formLoaded = True
		canceled = True
        UpdateContext()
	End Sub
	
	''' <summary>
	''' Acts only when canceled is True. If new rentals exist, the user confirms; No stops the
	''' close, and otherwise BadgeRentals is replaced with an empty collection.
	''' </summary>
	Private Sub frmRental_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim answer As MsgBoxResult

        If canceled Then
            answer = MsgBoxResult.Yes
            If nbArticles > nbOnBadge Then answer = GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges)
            If answer = MsgBoxResult.No Then
                e.Cancel = True
            Else
                GGlobal.GRentI.BadgeRentals = New GCollectionGRental
            End If
        End If
		
    End Sub

    Private Sub frmRental_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed

        GcmbPriceGroup.GConnectClose()

    End Sub

    ''' <summary>
    ''' Sizes X to the rentals already in BadgeRentals and records that count as nbOnBadge. In
    ''' additional mode, each rental is marked IsOnBadge, labelled with ticket code plus min unit,
    ''' and written to its row.
    ''' </summary>
    Private Sub loadGrid()
		nbArticles = GGlobal.GRentI.BadgeRentals.Count
		nbOnBadge = GGlobal.GRentI.BadgeRentals.Count
		X.Redim(0, nbArticles - 1, 0, 4)
		X.BindToGrid(TDBGrid)
		
		If GAdditional Then
            Dim i As Short
            For i = 1 To GGlobal.GRentI.BadgeRentals.Count
                GGlobal.GRentI.BadgeRentals.Item(i).IsOnBadge = True

                GGlobal.GRentI.BadgeRentals.Item(i).ArticleLabel = GGlobal.GRentI.BadgeRentals.Item(i).TicketCode.Value & CStr(GGlobal.GRentI.BadgeRentals.Item(i).TicketMinunit.Value)

                fillRow(i - 1)
            Next i
		End If
		
	End Sub
	
	
	Private Sub frmRental_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 leaves the modifier bits: 1 for Shift, 2 for Control and 4
        ' for Alt, added together when combined.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		booCancel = False
		
		
		' Ctrl+A selects the new rentals. Because And binds tighter than Or, each later test reads
		' as numpad key OR (main key AND modifier): Add or Shift+Oemplus adds, Subtract or plain
		' D6 deletes, Multiply or plain Oem5 adds all, and End confirms.
		If Shift = 2 And KeyCode = 65 And TDBGrid.VisibleRows > 0 Then
			selectAll()
			booCancel = True
			
		ElseIf KeyCode = 107 Or KeyCode = 187 And Shift = 1 Then
			If cmdAdd.Enabled Then cmdAdd_Click(cmdAdd, New System.EventArgs())
			booCancel = True
			
		ElseIf KeyCode = 109 Or KeyCode = 54 And Shift = 0 Then
			cmdDelete_Click(cmdDelete, New System.EventArgs())
			booCancel = True
			
		ElseIf KeyCode = 106 Or KeyCode = 220 And Shift = 0 Then
			If cmdAddAll.Enabled Then cmdAddAll_Click(cmdAddAll, New System.EventArgs())
			booCancel = True
			
		ElseIf KeyCode = 35 Then
			cmdOK_Click(cmdOK, New System.EventArgs())
			booCancel = True
		End If
		
	End Sub
	
	Private Sub TDBGrid_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TDBGrid.KeyDown
		' Delete in the grid goes to cmdDelete only while that button is enabled.
		If eventArgs.Shift = 0 And eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And cmdDelete.Enabled = True Then
			cmdDelete_Click(cmdDelete, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Selects rows nbOnBadge through nbArticles - 1, which are the rentals added in this session;
	''' does nothing when there are none.
	''' </summary>
	Private Sub selectAll()
		Dim i As Integer
		If nbArticles > nbOnBadge Then
			TDBGrid.Bookmark = nbOnBadge
			TDBGrid.SelectedRows.Clear()
			For i = nbOnBadge To nbArticles - 1
				TDBGrid.SelectedRows.Add(i)
			Next i
		End If
	End Sub
	
	Private Sub TDBGrid_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TDBGrid.SelChange
        UpdateContext()
    End Sub

    Private Sub UpdateContext()
        ' Modify needs new rentals, a price group and at most two selected bookmarks. Modify and
        ' Delete are then turned off when the current row's rental, found by its CKEY key, is on
        ' the badge.
        cmdModify.Enabled = nbArticles > nbOnBadge And GcmbPriceGroup.BoundText <> "" And GUI.GTDBGrid.GetSelBookmarks(TDBGrid).Count <= 2
        If TDBGrid.Bookmark >= 0 And cmdModify.Enabled Then cmdModify.Enabled = Not GGlobal.GRentI.BadgeRentals.Item(X.Value(TDBGrid.Bookmark, CKEY)).IsOnBadge
        cmdDelete.Enabled = nbArticles > nbOnBadge And GcmbPriceGroup.BoundText <> ""
        If TDBGrid.Bookmark >= 0 And cmdDelete.Enabled Then cmdDelete.Enabled = Not GGlobal.GRentI.BadgeRentals.Item(X.Value(TDBGrid.Bookmark, CKEY)).IsOnBadge
        ' Add and Add all need a price group and fewer than MAXRENTALS rentals.
        cmdAdd.Enabled = GGlobal.GRentI.BadgeRentals.Count() < MAXRENTALS And GcmbPriceGroup.BoundText <> ""
        cmdAddAll.Enabled = cmdAdd.Enabled
    End Sub

    ''' <summary>
    ''' Lists the contract customer's price groups when the client's contract code is set and found,
    ''' and the company's standard groups otherwise. If the default group yields no displayed text,
    ''' the first tCode of the same query is selected, or empty when the query returns no rows.
    ''' </summary>
    Private Sub loadGcmbPriceGroup()
		
        Dim lGContractCustomer As New GData.GContractCustomer, lGMDBResultSet As GBasic.GMDBResultSet = Nothing
		Dim lGBString As New GBasic.GBString
		Dim ret As Boolean
		
        GcmbPriceGroup.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		
        ret = (UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.ContractCustomer_Code.Value <> "")
		If ret Then ret = UpgradeSupport.GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.GRentI.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.ContractCustomer_Code, lGContractCustomer)
		If ret Then
            GcmbPriceGroup.SQL = GGlobal.GRentI.GetPriceGroupOfContractCustomer.Invoke(lGContractCustomer)
		Else
            GcmbPriceGroup.SQL = GGlobal.GRentI.GetStandardReqPriceGroup.Invoke(GGlobal.GRentI.CompanyCode)
        End If

        GcmbPriceGroup.BoundColumn = "tCode"
        GcmbPriceGroup.ListField = "CodeLabel"
        GcmbPriceGroup.BoundText = GGlobal.GRentI.defautlPriceGroup.Value

        If GcmbPriceGroup.defText = "" Then
            ret = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(GcmbPriceGroup.SQL, lGMDBResultSet)
            If ret And Not lGMDBResultSet.EOF Then
                lGMDBResultSet.MoveFirst()
                lGBString.SQLToVB(lGMDBResultSet.rdoColumns("tCode"))
                GcmbPriceGroup.BoundText = lGBString.Value
            Else
                GcmbPriceGroup.BoundText = ""
            End If
        End If
        If lGMDBResultSet IsNot Nothing Then lGMDBResultSet.Close()
        ' PriceGroup keeps the accepted value so a declined change can be reverted.
        PriceGroup = GcmbPriceGroup.BoundText
	End Sub
	
	''' <summary>
	''' With no new rentals, the change is accepted at once. Otherwise the user is asked, and Yes
	''' clears the new rentals and rebuilds the grid. When nothing was asked, Answer keeps its
	''' default, which is not Yes, so the ElseIf writes back the value just stored. formLoaded is
	''' off around that write so this handler does not prompt again.
	''' </summary>
	Private Sub GcmbPriceGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbPriceGroup.Change
		Dim Answer As MsgBoxResult
		If formLoaded Then
			If GGlobal.GRentI.BadgeRentals.Count - nbOnBadge = 0 Then
				PriceGroup = GcmbPriceGroup.BoundText
                UpdateContext()
			Else
                Answer = MsgBox(GGlobal.MMessage.FindMessage(3, EfrmRental.EmsgDeleteAllRentals), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, GGlobal.MMessage.FindMessage(3, EfrmRental.EmsgDeleteAllRentalsTitle))
			End If
			If Answer = MsgBoxResult.Yes Then 
				PriceGroup = GcmbPriceGroup.BoundText
				clearRentals(False)
				refreshGrid()
				refreshPrice()
                UpdateContext()
			ElseIf PriceGroup <> "" Then 
				formLoaded = False
				GcmbPriceGroup.BoundText = PriceGroup
				formLoaded = True
			End If
		End If
    End Sub

    Private Sub TDBGrid_dblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid.DoubleClick
        If cmdModify.Enabled Then cmdModify_Click(cmdModify, New System.EventArgs())
    End Sub
	
	''' <summary>
	''' Sums only rentals not on the badge; for example, a badge rental at 10 and new ones at 5 and
	''' 7.5 show 12.5.
	''' </summary>
	Private Sub refreshPrice()
		
		Dim i As Short
		Dim total As Double

        For i = 1 To GGlobal.GRentI.BadgeRentals.Count
            If Not GGlobal.GRentI.BadgeRentals.Item(i).IsOnBadge Then total = total + GGlobal.GRentI.BadgeRentals.Item(i).EstimatePrice.Value
        Next i

        lblTotalPriceValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(total)
	End Sub

    Private Sub TDBGrid_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid.RowColChange
        ' Modify and Delete follow the IsOnBadge flag of the row's rental, looked up by its key.
        If Not IsDBNull(TDBGrid.Bookmark) Then
            If GGlobal.GRentI.BadgeRentals.Count > 0 Then
                cmdModify.Enabled = Not GGlobal.GRentI.BadgeRentals.Item(X.Value(TDBGrid.Bookmark, CKEY)).IsOnBadge
                cmdDelete.Enabled = Not GGlobal.GRentI.BadgeRentals.Item(X.Value(TDBGrid.Bookmark, CKEY)).IsOnBadge
            End If
        End If
    End Sub

	''' <summary>
	''' In additional mode, badge rentals get the Control background and new rentals white;
	''' otherwise the style is left as it is.
	''' </summary>
	Private Sub TDBGrid_FetchRowStyleEvent(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles TDBGrid.FetchRowStyle
        Dim row As Integer
        If GAdditional Then
            row = eventArgs.Row
            If GGlobal.GRentI.BadgeRentals.Item(X.Value(row, CKEY)).IsOnBadge Then
                eventArgs.CellStyle.BackColor = System.Drawing.SystemColors.Control
            Else
                eventArgs.CellStyle.BackColor = System.Drawing.Color.White
            End If
        End If
		
	End Sub
End Class
