' Dialog for crediting or debiting a customer card, run in one of three modes: card credit, credit
' without card details, or card debit. The caller fills the public fields and shows the form; Load
' resets the shared GGlobal flags and calls LoadMessage, which sets the captions and layout for
' the mode and works out the debit. OK and New Card call UpdateCard to apply Credit or Debit to
' Card before closing, and New Card also sets GGlobal.NewCard. Cancel, or closing the window
' without a button, clears GGlobal.OperationCard and may delete the barcodes held in
' DetailCredits.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmCard
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Message numbers in message group 1, used by every FindMessage call in this form for
	''' captions, field labels and error texts.
	''' </summary>
	Private Enum Label
		EcmdOK = 1
		ElblOwnerCompanyCode = 2
		ElblCardNumber = 3
		ElblDateValidity = 4
		EfraCredit = 5
		ElblLastUse = 6
		ElblCardCredit = 7
		ElblFamilyCard = 8
		ElblInitialCredit = 9
		ElblFamilyCardValueYes = 10
		ElblFamilyCardValueNo = 11
		ElblBarCode = 12
        ElblCredit = 13
		ElblCardCreditAfterCredit = 14
		EcmdCancel = 15
		EcmdNewCard = 16
		EfraDebit = 17
		ElblDebit = 18
		ElblCardCreditAfterDebit = 19
		ElblPaymentAmount = 20
		EcmdOKCredit = 21
		EcmdOKDebit = 22
		ElblWaitTime = 23
		EcmdNewCardCredit = 24
		EcmdNewCardDebit = 25
		EFirstUse = 26
		EErrCalculateCredit = 27
		EErrBarCode = 28
		EErrDoublon = 29
		EMaxCreditBarCode = 30
	End Enum

    ''' <summary>
    ''' When True, Activated hides OK and New Card so that only Cancel is left.
    ''' </summary>
    Public CancelOnly As Boolean
    Public frmMain As System.Windows.Forms.Form
    Public Card As GType
    Public ManagementModel As GManagementModel
    Public Mode As GDeclaration.EShowMode

    ''' <summary>
    ''' MaxDebit, PaymentAmount and Debit are in the main currency; UpdateCard lowers MaxDebit and
    ''' PaymentAmount by each debit applied.
    ''' </summary>
    Public MaxDebit As Double
    Public PaymentAmount As Double
    Public Debit As Double

    ''' <summary>
    ''' Added unchanged to Card.Avoir by UpdateCard; Load resets it to 0 in both credit modes.
    ''' </summary>
    Public Credit As Double
    Public DetailCredits As New GCollectionGDetailCredit
    Public MaxNumberOfCard As Short 'Nbre maximum de carte que l'on peut creer dans sur ce point de vente

    Private CardCurrency As New GData.GCurrency
    ''' <summary>
    ''' Upper limit for the wait time. It is set only through the AllowUpdateWaitTime call in
    ''' LoadMessage and is used to clamp GNumWaitTime.
    ''' </summary>
    Private MaxWaitTime As Short

    ''' <summary>
    ''' The debit expressed in the card's own currency, which is the amount taken off Card.Avoir.
    ''' Debit holds the same amount in the main currency.
    ''' </summary>
    Private CurrencyDebit As Double
    ''' <summary>
    ''' True from Load until one of the three buttons is clicked. Closed reads it to tell a button
    ''' close from any other close.
    ''' </summary>
    Private Cross As Boolean
    Public bShowError As Boolean

    Public Const TEST_UNIQUE_BARCODE As String = "BARCODE"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' KeyPreview lets the form's KeyPress handler see keys before the focused control does.
        AddHandler Me.KeyPress, AddressOf frmCard_KeyPress
        Me.KeyPreview = True
    End Sub
	
	''' <summary>
	''' Fills captions and values for the current Mode and, in debit mode, works out Debit and
	''' CurrencyDebit. It needs Mode, Card, ManagementModel, MaxDebit and PaymentAmount set first.
	''' </summary>
	Private Sub LoadMessage()
		Dim _find As Boolean
		' Credit without card details shows no card balance, so the card currency is not looked up
		' in that mode.
		If Mode <> GDeclaration.EShowMode.ESMCreditInst Then
            _find = UpgradeSupport.GDataGDGlobal_definst.GD.FindCurrency(Card.CurrencyCode, CardCurrency)
		End If
		
		Me.Text = GGlobal.GTEMPI.GetCardTypeName()
		
		cmdOK.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdOK)
		cmdNewCard.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdNewCard)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdCancel)
		
		fraCredit.Visible = False
		fraDebit.Visible = False
		
		Dim _waitTime As Short
		Dim _currencyMainAmountDebit, _currencyMainAmountDebitConvert As Double
		' Hides the card detail area and moves the credit frame, error line, icon and buttons up
		' by the height of that area, then shrinks the form by the same amount.
		If Mode = GDeclaration.EShowMode.ESMCreditInst Then
			Picture2.Visible = False
			Dim d_Height As Double = fraCredit.Top - lblOwnerCompanyCode.Top
			
			fraCredit.Top = CInt(fraCredit.Top - d_Height)
			lblError.Top = CInt(lblError.Top - d_Height)
			Picture1.Top = CInt(Picture1.Top - d_Height)
			cmdOK.Top = CInt(cmdOK.Top - d_Height)
			cmdCancel.Top = CInt(cmdCancel.Top - d_Height)
			
			Me.Height = CInt(Me.Height - d_Height)
			
            lblOwnerCompanyCode.Visible = False
			lblCardNumber.Visible = False
			lblDateValidity.Visible = False
			lblLastUse.Visible = False
			lblCardCredit.Visible = False
			lblFamilyCard.Visible = False
			
			lblOwnerCompanyCodeValue.Visible = False
			lblCardNumberValue.Visible = False
			lblDateValidityValue.Visible = False
			lblLastUseValue.Visible = False
			lblCardCreditValue.Visible = False
			lblFamilyCardValue.Visible = False
		Else
			lblOwnerCompanyCode.Text = GGlobal.MMessage.FindMessage(1, Label.ElblOwnerCompanyCode)
			lblCardNumber.Text = GGlobal.MMessage.FindMessage(1, Label.ElblCardNumber)
			lblDateValidity.Text = GGlobal.MMessage.FindMessage(1, Label.ElblDateValidity)
            lblLastUse.Text = GGlobal.MMessage.FindMessage(1, Label.ElblLastUse)
			lblCardCredit.Text = GGlobal.MMessage.FindMessage(1, Label.ElblCardCredit)
			lblFamilyCard.Text = GGlobal.MMessage.FindMessage(1, Label.ElblFamilyCard)
			
			lblOwnerCompanyCodeValue.Text = Card.OwnerCompanyCode
			lblCardNumberValue.Text = Card.CardNumber
			' Card must be a GBCard.GCardCard at run time, or this cast throws.
			lblDateValidityValue.Text = CStr(CType(Card, GBCard.GCardCard).EndValidity)
			
			If Card.DateEmpty Then
				lblLastUseValue.Text = GGlobal.MMessage.FindMessage(1, Label.EFirstUse)
			Else
                lblLastUseValue.Text = CStr(Card.LastPassage)
			End If
			lblCardCreditValue.Text = CardCurrency.FormatCurr(Card.Avoir)
			If Card.FamilyCard Then
                lblFamilyCardValue.Text = GGlobal.MMessage.FindMessage(1, Label.ElblFamilyCardValueYes)
			Else
                lblFamilyCardValue.Text = GGlobal.MMessage.FindMessage(1, Label.ElblFamilyCardValueNo)
			End If
		End If
		
		If Mode = GDeclaration.EShowMode.ESMCredit Or Mode = GDeclaration.EShowMode.ESMCreditInst Then
			fraCredit.Visible = True
			cmdOK.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdOKCredit)
			' OK starts disabled in the credit modes.
			cmdOK.Enabled = False
			fraCredit.Text = GGlobal.MMessage.FindMessage(1, Label.EfraCredit)
			lblBarcode.Text = GGlobal.MMessage.FindMessage(1, Label.ElblBarCode)
			lblCredit.Text = GGlobal.MMessage.FindMessage(1, Label.ElblCredit)
			txtBarCode.Text = ""
			lblCreditValue.Text = ""
			lblCardCreditAfterCreditValue.Text = ""
			lblWaitTime.Text = GGlobal.MMessage.FindMessage(1, Label.ElblWaitTime)
			
			' The stored WaitTime setting is read with a default of -1, meaning nothing stored,
			' and falls back to the model's value. If the cashier may not edit the wait time, the
			' model's value is always used and the field is locked. _waitTime and MaxWaitTime get
			' their values only from the AllowUpdateWaitTime call.
			If GGlobal.IsAllowCashierUpdateWaitTime And ManagementModel.AllowUpdateWaitTime(_waitTime, MaxWaitTime) Then
				_find = GGlobal.Config.ReadInteger("Parameter", "WaitTime", -1, GGlobal.WaitTime)
				If GGlobal.WaitTime = -1 Then
					GGlobal.WaitTime = _waitTime
				End If
                GNumWaitTime.Text = CStr(GGlobal.WaitTime)
				GNumWaitTime.GEnabled = True
			Else
				GGlobal.WaitTime = _waitTime
				GNumWaitTime.Text = CStr(GGlobal.WaitTime)
				GNumWaitTime.GEnabled = False
			End If
		End If
		
		If Mode = GDeclaration.EShowMode.ESMCredit Then
			cmdNewCard.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdNewCardCredit)
			lblCardCreditAfterCredit.Text = GGlobal.MMessage.FindMessage(1, Label.ElblCardCreditAfterCredit)
		End If
		
		If Mode = GDeclaration.EShowMode.ESMCreditInst Then
			lblCardCreditAfterCredit.Text = GGlobal.MMessage.FindMessage(1, Label.ElblPaymentAmount)
		End If
		
		If Mode = GDeclaration.EShowMode.ESMDebit Then
			fraDebit.Text = GGlobal.MMessage.FindMessage(1, Label.EfraDebit)
			lblPaymentAmount.Text = GGlobal.MMessage.FindMessage(1, Label.ElblPaymentAmount)
			lblDebit.Text = GGlobal.MMessage.FindMessage(1, Label.ElblDebit)
			lblCardCreditAfterDebit.Text = GGlobal.MMessage.FindMessage(1, Label.ElblCardCreditAfterDebit)
			
            ' The card balance is converted into the main currency so that it can be compared with
            ' MaxDebit. With a single currency the balance is used as it is.
            If CardCurrency.Code.Value <> UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value Then
                CardCurrency.Convert(Card.Avoir, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency, _currencyMainAmountDebit)
                _currencyMainAmountDebit = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(_currencyMainAmountDebit, GData.GDeclaration.ERoundMode.ERMDefault)
            Else
                _currencyMainAmountDebit = Card.Avoir
            End If
			
			' The debit is the card balance, capped at MaxDebit. Example with a single currency:
			' balance 50, MaxDebit 30, PaymentAmount 80 gives Debit 30, 50 still to pay and a
			' balance of 20 after the debit. With MaxDebit 60 it gives Debit 50, 30 to pay and a
			' balance of 0.
			If _currencyMainAmountDebit <= MaxDebit Then
				CurrencyDebit = Card.Avoir
				Debit = _currencyMainAmountDebit
			Else
				Debit = MaxDebit
                ' When capped, the main-currency limit is converted back into the card currency
                ' for CurrencyDebit.
                UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(Debit, CardCurrency, _currencyMainAmountDebitConvert)
				CurrencyDebit = _currencyMainAmountDebitConvert
			End If
			
            lblPaymentAmountValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(PaymentAmount - Debit)
            ' The card-currency debit line is filled only when the card currency differs from the
            ' main currency.
            If CardCurrency.Code.Value <> UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value Then
                lblDebitValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Debit)
                lblCurrencyDebitValue.Text = CardCurrency.FormatCurr(CurrencyDebit)
            Else
                lblDebitValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Debit)
                lblCurrencyDebitValue.Text = ""
            End If
			lblCardCreditAfterDebitValue.Text = CardCurrency.FormatCurr(Card.Avoir - CurrencyDebit)
			
			cmdOK.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdOKDebit)
      ' An empty card has nothing to debit, so OK is disabled and New Card uses the plain caption.
      If Card.Avoir = 0# Then
        cmdNewCard.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdNewCard)
        cmdOK.Enabled = False
      Else
        cmdNewCard.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdNewCardDebit)
      End If
			
			fraDebit.Visible = True
		End If
		
		' Shows the card component's last error message when the caller asked for it; otherwise
		' the warning area is cleared.
		If bShowError Then
			DisplayWarning(GBCard.GCardComponent.Error.Message.Message)
		Else
			DisplayWarning("")
		End If
	End Sub
	
	''' <summary>
	''' An empty message hides the warning icon. Any other message shows it beside the text.
	''' </summary>
	Private Sub DisplayWarning(ByVal msg As String)
		If msg <> "" Then
			lblError.Text = msg
			Picture1.Visible = True
		Else
			lblError.Text = ""
			Picture1.Visible = False
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Dim lB As Short
        Dim bRetDelete As Boolean
        Dim strBarCode As GBasic.GBString
        strBarCode = New GBasic.GBString
		
		'UPGRADE_NOTE: Cross status modifié sur 0 du REFAIRE_FORML_GLOBAL au frmCard_MODIFF
		Cross = False
		
		GGlobal.OperationCard = False
		If Not (ManagementModel Is Nothing Or DetailCredits Is Nothing) Then
			' When each ticket must be unique, every barcode gathered in DetailCredits is deleted
			' from the temposki numbers, so none stay reserved for a sale that did not happen.
			If ManagementModel.ControlUniqueTicket.Value Then
				For lB = 1 To DetailCredits.Count
					strBarCode.Value = DetailCredits.Item(CInt(lB)).BarCode
					bRetDelete = UpgradeSupport.GSaleGSLGlobal_definst.GSL.DeleteTemposkiNumber(strBarCode, True)
				Next lB
			End If
		End If
        On Error GoTo 0
		Me.Close()
	End Sub
	
	''' <summary>
	''' In the credit modes a zero Credit leaves the card unchanged and clears OperationCard to show
	''' that no operation took place. In debit mode the card loses CurrencyDebit in its own
	''' currency, while MaxDebit and PaymentAmount lose Debit in the main currency, so the caller
	''' can read what remains for the next card.
	''' </summary>
	Private Sub UpdateCard()
		If Mode = GDeclaration.EShowMode.ESMCredit Or Mode = GDeclaration.EShowMode.ESMCreditInst Then
            If Credit = 0# Then
                GGlobal.OperationCard = False
            Else
                Card.LastPassage = Today
                Card.Avoir = Card.Avoir + Credit
            End If

		ElseIf Mode = GDeclaration.EShowMode.ESMDebit Then
			If Debit = 0# Then
				GGlobal.OperationCard = False
			Else
                Card.LastDebit = Today
				Card.Avoir = Card.Avoir - CurrencyDebit
				MaxDebit = MaxDebit - Debit
				PaymentAmount = PaymentAmount - Debit
			End If
		End If
	End Sub
	
	Private Sub cmdNewCard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewCard.Click
		'UPGRADE_NOTE: Cross status modifié sur 0 du REFAIRE_FORML_GLOBAL au frmCard_MODIFF
		Cross = False
		
		UpdateCard()
		
		' Tells the caller to go on with another card once this dialog closes.
		GGlobal.NewCard = True
		Me.Close()
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		'UPGRADE_NOTE: Cross status modifié sur 0 du REFAIRE_FORML_GLOBAL au frmCard_MODIFF
		Cross = False
		
		UpdateCard()
		
		Me.Close()
	End Sub
	
	Private Sub frmCard_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        If Mode = GDeclaration.EShowMode.ESMCredit Or Mode = GDeclaration.EShowMode.ESMCreditInst Then
            txtBarCode.Focus()
        End If


        ' Buttons can be hidden but never shown again here, because each stays visible only if it
        ' already was.
        cmdOK.Visible = cmdOK.Visible And Not CancelOnly
        cmdNewCard.Visible = cmdNewCard.Visible And Not CancelOnly

        ' The second call makes Cancel the cancel button whenever it is visible.
        VB6.SetCancel(cmdOK, cmdOK.Visible)
        VB6.SetCancel(cmdCancel, cmdCancel.Visible)
        ' Being the cancel button once gave OK the Cancel result, which closed the window before its click ran.
        cmdOK.DialogResult = DialogResult.None

    End Sub
	
	Private Sub frmCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'UPGRADE_NOTE: Cross status modifié sur -1 du REFAIRE_FORML_GLOBAL au frmCard_MODIFF
		Cross = True
		
		' Credit and the barcode list start empty for each showing in the credit modes.
		If Mode = GDeclaration.EShowMode.ESMCredit Or Mode = GDeclaration.EShowMode.ESMCreditInst Then
			Credit = 0
			Me.ListBarCode.Items.Clear()
		End If
		
		'UPGRADE_NOTE: NewCard statut modifié au REFAIRE_FORML_GLOBAL sur False
		GGlobal.NewCard = False
		
		'UPGRADE_NOTE: OperationCard statut modifié au REFAIRE_FORML_GLOBAL sur -1
		GGlobal.OperationCard = True
		
		Dim bRead As Boolean
		' Loads the stored wait time with a default of 0. LoadMessage may read it again or
		' overwrite it in the credit modes.
		bRead = GGlobal.Config.ReadInteger("Parameter", "WaitTime", 0, GGlobal.WaitTime)
		
		LoadMessage()
	End Sub
	
	Private Sub frmCard_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        Dim strBarCode As GBasic.GBString
        strBarCode = New GBasic.GBString
		Dim bRetDelete As Boolean
		Dim lB As Short
		
		' Cross is still True only when the window is closed without OK, New Card or Cancel, so
		' the Cancel cleanup is done here instead.
		If Cross Then
			GGlobal.OperationCard = False
			If Not ManagementModel Is Nothing And Not DetailCredits Is Nothing Then
				If ManagementModel.ControlUniqueTicket.Value Then
					'Efface du fichier temposki les numéros de carte qui ne sont pas
					'encaissées par le logiciel
					For lB = 1 To DetailCredits.Count
                        strBarCode.Value = DetailCredits.Item(CInt(lB)).BarCode
						bRetDelete = UpgradeSupport.GSaleGSLGlobal_definst.GSL.DeleteTemposkiNumber(strBarCode, True)
					Next lB
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Parses the typed value into GGlobal.WaitTime. A value above MaxWaitTime is clamped and
	''' written back to the field, and only values within the limit are saved to the WaitTime
	''' setting.
	''' </summary>
	Private Sub GNumWaitTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumWaitTime.Change
		GGlobal.WaitTime = UpgradeSupport.GBasicGBGlobal_definst.GB.StringToInteger(eventArgs.Text)
		If GGlobal.WaitTime > MaxWaitTime Then
			GGlobal.WaitTime = MaxWaitTime
            GNumWaitTime.Text = CStr(GGlobal.WaitTime)
		Else 
			Dim bRetWrite As Boolean
			bRetWrite = GGlobal.Config.WriteInteger("Parameter", "WaitTime", GGlobal.WaitTime)
		End If
	End Sub
End Class
