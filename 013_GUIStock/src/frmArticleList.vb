' Lists the current company's articles with their code, label and summed stock quantity in a
' multi-select grid, and lets the user open, create or delete them. On load the form reads the
' update permission, binds the grid through MyList with the query from MakeReq, and sets captions
' before the first RefreshList and UpdateContext. Actions that change data or the selection call
' RefreshList to requery and return to the remembered bookmark CurRow, then UpdateContext to
' re-enable the buttons. Header clicks change ColOrder and DescOrder, which MakeReq turns into the
' ORDER BY clause.
Option Strict Off
Option Explicit On

Friend Class frmArticleList
	Inherits System.Windows.Forms.Form
	
	Private MyList As New GUI.GTDBGrid
	Private TL As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	
	'Columns
	Private Const CCODE As Short = 0
	Private Const CLABEL As Short = 1
	Private Const CQUANTITY As Short = 2
	''' <summary>
	''' Column count passed to MyList.Init; it must match the three column constants above.
	''' </summary>
	Private Const NBCOL As Short = 3
	
	''' <summary>
	''' Index of the sort column; it starts at 0, so the list first sorts by code ascending.
	''' </summary>
	Private ColOrder As Short
	Private DescOrder, AllowUpd As Boolean
	''' <summary>
	''' Bookmark of the last current row, kept so that RefreshList can return to it after
	''' requerying.
	''' </summary>
	Private CurRow As String
	
	Private Sub LoadMessage()
		Me.Text = GGlobal.UI.GetFormListTitle(GDeclaration.EObjectType.EArticle)
		cmdOpen.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
		cmdNew.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)
		cmdDelete.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
		cmdClose.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
		cmdPrint.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EPrint)
		TDBGrid1.Columns(0).Caption = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode))
		TDBGrid1.Columns(1).Caption = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel))
		TDBGrid1.Columns(2).Caption = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity)
	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		Dim Article As New GStock.GArticle
		Dim ret As Boolean
		Dim ArticleCode As New GBasic.GBString
		Dim Valid As Boolean
		Dim row As Integer
		
		Valid = True
		' Deletes each selected row in turn and stops at the first failed find or delete; rows
		' deleted before the failure stay deleted, and the list is refreshed either way.
		If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			For	Each row In MyList.SelBookmarks
				ArticleCode.Value = TL.Columns(CCODE).CellText(row)
				Valid = Article.Find(GGlobal.UI.Company.Code, ArticleCode)
				If Valid Then
					Valid = Article.Delete(True)
				End If
				If Not Valid Then Exit For
			Next row
			If Not Valid Then
				GUI.GErrorMessage.Display(GGlobal.GDataGDGlobal_definst.GD.Error, True, "")
			End If
			Call RefreshList()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		Call UpdateContext()
	End Sub
	
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		Dim ArticleI As New GStock.GArticle
		Dim frm As New frmArticle(ArticleI)
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Dim OldTop As Integer = Me.Top
		' Moves the list off screen while the modal article form is open, then restores the saved
		' position.
		Me.Top = -80000
		
		frm.ShowDialog()
		
		Me.Top = OldTop
		' The new article counts as saved only if the dialog left a non-empty code. The loop then
		' scans rows up to VisibleRows for that code and stores its bookmark in CurRow so
		' RefreshList lands on it. If the code is not found, CurRow keeps its previous value.
		If ArticleI.Code.Value <> "" Then
			MyList.Refresh()
			TL.MoveFirst()
			Do While (TL.Row <= TL.VisibleRows)
				If Trim(TL.Columns(0).CellText(TL.Bookmark)) = ArticleI.Code.Value Then
					CurRow = TL.Bookmark
					Exit Do
				End If
				TL.MoveNext()
			Loop 
			RefreshList()
			UpdateContext()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
		Dim Article As New GStock.GArticle
		Dim ArticleCode As New GBasic.GBString
		Dim Valid As Boolean
		Dim frm As frmArticle
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Opens the article in the grid's current row, not in the multi-selection.
		ArticleCode.Value = TL.Columns(0).Text
		Valid = Article.Find(GGlobal.UI.Company.Code, ArticleCode)
		
		If Valid Then
			frm = New frmArticle(Article)
			Dim OldTop As Integer = Me.Top
			Me.Top = -80000
			frm.ShowDialog()
			Me.Top = OldTop
			Call RefreshList()
			Call UpdateContext()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
		' The error is shown after the cursor is reset, so the wait cursor is not left on.
		If Not Valid Then
			GUI.GErrorMessage.Display(GGlobal.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
	End Sub
	
	Private Sub frmArticleList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.F5 Then
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			Call RefreshList()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub
	
	Private Sub frmArticleList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' This permission gates both New and Delete in UpdateContext.
		AllowUpd = GGlobal.UI.Cashier.Allow("SSTKUpdate")
		
		Call InitGrid()
		Call LoadMessage()
		
		CurRow = ""
		Call RefreshList()
		Call UpdateContext()
		
		' Keeps the form from shrinking below its initial size.
		Me.MinimumSize = Me.Size
	End Sub
	
	Private Function MakeReq() As String
		Dim txt As String
		txt = "SELECT A.Code, A.Label, Sum(F.Quantity) AS Total"
		' The LEFT JOINs keep articles that have no stock or flow rows. Their Sum is NULL, and the
		' value item set in InitGrid displays an empty quantity as 0.
		txt = txt & " FROM Article as A LEFT JOIN" & " (Stock as S LEFT JOIN Flow as F ON (S.Code = F.Stock_Code) AND (S.CompanyCode = F.Stock_CompanyCode))" & " ON (A.Code = S.Article_Code)" & " AND (A.CompanyCode = S.Article_CompanyCode)"
		txt = txt & " WHERE A.CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal()
		txt = txt & " GROUP BY A.Code, A.Label"
		txt = txt & " ORDER BY "
		' Example: ColOrder 1 with DescOrder True gives "ORDER BY A.Label DESC"; any index other
		' than 1 or 2 falls back to the code.
		Select Case ColOrder
			Case 1
				txt = txt & "A.Label"
			Case 2
				txt = txt & "Sum(F.Quantity)"
			Case Else
				txt = txt & "A.Code"
		End Select
		txt = txt & IIf(DescOrder, " DESC", " ASC")
			
		MakeReq = txt
	End Function
	
	Private Sub RefreshList()
		' Any error while requerying or repositioning is ignored, such as an empty or stale CurRow
		' after a delete.
		On Error Resume Next
		MyList.Refresh()
		' With a single visible row, it goes to the first row; otherwise it moves to the bookmark
		' in CurRow at offset 0.
		If TL.VisibleRows = 1 Then
			Call TDBGrid1.MoveFirst()
		Else
			Call TDBGrid1.MoveRelative(0, CurRow)
		End If
	End Sub
	
	Private Sub UpdateContext()
		' Delete needs rows and the update permission. Open needs rows and at most one selected
		' row. Print is always disabled.
		cmdDelete.Enabled = (TL.VisibleRows > 0) And AllowUpd
		cmdNew.Enabled = AllowUpd
		cmdOpen.Enabled = (TL.VisibleRows > 0) And (MyList.SelBookmarks.Count < 2)
		cmdPrint.Enabled = False
	End Sub
	
	Private Sub TDBGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.DoubleClick
		If cmdOpen.Enabled Then Call cmdOpen_Click(cmdOpen, New System.EventArgs())
	End Sub
	
	Private Sub TDBGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
		With eventArgs
			' Moving to a row without Ctrl or Shift makes it the only selected row. With Ctrl or
			' Shift held, the row is added to the existing selection.
			If (System.Windows.Forms.Control.ModifierKeys And (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift)) = System.Windows.Forms.Keys.None Then
				MyList.SelBookmarks.Clear()
			End If
			' Adds the current row only while the selection is smaller than the row count, so the
			' selection never grows past the number of rows.
			If MyList.SelBookmarks.Count < MyList.RowCount Then MyList.SelBookmarks.Add(TL.Bookmark)
			CurRow = TDBGrid1.Bookmark
			Call UpdateContext()
		End With
	End Sub
	
	Private Sub TDBGrid1_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TDBGrid1.SelChange
		With eventArgs
			Call UpdateContext()
		End With
	End Sub
	
	Private Sub TDBGrid1_HeadClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Clicking the same header again toggles the direction; a different header starts
		' ascending. Example: clicking Label twice gives Label DESC.
		If eventArgs.ColIndex = ColOrder Then
			DescOrder = Not DescOrder
		Else 
			DescOrder = False
		End If
		ColOrder = eventArgs.ColIndex
		' MyList keeps the query text, so the rebuilt ORDER BY only takes effect once Req is
		' reassigned before the refresh.
		MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq)
		Call RefreshList()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub InitGrid()
		Dim VIA As C1.Win.C1TrueDBGrid.ValueItem
		
		' TL is set here from MyList.List, and every other method reads the grid through it, so
		' InitGrid must run before them.
		MyList.List = TDBGrid1
		MyList.MultipleSelect = True
		TL = MyList.List
		MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq)
		
		MyList.Init((GStock.GGStock.DSN), NBCOL, 0.3)
		
		TL.RecordSelectors = True
		TL.AllowRowSelect = True
		TL.Splits(0).DisplayColumns(2).AllowSizing = False
		
		
		' These field names match the aliases Code, Label and Total in the query built by MakeReq.
		TL.Columns(CCODE).DataField = "Code"
		TL.Columns(CLABEL).DataField = "Label"
		TL.Columns(CQUANTITY).DataField = "Total"
		
		TDBGrid1.Splits(0).DisplayColumns(CCODE).Width = 53
		TDBGrid1.Splits(0).DisplayColumns(CLABEL).Width = 267
		TDBGrid1.Splits(0).DisplayColumns(CQUANTITY).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
		TDBGrid1.Splits(0).DisplayColumns(CQUANTITY).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
		
		' With translation on, an empty quantity cell is shown as "0".
		With TL.Columns(CQUANTITY).ValueItems
			.Translate = True
			VIA = New C1.Win.C1TrueDBGrid.ValueItem
			VIA.Value = ""
			VIA.DisplayValue = "0"
			.Values.Add(VIA)
		End With
	End Sub
End Class
