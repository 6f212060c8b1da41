' Shows invoice mailings in a grid, filtered by contract customer, invoice code, invoice date
' range and mail date range, and prints the same list as a report. On load it creates an empty
' criteria object, sets captions from message group 61, fills the customer combo and the customer
' label list, and then fills the grid. The List button rebuilds SearchCriteria from the input
' controls before reloading the grid. Print uses whatever SearchCriteria was last built, so edits
' made after the last List or load reach the report only after List is pressed again.
Imports GUI
Imports GUI.GLanguage
Imports GUI.GFormManagement
Imports GUI.GXArray


Public Class frmInvoiceMailList

#Region "Field"

    ''' <summary>
    ''' Each value is an index into message group 61. Some are reused: ELabelTo captions two labels,
    ''' and the column captions also become report header labels.
    ''' </summary>
    Private Enum ELabel
        ''' <summary>
        ''' CGCode
        ''' </summary>
        EColCode = 0

        ''' <summary>
        ''' CGCCust
        ''' </summary>
        EcolCust = 1

        ''' <summary>
        ''' CGCInvDate
        ''' </summary>
        EColInDate = 2

        ''' <summary>
        ''' CGCMailDate
        ''' </summary>
        EColMailDate = 3

        ''' <summary>
        '''  form caption
        ''' </summary>
        ETitle = 4

        ''' <summary>
        '''CmdPrint
        ''' </summary>
        ELPrint = 5

        ''' <summary>
        '''CmdClose
        ''' </summary>
        ELClose = 6

        ''' <summary>
        '''CmdList
        ''' </summary>
        EcmdList = 7

        ''' <summary>
        '''CmdReset
        ''' </summary>
        ELabelReset = 8

        ''' <summary>
        '''LblTo
        ''' </summary>
        ELabelTo = 9

        ''' <summary>
        '''LblCust
        ''' </summary>
        ELblCust = 10

        ''' <summary>
        '''LbliCode
        ''' </summary>
        ElblInvoiceCode = 11

        ''' <summary>
        '''FrameSelection
        ''' </summary>
        EFrameSelection = 12

        ''' <summary>
        '''LblPeriod
        ''' </summary>
        ElblInvoicePeriod = 13

        ''' <summary>
        '''LblMailPeriod
        ''' </summary>
        ElblMailPeriod = 14

        ''' <summary>
        '''CREdit
        ''' </summary>
        ECREdit = 15

        ''' <summary>
        '''CRMailTo
        ''' </summary>
        ECRMailTo = 16

    End Enum

    Private SearchCriteria As GInvoicing.GInvoiceMailSearchCriteria
    Private XMail As New GXArray
    ''' <summary>
    ''' Column indexes shared by XMail and ListMail.Columns. They must stay 0 to 3 to match the
    ''' column bounds given to XMail.Redim in LoadGrid.
    ''' </summary>
    Const CCODE As Short = 0
    Const CCUST As Short = 1
    Const CINVDATE As Short = 2
    Const CMAIDATE As Short = 3

#End Region


    Private Sub LoadMessage()
        Text = MMessage.FindMessage(61, ELabel.ETitle)

        ListMail.Columns(CCODE).Caption = MMessage.FindMessage(61, ELabel.EColCode)
        ListMail.Columns(CCUST).Caption = MMessage.FindMessage(61, ELabel.EcolCust)
        ListMail.Columns(CINVDATE).Caption = MMessage.FindMessage(61, ELabel.EColInDate)
        ListMail.Columns(CMAIDATE).Caption = MMessage.FindMessage(61, ELabel.EColMailDate)

        'loads the messages for all labels, button & other captions
        cmdPrint.Text = MMessage.FindMessage(61, ELabel.ELPrint)
        cmdClose.Text = MMessage.FindMessage(61, ELabel.ELClose)
        cmdList.Text = MMessage.FindMessage(61, ELabel.EcmdList)
        cmdReset.Text = MMessage.FindMessage(61, ELabel.ELabelReset)

        lblContractCustomer.Text = MMessage.FindMessage(61, ELabel.ELblCust)
        lblInvoiceCode.Text = MMessage.FindMessage(61, ELabel.ElblInvoiceCode)
        lblInvoicePeriod.Text = MMessage.FindMessage(61, ELabel.ElblInvoicePeriod)
        lblMailPeriod.Text = MMessage.FindMessage(61, ELabel.ElblMailPeriod)
        LabelTo.Text = MMessage.FindMessage(61, ELabel.ELabelTo)
        lblTo2.Text = MMessage.FindMessage(61, ELabel.ELabelTo)

        grpSearchCriteria.Text = MMessage.FindMessage(61, ELabel.EFrameSelection)

    End Sub

    Private Sub frmInvoiceMailList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SearchCriteria = New GInvoicing.GInvoiceMailSearchCriteria

        LoadMessage()
        LoadCombo()
        LoadGrid()

    End Sub

    ''' <summary>
    ''' The combo binds to the trimmed code and displays the code and name. For example, Code " A1 "
    ''' and Name "Foo" give CCode "A1" and CodeLabel "A1 Foo". Rows are sorted by code or by name,
    ''' depending on the company's B2BOrderBy setting.
    ''' </summary>
    Private Sub LoadCombo()

        Dim NewSQL As String

        NewSQL = " SELECT LTRIM(rtrim(Code)) AS CCode,LTRIM(rtrim(Code))+' '+LTRIM(rtrim(Name)) AS CodeLabel"
        NewSQL = NewSQL & " FROM ContractCustomer "
        NewSQL = NewSQL & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal

        NewSQL = NewSQL & " ORDER BY"

        If UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            NewSQL = NewSQL & " Code"
        Else
            NewSQL = NewSQL & " Name"
        End If

        GComboCC.DSN = GD.DSN
        GComboCC.SQL = NewSQL
        GComboCC.BoundColumn = "CCode"
        GComboCC.ListField = "CodeLabel"
        ' GetLabel reads this list, so LoadCombo must run before LoadGrid, as the Load handler
        ' does.
        ContractCustomerList = GData.GContractCustomer.MakeItemList(UI.Company, False)

    End Sub
    
    Private ContractCustomerList As GBasic.GItemList

    ''' <summary>
    ''' Scans the list in order for an item whose code matches and whose suffix equals the current
    ''' company code. If nothing matches, it returns the code itself, so the grid still shows
    ''' something for that customer.
    ''' </summary>
    Private Function GetLabel(ByVal B2BCode As String) As String
        For Each I As GBasic.GItem In ContractCustomerList
            If I.Code = B2BCode And I.Suffix = UI.Company.Code.Value Then
                Return I.Label
            End If
        Next
        Return B2BCode
    End Function

    Private Sub LoadGrid()

        Dim i As Integer, TObjMail As List(Of GInvoicing.GInvoiceMail)

        TObjMail = GInvoicing.GInvoiceMail.GetAllMailing(SearchCriteria)

        ' Rows run from 0 to Count-1 and columns from 0 to 3. For example, three mailings give
        ' rows 0 to 2.
        XMail.Redim(0, TObjMail.Count - 1, 0, 3)

        For i = 0 To TObjMail.Count - 1

            XMail.Value(i, CCODE) = TObjMail.Item(i).InvoiceCode.Value
            ' The customer column shows the label from GetLabel rather than the bare code.
            XMail.Value(i, CCUST) = GetLabel(TObjMail.Item(i).ContractCustomerCode.Value)
            ' The invoice date is shown without a time, while the mail date below includes one.
            XMail.Value(i, CINVDATE) = TObjMail.Item(i).InvoiceDate.DateFormatString
            XMail.Value(i, CMAIDATE) = TObjMail.Item(i).MailDate.DateTimeFormatString

        Next i

        XMail.BindToGrid(ListMail)

    End Sub

    ''' <summary>
    ''' InitCriteria must come first, or the grid would be filled with the previous criteria.
    ''' </summary>
    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click

        InitCriteria()
        LoadGrid()

    End Sub

    ''' <summary>
    ''' Only the input controls are cleared. SearchCriteria and the grid keep their old state until
    ''' List is pressed. Date boxes are set to NODATE, and InitCriteria applies a date only when the
    ''' text is non-blank and IsDate accepts it.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click

        GComboCC.BoundText = String.Empty
        GMaskInvoice.Text = String.Empty
        GMaskInvoiceTo.Text = NODATE
        GMaskInvoiceFrom.Text = NODATE
        GMaskMailTo.Text = NODATE
        GMaskMailFrom.Text = NODATE

    End Sub

    ''' <summary>
    ''' A new object replaces the old one, so a filter cleared on screen does not carry over from an
    ''' earlier search. Each field is set only when its input is non-blank. A date that IsDate
    ''' rejects is skipped without a message, which leaves that bound unset. The customer filter
    ''' takes the combo's Text as entered, without trimming.
    ''' </summary>
    Private Sub InitCriteria()

        SearchCriteria = New GInvoicing.GInvoiceMailSearchCriteria

        If Not String.IsNullOrEmpty(Trim(GComboCC.Text)) Then
            SearchCriteria.ContractCustomerCode.Value = GComboCC.Text
        End If
        If Not String.IsNullOrEmpty(Trim(GMaskInvoice.Text)) Then
            SearchCriteria.InvoiceCode.Value = Trim(GMaskInvoice.Text)
        End If
        If Not String.IsNullOrEmpty(Trim(GMaskInvoiceFrom.Text)) And _
            IsDate(GMaskInvoiceFrom.Text) Then
            SearchCriteria.StartInvoiceDate.Value = CDate(GMaskInvoiceFrom.Text)
        End If
        If Not String.IsNullOrEmpty(Trim(GMaskInvoiceTo.Text)) And _
            IsDate(GMaskInvoiceTo.Text) Then
            SearchCriteria.EndInvoiceDate.Value = CDate(GMaskInvoiceTo.Text)
        End If
        If Not String.IsNullOrEmpty(Trim(GMaskMailFrom.Text)) And _
            IsDate(GMaskMailFrom.Text) Then
            SearchCriteria.StartMailDate.Value = CDate(GMaskMailFrom.Text)
        End If
        If Not String.IsNullOrEmpty(Trim(GMaskMailTo.Text)) And _
            IsDate(GMaskMailTo.Text) Then
            SearchCriteria.EndMailDate.Value = CDate(GMaskMailTo.Text)
        End If

    End Sub

    ''' <summary>
    ''' The report header labels reuse the same message entries as the grid captions. Rows are
    ''' limited by the selection formula derived from SearchCriteria. The report file name comes
    ''' from the Mail/Report config entry, or from the given default, and is resolved under
    ''' GB.G7Path.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        Dim ReportName As String = String.Empty

        With New GReportDoc

            .WindowState = FormWindowState.Maximized
            .ReportTitle = MMessage.FindMessage(61, ELabel.ETitle)
            .WindowTitle = .ReportTitle
            .Destination = GReportViewer.DestinationEnum.crptToWindow

            ' Each text is passed through GB.VBtoCR before it is wrapped in single quotes as a
            ' formula string literal.
            .Formulas(0) = "FRHNow='" & GB.VBtoCR(MMessage.FindMessage(61, ELabel.ECREdit)) & " " & Now & "'"
            .Formulas(1) = "FHRCompany = '" & GB.VBtoCR(UI.Company.Name.Value & "(" & UI.Company.Code.Value & ")") & "'"

            .Formulas(2) = "FPHInvoiceDateLbl = '" & GB.VBtoCR(MMessage.FindMessage(61, ELabel.EColInDate)) & "'"
            .Formulas(3) = "FPHInvoiceCodeLbl = '" & GB.VBtoCR(MMessage.FindMessage(61, ELabel.EColCode)) & "'"
            .Formulas(4) = "FPHContractCustomerLbl = '" & GB.VBtoCR(MMessage.FindMessage(61, ELabel.EcolCust)) & "'"
            .Formulas(5) = "FPHMailTo = '" & GB.VBtoCR(MMessage.FindMessage(61, ELabel.ECRMailTo)) & "'"
            .Formulas(6) = "FPHMailDateLbl = '" & GB.VBtoCR(MMessage.FindMessage(61, ELabel.EColMailDate)) & "'"


            .SelectionFormula = SearchCriteria.MakeQueryLimitForCR
            Config.ReadString("Mail", "Report", "DesignReport\InvoiceMailList.rpt", ReportName, False)
            .ReportFileName = GB.G7Path & "\" & ReportName

            ' This connection applies to the main report, which uses GI.DSN. Setting
            ' SubreportToChange to "CUSTOMER" makes the next Connect apply to that subreport with
            ' GD.DSN. Swapping these steps would attach the wrong DSN.
            .Connect = "DSN=" & GI.DSN & ";" & _
            "UID=" & GB.UserName & ";" & _
            "PWD=" & GB.Password & ";"
            .SubreportToChange = "CUSTOMER"
            .Connect = "DSN=" & GD.DSN & ";" & _
                      "UID=" & GB.UserName & ";" & _
                      "PWD=" & GB.Password & ";"

            ' The subreport target is cleared before Action is set, so later settings no longer go
            ' to the CUSTOMER subreport.
            .SubreportToChange = ""
            .Action = 1

        End With

    End Sub

End Class
