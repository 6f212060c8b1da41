' Lets the user choose a contract customer, an invoice or both, plus a payment type, then prepares
' a payment form for the main window to open. Load fills the type combo, builds the customer and
' invoice list queries and applies captions. Changing the customer or the type rebuilds the
' invoice list, and UpdateContext recomputes whether OK is enabled. cmdOK_Click looks up the
' chosen records, fills the new mdiPayment and hands it over through GGlobal.FormToShow before
' closing.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmNewPayment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Can be set by the caller before the form loads to preselect a customer. Customer changes
    ''' overwrite it, and LoadInvoice filters on it when not listing all invoices.
    ''' </summary>
    Public CodeCC As New GBasic.GBString

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each value is the second argument to FindMessage under message group 30, one per caption set
    ''' in LoadMessage.
    ''' </summary>
    Private Enum ELabel
        Etitle = 0
        ELCancel = 1
        ELOK = 2
        ElblCust = 3
        ElblInvoice = 4
        Efra = 5
        Elbltype = 6
    End Enum
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdcancel.Click

		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim PayForm As mdiPayment
        Dim CodeForm As New GBasic.GBString
        Dim contractcustomer As New GData.GContractCustomer
        Dim Invoice As New GInvoicing.GInvoice

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim WithInvoice As Boolean
        Dim retrieve As Boolean
        ' A selected customer is looked up first, but retrieve is overwritten by the invoice
        ' lookup whenever an invoice is chosen, so a failed invoice lookup stops the payment.
        If GComboCC.BoundText <> "" Then
            CodeForm.Value = GComboCC.BoundText
            retrieve = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, CodeForm, contractcustomer)
        End If
        If Trim(GComboI.BoundText) <> "" Then
            CodeForm.Value = Trim(GComboI.BoundText)
            retrieve = GInvoicingGIGlobal_definst.GI.FindInvoice(GGlobal.UI.Company.Code, CodeForm, Invoice)
            WithInvoice = True
            ' With an invoice but no customer, the customer comes from the found invoice's
            ' ContractCustomer_Code. With customer C1 and an invoice both chosen, C1 is used as
            ' is.
            If GComboCC.BoundText = "" And retrieve = True Then
                retrieve = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, Invoice.ContractCustomer_Code, contractcustomer)
            End If
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' When a lookup fails, the form stays open and nothing is shown.
        If retrieve Then
            PayForm = New mdiPayment
            PayForm.Create = True
            PayForm.Encash = False
            PayForm.PayType = GEComboType.BoundText
            If WithInvoice Then
                PayForm.withinvoice = True
                PayForm.Invoice = Invoice
            Else
                PayForm.withinvoice = False
            End If
            PayForm.cc = contractcustomer
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' This form does not display PayForm itself; it sets these globals for the main window
            ' to act on after this form closes.
            GGlobal.FormToShow = PayForm
            GGlobal.ShowAction = GGlobal.EShowAction.EShowMdi
            Me.Close()
        End If
	End Sub
	
	Private Sub frmNewPayment_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Focus errors, for example while the combo cannot take focus, are ignored.
        On Error Resume Next
        GComboCC.Focus()
	End Sub
	
	Private Sub frmNewPayment_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim CanEdit As Boolean
        Dim thedate As New GBasic.GBDate

        CanEdit = True

        GGlobal.mdiMainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        GGlobal.mdiMainForm.CenterMDI(Me)
        GEComboType.DatabaseName = GInvoicingGIGlobal_definst.GI.MMessage.Source
        GEComboType.Language = GBasicGBGlobal_definst.GB.Language
        GEComboType.Domain = 12
        ' Type 1 lists invoices with a positive amount in LoadInvoice; any other type lists
        ' negative ones.
        GEComboType.BoundText = 1
        LoadCombo()

        ' LoadCombo must run first so the combo has its query before the preset code is bound. An
        ' empty CodeCC loads invoices of every customer.
        GComboCC.BoundText = CodeCC.Value
        LoadInvoice((CodeCC.Value = ""))

        LoadMessage()
        UpdateContext()

        ' The designed size becomes the minimum, so the form cannot shrink below it.
        Me.MinimumSize = Me.Size
        GGlobal.mdiMainForm.Cursor = System.Windows.Forms.Cursors.Default
    End Sub


	Private Sub frmNewPayment_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Errors are ignored so that each combo still gets its GConnectClose call even if an
        ' earlier one fails.
        On Error Resume Next

        GComboCC.GConnectClose()
        GComboI.GConnectClose()
        GEComboType.GConnectClose()

        On Error GoTo 0
	End Sub
	Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(30, ELabel.Etitle)
        cmdcancel.Text = GGlobal.MMessage.FindMessage(30, ELabel.ELCancel)
        cmdOK.Text = GGlobal.MMessage.FindMessage(30, ELabel.ELOK)
        lblCust.Text = GGlobal.MMessage.FindMessage(30, ELabel.ElblCust)
        lblInvoice.Text = GGlobal.MMessage.FindMessage(30, ELabel.ElblInvoice)
        Fra.Text = GGlobal.MMessage.FindMessage(30, ELabel.Efra)
        lblType.Text = GGlobal.MMessage.FindMessage(30, ELabel.Elbltype)
    End Sub

    Private Sub mskInvoice_Change()
        UpdateContext()
    End Sub

    Private Sub GComboCC_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Change
        ' CodeCC is updated before LoadInvoice because LoadInvoice(False) filters on it. Clearing
        ' the customer lists all invoices and leaves CodeCC as it was, since all=True ignores it.
        If GComboCC.BoundText <> "" Then
            CodeCC.Value = GComboCC.BoundText
            LoadInvoice(False)
        Else
            LoadInvoice(True)
        End If
        UpdateContext()
    End Sub

    Private Sub LoadCombo()

        Dim Sql As String

        ' CCode is the trimmed code used as the bound value; CodeLabel is the code plus name shown
        ' in the list.
        Sql = "SELECT LTRIM(rtrim(Code)) AS CCode,Code+' '+Name AS CodeLabel"
        Sql = Sql & " FROM ContractCustomer "
        Sql = Sql & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        Sql = Sql & " ORDER BY "
        If GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            Sql = Sql & " Code"
        Else
            Sql = Sql & " Name"
        End If

        GComboCC.DSN = GDataGDGlobal_definst.GD.DSN
        GComboCC.SQL = Sql
        GComboCC.BoundColumn = "CCode"
        GComboCC.ListField = "CodeLabel"
    End Sub

    Private Sub UpdateContext()
        Dim enabled As Boolean
        enabled = True
        ' OK depends on IsFieldValid, which is given whether at least one of the invoice or
        ' customer combos has a non-blank value, together with the Fra frame.
        enabled = (enabled And GUIGUIGlobal_definst.GU.IsFieldValid((Trim(GComboI.BoundText) <> "" Or Trim(GComboCC.BoundText) <> ""), Fra))

        cmdOK.Enabled = enabled

        ' Type 3 disables the invoice combo.
        GComboI.GEnabled = (GEComboType.BoundText <> CStr(3))
    End Sub

    Private Sub LoadInvoice(ByRef all As Boolean)
        Dim Sql As String

        Dim thedate As New GBasic.GBDate
        Dim ccode As New GBasic.GBString

        thedate.SetDateNull()

        ' Each entry shows the code, five spaces, the invoice amount as text, a space and the main
        ' currency's alphabetic code.
        Sql = "SELECT ltrim(rtrim(Code)) AS CCode,ltrim(rtrim(Code))+'     '+ "
        Sql = Sql & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GInvoicingGIGlobal_definst.GI.BaseType, "InvoiceAmount") & "+' '+" & GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoSQL & "as CodeLabel"
        Sql = Sql & " FROM Invoice "
        Sql = Sql & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        ' Only valid invoices with a nonzero remaining payment amount are listed.
        Sql = Sql & " AND Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
        Sql = Sql & " AND PaymentAmountRest<>0 "
        If GEComboType.BoundText = CStr(1) Then
            Sql = Sql & " AND InvoiceAmount>0 "
        Else
            Sql = Sql & " AND InvoiceAmount<0 "
        End If
        If Not all Then
            Sql = Sql & " AND ContractCustomer_Code " & CodeCC.VBtoSQLEgal
        End If

        ' Sorting by the two-character prefix and then by the rest as a number puts FA10 after
        ' FA9, rather than between FA1 and FA2 as a text sort would.
        Sql = Sql & " ORDER BY  left(ltrim(rtrim(Code)),2), "
        Sql = Sql & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(ltrim(rtrim(Code)),len(ltrim(rtrim(Code)))-2)")


        GComboI.DSN = GInvoicingGIGlobal_definst.GI.DSN
        GComboI.SQL = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(Sql)
        GComboI.BoundColumn = "CCode"
        GComboI.ListField = "CodeLabel"
        ' The selection is cleared because the old invoice may not be in the new list.
        GComboI.BoundText = ""
    End Sub

    Private Sub GComboI_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboI.Change
        UpdateContext()
    End Sub

    Private Sub GEComboType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEComboType.Change
        ' A type change reloads the invoices with the new sign filter and keeps the customer
        ' filter when a customer is selected.
        LoadInvoice((GComboCC.BoundText = ""))
        UpdateContext()
    End Sub
End Class
