' Edits one accounting adjustment in a form. The constructor lays out six label and text box rows.
' Load puts in the texts from message domain 25, then either sets today's date for a new
' adjustment or reads the record of Internalref into Adj and fills the boxes. OK checks the
' customer, the date and the amount, copies the boxes into that same Adj, and then either inserts
' it under a new InternalRef or updates it. The form closes only when the save succeeds. Because
' Load and OK share Adj, an update writes over the record that Load read.
Option Strict Off
Option Explicit On

''' <summary>
''' An accounting adjustment (table AdjustmentOperation), opened from frmAdjustmentList: a new one
''' (Create) or the one of Internalref. Its texts are messages of domain EUIIDAdjustment (25).
''' </summary>
Friend Class mdiAdjustment
    Inherits GGlobal.GAbstractFormMDI

    ''' <summary>
    ''' Must be set before the form loads. It is read only when Create is False, and it is converted
    ''' with CDbl, so it must hold a number.
    ''' </summary>
    Public Internalref As String
    Public Create As Boolean

    Private Adj As New GInvoicing.GAdjustmentOperation
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button
    Friend txtCustomer As New TextBox, txtGroup As New TextBox, txtVoucher As New TextBox
    Friend txtDate As New TextBox, txtLabel As New TextBox, txtAmount As New TextBox
    ''' <summary>
    ''' Holds six labels, indexes 0 to 5, paired with the six boxes in the constructor's order. OK
    ''' marks labels 0, 3 and 5 for the customer, date and amount.
    ''' </summary>
    Private lblFields(5) As Label

    ''' <summary>
    ''' Each value is a message number in domain 25. ELCustomer to ELAmount are consecutive, so Load
    ''' can reach each field label as ELCustomer + i.
    ''' </summary>
    Private Enum ELabel
        ETitle = 0
        ELCustomer = 1
        ELGroup = 2
        ELVoucher = 3
        ELDate = 4
        ELLabel = 5
        ELAmount = 6
        ELOK = 7
        ELCancel = 8
    End Enum

    Public Sub New()
        Dim Boxes() As TextBox = {txtCustomer, txtGroup, txtVoucher, txtDate, txtLabel, txtAmount}
        Dim i As Integer
        Text = "mdiAdjustment"
        ClientSize = New Drawing.Size(360, 250)
        For i = 0 To 5
            ' Rows are 30 pixels apart, and each label sits 3 pixels below its box. For example, i
            ' = 2 puts the label at y = 73 and the box at y = 70.
            lblFields(i) = New Label With {.Location = New Drawing.Point(10, 13 + i * 30), .Size = New Drawing.Size(110, 20)}
            Boxes(i).Location = New Drawing.Point(125, 10 + i * 30)
            Boxes(i).Size = New Drawing.Size(220, 20)
            Controls.Add(lblFields(i))
            Controls.Add(Boxes(i))
        Next
        cmdOK.Location = New Drawing.Point(185, 205)
        cmdCancel.Location = New Drawing.Point(270, 205)
        Controls.Add(cmdOK)
        Controls.Add(cmdCancel)
    End Sub

    Private Sub mdiAdjustment_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = MMessage.FindMessage(25, ELabel.ETitle)
        For i As Integer = 0 To 5
            ' For example, i = 0 reads message 1 (customer) and i = 5 reads message 6 (amount).
            lblFields(i).Text = MMessage.FindMessage(25, ELabel.ELCustomer + i)
        Next
        cmdOK.Text = MMessage.FindMessage(25, ELabel.ELOK)
        cmdCancel.Text = MMessage.FindMessage(25, ELabel.ELCancel)
        If Create Then
            txtDate.Text = New GBasic.GBDate(Today).DateFormatString
        ElseIf GInvoicingGIGlobal_definst.GI.FindAdjustmentOperation(UI.Company.Code, CDbl(Internalref), Adj) Then
            txtCustomer.Text = Adj.ContractCustomerCode.Value
            txtGroup.Text = Adj.GroupCode.Value
            txtVoucher.Text = Adj.Voucher.Value
            txtDate.Text = Adj.AccountingDate.DateFormatString
            txtLabel.Text = Adj.Label.Value
            txtAmount.Text = CStr(Adj.Amount.Value)
        Else
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True)
        End If
        ' Saving needs the SFAdjustmentUpd permission, while Cancel is always available.
        cmdOK.Enabled = UI.Cashier.Allow("SFAdjustmentUpd")
    End Sub

    ''' <summary>
    ''' Saves the adjustment: a new one takes the company's next InternalRef. The customer must
    ''' exist, the date and the amount must be valid, else the form stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim CC As New GData.GContractCustomer
        Dim Ok As Boolean
        Adj.ContractCustomerCode.Value = Trim(txtCustomer.Text)
        Ok = GUIGUIGlobal_definst.GU.IsFieldValid(GDataGDGlobal_definst.GD.FindContractCustomer(UI.Company.Code, Adj.ContractCustomerCode, CC), lblFields(0))
        ' Using And rather than AndAlso makes every check run even after one fails. Each invalid
        ' field's label is therefore marked at once.
        Ok = GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(txtDate.Text), lblFields(3)) And Ok
        Ok = GUIGUIGlobal_definst.GU.IsFieldValid(IsNumeric(txtAmount.Text), lblFields(5)) And Ok
        ' Returning here leaves the form open with the entered values kept.
        If Not Ok Then Exit Sub
        Adj.CompanyCode.Value = UI.Company.Code.Value
        Adj.GroupCode.Value = Trim(txtGroup.Text)
        Adj.Voucher.Value = Trim(txtVoucher.Text)
        Adj.AccountingDate.Value = CDate(txtDate.Text)
        Adj.Label.Value = Trim(txtLabel.Text)
        Adj.Amount.Value = CDbl(txtAmount.Text)
        Adj.CurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
        If Create Then
            ' Only a new adjustment gets a reference, while an update keeps the one Load read.
            Adj.InternalRef = NextInternalRef()
            Ok = Adj.AddNew(True)
        Else
            Ok = Adj.Update(True)
        End If
        If Ok Then
            Close()
        Else
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True)
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    ''' <summary>One more than the company's highest InternalRef (1 for its first adjustment).</summary>
    Private Function NextInternalRef() As Double
        Dim Db As New GBasic.GMDB
        Dim Rs As GBasic.GMDBResultSet = Nothing
        ' The result stays 1 if Init or the query fails, or if the company has no adjustments so
        ' MAX is NULL. Otherwise a maximum of 41 gives 42.
        NextInternalRef = 1
        If Db.Init(GInvoicingGIGlobal_definst.GI.DSN) AndAlso Db.ExecuteParameterQueryWithResult("SELECT MAX(InternalRef) AS MaxRef FROM AdjustmentOperation WHERE CompanyCode = ?", Rs, UI.Company.Code.Value) Then
            If Not Rs.EOF AndAlso Not IsDBNull(Rs.rdoColumns("MaxRef").Value) Then NextInternalRef = CDbl(Rs.rdoColumns("MaxRef").Value) + 1
            Rs.Close()
        End If
        ' The connection is disposed whether or not the query ran.
        Db.Dispose()
    End Function
End Class
