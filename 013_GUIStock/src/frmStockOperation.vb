''' <summary>
''' Dialog that edits a period and a flow reason code. The constructor stores the caller's date and
''' reason objects, and Load fills the controls from them. Each edit re-checks the period to enable
''' OK, and the OK click writes the control values back into the same objects.
''' </summary>
Public Class frmStockOperation

    ' Opening form class

    Dim startDate As GBasic.GBDate
    Dim endDate As GBasic.GBDate
    Dim ReasonCode As GBasic.GBString

    Public Sub New(ByVal startDate As GBasic.GBDate, ByVal endDate As GBasic.GBDate, ByVal ReasonCode As GBasic.GBString)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.startDate = startDate
        Me.endDate = endDate
        Me.ReasonCode = ReasonCode

    End Sub

    Private Sub LoadMessage()

        lblStartDate.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EStartDate)
        lblEndDate.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EEndDate)

        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

        lblReason.Text = "&" + UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EReason) + " :"

    End Sub

    Private Sub LoadGcmbReason()

        Dim sSQL As String
        ' Lists the reason items of the configured info list; the trimmed code is the bound value
        ' and "code label" is the displayed text.
        sSQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        sSQL = sSQL & " FROM InfoListItem"
        sSQL = sSQL & " WHERE CompanyCode" & StockConfig.FlowReasonListCompanyCode.VBtoSQLEgal
        sSQL = sSQL & " AND InfoList_Code" & StockConfig.FlowReasonListCode.VBtoSQLEgal

        GcmbReason.DSN = GDataGDGlobal_definst.GD.DSN
        GcmbReason.SQL = sSQL
        GcmbReason.BoundColumn = "CCode"
        GcmbReason.ListField = "CodeLabel"
    End Sub

    Private Sub frmStockOperation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The combo must be loaded before BoundText can select the stored reason code.
        LoadGcmbReason()

        mskStartDate.Text = startDate.DateFormatString
        mskEndDate.Text = endDate.DateFormatString
        GcmbReason.BoundText = ReasonCode.Value

        LoadMessage()

        ' Runs after the dates are filled, so OK starts enabled only for a valid period.
        UpdateContext()

        ' Keeps the form from shrinking below its opening size.
        Me.MinimumSize = Me.Size

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        startDate.Value = CDate(mskStartDate.Text)
        endDate.Value = CDate(mskEndDate.Text)
        'To avoid problem with date exceed, we add one day and remove one second at the end date
        endDate.Value = DateAdd(DateInterval.Day, 1, endDate.Value)
        ' E.g. a date-only entry at midnight becomes 23:59:59 of the same day, so the whole end
        ' day falls within the period.
        endDate.Value = DateAdd(DateInterval.Second, -1, endDate.Value)

        ReasonCode.Value = GcmbReason.BoundText

    End Sub

    Private Sub UpdateContext()
        ' The reason combo's change also lands here, though only the two date fields are
        ' validated.
        cmdOK.Enabled = GUIGUIGlobal_definst.GU.IsPeriodFieldValid(mskStartDate.Text, mskEndDate.Text, lblStartDate, lblEndDate)
    End Sub

    Private Sub mskStartDate_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskStartDate.Change
        UpdateContext()
    End Sub

    Private Sub mskEndDate_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskEndDate.Change
        UpdateContext()
    End Sub

    Private Sub GcmbReason_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles GcmbReason.Change
        UpdateContext()
    End Sub


End Class
