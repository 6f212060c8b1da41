' Lets the user choose a ticket range and a sale flow type for the GStock.GArticleTicket given to
' the constructor, and writes both back into that object only when OK is clicked. On load, an
' empty TicketCode means create mode; otherwise both combos are preset from the existing ticket
' and the ticket combo is locked. UpdateContext runs after load and on every ticket change,
' enabling OK only while a ticket is selected. The caller reads DialogResult to learn whether the
' object was updated.
Option Explicit On

Public Class frmArticleTicket
    Private ArticleTicket As GStock.GArticleTicket
    ''' <summary>
    ''' True when the ticket had no code at load; only then can the ticket combo be changed.
    ''' </summary>
    Private GCreate As Boolean


    Public Sub New(ByVal articleTicket As GStock.GArticleTicket)
        MyBase.new()
        InitializeComponent()
        Me.ArticleTicket = articleTicket
    End Sub


    Private Sub GcmbTicket_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles GcmbTicket.Change
        UpdateContext()

    End Sub

    Private Sub UpdateContext()
        Dim GBlankTicket As Boolean

        GBlankTicket = GcmbTicket.BoundText = ""
        cmdOK.Enabled = GU.IsFieldValid(Not GBlankTicket, lblTicket)
        ' In edit mode the ticket stays fixed and only the sale flow type can be changed.
        GcmbTicket.Enabled = GCreate

    End Sub

    Private Sub frmArticleTicket_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GCreate = (ArticleTicket.TicketCode.Value = "")
        LoadcmbSaleFlowType()
        LoadGcmbTicket()
        If Not GCreate Then
            ' The bound value is code followed by min unit, matching the TCode column, e.g. code
            ' "T1" with min unit 5 gives "T15".
            GcmbTicket.BoundText = Me.ArticleTicket.TicketCode.Value & ArticleTicket.TicketMinUnit
            cmbSaleFlowType.BoundText = CInt(Me.ArticleTicket.SaleFlowType).ToString()
        End If

        LoadMessage()
        UpdateContext()
        ' The size after loading becomes the minimum, so the form cannot shrink below its layout.
        MinimumSize = Me.Size

    End Sub


    Private Sub LoadMessage()
        Me.Text = UI.GetFormTitle(GDeclaration.EObjectType.EArticleTicket, IIf(GCreate, "", Me.ArticleTicket.TicketCode.Value & Me.ArticleTicket.TicketMinUnit))
        cmdOK.Text = GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        lblTicket.Text = "&" & UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETicket) & " :"
        lblSaleFlowType.Text = "&" & UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ESaleFlowType) & " :"

    End Sub

    Private Sub LoadGcmbTicket()
        Dim strSQL As String

        ' TCode is the key kept in BoundText, and CodeLabel is the displayed text, e.g. Code "T1",
        ' MinUnit 5, MaxUnit 10 and Label "Adult" give "T15" and "T15..10 Adult".
        strSQL = "SELECT ltrim(rtrim(Code))+ltrim(rtrim(" & GB.SQLConverter.GCStr(GD.BaseType, "MinUnit")
        strSQL = strSQL & ")) as TCode"
        strSQL = strSQL & ", ltrim(rtrim(Code))+ltrim(rtrim(" & GB.SQLConverter.GCStr(GD.BaseType, "MinUnit")
        strSQL = strSQL & "))+'..'+ltrim(rtrim(" & GB.SQLConverter.GCStr(GD.BaseType, "MaxUnit")
        strSQL = strSQL & "))+' '+ltrim(rtrim(Label)) As CodeLabel"
        strSQL = strSQL & " FROM Ticket"
        ' Only tickets of the current company with Type 1 are listed.
        strSQL = strSQL & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
        strSQL = strSQL & " AND Type= " & CStr(1)
        strSQL = strSQL & " ORDER BY Code,MinUnit"
        GcmbTicket.DSN = GD.DSN
        GcmbTicket.SQL = strSQL
        GcmbTicket.BoundColumn = "TCode"
        GcmbTicket.ListField = "CodeLabel"
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim TicketCodeUsage As GBasic.GTicketCodeUsage

        ' The combined TCode string is passed in, and CompanyCode, Code and Usage() then fill the
        ' ticket's company, code and min unit.
        TicketCodeUsage = New GBasic.GTicketCodeUsage(UI.Company.Code.Value, GcmbTicket.BoundText)
        ArticleTicket.TicketCompanyCode.Value = TicketCodeUsage.CompanyCode
        ArticleTicket.TicketCode.Value = TicketCodeUsage.Code
        ArticleTicket.TicketMinUnit = TicketCodeUsage.Usage()
        TicketCodeUsage = Nothing
        ' BoundText holds the numeric domain value as text, which is converted to the enum.
        ArticleTicket.SaleFlowType = CType(cmbSaleFlowType.BoundText, GStock.GDeclaration.ESaleFlowType)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub LoadcmbSaleFlowType()
        cmbSaleFlowType.DatabaseName = GStock.GGStock.MMessage.Source
        cmbSaleFlowType.Language = GB.Language
        cmbSaleFlowType.Domain = CStr(6)
        ' Preselects "0" for new tickets; for an existing ticket, Form Load overwrites this after
        ' the call.
        cmbSaleFlowType.BoundText = CStr(0)
    End Sub

End Class
