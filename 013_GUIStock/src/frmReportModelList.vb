' Lists the report models of one report type for the current company in a grid, and lets the user
' open, create or delete them. The report type is fixed at construction and drives the SQL query,
' each record lookup and which editor dialog is shown. On load, InitGrid binds the grid wrapper
' and query, LoadMessage sets the captions, and RefreshList fills the grid. After each action
' RefreshList moves back to the row in CurRow, and UpdateContext re-enables buttons from the row
' count, the selection count and the update permission.
Partial Public Class frmReportModelList
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal type As GStock.GDeclaration.EReportType)
        InitializeComponent()
        Me.type = type
    End Sub

    ''' <summary>
    ''' Set once by the constructor, then used in the WHERE clause of MakeReq, in every GReport.Find
    ''' call and to choose between the flow book and contingent editors.
    ''' </summary>
    Private type As GStock.GDeclaration.EReportType

    ''' <summary>
    ''' Wraps the TL grid: it holds the SQL query, runs it on Refresh and keeps the multi-row
    ''' selection in SelBookmarks.
    ''' </summary>
    Private MyList As New GUI.GTDBGrid

    ''' <summary>
    ''' Column indices into TL. NBCOL is the column count (2) passed to MyList.Init.
    ''' </summary>
    Private Const CCODE As Short = 0
    Private Const CLABEL As Short = 1
    Private Const NBCOL As Short = CLABEL + 1

    ' Order property
    Private ColOrder As Integer
    Private DescOrder As Boolean
    ''' <summary>
    ''' Bookmark of the row to return to after a refresh. It is -1 until a row is entered or a new
    ''' model is found.
    ''' </summary>
    Private CurRow As Integer
    ''' <summary>
    ''' Read once on load from the cashier permission "SSTKUpdate"; it gates New and Delete.
    ''' </summary>
    Private AllowUpd As Boolean

    Private Sub LoadMessage()
        Me.Text = UI.GetFormListTitle(GDeclaration.EObjectType.EReportModel)
        cmdOpen.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
        cmdNew.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)
        CmdDelete.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
        cmdClose.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
        ' The column captions need the grid columns, so this must run after InitGrid.
        TL.Columns.Item(CCODE).Caption = GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode))
        TL.Columns.Item(CLABEL).Caption = GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel))
    End Sub


    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdDelete.Click
        Dim tItem As Object
        Dim ToDel As New GStock.GReport
        Dim res As Boolean
        Dim Code As New GBasic.GBString

        res = True
        Dim row As Integer
        ' Nothing is deleted unless the user confirms. UpdateContext still runs in either case.
        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Each selected bookmark is looked up by its Code cell, then deleted. The first failed
            ' lookup or deletion ends the loop, so later rows are left untouched.
            For Each tItem In MyList.SelBookmarks
                row = CInt(tItem)
                Code.Value = TL.Columns(CCODE).CellText(row)
                res = ToDel.Find(UI.Company.Code, type, Code)
                If res Then
                    res = ToDel.Delete(True)
                End If
                If Not res Then Exit For
            Next tItem
            If Not res Then
                GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True)
            End If

            ' Refresh current items list

            RefreshList()
            Cursor = System.Windows.Forms.Cursors.Default
        End If

        UpdateContext()
    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
        Dim NewRep As New GStock.GReport
        Dim Flow As frmFlowBook
        Dim cont As frmContingentReport
        Dim Topsave As Integer

        Cursor = System.Windows.Forms.Cursors.WaitCursor
        Select Case type
            Case GStock.GDeclaration.EReportType.EFlowBook
                Flow = New frmFlowBook(NewRep)
                NewRep.Type = GStock.GDeclaration.EReportType.EFlowBook
                With NewRep
                    .WithDetail.Value = True
                    .Level1 = GStock.GDeclaration.EReportLevel.EFlowDate
                    .Level2 = GStock.GDeclaration.EReportLevel.EFlowDate
                    .startDate.Value = UI.Config.Report_DefaultStartDate
                    .endDate.Value = UI.Config.Report_DefaultEndDate
                End With
                ' While the modal editor is open, this form's Top is set to -80000; the saved
                ' value is restored after ShowDialog returns.
                Topsave = Me.Top
                Me.Top = -100 * 800
                Flow.ShowDialog()
                Me.Top = Topsave
            Case GStock.GDeclaration.EReportType.EContingentBook
                cont = New frmContingentReport(NewRep)
                NewRep.Type = GStock.GDeclaration.EReportType.EContingentBook
                With NewRep
                    .WithDetail.Value = True
                    .Level1 = GStock.GDeclaration.EReportLevel.EContingent
                    .Level2 = GStock.GDeclaration.EReportLevel.EContingent
                    .startDate.Value = UI.Config.Report_DefaultStartDate
                    .endDate.Value = UI.Config.Report_DefaultEndDate
                End With
                Topsave = Me.Top
                Me.Top = -100 * 800
                cont.ShowDialog()
                Me.Top = Topsave
        End Select

        ' A non-empty code after the dialog is taken to mean the new model was saved; an empty one
        ' skips the refresh.
        If NewRep.Code.Value <> "" Then
            MyList.Refresh()

            ' position on the new report model
            TL.MoveFirst()
            ' Visible rows are walked from the first one until the trimmed Code cell matches.
            ' CurRow then holds that bookmark, so RefreshList can reposition on it.
            While TL.Row <= TL.VisibleRows
                If Trim(TL.Columns.Item(CCODE).CellText(TL.Bookmark)) = NewRep.Code.Value Then
                    CurRow = TL.Bookmark
                    Exit While
                End If
                TL.MoveNext()
            End While

            ' redisplay as list

            RefreshList()

            UpdateContext()
        End If

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub


    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim res As Boolean
        Dim ToOpen As GStock.GReport
        Dim CurCode As GBasic.GBString

        ToOpen = New GStock.GReport
        CurCode = New GBasic.GBString
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Only the current row's Code is used, which is why UpdateContext disables Open when two
        ' or more rows are selected.
        CurCode.Value = TL.Columns(CCODE).Text

        res = ToOpen.Find(UI.Company.Code, type, CurCode)

        If res Then
            ' Saved dates are replaced by the configured defaults before the editor opens.
            ToOpen.startDate.Value = UI.Config.Report_DefaultStartDate
            ToOpen.endDate.Value = UI.Config.Report_DefaultEndDate

            Select Case type
                Case GStock.GDeclaration.EReportType.EFlowBook
                    Dim FlowForm As New frmFlowBook(ToOpen)
                    Dim topsave As Integer
                    topsave = Me.Top
                    Me.Top = -100 * 800
                    FlowForm.ShowDialog()
                    Me.Top = topsave
                Case GStock.GDeclaration.EReportType.EContingentBook
                    Dim ContingentForm As New frmContingentReport(ToOpen)
                    Dim topsave As Integer
                    topsave = Me.Top
                    Me.Top = -100 * 800
                    ContingentForm.ShowDialog()
                    Me.Top = topsave
            End Select

            ' redisplay as list

            RefreshList()

            UpdateContext()

        End If

        Cursor = System.Windows.Forms.Cursors.Default

        If Not res Then GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True)
    End Sub

    Private Sub frmArticleList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The order matters: InitGrid must attach the grid and query before the captions are set
        ' or the list is refreshed.
        AllowUpd = UI.Cashier.Allow("SSTKUpdate")

        InitGrid()

        LoadMessage()


        CurRow = -1

        RefreshList()

        UpdateContext()
        ' The loaded size becomes the smallest size the form can be shrunk to.
        Me.MinimumSize = Me.Size
    End Sub

    ''' <summary>
    ''' Builds the list query from the type, company, sort column and direction. For example,
    ''' ColOrder = 1 and DescOrder = True give "... ORDER BY Label DESC". Any other column index
    ''' sorts by Code.
    ''' </summary>
    Private Function MakeReq() As String
        Dim req As String

        req = "SELECT Code, Label"
        req = req & " FROM Report"
        req = req & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
        ' The enum is concatenated as its numeric value.
        req = req & " AND Type=" & type
        req = req & " ORDER BY "
        Select Case ColOrder
            Case CLABEL
                req = req & "Label"
            Case Else
                req = req & "Code"
        End Select
        req = req & IIf(DescOrder, " DESC", " ASC")

        MakeReq = req
    End Function

    Private Sub RefreshList()


        ' Errors from refreshing or repositioning are ignored, for example when CurRow is still
        ' -1.
        On Error Resume Next

        MyList.Refresh()

        ' With a single row, the grid goes to it. Otherwise MoveRelative with offset 0 moves to
        ' the bookmark stored in CurRow.
        If TL.VisibleRows = 1 Then
            TL.MoveFirst()
        Else
            TL.MoveRelative(0, CurRow)
        End If
    End Sub


    Private Sub UpdateContext()

        ' Delete needs at least one row and the permission. Open needs at least one row and at
        ' most one selected row.
        cmdDelete.Enabled = TL.VisibleRows > 0 And AllowUpd
        cmdNew.Enabled = AllowUpd
        cmdOpen.Enabled = TL.VisibleRows > 0 And MyList.SelBookmarks.Count < 2
    End Sub


    Private Sub TDBGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TL.DoubleClick
        ' A double-click acts as Open only when the Open button is enabled.
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    Private Sub TDBGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TL.RowColChange
        ' Moving to a row without Ctrl or Shift makes it the only selected row. With Ctrl or
        ' Shift held, the row is added to the existing selection.
        If (System.Windows.Forms.Control.ModifierKeys And (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift)) = System.Windows.Forms.Keys.None Then
            MyList.SelBookmarks.Clear()
        End If
        ' The guard keeps the selection count from going beyond the number of rows.
        If MyList.SelBookmarks.Count < MyList.RowCount Then MyList.SelBookmarks.Add(TL.Bookmark)
        CurRow = TL.Bookmark
        UpdateContext()
    End Sub

    Private Sub TDBGrid1_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TL.SelChange
        UpdateContext()
    End Sub

    Private Sub TDBGrid1_HeadClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TL.HeadClick
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Clicking the current sort column reverses the direction; a new column starts ascending.
        ' For example, clicking Label twice gives Label ASC, then Label DESC.
        If eventArgs.ColIndex = ColOrder Then
            DescOrder = Not DescOrder
        Else
            DescOrder = False
        End If

        ColOrder = eventArgs.ColIndex
        ' The query must be rebuilt before RefreshList, or the grid keeps the old order.
        MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq)
        RefreshList()

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub


    Private Sub InitGrid()
        MyList.List = TL
        MyList.MultipleSelect = True
        ' TL is reassigned from the wrapper, so later code uses the grid as MyList configured it.
        TL = MyList.List
        ' Req must be set before Init, which is given the DSN and column count.
        MyList.Req = GStock.GGStock.MakeQueryUnicode(MakeReq)
        MyList.Init(GStock.GGStock.DSN, NBCOL, 30 / 100)
        TL.RecordSelectors = True
        TL.AllowRowSelect = True
        TL.Splits.Item(0).DisplayColumns.Item(CLABEL).AllowSizing = False

        ' The data fields bind the grid columns to the Code and Label columns selected by MakeReq.
        TL.Columns(CCODE).DataField = "Code"
        TL.Columns(CLABEL).DataField = "Label"
        TL.Splits.Item(0).DisplayColumns.Item(CCODE).Width = 53
        TL.Splits.Item(0).DisplayColumns.Item(CLABEL).Width = 267

    End Sub


End Class
