' Lists the current company's Contingent records in a sortable grid and lets the user open,
' create, copy from or delete them. On load the form reads the update permission, binds the grid
' through MyList and loads the rows. MakeReq builds the SQL from ColOrder and DescOrder, and
' RefreshList reloads it and returns to the row held in CurRow. Every action opens frmContingent
' as a modal dialog, then reloads the list. UpdateContext runs after each change of rows,
' selection or permission to re-enable the buttons.
Option Strict On
Option Explicit On
Imports GUI.FicheConsult
Imports GUI.GUtilityWinForm
Imports GData.GData

Public Class frmContingentList
#Region "Contrôles et initialisations des contrôles"

    ''' <summary>
    ''' MyList owns the grid binding, the query and the selection bookmarks; TL points to the same
    ''' grid as TDBGrid1 once InitGrid has run.
    ''' </summary>
    Private MyList As New GUI.GTDBGrid
    Private TL      As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    ''' <summary>
    ''' Column indexes match the column order of the SELECT in MakeReq (Code=0 … Quantity=7), and
    ''' NBCOL is their count, passed to MyList.Init.
    ''' </summary>
    Private Const CCODE As Short = 0
    Private Const CLABEL As Short = 1
    Private Const CPRICECAT As Short = 2
    Private Const CB2B As Short = 3
    Private Const CGROUP As Short = 4
    Private Const CCALENDAR As Short = 5
    Private Const CPERIOD As Short = 6
    Private Const CQUANTITY As Short = 7
    Private Const NBCOL As Short = 8
    ''' <summary>
    ''' ColOrder holds the index of the sort column and starts at 0, so the first load sorts by Code
    ''' ascending; DescOrder flips when the same header is clicked again.
    ''' </summary>
    Private ColOrder As Short
    Private DescOrder As Boolean
    ''' <summary>
    ''' Bookmark of the current row as text. It is empty at load; RefreshList converts it with
    ''' CShort under On Error Resume Next, so a value that does not convert just leaves the grid
    ''' where Refresh put it.
    ''' </summary>
    Private CurRow As String
    Private AllowUpd As Boolean
    Private isCentral As Boolean
    ''' <summary>
    ''' Message codes for this form's captions, passed as Short to FindMessage by GetMessage.
    ''' </summary>
    Private Enum EContingentList
        ECPriceCat = 1
        ECB2B = 2
        ECGroup = 3
        ECCalendar = 4
        ECPeriod = 5
    End Enum
    
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub
    ''' <summary>
    ''' AllowUpd must be read before UpdateContext, and the grid built before RefreshList;
    ''' MinimumSize is set last so the form cannot be shrunk below its starting size.
    ''' </summary>
    Private Sub ContingentList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllowUpd = GGlobal.UI.Cashier.Allow("SSTKQuotaUpdate")        
        isCentral = GGlobal.UI.CashDesk.IsCentral()
        InitGrid()
        LoadMessage()
        CurRow = ""
        RefreshList()
        UpdateContext()
        Me.MinimumSize = Me.Size
    End Sub
    Private Sub LoadMessage()
        Me.Text = GGlobal.UI.GetFormListTitle(GDeclaration.EObjectType.EContingent)
        Me.cmdOpen.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
        Me.cmdNew.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)
        Me.CmdDelete.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
        Me.cmdClose.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
        Me.cmdCreateFrom.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GCreateFrom)
         
         
        ' Code, Label and Quantity use shared global captions; the other five columns use captions
        ' from this form's own message domain.
        Me.TDBGrid1.Columns(CCODE).Caption = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode))
        Me.TDBGrid1.Columns(CLABEL).Caption = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel))

        Me.TDBGrid1.Columns(CQUANTITY).Caption = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity)


        Me.TDBGrid1.Columns(CPRICECAT).Caption = GetMessage(EContingentList.ECPriceCat)
        Me.TDBGrid1.Columns(CB2B).Caption = GetMessage(EContingentList.ECB2B)
        Me.TDBGrid1.Columns(CGROUP).Caption = GetMessage(EContingentList.ECGroup)
        Me.TDBGrid1.Columns(CCALENDAR).Caption = GetMessage(EContingentList.ECCalendar)
        Me.TDBGrid1.Columns(CPERIOD).Caption = GetMessage(EContingentList.ECPeriod)
    End Sub
    Private Function GetMessage(ByVal code As EContingentList) As String
        Return GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmContingentList, CShort(code))
    End Function
    Private Sub InitGrid()
        MyList.List = Me.TDBGrid1
        MyList.MultipleSelect = True
        TL = MyList.List
        ' The query is built here with the default sort; TDBGrid1_HeadClick rebuilds it whenever
        ' the sort changes.
        MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq)
        MyList.Init(GStock.GGStock.DSN, NBCOL, 0.3)
        TL.RecordSelectors = True
        TL.AllowRowSelect = True

        Me.TL.Splits.Item(0).DisplayColumns(CQUANTITY).AllowSizing = False

        TL.Columns(CCODE).DataField = "Code"
        TL.Columns(CLABEL).DataField = "Label"
        TL.Columns(CQUANTITY).DataField = "Quantity"

        TL.Columns(CPERIOD).DataField = "PeriodTypeCode"
        TL.Columns(CGROUP).DataField = "GroupCode"
        TL.Columns(CCALENDAR).DataField = "CalendarCode"
        TL.Columns(CB2B).DataField = "B2BCode"
        TL.Columns(CPRICECAT).DataField = "PriceCategoryCode"

        ' With Translate on, a Quantity cell holding an empty value is displayed as "0".
        Dim vis As C1.Win.C1TrueDBGrid.ValueItems
        vis = TL.Columns(CQUANTITY).ValueItems
        vis.Translate = True
        Dim vi As New C1.Win.C1TrueDBGrid.ValueItem
        vi.Value = ""
        vi.DisplayValue = "0"
        vis.Values.Add(vi)

        Me.TDBGrid1.Splits(0).DisplayColumns(CCODE).Width = 53
        Me.TDBGrid1.Splits(0).DisplayColumns(CLABEL).Width = 160
        Me.TDBGrid1.Splits(0).DisplayColumns(CPRICECAT).Width = 53
        Me.TDBGrid1.Splits(0).DisplayColumns(CQUANTITY).Width = 60

 
        Me.TDBGrid1.Splits(0).DisplayColumns(CGROUP).Width = 50
        Me.TDBGrid1.Splits(0).DisplayColumns(CCALENDAR).Width = 50
        Me.TDBGrid1.Splits(0).DisplayColumns(CPERIOD).Width = 50
        Me.TDBGrid1.Splits(0).DisplayColumns(CB2B).Width = 50
    End Sub
    ''' <summary>
    ''' Example: ColOrder = CB2B (3) and DescOrder = True give "… ORDER BY B2BCode DESC". Case Else
    ''' covers CCODE and any index outside 0–7, so those sort by Code.
    ''' </summary>
    Private Function MakeReq() As String
        Dim req As String
        req = "SELECT Code, Label, PriceCategoryCode, B2BCode, GroupCode, CalendarCode, PeriodTypeCode, Quantity"
        req = req & " FROM Contingent WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        req = req & " ORDER BY "
        Select Case ColOrder
            Case CPRICECAT
                req = req & "PriceCategoryCode"
            Case CPERIOD
                req = req & "PeriodTypeCode"
            Case CGROUP
                req = req & "GroupCode"
            Case CCALENDAR
                req = req & "CalendarCode"
            Case CB2B
                req = req & "B2BCode"
            Case CLABEL
                req = req & "Label"
            Case CQUANTITY
                req = req & "Quantity"
            Case Else
                req = req & "Code"
        End Select
        If DescOrder Then
            req = req & " DESC"
        End If
        Return req
    End Function
    ''' <summary>
    ''' Reloads the rows, then goes to the first row if only one is visible, or else to the bookmark
    ''' kept in CurRow (offset 0 from it).
    ''' </summary>
    Private Sub RefreshList()
        On Error Resume Next
        MyList.Refresh()
        If TL.VisibleRows = 1 Then
            TDBGrid1.MoveFirst()
        Else
            TDBGrid1.MoveRelative(0, CShort(CurRow))
        End If
    End Sub
    ''' <summary>
    ''' Delete and Create from need rows and the update permission; New needs only the permission;
    ''' Open needs a row and fewer than two selected rows.
    ''' </summary>
    Private Sub UpdateContext()
        Me.CmdDelete.Enabled = (TL.VisibleRows > 0 And AllowUpd)
        Me.cmdNew.Enabled = AllowUpd
        Me.cmdOpen.Enabled = TL.VisibleRows > 0 And MyList.SelBookmarks.Count < 2
        Me.cmdCreateFrom.Enabled = (TL.VisibleRows > 0 And AllowUpd)
    End Sub

#End Region
    ''' <summary>
    ''' Looks up the current row's Code for the current company. The form is moved far off screen
    ''' while the modal editor is shown, and its old Top is restored afterwards. Any lookup error is
    ''' shown after the cursor is reset.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim MyObject    As New GStock.GContingent
        Dim MyCode      As New GBasic.GBString
        Dim Ok          As Boolean
    
        Me.Cursor = Cursors.WaitCursor
        MyCode.Value = TL.Columns(CCODE).Text
        Ok = MyObject.Find(GGlobal.UI.Company.Code, MyCode)
        If Ok Then
            Dim Frm As New GUIStock.frmContingent(MyObject)
            Dim t As Integer = Me.Top
            Me.Top = -80000
            Frm.ShowDialog()   
            Me.Top = t
            RefreshList()
            updateContext()
        End If
        Me.Cursor = Cursors.Default
        If Not Ok Then
            GUI.GErrorMessage.Display(GGlobal.GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub
    ''' <summary>
    ''' The editor gets an empty contingent; a non-empty Code afterwards is taken to mean a record
    ''' was saved.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        Dim MyObject As New GStock.GContingent
        Dim Frm As New GUIStock.frmContingent(MyObject)

        Me.Cursor = Cursors.WaitCursor
        Dim t As Integer = Me.Top
        Me.Top = -80000
        Frm.ShowDialog()
        Me.Top = t
        If MyObject.Code.Value <> "" Then
            MyList.Refresh()
            TL.MoveFirst()
            ' Checks each visible row from the top for the new code and stores its bookmark in
            ' CurRow so RefreshList lands on it. Example with 3 visible rows: rows 0 and 1 miss,
            ' so the loop moves on; row 2 matches and CurRow is set. If nothing matches, the last
            ' check moves to the first row and CurRow stays as it was.
            While TL.Row <= TL.VisibleRows
                If Trim(TL.Columns(CCODE).CellText(TL.Bookmark)) = MyObject.Code.Value Then
                    CurRow = CStr(TL.Bookmark)
                    Exit While
                Else
                    If TL.Row + 1 = TL.VisibleRows Then
                        TL.MoveFirst()
                        Exit While
                    Else
                        TL.MoveNext()
                    End If
                End If
            End While
            RefreshList()
            UpdateContext()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' After one confirmation, deletes every selected row in turn. It stops at the first failed
    ''' lookup or delete, so rows already deleted stay deleted, and then reports the error.
    ''' UpdateContext runs even when the user answers No.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        Dim MyObject    As New GStock.GContingent
        Dim MyCode      As New GBasic.GBString
        Dim Ok          As Boolean
        Dim i           As Integer

        Ok = True
        If GUI.GMessageBox.Display(CType(0, GUI.GDeclaration.ETypeMessageBox)) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' Each bookmark is read as an Integer and used to fetch that row's Code, and the same
            ' MyObject is reloaded for every row.
            For Each i In MyList.SelBookmarks
                MyCode.Value = TL.Columns(CCODE).CellText(i)
                Ok = MyObject.Find(GGlobal.UI.Company.Code, MyCode)
                If Ok Then Ok = MyObject.Delete(True)
                If Not Ok Then
                    Exit For
                End If
            Next
            If Not Ok Then
                GUI.GErrorMessage.Display(GGlobal.GDataGDGlobal_definst.GD.Error, True, "")
            End If
            RefreshList()
            Me.Cursor = Cursors.Default
        End If
        UpdateContext()
    End Sub
    Private Sub TDBGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDBGrid1.DoubleClick
        ' Goes through cmdOpen's Enabled state, so a double click opens nothing when several rows
        ' are selected or the grid is empty.
        If cmdOpen.Enabled Then cmdOpen_Click(cmdOpen, New System.EventArgs)
    End Sub
    Private Sub TDBGrid1_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
        Me.Cursor = Cursors.WaitCursor
        ' Clicking the current sort header reverses the direction; clicking another header sorts
        ' by that column ascending. Example: clicking Label twice gives Label ascending, then
        ' Label descending.
        If e.ColIndex = ColOrder Then
            DescOrder = Not DescOrder
        Else
            DescOrder = False
        End If
        ColOrder = CShort(e.ColIndex)
        MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq)
        RefreshList()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub TDBGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDBGrid1.KeyDown
        Dim KeyCode As Short = CShort(e.KeyCode)
        ' Dividing KeyData by &H10000 leaves the modifier bits: Shift = 1, Ctrl = 2, Alt = 4. A
        ' value of exactly 2 means Ctrl alone, so Ctrl+A selects all rows, but Ctrl+Shift+A does
        ' not.
        Dim Shift As Short = CShort(e.KeyData \ &H10000)
        If Shift = 2 And KeyCode = System.Windows.Forms.Keys.A And TDBGrid1.VisibleRows > 0 Then
            MyList.SelectAllRows()
        End If
    End Sub
    Private Sub TDBGrid1_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        ' Moving to a row without Ctrl or Shift makes it the only selected row. With Ctrl or
        ' Shift held, the row is added to the existing selection. CurRow keeps its bookmark as
        ' text for RefreshList.
        If (System.Windows.Forms.Control.ModifierKeys And (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift)) = System.Windows.Forms.Keys.None Then
            MyList.SelBookmarks.Clear()
        End If
        ' Adds the row only while fewer bookmarks are selected than the list has rows.
        If MyList.SelBookmarks.Count < MyList.RowCount Then
            MyList.SelBookmarks.Add(TL.Bookmark, Nothing, Nothing, Nothing)
        End If
        CurRow = CStr(TDBGrid1.Bookmark)
        UpdateContext()
    End Sub

    Private Sub TDBGrid1_SelChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TDBGrid1.SelChange
        ' Keeps the buttons in step with the selection; for example, Open is disabled once a
        ' second row is selected.
        UpdateContext()
    End Sub
    ''' <summary>
    ''' Starts a new contingent from the current row. The B2B, calendar, group, period, price
    ''' category and quantity settings, along with their company codes and types, are copied; Code
    ''' and Label are not, so the editor starts without them.
    ''' </summary>
    Private Sub cmdCreateFrom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreateFrom.Click
        Dim MyObjectFrom As New GStock.GContingent
        Dim MyCode As New GBasic.GBString
        Dim Ok As Boolean

        Me.Cursor = Cursors.WaitCursor
        MyCode.Value = TL.Columns(CCODE).Text
        Ok = MyObjectFrom.Find(GGlobal.UI.Company.Code, MyCode)
        If Ok Then
            Dim MyObject As New GStock.GContingent
            Dim t As Integer
            With MyObjectFrom
                MyObject.B2BCode.Value = .B2BCode.Value
                MyObject.B2BCompanyCode.Value = .B2BCompanyCode.Value
                MyObject.CalendarCode.Value = .CalendarCode.Value
                MyObject.CalendarCompanyCode.Value = .CalendarCompanyCode.Value
                MyObject.CalendarType = .CalendarType
                MyObject.GroupCode.Value = .GroupCode.Value
                MyObject.GroupCompanyCode.Value = .GroupCompanyCode.Value
                MyObject.GroupType.Value = .GroupType.Value
                MyObject.PeriodTypeCode.Value = .PeriodTypeCode.Value
                MyObject.PriceCategoryCode.Value = .PriceCategoryCode.Value
                MyObject.PriceCategoryCompanyCode.Value = .PriceCategoryCompanyCode.Value
                MyObject.Quantity = .Quantity
            End With
            Dim Frm As New GUIStock.frmContingent(MyObject)
            t = Me.Top
            Me.Top = -80000
            Frm.ShowDialog()
            Me.Top = t
            RefreshList()
            UpdateContext()
        End If
        Me.Cursor = Cursors.Default
        If Not Ok Then
            GUI.GErrorMessage.Display(GGlobal.GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub
End Class
