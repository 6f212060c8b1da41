' Shows the stocks of the current company in a grid, with each stock's summed flow quantity, and
' lets the user open, create, delete, adjust or consolidate the selected stocks. On load, the form
' reads the cashier rights, binds the grid to the query from MakeReq through InitGrid, and sets
' the captions. RefreshList reloads the grid and puts the cursor back on the row saved in CurRow,
' and UpdateContext then enables the buttons. Clicking a column header changes ColOrder and
' DescOrder and rebuilds the query. The selected rows are kept in MyList.SelBookmarks, which
' delete, adjust and consolidate read to find their stocks.
Imports System.ComponentModel
Imports GData.GData
Imports GData.GCashier
Imports GData.GDeclaration
Imports GUI
Imports GUI.GUIGlobal
Imports GBasic
Imports GBasic.GBasic
Imports GBasic.GError
Imports GStock.GStock
Imports GSale.GSale
Imports GSafe.GSafeOp
Imports GPLApplication.GPLConso
Imports GPLApplication.GPLAdjust
Imports GBasic.GBString

Friend Class frmStockList
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' MyList owns the query and the selection; after InitGrid, TL refers to the same grid as
	''' TDBGrid1, so TL must not be used before InitGrid runs.
	''' </summary>
	Private MyList As New GTDBGrid
	Private TL As C1.Win.C1TrueDBGrid.C1TrueDBGrid


	''' <summary>
	''' Grid column indices; they are used for captions, DataField binding, widths and the ORDER BY
	''' switch, and NBCOL gives the column count passed to Init. Columns are bound by field name, so
	''' the SELECT order does not have to match them.
	''' </summary>
	Private Const CCODE As Short = 0
	Private Const CLABEL As Short = 1
	Private Const CARTICLE As Short = 2
	Private Const CCOMP As Short = 3
	Private Const CCD As Short = 4
	Private Const CCDM As Short = 5
	Private Const CUSER As Short = 6
	Private Const CQUANTITY As Short = 7
	Private Const NBCOL As Short = 8

	''' <summary>
	''' ColOrder starts at 0 (CCODE) and DescOrder at False, so the list first sorts by code,
	''' ascending.
	''' </summary>
	Private ColOrder As Short
	Private DescOrder As Boolean
	''' <summary>
	''' Bookmark of the current row, kept as text; RefreshList converts it with CInt to return to
	''' that row after a reload.
	''' </summary>
	Private CurRow As String
	Private AllowUpd As Boolean
	Private AllowAdjust As Boolean
	Private AllowConsolid As Boolean
	Private isCentral As Boolean

	''' <summary>
	''' Values are message keys for GetMessage, counted up from 1: EcmdConsolid is 2 and
	''' EConsolidDone is 9, so inserting or reordering entries changes which message each one
	''' fetches.
	''' </summary>
	Private Enum EfrmStockList
		EcmdAdjust = 1
		EcmdConsolid
		ECARTICLE
		ECCOMP
		ECCD
		ECCDM
		ECUSER
        EAdjustmentDone
        EConsolidDone
    End Enum


	''' <summary>
	''' The numeric column indices here match the column constants, for example 7 is CQUANTITY and 2
	''' is CARTICLE.
	''' </summary>
	Private Sub LoadMessage()
        Me.Text = UI.GetFormListTitle(GDeclaration.EObjectType.EStock)
        Me.cmdOpen.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
        Me.cmdNew.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)
        Me.cmdDelete.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
        Me.cmdClose.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
        Me.cmdAdjust.Text = GetMessage(EfrmStockList.EcmdAdjust)
        Me.cmdConsolid.Text = GetMessage(EfrmStockList.EcmdConsolid)
        TDBGrid1.Columns(0).Caption = GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode))
        TDBGrid1.Columns(1).Caption = GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel))
        TDBGrid1.Columns(7).Caption = UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity)
        TDBGrid1.Columns(2).Caption = GetMessage(EfrmStockList.ECARTICLE)
        TDBGrid1.Columns(6).Caption = GetMessage(EfrmStockList.ECUSER)
        TDBGrid1.Columns(3).Caption = GetMessage(EfrmStockList.ECCOMP)
        TDBGrid1.Columns(4).Caption = GetMessage(EfrmStockList.ECCD)
        TDBGrid1.Columns(5).Caption = GetMessage(EfrmStockList.ECCDM)
        TDBGrid1.Columns(6).Caption = GetMessage(EfrmStockList.ECUSER)

	End Sub

	Private Function GetMessage(ByVal code As EfrmStockList) As String
        Return MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmStockList, CShort(code))
    End Function


	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Asks once for confirmation, then handles each selected row in turn: it reads the code cell,
	''' reloads the stock, and deletes it only if IsDeleteValid agrees. A refused link check leaves
	''' ok True, so that stock is skipped and the loop goes on. A failed find or delete stops the
	''' loop: with three rows selected, a failure on the second leaves the first deleted and the
	''' third untouched. The list is refreshed in every confirmed case.
	''' </summary>
	Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		Dim st As New GStock.GStock
		Dim ok As Boolean
		Dim code As New GBString
		Dim emb As GUI.GDeclaration.ETypeMessageBox
		Dim bkm As Integer
        Dim RetVal As MsgBoxResult


		ok = True
        emb = GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm
        RetVal = GUI.GMessageBox.Display(emb)
		If RetVal = MsgBoxResult.Yes Then
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			For	Each bkm In MyList.SelBookmarks
				code.Value = TL.Columns.Item(CCODE).CellText(bkm)
				ok = st.Find(GGlobal.UI.Company.Code, code)
                If ok AndAlso IsDeleteValid(st) Then
                    ok = st.Delete(True)
                End If
				If Not ok Then Exit For
			Next 
            If Not ok Then
                GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True, "")
            End If
			RefreshList()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		UpdateContext()
	End Sub

    ''' <summary>
    ''' Walks every stock linked to the given stock and collects a text line for each. With no links
    ''' it returns True without asking; otherwise it shows the delete list and returns True only if
    ''' the user closes it with OK.
    ''' </summary>
    Public Function IsDeleteValid(ByVal stock As GStock.GStock) As Boolean
        Dim Ret As Boolean
        Dim c As Collection
        Dim st As GStock.GStock
        Dim found As Boolean
        Dim deleteList As New GUI.GDeleteList()

        c = New Collection
        st = Nothing
        Ret = True


        found = stock.FindFirstStockLinked(st)
        While found
            c.Add(UI.GetSingleObjectTypeName(GDeclaration.EObjectType.EStock) + " " + st.Code.Value + " " + st.Label.Value)
            found = stock.FindNextStockLinked(st)
        End While

        If c.Count > 0 Then
            deleteList.EnableDelete = True
            deleteList.ObjectCode = stock.Code.Value
            Ret = (GUIGUIGlobal_definst.GU.ShowDeleteList(deleteList, c) = System.Windows.Forms.DialogResult.OK)
        End If

        IsDeleteValid = Ret
    End Function

	''' <summary>
	''' Opens an empty stock in frmStock. If the dialog left a code on it, the stock was created, so
	''' the grid is reloaded and searched for that code so that RefreshList can land on the new row.
	''' </summary>
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		Dim st As New GStock.GStock
		Dim e As frmStock
		Dim CurBkm As Integer
		

		e = New frmStock(st)
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		CurBkm = Me.Top
		' Moves the list off screen while the modal editor is shown, then restores its position.
		Me.Top = -80000
		e.ShowDialog()
		Me.Top = CurBkm
		
		If st.Code.Value <> "" Then
			MyList.Refresh()
			TL.MoveFirst()
			' Only the visible rows are searched: when the last visible row has no match, the
			' cursor goes back to the first row and CurRow keeps its old bookmark.
			Do While TL.Row <= TL.VisibleRows
				If Trim(TL.Columns.Item(CCODE).CellText(TL.Bookmark)) = st.Code.Value Then
                    CurRow = CStr(TL.Bookmark)
					Exit Do
				Else
					If TL.Row + 1 = TL.VisibleRows Then 
						TL.MoveFirst()
						Exit Do
					Else
						TL.MoveNext()
					End If
				End If
			Loop
			RefreshList()
			UpdateContext()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	''' <summary>
	''' Opens the grid's current row, not the multi-row selection; UpdateContext disables this
	''' button when two or more rows are selected.
	''' </summary>
	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
		Dim st As New GStock.GStock
		Dim code As New GBString
		Dim f As frmStock
		Dim CurBkm As Integer
		Dim ok As Boolean
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		code.Value = TL.Columns.Item(CCODE).Text
		ok = st.Find(GGlobal.UI.Company.Code, code)
		If ok Then
			f = New frmStock(st)
			CurBkm = Me.Top
			Me.Top = -80000
			f.ShowDialog()
			Me.Top = CurBkm
			RefreshList()
			UpdateContext()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
        ' The error is shown after the cursor has been reset, and it is taken from the GB error
        ' object, unlike delete, which uses GD.
        If Not ok Then
            GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
        End If
	End Sub

	Private Sub frmStockList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.F5 Then
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			RefreshList()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub

	''' <summary>
	''' The rights are read before UpdateContext uses them, and InitGrid runs before anything that
	''' touches TL. Setting MinimumSize to the starting size keeps the window from shrinking below
	''' its designed layout.
	''' </summary>
	Private Sub frmStockList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		AllowUpd = UI.Cashier.Allow("SSTKUpdate")
		AllowAdjust = UI.Cashier.Allow("SSTKAdjust")
		AllowConsolid = UI.Cashier.Allow("SSTKConsolid")
		isCentral = UI.CashDesk.IsCentral()
		InitGrid()
		LoadMessage()
		CurRow = ""
		RefreshList()
		UpdateContext()
		Me.MinimumSize = Me.Size
	End Sub

	''' <summary>
	''' Builds the list query. The LEFT JOIN to Flow keeps stocks that have no flows, and their Sum
	''' comes back null. The INNER JOIN to Article leaves out stocks whose article has no match.
	''' VBtoSQLEgal is appended right after the column name, so it supplies both the comparison and
	''' the company value. ORDER BY follows ColOrder, and any index without a case (including CCODE)
	''' sorts by S.Code. For example, clicking the Quantity header twice gives ORDER BY
	''' Sum(F.Quantity) DESC.
	''' </summary>
	Private Function MakeReq() As String
		Dim s As String

		s = "SELECT S.Code, S.Label, S.OwnerUserCode, S.OwnerCashDeskCode, S.OwnerCashDeskModelCode, S.OwnerCompanyCode"
		s = s & ", S.Article_Code"
		s = s & ", Sum(F.Quantity) AS Quantity"
		s = s & " FROM Article AS A INNER JOIN (Stock AS S LEFT JOIN Flow AS F ON (S.Code = F.Stock_Code) AND (S.CompanyCode = F.Stock_CompanyCode)) ON (A.Code = S.Article_Code) AND (A.CompanyCode = S.Article_CompanyCode)"
		s = s & " WHERE S.CompanyCode" & UI.Company.Code.VBtoSQLEgal()
		s = s & " GROUP BY S.Code, S.Label, S.OwnerUserCode, S.OwnerCashDeskCode, S.OwnerCashDeskModelCode, S.OwnerCompanyCode, S.Article_Code"
		s = s & " ORDER BY "
		Select Case ColOrder
			Case CARTICLE
				s = s & "S.Article_Code"
			Case CUSER
				s = s & "S.OwnerUserCode"
			Case CCD
				s = s & "S.OwnerCashDeskCode"
			Case CCDM
				s = s & "S.OwnerCashDeskModelCode"
			Case CCOMP
				s = s & "S.OwnerCompanyCode"
			Case CLABEL
				s = s & "S.Label"
			Case CQUANTITY
				s = s & "Sum(F.Quantity)"
			Case Else
				s = s & "S.Code"
		End Select
		s = s & IIf(DescOrder, " DESC", " ASC")

		MakeReq = s
	End Function

	''' <summary>
	''' Errors from the reload or from repositioning are ignored. With a single visible row the
	''' cursor goes to it; otherwise it moves to the bookmark saved in CurRow.
	''' </summary>
	Private Sub RefreshList()
		
		On Error Resume Next 
		MyList.Refresh()
		
		If TL.VisibleRows = 1 Then
			TDBGrid1.MoveFirst()
		Else 
			TDBGrid1.MoveRelative(0, CInt(CurRow))
		End If
	End Sub

	''' <summary>
	''' The And operator evaluates every operand. Adjust and consolidate also need the current cash
	''' desk to be central.
	''' </summary>
	Private Sub UpdateContext()
		cmdDelete.Enabled = TL.VisibleRows > 0 And AllowUpd
		cmdNew.Enabled = AllowUpd
		cmdOpen.Enabled = TL.VisibleRows > 0 And MyList.SelBookmarks.Count < 2
		cmdAdjust.Enabled = TL.VisibleRows > 0 And AllowAdjust And isCentral
		cmdConsolid.Enabled = TL.VisibleRows > 0 And AllowConsolid And isCentral
	End Sub

	''' <summary>
	''' A double-click opens a row only when the Open button would be available.
	''' </summary>
	Private Sub TDBGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.DoubleClick
		If cmdOpen.Enabled Then cmdOpen_Click(cmdOpen, New System.EventArgs())
	End Sub

	Private Sub TDBGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        ' Moving to a row without Ctrl or Shift makes it the only selected row. With Ctrl or
        ' Shift held, the row is added to the existing selection.
        If (System.Windows.Forms.Control.ModifierKeys And (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift)) = System.Windows.Forms.Keys.None Then
            MyList.SelBookmarks.Clear()
        End If
        ' The current row is added only while fewer bookmarks are selected than the list has rows.
        If MyList.SelBookmarks.Count < MyList.RowCount Then
            MyList.SelBookmarks.Add(TL.Bookmark)
        End If
		' The bookmark is saved so that the next RefreshList returns to this row.
		CurRow = CStr(TDBGrid1.Bookmark)
		UpdateContext()
	End Sub

	Private Sub TDBGrid1_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TDBGrid1.SelChange
        UpdateContext()
    End Sub

	''' <summary>
	''' Clicking the sorted column again flips the direction, while a new column starts ascending.
	''' For example, clicking Label (1) when sorted by code gives Label ASC, and a second click
	''' gives Label DESC. Req is rebuilt before the refresh, or the reload would keep the old order.
	''' </summary>
	Private Sub TDBGrid1_HeadClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		If eventArgs.ColIndex = ColOrder Then
			DescOrder = Not DescOrder
		Else
			DescOrder = False
		End If
		ColOrder = CShort(eventArgs.ColIndex)
		MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq())
		RefreshList()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	''' <summary>
	''' MyList.List must be set before TL is read from it, and Req is assigned before Init.
	''' </summary>
	Private Sub InitGrid()
		MyList.List = TDBGrid1
        MyList.MultipleSelect = True
		TL = MyList.List
		MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq())
        MyList.Init(GStock.GGStock.DSN, NBCOL, 0.3)
        TL.RecordSelectors = True
        TL.AllowRowSelect = True
        TL.Splits(0).DisplayColumns(CQUANTITY).AllowSizing = False
		TL.Columns.Item(CCODE).DataField = "Code"
		TL.Columns.Item(CLABEL).DataField = "Label"
		TL.Columns.Item(CQUANTITY).DataField = "Quantity"
		TL.Columns.Item(CUSER).DataField = "OwnerUserCode"
		TL.Columns.Item(CCD).DataField = "OwnerCashDeskCode"
		TL.Columns.Item(CCDM).DataField = "OwnerCashDeskModelCode"
		TL.Columns.Item(CCOMP).DataField = "OwnerCompanyCode"
		TL.Columns.Item(CARTICLE).DataField = "Article_Code"

		Dim vi As C1.Win.C1TrueDBGrid.ValueItems
		Dim v As C1.Win.C1TrueDBGrid.ValueItem

        ' Stocks without flows have a null summed quantity, which the grid translates to show "0".
        vi = TL.Columns.Item(CQUANTITY).ValueItems
		vi.Translate = True
		v = New C1.Win.C1TrueDBGrid.ValueItem
		v.Value = ""
		v.DisplayValue = "0"
		vi.Values.Add(v)

		TDBGrid1.Splits(0).DisplayColumns(CCODE).Width = 53
		TDBGrid1.Splits(0).DisplayColumns(CLABEL).Width = 160
		TDBGrid1.Splits(0).DisplayColumns(CARTICLE).Width = 53
		TDBGrid1.Splits(0).DisplayColumns(CQUANTITY).Width = 60
		TDBGrid1.Splits(0).DisplayColumns(CCD).Width = 50
		TDBGrid1.Splits(0).DisplayColumns(CCDM).Width = 50
		TDBGrid1.Splits(0).DisplayColumns(CUSER).Width = 50
		TDBGrid1.Splits(0).DisplayColumns(CCOMP).Width = 35
    End Sub

	''' <summary>
	''' Dividing KeyData by &amp;H10000 keeps only the modifier bits. Ctrl+A gives &amp;H20041,
	''' which becomes 2, the same as Control alone, so Ctrl+Shift+A does not match.
	''' </summary>
	Private Sub TDBGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDBGrid1.KeyDown
		Dim keyCode As Short = e.KeyCode
		Dim shift As Short = e.KeyData \ &H10000
		If (shift = System.Windows.Forms.Keys.Control \ &H10000) And keyCode = System.Windows.Forms.Keys.A And TDBGrid1.VisibleRows > 0 Then
			MyList.SelectAllRows()
		End If

	End Sub

    ''' <summary>
    ''' The dialog edits startDate, endDate and msg in place. The reason code and start date default
    ''' to the last run's values, and the end date defaults to now. After the dialog is confirmed,
    ''' the reason code and a start date one day after the chosen end date are saved whether or not
    ''' the adjustment succeeds. An end on day N therefore proposes day N+1 next time, so runs
    ''' follow on without overlap.
    ''' </summary>
    Private Sub cmdAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdjust.Click
        Dim stockList As GStock.GCollectionGStock = Nothing
        Dim Ad As New GAdjuster()
        Dim startDate As New GBDate()
        Dim endDate As New GBDate()
        Dim msg As New GBString()
        Dim operation As New frmStockOperation(startDate, endDate, msg)

        msg.Value = UI.Config.Adjust_DefaultReasonCode
        startDate.Value = UI.Config.Adjust_DefaultStartDate
        endDate.Value = Now
        operation.Text = UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EAdjustment)
        operation.Icon = Me.Icon

        If operation.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            MakeSelectedStockList(stockList)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim done As Boolean = Ad.Adjust(stockList, startDate, endDate, msg)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If done Then
                MsgBox(GetMessage(EfrmStockList.EAdjustmentDone), MsgBoxStyle.Information, UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EAdjustment))
                RefreshList()
            Else
                GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
            End If
            UI.Config.Adjust_DefaultReasonCode = msg.Value
            UI.Config.Adjust_DefaultStartDate = DateAdd(DateInterval.Day, 1, endDate.Value)
        End If
    End Sub

    ''' <summary>
    ''' The dates default to the global configuration period, and only the reason code is remembered
    ''' for the next run.
    ''' </summary>
    Private Sub cmdConsolid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConsolid.Click
        Dim stockList As GStock.GCollectionGStock = Nothing
        Dim Co As New GConsolider()
        Dim startDate As New GBDate()
        Dim endDate As New GBDate()
        Dim msg As New GBString()
        Dim operation As New frmStockOperation(startDate, endDate, msg)

        msg.Value = UI.Config.Consolid_DefaultReasonCode
        startDate.Value = GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        endDate.Value = GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
        operation.Text = UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EConsolidation)


        If operation.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            MakeSelectedStockList(stockList)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim done As Boolean = Co.Consolid(stockList, startDate, endDate, msg)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If done Then
                MsgBox(GetMessage(EfrmStockList.EConsolidDone), MsgBoxStyle.Information, UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EConsolidation))
                RefreshList()
            Else
                GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
            End If
            UI.Config.Consolid_DefaultReasonCode = msg.Value
        End If
    End Sub

    ''' <summary>
    ''' Replaces the caller's variable with a new collection that holds the stocks of the selected
    ''' rows. Rows whose code is no longer found are skipped without an error, so the list may be
    ''' shorter than the selection, or empty.
    ''' </summary>
    Private Sub MakeSelectedStockList(ByRef stockList As GStock.GCollectionGStock)
        Dim pos As Integer
        Dim st As New GStock.GStock()

        stockList = New GStock.GCollectionGStock()
        For Each pos In MyList.SelBookmarks
            st = New GStock.GStock
            st.Code.Value = TL.Columns.Item(CCODE).CellText(pos)
            If st.Find(UI.Company.Code, st.Code) Then
                stockList.Add(st)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clicks need no handling here; the selection is maintained in RowColChange and SelChange.
    ''' </summary>
    Private Sub TDBGrid1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDBGrid1.Click

    End Sub
End Class
