' Shows a card's details in a dialog: owner company, number, validity end and total discount, plus
' optional management-model discount limits, contract customer, client name and an error message.
' The caller sets the public fields before the form loads. Load resets GGlobal.OperationCard to
' False, fills every label through LoadMessage, and hides OK when cancelOnly is set. Only the OK
' button sets OperationCard to True before closing, so the caller reads that flag afterwards to
' learn whether the user confirmed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmCard
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' When True, OK is hidden, so the dialog can only be dismissed and OperationCard stays False.
	''' </summary>
	Public cancelOnly As Boolean
	
	Public frmMain As System.Windows.Forms.Form
	''' <summary>
	''' Must be set before loading; LoadMessage reads it and casts it to GBCard.GCardCard for the
	''' validity date, so a card of another type fails that cast.
	''' </summary>
	Public Card As GType
	Public ManagementModel As GManagementModel
	Public Client As GGCLient.GClient
	''' <summary>
	''' When True, the message of the last GCardComponent error is shown together with Picture1.
	''' </summary>
	Public bShowError As Boolean
	
	'----- Local Enumerators
	Private Enum Label As Integer
		EcmdOK = 1
		ElblOwnerCompanyCode = 2
		ElblCardNumber = 3
		ElblDateValidity = 4
		EfraUse = 5
		ElblTotDiscountAmount = 6
		ElblMMTotDiscountAmount1 = 7
		ElblMMTotDiscountAmount2 = 8
		EcmdCancel = 9
		ElblCC = 10
		EfraClient = 11
		ENoClient = 12
		ElblRemainDiscountAmount = 13
	End Enum
	
	'----- Load Global Message Dictionary
	Private Sub LoadMessage()
		
		Dim contractCustomer As New GData.GContractCustomer
		Dim bExists As Boolean
		
		Me.Text = GGlobal.GACTI.GetCardTypeName()
		
		lblOwnerCompanyCode.Text = GGlobal.MMessage.FindMessage(1, Label.ElblOwnerCompanyCode)
		lblCardNumber.Text = GGlobal.MMessage.FindMessage(1, Label.ElblCardNumber)
		lblDateValidity.Text = GGlobal.MMessage.FindMessage(1, Label.ElblDateValidity)
		fraUse.Text = GGlobal.MMessage.FindMessage(1, Label.EfraUse)
		lblTotDiscountAmount.Text = GGlobal.MMessage.FindMessage(1, Label.ElblTotDiscountAmount)
		cmdOK.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(1, Label.EcmdCancel)
		
		lblCC.Text = GGlobal.MMessage.FindMessage(1, Label.ElblCC)
		lblCC.Visible = False
		lblCCValue.Visible = False
		
		fraClient.Visible = False
		lblMMTotDiscountAmount.Visible = False
		lblMMTotDiscountAmountValue.Visible = False
		lblRemainDiscountAmount.Visible = False
		lblRemainDiscountAmountValue.Visible = False
		If Not ManagementModel Is Nothing Then
			
			lblMMTotDiscountAmount.Visible = True
			' A zero maximum shows only the label with its alternate text; the maximum and
			' remaining amounts stay hidden.
			If ManagementModel.MaxDiscountAmount.Value <> 0 Then
				lblMMTotDiscountAmountValue.Visible = True
				lblRemainDiscountAmount.Visible = True
				lblRemainDiscountAmountValue.Visible = True
				
				lblMMTotDiscountAmount.Text = GGlobal.MMessage.FindMessage(1, Label.ElblMMTotDiscountAmount1)
				lblMMTotDiscountAmountValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ManagementModel.MaxDiscountAmount.Value)
				lblRemainDiscountAmount.Text = GGlobal.MMessage.FindMessage(1, Label.ElblRemainDiscountAmount)
				' Remaining is the maximum minus the card's total; for example, 500 - 120 gives
				' 380. It goes negative if the total exceeds the maximum.
				lblRemainDiscountAmountValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ManagementModel.MaxDiscountAmount.Value - Card.TotDiscountAmount)
			Else 
				lblMMTotDiscountAmount.Text = GGlobal.MMessage.FindMessage(1, Label.ElblMMTotDiscountAmount2)
			End If
			
			' The contract customer line appears only when a code is set and the lookup finds that
			' customer.
			If ManagementModel.ContractCustomer_Code.Value <> "" Then
				
				bExists = UpgradeSupport.GDataGDGlobal_definst.GD.FindContractCustomer(ManagementModel.ContractCustomer_CompanyCode, ManagementModel.ContractCustomer_Code, contractCustomer)
				If bExists Then
					lblCC.Visible = True
					lblCCValue.Visible = True
					lblCCValue.Text = contractCustomer.Code.Value & "  " & contractCustomer.Name.Value
				End If
			End If
			
		End If
		
		fraClient.Visible = True
		fraClient.Text = GGlobal.MMessage.FindMessage(1, Label.EfraClient)
		If Not Client Is Nothing Then
			lblClientName.Text = Client.SurName.Value & " " & Client.Name.Value & " (" & Client.Code.Value & ")"
		Else 
			lblClientName.Text = GGlobal.MMessage.FindMessage(1, Label.ENoClient)
		End If
		
		lblOwnerCompanyCodeValue.Text = Card.OwnerCompanyCode
		lblCardNumberValue.Text = Card.CardNumber
		lblDateValidityValue.Text = CStr(CType(Card, GBCard.GCardCard).EndValidity)
		
		lblTotDiscountAmountValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Card.TotDiscountAmount)
		
		If bShowError Then
			lblError.Text = GBCard.GCardComponent.Error.message.Message
			Picture1.Visible = True
		Else 
			lblError.Text = ""
			Picture1.Visible = False
		End If
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' The flag is set before closing so that it is already True when the caller resumes.
		GGlobal.OperationCard = True
		Me.Close()
	End Sub
	
	Private Sub frmCard_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Errors are ignored so that activation does not fail when OK cannot take focus.
		On Error Resume Next
		cmdOK.Focus()
	End Sub
	
	Private Sub frmCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' The flag is reset here so that a confirmation from an earlier showing does not carry
		' over.
		GGlobal.OperationCard = False
		
		LoadMessage()
		cmdOK.Visible = Not cancelOnly
	End Sub
End Class
