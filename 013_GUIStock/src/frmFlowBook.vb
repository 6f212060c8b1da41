' Lets the user edit a flow-book report definition (two grouping levels, a date period, a detail
' flag and a list of filter criteria) and then display it or save it. On load, the report's values
' are copied into the controls, and its criteria are copied into the XTab array that backs the
' List grid. InitReport copies the controls back into the report before every display or save.
' Criteria are added, edited and deleted in the report's 1-based criteriaList and mirrored in the
' 0-based XTab rows, with nbList holding the row count. UpdateContext is re-run after each change
' to enable or disable the buttons.
#Region "Imports"
Imports GStock.GConst
Imports GStock.GReportCriteriaList
Imports C1.Win.C1TrueDBGrid
Imports VB = Microsoft.VisualBasic
#End Region

#Region "frmFlowBook"

Public Class frmFlowBook

    Inherits System.Windows.Forms.Form

#Region "Enumerations"

    ''' <summary>
    ''' Message codes in the frmFlowBook message domain, starting at 1; GetMessage looks them up to
    ''' label the form's controls.
    ''' </summary>
    Private Enum EfrmFlowBook
        EchkWithDetail = 1
        ETabLevel
        ETabCriteria
        ECType
        ECVal
        ECName
    End Enum

#End Region

#Region "Private Attributes"

	''' <summary>
	''' Report being edited; it is supplied by the constructor and changed in place by InitReport.
	''' </summary>
	Private report As GStock.GReport
    Private CR As GUI.GReportDoc = New GUI.GReportDoc
    ''' <summary>
    ''' Array bound to the List grid: one row per criterion, with NBCOL columns indexed by the
    ''' constants below.
    ''' </summary>
    Private XTab As GUI.GXArray = New GUI.GXArray

    ''' <summary>
    ''' Number of criteria rows currently in XTab; UpdateContext reads it to enable Delete and Open.
    ''' </summary>
    Private nbList As Integer

    ''' <summary>
    ''' Column indices shared by XTab and the List grid; NBCOL is the column count, used as the
    ''' upper bound NBCOL - 1 in Redim.
    ''' </summary>
    Private Const [CTYPE] As Short = 0
    Private Const CCOMPARISON As Short = 1
    Private Const CVAL As Short = 2
    Private Const CNAME As Short = 3
    Private Const NBCOL As Short = 4

    ''' <summary>
    ''' Set once at load from the cashier permission; when False, the criteria grid and its New,
    ''' Open and Delete buttons stay disabled.
    ''' </summary>
    Private AllowUpd As Boolean

#End Region

#Region "LoadMessage"

    Private Sub LoadMessage()

        ' The title is built from the report code, so report must already be assigned by the
        ' constructor.
        Me.Text = GGlobal.UI.GetFormTitle(GDeclaration.EObjectType.EFlowBook, Me.report.Code.Value)

        With GGlobal.GUIGUIGlobal_definst.GU.Translator

            fraPeriod.Text = .GetCleanMessage(.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EPeriodField))

            cmdDisplay.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECmdDisplay)
            cmdCancel.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
            cmdSave.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECmdSave)
            cmdNew.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)
            cmdDelete.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
            cmdOpen.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)

            lblStartDate.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EStartDate)
            lblEndDate.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EEndDate)

            chkWithDetail.Text = GetMessage(EfrmFlowBook.EchkWithDetail)

            Me.SSTab1.TabPages(0).Text = GetMessage(EfrmFlowBook.ETabLevel)
            Me.SSTab1.TabPages(1).Text = GetMessage(EfrmFlowBook.ETabCriteria)

            ' The comparison column gets no caption here; its cells show translated value items
            ' set up in InitGrid.
            List.Columns([CTYPE]).Caption = GetMessage(EfrmFlowBook.ECType)
            List.Columns(CVAL).Caption = GetMessage(EfrmFlowBook.ECVal)
            List.Columns(CNAME).Caption = GetMessage(EfrmFlowBook.ECName)

        End With
    End Sub

    Private Function GetMessage(ByVal code As EfrmFlowBook) As String

        Return (GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmFlowBook, CShort(code)))
    End Function

#End Region

#Region "Activation"

    Public Sub New(ByVal report As GStock.GReport)

        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

		Me.report = report
    End Sub

    Private Sub frmFlowBook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Read before UpdateContext runs at the end of Load, because that is where the permission
        ' gates the buttons.
        AllowUpd = GGlobal.UI.Cashier.Allow("SSTKUpdate") ' 1103	Autorisation de ""Mise à jour des données de stock""

        Me.LoadMessage()

        ' InitGrid binds XTab and fills the value items before LoadGrid writes rows. The level
        ' lists are bound in LoadGRPList before their BoundText is overwritten with the report's
        ' levels.
        Me.InitGrid()
        Me.LoadGRPList()

        With report
            chkWithDetail.Checked = .WithDetail.Value
            Me.lstLevel1.BoundText = .Level1
            ' A report stores Level2 as ENone when both levels are equal (see InitReport), so
            ' ENone is shown here as the same level as Level1.
            Me.lstLevel2.BoundText = VB.IIf(.Level2 = GStock.GDeclaration.EReportLevel.ENone, .Level1, .Level2)
            Me.mskStartDate.Text = .startDate.DateFormatString
            Me.mskEndDate.Text = .endDate.DateFormatString
        End With

        Me.LoadGrid()

        ' The size the form has after loading becomes the smallest size the user can resize it to.
        Me.MinimumSize = Me.Size

        Me.UpdateContext()

    End Sub

#End Region

#Region "cmdDisplay_Click"

    Private Sub cmdDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplay.Click

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The chosen period is saved as the default period for later reports before the report is
        ' built.
        GGlobal.UI.Config.Report_DefaultStartDate = mskStartDate.Text
        GGlobal.UI.Config.Report_DefaultEndDate = mskEndDate.Text

        ' The report must be refreshed from the controls before Make builds it and Edit renders it
        ' into CR.
        Me.InitReport(Me.report)
        MReportFlowBook.Make(Me.report)
        MReportFlowBook.Edit(Me.CR, Me.report)

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

#End Region

#Region "InitReport"

	Private Sub InitReport(ByVal report As GStock.GReport)
		With report
            .CompanyCode.Value = GGlobal.UI.Company.Code.Value
            .Level1 = CType(lstLevel1.BoundText, GStock.GDeclaration.EReportLevel)
            .Level2 = CType(lstLevel2.BoundText, GStock.GDeclaration.EReportLevel)

            .WithDetail.Value = chkWithDetail.Checked
            .Type = GStock.GDeclaration.EReportType.EFlowBook
            .startDate.Value = mskStartDate.Text
            .endDate.Value = mskEndDate.Text

            ' Makes the end date inclusive: for example, an entered end date of 31/01 becomes
            ' 01/02 00:00:00 and then 31/01 23:59:59, so movements during the last day are still
            ' in range.
            .endDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, .endDate.Value) ' +1 jour
            .endDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, .endDate.Value)

            ' Choosing the same level twice means a single level; Load reverses this by showing
            ' Level1 in the second list.
            If .Level1 = .Level2 Then .Level2 = GStock.GDeclaration.EReportLevel.ENone

        End With
    End Sub

#End Region

#Region "SortCriteriaList"

    ''' <summary>
    ''' Moves every criterion whose comparison is EEgal to the front of the list. Each one found at
    ''' position i is removed and reinserted at position 1. This keeps Count unchanged and leaves
    ''' the items after i where they were, so the loop still visits each of them once. Example:
    ''' [A&lt;, B=, C=] becomes [B=, A&lt;, C=] and then [C=, B=, A&lt;], so the equal criteria end
    ''' up in reverse order.
    ''' </summary>
    Private Sub SortCriteriaList(ByRef criteriaList As GStock.GCollectionGReportCriteria)
        Dim i As Integer
        Dim criteria As GStock.GReportCriteria = New GStock.GReportCriteria
        For i = 2 To criteriaList.Count
            criteria = criteriaList.Item(i)
            If criteria.Comparison = GStock.GDeclaration.EReportComparison.EEgal Then
                criteriaList.Remove(i)
                criteriaList.Add(criteria, , 1)
            End If
        Next i
    End Sub

#End Region

#Region "Detail List"

#Region "LoadGrid"

    ''' <summary>
    ''' Rebuilds every grid row from report.criteriaList; row r holds the collection item r + 1.
    ''' With no criteria, Redim gets the range 0 to -1, which gives an empty array.
    ''' </summary>
    Private Sub LoadGrid()

        Dim line As Integer = 1
        Dim criteria As GStock.GReportCriteria

        Me.nbList = Me.report.criteriaList.Count
        Me.XTab.Redim(0, Me.nbList - 1, [CTYPE], NBCOL - 1)

        For Each criteria In report.criteriaList
            Me.FillGridLine(line - 1, criteria)
            line += 1
        Next

    End Sub

#End Region

#Region "InitGrid"

    ''' <summary>
    ''' Starts the grid empty, binds XTab to it, and then turns the comparison and type columns into
    ''' code-to-text lookups. The rows store codes as strings (see FillGridLine), and Translate
    ''' displays the matching message text instead.
    ''' </summary>
    Private Sub InitGrid()

        Dim msg As GBasic.GMessage = New GBasic.GMessage
        Dim ret As Boolean
        Dim valueItem As C1.Win.C1TrueDBGrid.ValueItem

        Me.nbList = 0
        Me.XTab.Redim(0, Me.nbList - 1, [CTYPE], NBCOL - 1)
		Me.XTab.BindToGrid(Me.List)

        With List.Columns(CCOMPARISON)
            .ValueItems.Translate = True
            ' With Validate off, a cell value that has no matching value item is still accepted
            ' rather than rejected.
            .ValueItems.Validate = False
            .ValueItems.CycleOnClick = False
			.ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.Normal
            ret = GStock.GGStock.MMessage.FindFirstMessage(GStock.GDeclaration.EDomain.EReportComparison, msg)
            ' Walks every message of the comparison domain, using FindFirstMessage and then
            ' FindNextMessage, until one returns False.
            While ret
                valueItem = New C1.Win.C1TrueDBGrid.ValueItem
                valueItem.Value = CStr(msg.Code)
                valueItem.DisplayValue = msg.Message
                .ValueItems.Values.Add(valueItem)
                ret = GStock.GGStock.MMessage.FindNextMessage(msg)
            End While
        End With

        With Me.List.Columns([CTYPE]).ValueItems
            .Translate = True
            ret = GStock.GGStock.MMessage.FindFirstMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, msg)
            While ret
                valueItem = New C1.Win.C1TrueDBGrid.ValueItem
                valueItem.Value = CStr(msg.Code)
                valueItem.DisplayValue = msg.Message
                .Values.Add(valueItem)
                ret = GStock.GGStock.MMessage.FindNextMessage(msg)
            End While
        End With
    End Sub

#End Region

#End Region

#Region "LoadGRPList"

    ''' <summary>
    ''' Both level lists read the same message domain from the stock message source in the current
    ''' language and start on code 1, until Load sets them from the report.
    ''' </summary>
    Private Sub LoadGRPList()

        With Me.lstLevel1
			.DatabaseName = GStock.GGStock.MMessage.Source
            .Language = GGlobal.GBasicGBGlobal_definst.GB.Language
			.Domain = GStock.GDeclaration.EDomain.EFlowBookLevel
            .BoundText = CStr(1)
        End With

        With Me.lstLevel2
			.DatabaseName = GStock.GGStock.MMessage.Source
            .Language = GGlobal.GBasicGBGlobal_definst.GB.Language
			.Domain = GStock.GDeclaration.EDomain.EFlowBookLevel
            .BoundText = CStr(1)
        End With

    End Sub

#End Region

#Region "Inherited Form Events "

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmFlowBook_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

		' Errors are ignored here so that a failure while closing one list's connection does not
		' stop the other one or the form from closing.
		On Error Resume Next
        lstLevel1.GConnectClose()
        lstLevel2.GConnectClose()
        On Error GoTo 0
    End Sub


#End Region

#Region "Detail Buttons Events"

    ''' <summary>
    ''' Opens the criteria dialog on a blank equality criterion. Only when the user confirms is the
    ''' criterion appended to the report, and the whole grid is then reloaded with the last row
    ''' selected.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click

        Dim criteria As GStock.GReportCriteria = New GStock.GReportCriteria


        criteria.Type = GStock.GDeclaration.EReportCriteriaType.ENone
        criteria.Comparison = GStock.GDeclaration.EReportComparison.EEgal
        criteria.Val.Value = System.String.Empty
        criteria.Name.Value = System.String.Empty

        Dim frmCriteria As New frmCriteria
        frmCriteria.Init(criteria, Me.List.Columns([CTYPE]).ValueItems)

		If frmCriteria.ShowDialog() = Windows.Forms.DialogResult.OK Then
			Me.report.criteriaList.Add(criteria)
            LoadGrid()

            List.Bookmark = Me.nbList - 1
            List.Refresh()
            Me.cmdDelete.Enabled = True

            Me.UpdateContext()

        End If
        frmCriteria.Dispose()


    End Sub

    ''' <summary>
    ''' Adds one row without rebuilding the grid. The first row gets its own Redim because the array
    ''' has no rows to insert after. Later rows are inserted at index nbList - 1, after List.Update
    ''' has committed any pending cell edit.
    ''' </summary>
    Private Sub AddGridLine(ByVal criteria As GStock.GReportCriteria)

        Me.nbList = Me.nbList + 1
        If Me.nbList <> 1 Then
            List.Update()
            Me.XTab.Insert(1, Me.nbList - 1)
        Else
            Me.XTab.Redim(0, Me.nbList - 1, [CTYPE], NBCOL - 1)
        End If
        Me.FillGridLine(Me.nbList - 1, criteria)

        List.Bookmark = Me.nbList - 1
        List.Refresh()
    End Sub

    ''' <summary>
    ''' Codes are written as strings so they match the string Value of the value items created in
    ''' InitGrid.
    ''' </summary>
    Private Sub FillGridLine(ByVal i As Integer, ByVal criteria As GStock.GReportCriteria)
        XTab.Value(i, [CTYPE]) = CStr(criteria.Type)
        XTab.Value(i, CCOMPARISON) = CStr(criteria.Comparison)
        XTab.Value(i, CVAL) = criteria.Val.Value
        XTab.Value(i, CNAME) = criteria.Name.Value
    End Sub

	Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        ' Any error jumps to the end, skipping UpdateContext.
        On Error GoTo ExitSub
        Dim index As Integer

        ' The grid bookmark is 0-based and criteriaList is 1-based, hence the index + 1 used in
        ' Remove.
        index = List.Bookmark
        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then

            nbList = nbList - 1
            If nbList <> 0 Then Me.List.Update()
            Me.report.criteriaList.Remove(index + 1)

            Me.XTab.Delete(1, index)

            ' The selection moves to the row above the deleted one, or stays on row 0 when the
            ' first row was deleted; nothing is selected once the list is empty.
            If nbList > 0 Then
                If index > 0 Then
                    List.Bookmark = index - 1
                Else
                    List.Bookmark = 0
                End If
            End If
            List.Refresh()

            If nbList = 0 Then cmdDelete.Enabled = False

        End If

        UpdateContext()

ExitSub:

    End Sub

#End Region

#Region "UpdateContext"

    Private Sub UpdateContext()

		' Display stays disabled until the period fields hold a valid range; the helper is also
		' given both date labels.
		Me.cmdDisplay.Enabled = GGlobal.GUIGUIGlobal_definst.GU.IsPeriodFieldValid(Me.mskStartDate.Text, Me.mskEndDate.Text, Me.lblStartDate, Me.lblEndDate)

        cmdDelete.Enabled = nbList > 0 And Me.AllowUpd
        cmdNew.Enabled = Me.AllowUpd
        cmdOpen.Enabled = nbList > 0 And Me.AllowUpd
		List.Enabled = Me.AllowUpd

    End Sub

#End Region

#Region "Spread Events"

    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click

        Dim index As Integer

        index = Me.List.Bookmark

        ' The grid row at the bookmark maps to collection item bookmark + 1; the same criteria
        ' object is passed to the dialog and rewritten into the row after OK.
        Dim criteria As GStock.GReportCriteria = Me.report.criteriaList.Item(List.Bookmark + 1)

        Dim frmCriteria As New frmCriteria
		frmCriteria.Init(criteria, Me.List.Columns([CTYPE]).ValueItems)

		If frmCriteria.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Me.FillGridLine(List.Bookmark, criteria)

            List.Refresh()

            UpdateContext()

        End If
        frmCriteria.Dispose()

    End Sub

    Private Sub List_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List.DoubleClick
        ' Double-clicking opens a criterion only when the Open button is enabled, so the same
        ' permission and non-empty checks apply.
        If cmdOpen.Enabled Then cmdOpen_Click(cmdOpen, New System.EventArgs())
    End Sub

 	''' <summary>
 	''' Colours each row by its comparison code: blue for any code not listed below, red for EDiff,
 	''' and other colours for the lower and greater comparisons. The empty-array check prevents
 	''' reading a row that does not exist.
 	''' </summary>
 	Private Sub List_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles List.FetchRowStyle
		Dim TypeIcp As Integer
		Dim iType As Object

 		If Me.XTab.NumberOfRows <> 0 Then

 		    TypeIcp = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)
 		    ' The cell holds the code as a string, so each comparison with an enum value below is
 		    ' resolved at run time on the Object.
 		    iType = Me.XTab.Value(e.Row, CCOMPARISON)

    		If iType = GStock.GDeclaration.EReportComparison.EDiff Then
    		    TypeIcp = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red)
    		ElseIf iType = GStock.GDeclaration.EReportComparison.ELower Then
    		    TypeIcp = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta)
    		ElseIf iType = GStock.GDeclaration.EReportComparison.ELowerEgal Then
    		    TypeIcp = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(192, 64, 0))
    		ElseIf iType = GStock.GDeclaration.EReportComparison.EGreater Then
    		    TypeIcp = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 128, 0))
    		ElseIf iType = GStock.GDeclaration.EReportComparison.EGreaterEgal Then
    		    TypeIcp = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 128, 128))
    		End If

    		e.CellStyle.ForeColor = System.Drawing.ColorTranslator.FromOle(TypeIcp)
 		End If
	End Sub

#End Region

#Region "Level Grid Controls"

	Private Sub lstLevel1_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles lstLevel1.Change
		Me.UpdateContext()
	End Sub

	Private Sub lstLevel2_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles lstLevel2.Change
		Me.UpdateContext()
	End Sub

	Private Sub chkWithDetail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithDetail.CheckedChanged
		Me.UpdateContext()
	End Sub

#End Region

#Region "Date Period Controls"

	Private Sub mskEndDate_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskEndDate.Change
		Me.UpdateContext()
	End Sub

	Private Sub mskStartDate_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskStartDate.Change
		Me.UpdateContext()
	End Sub

#End Region

#Region "Save Button Event"

	''' <summary>
	''' A report without a code is new: frmReportModel is shown first, and cancelling it leaves
	''' without saving. An existing report is saved by deleting it and adding it again inside one
	''' transaction, and EndTransaction receives the combined outcome. The form closes only on
	''' success; otherwise the global error is displayed.
	''' </summary>
	Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

		Dim frmModel As New frmReportModel(Me.report)

        Dim OK As Boolean = True

		If String.IsNullOrEmpty(Me.report.Code.Value) Then
			If frmModel.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
			Me.InitReport(Me.report)
			OK = Me.report.AddNew(True)
		Else
			Me.InitReport(Me.report)
			GStock.GGStock.BeginTransaction()
			' The checks on OK stop AddNew from running if Delete failed.
			If OK Then OK = Me.report.Delete(False)
			If OK Then OK = Me.report.AddNew(False)
			GStock.GGStock.EndTransaction(OK)
		End If

		If OK Then
			Me.Close()
		Else
			GUI.GErrorMessage.Display(GGlobal.GBasicGBGlobal_definst.GB.Error, True, "")
		End If

	End Sub

#End Region

End Class

#End Region
