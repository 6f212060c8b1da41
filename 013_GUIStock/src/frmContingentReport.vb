' Edits the settings of one stock report of the contingent-book type and lets the user display it
' or store it. The form holds a GReport passed to the constructor; Load copies its level, detail
' and period settings into the controls and its criteria list into the grid. The grid is bound to
' XTab, whose row i mirrors item i + 1 of report.criteriaList, and nbList holds their row count.
' InitReport copies the controls back into the report before it is displayed or saved.
' UpdateContext sets which buttons are enabled from the period fields, the row count and the
' user's update right.
Imports GStock.GDeclaration
Imports GStock.GConstante
Imports GUI.GTranslation
Imports GUI.GDeclaration
Imports GSafe.GDeclaration
Imports GStock.GStockFunction
Imports VB = Microsoft.VisualBasic
Imports GUI.GUIGlobal
Imports System.ComponentModel

Imports GStock.GGStock
Imports GUI.GGlobal
Imports GData.GDataGlobal



Public Class frmContingentReport
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Codes for the form's own captions, looked up through GetMessage; the first is 1 and the rest
    ''' follow in order.
    ''' </summary>
    Private Enum EfrmContingentBook
        EchkWithDetail = 1
        ETabLevel
        ETabCriteria
        ECType
        ECVal
        ECName
    End Enum
    Private report As GStock.GReport
    ''' <summary>
    ''' Document that MReportContingent.Edit renders the built report into.
    ''' </summary>
    Private CR As GUI.GReportDoc = New GUI.GReportDoc
    Private XTab As GUI.GXArray = New GUI.GXArray
    ''' <summary>
    ''' Number of grid rows; kept equal to report.criteriaList.Count by LoadGrid and the delete
    ''' handler.
    ''' </summary>
    Private nbList As Integer
    ''' <summary>
    ''' Column indexes in XTab and the grid; NBCOL is their count.
    ''' </summary>
    Private Const [CTYPE] As Short = 0
    Private Const CCOMPARISON As Short = 1
    Private Const CVAL As Short = 2
    Private Const CNAME As Short = 3

    Private Const NBCOL As Short = 4


    ''' <summary>
    ''' Result of the cashier right check done on Load; it gates every editing button and the grid
    ''' itself.
    ''' </summary>
    Dim AllowUpd As Boolean


    Private Sub LoadMessage()

        Me.Text = UI.GetFormTitle(GDeclaration.EObjectType.EContingentBook, report.Code.Value)
        With GU.Translator
            fraPeriod.Text = .GetCleanMessage(.GetGlobalMessage(EGGUIDglobalMessages.EPeriodField))
            cmdDisplay.Text = .GetGlobalMessage(EGGUIDglobalMessages.ECmdDisplay)
            cmdCancel.Text = .GetGlobalMessage(EGGUIDglobalMessages.ECancel)
            cmdSave.Text = .GetGlobalMessage(EGGUIDglobalMessages.ECmdSave)
            cmdNew.Text = .GetGlobalMessage(EGGUIDglobalMessages.ENew)
            cmdDelete.Text = .GetGlobalMessage(EGGUIDglobalMessages.EDelete)
            cmdOpen.Text = .GetGlobalMessage(EGGUIDglobalMessages.EOpen)
            lblStartDate.Text = .GetGlobalMessage(EGGUIDglobalMessages.EStartDate)
            lblEndDate.Text = .GetGlobalMessage(EGGUIDglobalMessages.EEndDate)
            chkWithDetail.Text = GetMessage(EfrmContingentBook.EchkWithDetail)

            SSTab1.TabPages.Item(0).Text = GetMessage(EfrmContingentBook.ETabLevel)
            SSTab1.TabPages.Item(1).Text = GetMessage(EfrmContingentBook.ETabCriteria)

            List.Columns([CTYPE]).Caption = GetMessage(EfrmContingentBook.ECType)
            List.Columns(CVAL).Caption = GetMessage(EfrmContingentBook.ECVal)
            List.Columns(CNAME).Caption = GetMessage(EfrmContingentBook.ECName)
        End With

    End Sub

    ''' <summary>
    ''' Reads the caption for a form code from fixed message group 11.
    ''' </summary>
    Private Function GetMessage(ByVal code As EfrmContingentBook) As String
        GetMessage = GGlobal.MMessage.FindMessage(11, code)
    End Function

    ''' <summary>
    ''' Order matters: captions and grid value lists must exist before LoadGrid fills rows, and
    ''' LoadGRPList sets default levels that the report's own levels then replace.
    ''' </summary>
    Private Sub frmFlowBook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllowUpd = UI.Cashier.Allow("SSTKQuotaUpdate")

        LoadMessage()
        InitGrid()
        LoadGRPList()
        With report
            chkWithDetail.Checked = .WithDetail.Value
            lstLevel1.BoundText = CStr(.Level1)
            ' A stored Level2 of 0 means no second level, shown as the same choice as Level1;
            ' InitReport reverses this.
            lstLevel2.BoundText = CStr(VB.IIf(.Level2 = 0, .Level1, .Level2))
            mskStartDate.Text = .startDate.DateFormatString
            mskEndDate.Text = .endDate.DateFormatString
        End With
        LoadGrid()

        ' set the size for the minimum size
        MinimumSize = Size
        UpdateContext()
    End Sub

    Private Sub cmdDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplay.Click
        Me.Cursor = Cursors.WaitCursor
        ' The chosen period is kept as the default period for later reports.
        GGlobal.UI.Config.Report_DefaultStartDate = CDate(mskStartDate.Text)
        GGlobal.UI.Config.Report_DefaultEndDate = CDate(mskEndDate.Text)

        ' The report is refreshed from the controls, built, then rendered into CR.
        InitReport(report)
        MReportContingent.Make(report)
        MReportContingent.Edit(CR, report)

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Copies the current control values into the report; both displaying and saving call it first.
    ''' </summary>
    Private Sub InitReport(ByVal report As GStock.GReport)
        With report
            .CompanyCode.Value = UI.Company.Code.Value
            .Level1 = CInt(lstLevel1.BoundText)
            .Level2 = CInt(lstLevel2.BoundText)
            .WithDetail.Value = chkWithDetail.Checked
            .Type = GStock.GDeclaration.EReportType.EContingentBook

            .startDate.Value = CDate(mskStartDate.Text)
            .endDate.Value = CDate(mskEndDate.Text)

            ' The end date is moved to the last second of the chosen day, so the whole end day
            ' falls inside the period: a day D at midnight becomes D + 1 at midnight, then D at
            ' 23:59:59.
            .endDate.Value = DateAdd(DateInterval.Day, 1, .endDate.Value)
            .endDate.Value = DateAdd(DateInterval.Second, -1, .endDate.Value)

            ' Equal levels are stored as Level2 = 0, the form Load reads back as a single level.
            If .Level1 = .Level2 Then .Level2 = 0
        End With
    End Sub
    Private Sub SortCriteriaList(ByRef criteriaCollection As GStock.GCollectionGReportCriteria)
        Dim criteria As New GStock.GReportCriteria
        For i As Integer = 2 To criteriaCollection.Count
            criteria = criteriaCollection.Item(i)
            If criteria.Comparison = GStock.GDeclaration.EReportComparison.EEgal Then
                criteriaCollection.Remove(i)
                criteriaCollection.Add(criteria, , 1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the whole grid from the criteria list; grid rows are 0-based while the collection
    ''' is 1-based.
    ''' </summary>
    Private Sub LoadGrid()
        Dim i As Integer

        i = 1
        nbList = report.criteriaList.Count
        ' Resizes XTab to exactly nbList rows; with no criteria the upper bound is -1, so the grid
        ' is empty.
        XTab.Redim(0, nbList - 1, 0, NBCOL - 1)


        For Each criteria As GStock.GReportCriteria In report.criteriaList
            FillGridLine(i - 1, criteria)
            i = i + 1
        Next
    End Sub
    ''' <summary>
    ''' Binds the empty array to the grid and fills the drop-down lists of the comparison and type
    ''' columns from message domains.
    ''' </summary>
    Private Sub InitGrid()
        Dim item As C1.Win.C1TrueDBGrid.ValueItem
        Dim TCode As Boolean
        Dim aa As GBasic.GMessage

        aa = New GBasic.GMessage
        nbList = 0

        ' nbList is 0 here, so the row range is 0 to -1 and the array starts with no rows.
        XTab.Redim(0, nbList - 1, 0, NBCOL - 1)
        XTab.BindToGrid(List)
        With List.Columns(CCOMPARISON)
            ' With Translate on, the grid shows each item's message text while the cell keeps the
            ' numeric code as a string.
            .ValueItems.Translate = True
            .ValueItems.Validate = False
            .ValueItems.CycleOnClick = False
            .ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.Normal
            ' FindFirstMessage and FindNextMessage walk the domain through aa, returning False
            ' after the last entry.
            TCode = GStock.GGStock.MMessage.FindFirstMessage(EDomain.EReportComparison, aa)
            Do While TCode
                item = New C1.Win.C1TrueDBGrid.ValueItem
                item.Value = CStr(aa.Code)

                item.DisplayValue = aa.Message
                .ValueItems.Values.Add(item)
                TCode = GStock.GGStock.MMessage.FindNextMessage(aa)
            Loop
        End With

        With List.Columns([CTYPE]).ValueItems
            .Translate = True
            TCode = GStock.GGStock.MMessage.FindFirstMessage(EDomain.EContingentBookCriteria, aa)
            Do While TCode
                item = New C1.Win.C1TrueDBGrid.ValueItem
                item.Value = CStr(aa.Code)

                item.DisplayValue = aa.Message
                .Values.Add(item)
                TCode = GStock.GGStock.MMessage.FindNextMessage(aa)
            Loop
        End With

    End Sub

    ''' <summary>
    ''' Points both level drop-downs at the same level domain in the user's language, with a default
    ''' level that Load overrides.
    ''' </summary>
    Private Sub LoadGRPList()


        With lstLevel1
            .DatabaseName = GStock.GGStock.MMessage.Source
            .Language = GB.Language
            .Domain = CStr(EDomain.EContingentBookLevel)
            .BoundText = CStr(EReportLevel.EInsertUserCode)
        End With
        With lstLevel2
            .DatabaseName = GStock.GGStock.MMessage.Source
            .Language = GB.Language
            .Domain = CStr(EDomain.EContingentBookLevel)
            .BoundText = CStr(EReportLevel.EInsertUserCode)
        End With


    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Errors while closing the level lists' connections are ignored so that closing the form
    ''' cannot fail.
    ''' </summary>
    Private Sub frmFlowBook_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        On Error Resume Next
        lstLevel1.GConnectClose()
        lstLevel2.GConnectClose()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' A new criterion starts as type ENone, comparison EEgal and empty texts; it is only added
    ''' when the dialog returns OK.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        Dim reportCriteria As New GStock.GReportCriteria
        reportCriteria.Type = EReportCriteriaType.ENone
        reportCriteria.Comparison = GStock.GDeclaration.EReportComparison.EEgal
        reportCriteria.Val.Value = ""
        reportCriteria.Name.Value = ""


        With New frmCriteria
            .Init(reportCriteria, List.Columns([CTYPE]).ValueItems)
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                report.criteriaList.Add(reportCriteria)
                ' The grid is rebuilt instead of appending one row, and the new last row is
                ' selected.
                LoadGrid()
                List.Bookmark = nbList - 1
                List.Refresh()
                cmdDelete.Enabled = True
                UpdateContext()
            End If
            .Dispose()
        End With
    End Sub

    Private Sub AddGridLine(ByVal criteria As GStock.GReportCriteria)
        nbList = nbList + 1

        If nbList <> 1 Then
            Call List.Update()
            Call XTab.Insert(1, nbList - 1)
        Else
            Call XTab.Redim(0, nbList - 1, 0, NBCOL - 1)
        End If
        FillGridLine(nbList - 1, criteria)
        List.Bookmark = nbList - 1
        List.Refresh()
    End Sub
    ''' <summary>
    ''' Enum codes are written as strings so they match the ValueItem values set up in InitGrid.
    ''' </summary>
    Private Sub FillGridLine(ByVal i As Integer, ByVal criteria As GStock.GReportCriteria)
        XTab.Value(i, [CTYPE]) = CStr(criteria.Type)
        XTab.Value(i, CCOMPARISON) = CStr(criteria.Comparison)
        XTab.Value(i, CVAL) = criteria.Val.Value
        XTab.Value(i, CNAME) = criteria.Name.Value
    End Sub


    ''' <summary>
    ''' Deletes the selected criterion after confirmation; on any error control jumps to the Err
    ''' label and UpdateContext is skipped.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim index As Integer

        On Error GoTo Err

        index = List.Bookmark
        If GUI.GMessageBox.Display(ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
            nbList = nbList - 1
            If nbList <> 0 Then
                Call List.Update()
            End If
            ' The grid row index is 0-based and the collection is 1-based, hence index + 1.
            Call report.criteriaList.Remove(index + 1)
            Call XTab.Delete(1, index)
            ' Selection moves to the previous row, or stays on row 0 when the first row was
            ' removed; with no rows left nothing is selected.
            If nbList > 0 Then
                If index > 0 Then
                    List.Bookmark = index - 1
                Else
                    List.Bookmark = 0
                End If
            End If
            List.Refresh()
            If nbList = 0 Then
                cmdDelete.Enabled = False
            End If
        End If
        UpdateContext()

Err:
    End Sub

    ''' <summary>
    ''' Display needs a valid period; New needs the update right; Delete and Open need the right and
    ''' at least one row.
    ''' </summary>
    Private Sub UpdateContext()
        cmdDisplay.Enabled = GU.IsPeriodFieldValid(mskStartDate.Text, mskEndDate.Text, lblStartDate, lblEndDate)
        cmdDelete.Enabled = (nbList > 0 And AllowUpd)
        cmdNew.Enabled = AllowUpd
        cmdOpen.Enabled = (nbList > 0 And AllowUpd)
        List.Enabled = AllowUpd
    End Sub
    ''' <summary>
    ''' Edits the selected criterion in the dialog and, on OK, rewrites its grid row from the
    ''' criterion object.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim Index As Integer
        Dim criteria As GStock.GReportCriteria

        Index = List.Bookmark
        ' The bookmark is 0-based, the collection 1-based.
        criteria = report.criteriaList.Item(List.Bookmark + 1)
        With New frmCriteria
            .Init(criteria, List.Columns([CTYPE]).ValueItems)
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                FillGridLine(List.Bookmark, criteria)
                List.Refresh()
                UpdateContext()
            End If
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Double-clicking opens the row only when Open is enabled, so without the right or without
    ''' rows it does nothing.
    ''' </summary>
    Private Sub List_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List.DoubleClick
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Colours each row's text by its comparison code; comparisons without a case here, EEgal among
    ''' them, stay blue.
    ''' </summary>
    Private Sub List_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles List.FetchRowStyle
        Dim rowColor As Integer
        ' An empty array has no row to read, so the default style is kept.
        If XTab.NumberOfRows = 0 Then
            Exit Sub
        End If
        rowColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)
        Select Case CInt(XTab.Value(e.Row, CCOMPARISON))
            Case EReportComparison.ELower
                rowColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red)
            Case EReportComparison.EGreater
                rowColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta)
            Case EReportComparison.ELowerEgal
                rowColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(-4177920))
            Case EReportComparison.EGreaterEgal
                rowColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(-16744448))
            Case EReportComparison.EDiff
                rowColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(-16744320))
        End Select
        e.CellStyle.ForeColor = System.Drawing.ColorTranslator.FromOle(rowColor)
    End Sub

    Private Sub lstLevel1_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles lstLevel1.Change
        UpdateContext()
    End Sub

    Private Sub lstLevel2_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles lstLevel2.Change
        UpdateContext()
    End Sub

    Private Sub chkWithDetail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithDetail.CheckedChanged
        UpdateContext()
    End Sub

    Private Sub mskEndDate_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskEndDate.Change
        UpdateContext()
    End Sub

    Private Sub mskStartDate_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskStartDate.Change
        UpdateContext()
    End Sub

    ''' <summary>
    ''' A report without a code is new: the model dialog is shown first, and cancelling it leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim frmModel As frmReportModel
        Dim result As Boolean

        frmModel = New frmReportModel(report)
        result = True
        If String.IsNullOrEmpty(report.Code.Value) Then
            If frmModel.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

            InitReport(report)

            result = report.AddNew(True)
        Else
            InitReport(report)
            ' An existing report is replaced by deleting and re-adding it in one transaction;
            ' EndTransaction gets the combined result, and each step runs only if the previous one
            ' succeeded.
            GStock.GGStock.BeginTransaction()
            If result Then result = report.Delete(False)
            If result Then result = report.AddNew(False)
            GStock.GGStock.EndTransaction(result)
        End If

        ' The form closes only on success; otherwise the last error is shown and the form stays
        ' open.
        If result Then
            Me.Close()
        Else
            GUI.GErrorMessage.Display(GB.Error, True, "")
        End If
    End Sub

    ''' <summary>
    ''' The report passed here is edited in place; Load reads it, so it must be set before the form
    ''' is shown.
    ''' </summary>
    Public Sub New(ByVal report As GStock.GReport)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.report = report
    End Sub
End Class
