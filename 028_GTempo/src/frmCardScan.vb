Option Strict Off
Option Explicit On

''' <summary>
''' The credit by scanned ticket of frmCard: Enter in the barcode box decodes the returned ticket's
''' barcode, refuses a code already scanned, works out the ticket's unused time (CalculateCredit,
''' at the wait time shown) and adds it to Credit, DetailCredits and the list of codes.
''' </summary>
Partial Friend Class frmCard

    Private Sub frmCard_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar <> ChrW(System.Windows.Forms.Keys.Return) OrElse Not fraCredit.Visible OrElse Trim(txtBarCode.Text) = "" Then Exit Sub
        e.Handled = True
        ScanBarCode(Trim(txtBarCode.Text))
        txtBarCode.Text = ""
        txtBarCode.Focus()
    End Sub

    Private Sub ScanBarCode(ByVal BarCode As String)
        Dim TicketCode As New GBasic.GBString
        Dim TicketUsage As Short
        Dim CashDesk As New GBasic.GBString
        Dim BCDate As New GBasic.GBDate
        Dim TicketCredit As Double
        Dim Detail As GDetailCredit

        If ListBarCode.Items.Contains(BarCode) Then
            DisplayWarning(GGlobal.MMessage.FindMessage(1, Label.EErrDoublon) & " " & BarCode)
            Exit Sub
        End If
        If Not GGlobal.GTEMPI.DecodeBarCode(BarCode, TicketCode, TicketUsage, CashDesk, BCDate) OrElse TicketCode.Value = "" Then
            DisplayWarning(GGlobal.MMessage.FindMessage(1, Label.EErrBarCode) & " " & BarCode)
            Exit Sub
        End If
        If Not GGlobal.GTEMPI.CalculateCredit(ManagementModel.CompanyCode, GData.GDeclaration.ECardType.EGDCSkiTimeCard, TicketCode, TicketUsage, GGlobal.WaitTime, BCDate, TicketCredit) Then
            DisplayWarning(GGlobal.MMessage.FindMessage(1, Label.EErrCalculateCredit) & " " & BarCode)
            Exit Sub
        End If

        Credit = Credit + TicketCredit
        Detail = New GDetailCredit
        Detail.BarCode = BarCode
        Detail.Credit = TicketCredit
        If Mode = GDeclaration.EShowMode.ESMCredit Then Detail.Avoir = Card.Avoir + Credit
        DetailCredits.Add(Detail)
        ListBarCode.Items.Add(BarCode)

        lblCreditValue.Text = CardCurrency.FormatCurr(Credit)
        If Mode = GDeclaration.EShowMode.ESMCredit Then
            lblCardCreditAfterCreditValue.Text = CardCurrency.FormatCurr(Card.Avoir + Credit)
        Else
            lblCardCreditAfterCreditValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(PaymentAmount - Credit)
        End If
        cmdOK.Enabled = True
        DisplayWarning("")
    End Sub
End Class
