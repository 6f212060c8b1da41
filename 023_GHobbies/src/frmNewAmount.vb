''' <summary>
''' Prompts for a new amount against a minimum and a ceiling. MinAmount and CurrentAmount are read
''' when the form loads, so they must be set before it is shown. Loading also fetches the main
''' currency, fills captions from message group 3 and sets Cancel to True, so closing before
''' pressing OK reports a cancel. OK rejects non-numeric text, an entry below MinAmount, or a total
''' with CurrentAmount above 999999 times the currency precision, showing a message for each failed
''' check, then clears and refocuses the field. On success ReloadAmount takes the parsed value and
''' the form closes.
''' </summary>
Friend Class frmNewAmount
	Inherits System.Windows.Forms.Form
    Private Enum ELabel
        EForm = 0
        ELblNewAmount
        ELblCurrentAmount
        ELblAmountMin
        ELblAmount

        EBadAmount = 7
        EBadAmountTitle
        ETooLargeAmount
        ETooLargeAmountTitle
        EAmoutTooSmall
        EAmoutTooSmallTitle
    End Enum


    Private CurCurrency As New GData.GCurrency
    Public MinAmount As Double
    Public CurrentAmount As Double
    Public ReloadAmount As Double
    Public Cancel As Boolean

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Cancel = True
        Me.Close()
    End Sub


    Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Cancel = False
        If IsValidAmount((GMaskAmount.Text)) Then
            ReloadAmount = GB.StringToDouble(CurCurrency.FormatCurrWithoutCodeAlpha(GMaskAmount.Text))
            Me.Close()
        Else
            GMaskAmount.Text = ""
            GMaskAmount.Focus()
        End If
    End Sub

    Private Sub frmNewAmount_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Res As Boolean

        Res = GD.FindCurrency(GD.MainCurrency.Code, CurCurrency)
        LoadMessage()

        Cancel = True
    End Sub

    Private Sub LoadMessage()
        Me.Text = MMessage.FindMessage(3, 0)

        'Titre
        LblNewAmount.Text = MMessage.FindMessage(3, 1)
        LblCurrentAmount.Text = MMessage.FindMessage(3, 2)
        CurrentAmountValue.Text = CurCurrency.FormatCurr(CurrentAmount)
        LblAmountMin.Text = MMessage.FindMessage(3, 3)
        AmountMinValue.Text = CurCurrency.FormatCurr(MinAmount)
        LblNewValue.Text = MMessage.FindMessage(3, 4)

        'Bouton
        cmdOK.Text = GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
    End Sub

    Private Function IsValidAmount(ByRef pAmount As String) As Boolean
        If IsNumeric(pAmount) Then
            If CDbl(pAmount) >= MinAmount Then
                IsValidAmount = True
            Else
                MsgBox(MMessage.FindMessage(3, 11), , MMessage.FindMessage(3, 12))
                IsValidAmount = False
            End If

            If CurrentAmount + GB.StringToDouble(pAmount) > 999999 * CurCurrency.CurrencyPrecision.Value Then
                MsgBox(MMessage.FindMessage(3, 9), , MMessage.FindMessage(3, 10))
                IsValidAmount = False
            End If
        Else
            MsgBox(MMessage.FindMessage(3, 7), , MMessage.FindMessage(3, 8))
            IsValidAmount = False
        End If
    End Function


    Private Sub GMaskAmount_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GMaskAmount.Change
        GMaskAmount.ViewFormat = GD.MainCurrency.GetFormatCurr(True)
    End Sub
End Class
