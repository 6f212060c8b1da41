' Edits one card group in a form. Load copies CardGroup into the controls and shows or hides them
' according to the card-type component and card-system component it obtains. The handlers collect
' card numbers in lstCardNumbers, refuse duplicates, record edits in the shared modify flag and
' call UpdateContext. OK copies the controls back and, inside one GC transaction, saves the group,
' replaces its card numbers, cash desk models and cash desks, then validates the numbering.
' Closing asks about discarding only after Cancel on an existing, modified group.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class mdiCardGroup
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The guard skips events raised before Load. Load sets bComponentsLoaded first, so check
	''' states it assigns still set modify, and Load clears modify again at its very end.
	''' </summary>
	Private Sub chkFamilyCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFamilyCard.CheckStateChanged
		If bComponentsLoaded Then
			modify = True
			UpdateContext()
		End If
	End Sub
	
	Private Sub ChkInputSecretCode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkInputSecretCode.CheckStateChanged
		If bComponentsLoaded Then
			modify = True
			' Toggling the box also rewrites its caption, so the computed secret appears or
			' disappears with the check.
			RefreshSecretCode()
		End If
	End Sub
	
	''' <summary>
	''' Does nothing while the owner company is empty. When checked, the secret comes from the owner
	''' company, card type and first card number and is appended to the caption after four spaces;
	''' when unchecked the caption is the plain label.
	''' </summary>
	Private Sub RefreshSecretCode()
		If GMaskOwnerCompany.Text <> "" Then
			If ChkInputSecretCode.CheckState = System.Windows.Forms.CheckState.Checked Then
				secret = UpgradeSupport.GCardGCGlobal_definst.GC.CalcSecret((GMaskOwnerCompany.Text), CardGroup.CardType, CInt(GNumFirstNumber.Text))
				ChkInputSecretCode.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ESecretCode) & "    " & CInt(secret)
			Else
				ChkInputSecretCode.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ESecretCode)
			End If
		End If
	End Sub
	
	Private Sub ChkMaxDebitForCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkMaxDebitForCard.CheckStateChanged
		If bComponentsLoaded Then
			' Checked means no per-card maximum, and OK then stores 0. Unchecked shows the amount
			' field and moves focus into it.
			If ChkMaxDebitForCard.CheckState = System.Windows.Forms.CheckState.Checked Then
				GNumMaxDebitForCard.Visible = False
			Else
				GNumMaxDebitForCard.Visible = True
				GNumMaxDebitForCard.Focus()
			End If
			modify = True
			UpdateContext()
		End If
	End Sub
	
	
	Private Sub mskChipID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskChipID.Change
		' Errors are ignored, so a failed Focus call cannot interrupt typing.
		On Error Resume Next
		
		
		' After two chip characters, input continues in the card number field.
		If VB.Len(mskChipID.Text) = 2 Then
			mskCardNumber.Focus()
		End If
	End Sub
	
	Private Sub mskCardNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCardNumber.Change
		
		UpdateContext()
		' While a number is being typed, Enter triggers Add instead of OK. Load makes OK the
		' default again.
		VB6.SetDefault(cmdAddNum, True)
		
	End Sub
	
	Private Sub lstCardNumbers_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCardNumbers.SelectedIndexChanged
		
		If bComponentsLoaded Then
			UpdateContext()
		End If
	End Sub
	
	Private Sub cmdAddNum_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddNum.Click
		Dim sTemp As String
		Dim Account As Integer
		
		sTemp = Trim(mskCardNumber.Text)
		
		' Key cards prefix the chip id. For example, chip "A1" and number "1234" give "A1-1234"
		' before formatting.
		If CardSystemComponent.IsNumberingKeyCard() Then
			sTemp = Trim(mskChipID.Text) & "-" & sTemp
		End If
		
		CardSystemComponent.FormatCardNumber(sTemp)
		
		' The formatted text is what gets compared, so a duplicate is ignored silently. The inputs
		' are not cleared and modify is left unchanged.
		If Not IsCardNumberInList(sTemp) Then
			' Items.Add returns the index of the new entry, which is then selected.
			Account = lstCardNumbers.Items.Add(sTemp)
			lstCardNumbers.SelectedIndex = Account
			
			mskChipID.Text = ""
			mskCardNumber.Text = ""
			mskCheckNumber.Text = ""
			
			modify = True
			UpdateContext()
		End If
		
		UpgradeSupport.GUIGUIGlobal_definst.GU.SetFocus(mskCardNumber)
		UpgradeSupport.GUIGUIGlobal_definst.GU.SetFocus(mskChipID)
		UpgradeSupport.GUIGUIGlobal_definst.GU.SetFocus(GNumFirstNumber)
	End Sub
	
	''' <summary>
	''' Linear search with exact string comparison. An empty list returns False.
	''' </summary>
	Private Function IsCardNumberInList(ByRef CardNumber As String) As Boolean
		Dim cpt As Short
		
		For cpt = 0 To lstCardNumbers.Items.Count - 1
			If VB6.GetItemString(lstCardNumbers, cpt) = CardNumber Then
				IsCardNumberInList = True
				Exit Function
			End If
		Next 
		
		IsCardNumberInList = False
		
	End Function
	
	Private Sub cmdDeleteNum_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteNum.Click
		Dim Pass As Short
		
		Pass = lstCardNumbers.SelectedIndex
		
		If Not Pass = -1 Then
			lstCardNumbers.Items.RemoveAt(Pass)
			
			' Selects the entry before the removed one, or the new first entry when index 0 was
			' removed. For example, removing index 3 selects 2, and removing 0 from three entries
			' selects the new 0.
			Select Case Pass
				Case 0
					
					Pass = 0
				Case Is > 0
					
					Pass = Pass - 1
			End Select
			
			' A now-empty list is left with no selection.
			If lstCardNumbers.Items.Count > 0 Then
				lstCardNumbers.SelectedIndex = Pass
			End If
			
			modify = True
			UpdateContext()
		End If
	End Sub
	
	Private Sub cmdReadNum_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadNum.Click
		Dim sCollection As GBasic.GCollectionString
		Dim i As Short
		Dim sCardNumber As String
		
		sCollection = New GBasic.GCollectionString
		
		' The label is handed to the read dialog through shared GD state, and MPrivateCard is
		' reinitialised before ShowRead fills sCollection.
		UpgradeSupport.GDataGDGlobal_definst.GD.CardGroupLabelToEdit.Value = mskLabel.Text
		
		UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.Init((True))
		
		GGlobal.CardApplicationInstance.ShowRead(CardSystemComponent, CardComponent, True, (GMaskOwnerCompany.Text), sCollection)
		
		If sCollection.Count > 0 Then
			
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			' sCollection is indexed from 1. Each number not already listed is added and selected,
			' so the last new one ends up selected.
			For i = 1 To sCollection.Count
				sCardNumber = sCollection.Item(i)
				If Not IsCardNumberInList(sCardNumber) Then
					Dim lIndex As Integer = lstCardNumbers.Items.Add((sCollection.Item(i)))
					lstCardNumbers.SelectedIndex = lIndex
					' modify is set only when at least one new number arrived. UpdateContext still
					' runs when every number was a duplicate.
					modify = True
				End If
			Next 
			
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
			UpdateContext()
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Closing reads this flag to decide whether to ask about discarding changes.
		_cancelRequested = True
		
		Me.Close()
	End Sub
	
	Private Sub cmdClient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClient.Click
		Dim sClientCode As GBasic.GBString
		Dim Client As GGCLient.GClient
		
		Dim sVarClientCode As String
		Dim sVarClientName As String
		
		' The current texts are kept so that they are written back unchanged when no client is
		' picked.
		sVarClientCode = txtClientCode.Text
		sVarClientName = txtClientName.Text
		
		sClientCode = New GBasic.GBString
		
		UpgradeSupport.GGCLientGGCGlobal_definst.GGC.DelPrintClient = True
		
		sClientCode.Value = ""
		
		' The client dialog opens in client-management mode with an empty code. Its choice is read
		' afterwards from GGC.Client.
		UpgradeSupport.GWGClientGWGCGlobal_definst.GWGC.ShowClient((Nothing), CardGroup.CompanyCode, (False), (False), (False), (False), (False), (False), sClientCode, GGCLient.GDeclaration.ECallMode.ClientManagement, Nothing, "", True, 0, Nothing)
		
		
		If Not UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client Is Nothing Then
			Client = New GGCLient.GClient
			
			' A client found in this company supplies its code and "surname name". Otherwise only
			' the chosen code is kept and the name is cleared.
			If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(CardGroup.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code, Client) Then
				sVarClientCode = Client.Code.Value
				sVarClientName = Client.SurName.Value & " " & Client.Name.Value
			Else
				sVarClientCode = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code.Value
				sVarClientName = ""
			End If
			
		End If
		
		txtClientCode.Text = sVarClientCode
		txtClientName.Text = sVarClientName
		
	End Sub
	
	Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

		' Each test is independent. Allowed groups get a topic only for the three listed card
		' types, and forbidden groups always get the forbidden-lot topic.
		If (CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTAllowed) And (CardGroup.CardType = GData.GDeclaration.ECardType.ALExchangeVoucher) Then UpgradeSupport.GCardGCGlobal_definst.GC.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_ALExchangeVoucher.htm")
		If (CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTAllowed) And (CardGroup.CardType = GData.GDeclaration.ECardType.EGDCLubCard) Then UpgradeSupport.GCardGCGlobal_definst.GC.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_ALClubCard.htm")
		If (CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTAllowed) And (CardGroup.CardType = GData.GDeclaration.ECardType.EGDCSkiTimeCard) Then UpgradeSupport.GCardGCGlobal_definst.GC.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_AL_TemposkiCard.htm")
		If CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTForbidden Then UpgradeSupport.GCardGCGlobal_definst.GC.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_ForbiddenLot.htm")
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim i As Short
		Dim Pass As Short
		Dim sCardNumber As New GBasic.GBString
		Dim dNow As New GBasic.GBDate
		Dim sCode As GBasic.GBString
		Dim bSuccessful As Boolean
		
		sCode = New GBasic.GBString
		
		bSuccessful = True
		
		' Without modify nothing is saved, bSuccessful stays True and the form simply closes.
		If modify Then
			CardGroup.CompanyCode.Value = GGlobal.Cashier.CompanyCode.Value
			
			CardGroup.OwnerCompanyCode.Value = GMaskOwnerCompany.Text
			
			CardGroup.FirstCardNumber = CInt(GNumFirstNumber.Text)
			CardGroup.LastCardNumber = CInt(GNumLastNumber.Text)
			CardGroup.Label.Value = mskLabel.Text
			
			CardGroup.LastCardNumber = CInt(GNumLastNumber.Text)
			
			' The secret-code flag is stored only for Debit and ski-time cards with the box
			' checked; every other card type stores False.
			CardGroup.InputSecretCode.Value = ((CardGroup.CardType = GData.GDeclaration.ECardType.Debit) Or (CardGroup.CardType = GData.GDeclaration.ECardType.EGDCSkiTimeCard)) And ChkInputSecretCode.CheckState = System.Windows.Forms.CheckState.Checked
			
			' Option 1 means interval and anything else means enumeration. Enumeration zeroes the
			' first and last numbers read just above.
			CardGroup.NumberingType = IIf(optNumberingType.Item(1).Checked = True, GGCardSystem.GDeclaration.ENumberingType.ENTInterval, GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration)
			
			If CardGroup.NumberingType = GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration Then
				CardGroup.FirstCardNumber = 0
				CardGroup.LastCardNumber = 0
			End If
			
			If Create Then
				CardGroup.InternalRef.Value = UpgradeSupport.GBasicGBGlobal_definst.GB.InternalRef()
			End If
			
			' With a calendar chosen, its company and the fixed type 4 are stored. Without one,
			' the codes are emptied and the type is -1.
			If Trim(GComboCal.Text) <> "" Then
				CardGroup.Calendar_CompanyCode.Value = CardGroup.CompanyCode.Value
				CardGroup.Calendar_Type = 4
				CardGroup.Calendar_Code.Value = GComboCal.Text
			Else
				CardGroup.Calendar_CompanyCode.Value = ""
				CardGroup.Calendar_Type = -1
				CardGroup.Calendar_Code.Value = ""
			End If
			
			If Trim(txtClientCode.Text) <> "" Then
				CardGroup.ClientCode.Value = txtClientCode.Text
			Else
				CardGroup.ClientCode.Value = ""
			End If
			
			
			CardGroup.ManagementModel_CompanyCode.Value = CardGroup.CompanyCode.Value
			CardGroup.ManagementModel_Type = CardGroup.CardType
			' Forbidden groups store a single space as the management model code.
			CardGroup.ManagementModel_Code.Value = IIf(CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTAllowed, GcmbManagementModel.Text, " ")
			
			CardGroup.InitialCredit.Value = UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble((GNuminitialCredit.Text))
			
			If tcurrency Then
				CardGroup.CurrencyCode.Value = GComboCurrency.Text
			Else
				CardGroup.CurrencyCode.Value = ""
			End If
			
			CardGroup.FamilyCard.Value = chkFamilyCard.CheckState = System.Windows.Forms.CheckState.Checked
			
			CardGroup.OneDebitOnly.Value = ChkOneDebitOnly.CheckState = System.Windows.Forms.CheckState.Checked
			
			If ChkMaxDebitForCard.CheckState = System.Windows.Forms.CheckState.Checked Then
				CardGroup.MaxDebitForCard.Value = 0
			Else
				CardGroup.MaxDebitForCard.Value = UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble(GNumMaxDebitForCard.Text)
			End If
			
			
			' Every later step runs only while bSuccessful holds. The first failure skips the
			' rest, and EndTransaction receives False.
			If bSuccessful Then bSuccessful = UpgradeSupport.GCardGCGlobal_definst.GC.BeginTransaction()
			
			If bSuccessful Then
				If Create Then
					bSuccessful = CardGroup.AddNew((False))
				Else
					bSuccessful = CardGroup.Update((False))
				End If
			End If
			
			' Child rows are replaced by deleting all of them and re-adding the current lists.
			' Card numbers are re-added only when option 2 is checked, so an interval group keeps
			' none.
			If bSuccessful Then bSuccessful = CardGroup.DeleteAllCardNumbers((False))
			
			
			If bSuccessful And optNumberingType.Item(2).Checked Then
				For i = 0 To lstCardNumbers.Items.Count - 1
					sCode.Value = VB6.GetItemString(lstCardNumbers, i)
					bSuccessful = CardGroup.AddNewCardNumber(sCode, (False))
					If Not bSuccessful Then Exit For
				Next 
			End If
			
			If bSuccessful Then bSuccessful = CardGroup.DeleteAllCardCashDeskModel((False))
			
			If bSuccessful Then
				
				For i = 0 To ListInCDM.Items.Count - 1
					' Entries read "code description". The code is the text before the first
					' space; for example "CD01 Main desk" gives "CD01".
					Pass = InStr(1, VB6.GetItemString(ListInCDM, i), Chr(32))
					sCode.Value = VB.Left(VB6.GetItemString(ListInCDM, i), Pass - 1)
					bSuccessful = CardGroup.AddNewCardCashDeskModel(sCode, (False))
					If Not bSuccessful Then Exit For
				Next 
			End If
			If bSuccessful Then bSuccessful = CardGroup.DeleteAllCardCashDesk((False))
			
			If bSuccessful Then
				
				For i = 0 To ListInCD.Items.Count - 1
					Pass = InStr(1, VB6.GetItemString(ListInCD, i), Chr(32))
					sCode.Value = VB.Left(VB6.GetItemString(ListInCD, i), Pass - 1)
					bSuccessful = CardGroup.AddNewCardCashDesk(sCode, (False))
					If Not bSuccessful Then Exit For
				Next 
			End If
			
			' Validation runs inside the transaction, after all writes, so invalid numbering is
			' not committed together with the rest.
			If bSuccessful Then
				bSuccessful = IsNumberingValid
			End If
			
			
			UpgradeSupport.GCardGCGlobal_definst.GC.EndTransaction(bSuccessful)
			
		End If
		
		If bSuccessful Then
			Me.Close()
		Else
			' On failure the form stays open and the GC error is shown.
			GUI.GErrorMessage.Display(UpgradeSupport.GCardGCGlobal_definst.GC.Error, True, "")
		End If
	End Sub
	
	''' <summary>
	''' Delegates to GC by numbering type. Any other type counts as valid.
	''' </summary>
	Private Function IsNumberingValid() As Boolean
		IsNumberingValid = True
		
		Select Case CardGroup.NumberingType
			Case GGCardSystem.GDeclaration.ENumberingType.ENTInterval
				IsNumberingValid = UpgradeSupport.GCardGCGlobal_definst.GC.IsIntervalValid(CardGroup)
				
			Case GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration
				IsNumberingValid = UpgradeSupport.GCardGCGlobal_definst.GC.IsEnumerationValid(CardGroup)
				
		End Select
	End Function
	
	Private Sub mdiCardGroup_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Activated
		' Focus errors on activation are ignored.
		On Error Resume Next
		
		mskLabel.Focus()
		
	End Sub
	
	Private Sub mdiCardGroup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Set first so that handlers run during Load take effect. The modify flag they raise is
		' cleared at the end.
		bComponentsLoaded = True
		
		UpdateInterval = True
		
		CardComponent = UpgradeSupport.GCardGCGlobal_definst.GC.GetCardComponent(CardGroup.CardType)
		
		' ScreenTop is passed the flags Pass, Family, CardLabel, TopNew and tcurrency; the rest of
		' Load reads Pass, Family and tcurrency.
		CardComponent.ScreenTop(Pass, Family, CardLabel, TopNew, tcurrency)
		
		UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(CardGroup.CardSystem_Code, CardSystemComponent)
		
		mskCardNumber.Mask = CardSystemComponent.GetCardNumberInputMask
		
		
		' When the card system forbids intervals, enumeration is forced and both option buttons
		' are hidden.
		If Not CardSystemComponent.IsCardGroupNumberingTypeAllowed(GGCardSystem.GDeclaration.ENumberingType.ENTInterval) Then
			CardGroup.NumberingType = GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration
			optNumberingType.Item(1).Visible = False
			optNumberingType.Item(2).Visible = False
		End If
		
		
		' Without key cards the chip field is hidden, so the number field is stretched to the
		' list's width.
		If Not CardSystemComponent.IsNumberingKeyCard Then
			mskCardNumber.Left = lstCardNumbers.Left
			mskCardNumber.Width = lstCardNumbers.Width
		End If
		
		If Not CardSystemComponent.IsCardGroupClientVisible() Then
			lblClient.Visible = False
			txtClientCode.Visible = False
			txtClientName.Visible = False
			cmdClient.Visible = False
		End If
		
		mskChipID.Visible = CardSystemComponent.IsNumberingKeyCard
		mskCheckNumber.Visible = CardSystemComponent.IsNumberingKeyCard
		
		GMaskOwnerCompany.Text = CardGroup.OwnerCompanyCode.Value
		GNumFirstNumber.Text = CStr(CardGroup.FirstCardNumber)
		mskLabel.Text = CardGroup.Label.Value
		GNumLastNumber.Text = CStr(CardGroup.LastCardNumber)
		txtClientCode.Text = CardGroup.ClientCode.Value
		
		
		optNumberingType.Item(1).Checked = CardGroup.NumberingType = GGCardSystem.GDeclaration.ENumberingType.ENTInterval
		optNumberingType.Item(2).Checked = CardGroup.NumberingType = GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration
		
		fraOK.Visible = CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTAllowed
		
		LoadComboCurrency()
		
		' Pass means one card number only. It disables the last-number and count fields and shows
		' the secret-code box.
		OneNumberAllowed = Pass
		
		If Pass Then
			' The secret computed here is not kept; RefreshSecretCode computes it again for the
			' caption.
			UpgradeSupport.GCardGCGlobal_definst.GC.CalcSecret((CardGroup.OwnerCompanyCode.Value), CardGroup.CardType, CardGroup.FirstCardNumber)
			ChkInputSecretCode.Visible = True
			' IIf gives 1 for checked and 0 for unchecked.
			ChkInputSecretCode.CheckState = IIf(CardGroup.InputSecretCode.Value, 1, 0)
		End If
		
		GNumLastNumber.GEnabled = Not OneNumberAllowed
		GNumNumberOfCard.GEnabled = Not OneNumberAllowed
		
		' For hobbies cards the initial-credit field holds a coefficient and is filled only when
		' non-zero. The family and debit options are hidden and reset so that OK stores neutral
		' values.
		If CardGroup.CardType = GData.GDeclaration.ECardType.EGDCHobbiesCard Then
			If CardGroup.InitialCredit.Value Then
				GNuminitialCredit.Text = CStr(CardGroup.InitialCredit.Value)
			End If
			
			GNuminitialCredit.GAllowEmpty = True
			lblinitialcredit.Visible = True
			lblinitialcredit.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ElblCoeffHobbies)
			chkFamilyCard.Visible = False
			ChkOneDebitOnly.Visible = False
			lblMaxDebitForCard.Visible = False
			ChkMaxDebitForCard.Visible = False
			GNumMaxDebitForCard.Visible = False
			chkFamilyCard.CheckState = System.Windows.Forms.CheckState.Unchecked
			ChkOneDebitOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
			GNumMaxDebitForCard.Text = CStr(0)
		Else
			' Family card types show the initial credit in main-currency format. A stored maximum
			' debit of 0 is shown as the checked "no maximum" box.
			If Family Then
				GNuminitialCredit.Text = CStr(CardGroup.InitialCredit.Value)
				GNuminitialCredit.ViewFormat = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
				lblinitialcredit.Visible = True
				lblinitialcredit.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ElblInitialCredit)
				
				If CardGroup.MaxDebitForCard.Value = 0 Then
					GNumMaxDebitForCard.Visible = False
					ChkMaxDebitForCard.CheckState = System.Windows.Forms.CheckState.Checked
					GNumMaxDebitForCard.Text = CStr(0)
				Else
					ChkMaxDebitForCard.CheckState = System.Windows.Forms.CheckState.Unchecked
					GNumMaxDebitForCard.Visible = True
					GNumMaxDebitForCard.Text = CStr(CardGroup.MaxDebitForCard.Value)
				End If
				
				If CardGroup.FamilyCard.Value Then
					chkFamilyCard.CheckState = System.Windows.Forms.CheckState.Checked
				Else
					chkFamilyCard.CheckState = System.Windows.Forms.CheckState.Unchecked
				End If
				If CardGroup.OneDebitOnly.Value Then
					ChkOneDebitOnly.CheckState = System.Windows.Forms.CheckState.Checked
				Else
					ChkOneDebitOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
				End If
				
				chkFamilyCard.Visible = True
				GNuminitialCredit.Visible = True
				ChkOneDebitOnly.Visible = True
				lblMaxDebitForCard.Visible = True
				ChkMaxDebitForCard.Visible = True
			Else
				lblinitialcredit.Visible = False
				chkFamilyCard.Visible = False
				GNuminitialCredit.Visible = False
				ChkOneDebitOnly.Visible = False
				lblMaxDebitForCard.Visible = False
				ChkMaxDebitForCard.Visible = False
				GNumMaxDebitForCard.Visible = False
				GNuminitialCredit.Text = CStr(0)
				chkFamilyCard.CheckState = System.Windows.Forms.CheckState.Unchecked
				ChkOneDebitOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
				GNumMaxDebitForCard.Text = CStr(0)
			End If
		End If
		
		
		If tcurrency Then
			lblcurrency.Visible = True
			GComboCurrency.Visible = True
			' An empty stored currency leaves the combo's current selection.
			If CardGroup.CurrencyCode.Value <> "" Then GComboCurrency.Text = CardGroup.CurrencyCode.Value
		Else
			lblcurrency.Visible = False
			GComboCurrency.Visible = False
		End If
		
		If CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTForbidden Then
			lblManagementModel.Visible = False
			GcmbManagementModel.Visible = False
			' The group picture also becomes the window icon below.
			picBoy.Image = GetCardGroupPicture((CardGroup.CardGroupType))
		Else
			lblManagementModel.Visible = True
			GcmbManagementModel.Visible = True
			picBoy.Image = GetCardGroupPicture((CardGroup.CardGroupType))
			
		End If
		
		Me.Icon = GUI.GGUI.ConvertImageToIcon(picBoy.Image)
		
        LoadComboCal()

        ' The combos are filled before the stored calendar and model are selected in them.
        If (CardGroup.Calendar_Code.Value <> "") Then _
            GComboCal.Text = Trim(CardGroup.Calendar_Code.Value)

        LoadComboModel()
        GcmbManagementModel.BoundText = Trim(CardGroup.ManagementModel_Code.Value)

		' The three lists are filled before UpdateContext, so the initial context reflects the
		' loaded data.
		LoadListCardNumbers()
		LoadListCDM()
		LoadListCD()
		
		LoadMessage()
		
		Call UpdateContext()
		
		If CardGroup.CardGroupType <> GCard.GDeclaration.ECardGroupType.ECGTAllowed Then
			
			' Groups that are not allowed lose tab pages 0 and 2.
			SSTabGroup.TabPages.Remove(_SSTabGroup_TabPage0)
			SSTabGroup.TabPages.Remove(_SSTabGroup_TabPage2)
			' Mono leaves the page left hidden when the selected page is removed: show it.
			SSTabGroup.SelectedTab.Show()
			
		End If
		
		' OK becomes the default button again, and the change flags are reset last so that setup
		' is not counted as an edit.
		VB6.SetDefault(cmdOK, True)
		
		modify = False
		m_oldCode = ""
		_cancelRequested = False
	End Sub
	
	''' <summary>
	''' ImageList index 1 is used for allowed groups and index 0 for all others.
	''' </summary>
	Private Function GetCardGroupPicture(ByRef CardGroupType As GCard.GDeclaration.ECardGroupType) As System.Drawing.Image
		
        If (CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTAllowed) Then
            GetCardGroupPicture = ImageList1.Images.Item(1)
        Else
            GetCardGroupPicture = ImageList1.Images.Item(0)
        End If

	End Function
	
	Private Sub mdiCardGroup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		
		' Asks only after Cancel, with changes, on an existing group and with the cashier right
		' "SGDAdvertUpd". Closing by any other path leaves _cancelRequested False and skips the
		' prompt.
		If (((modify And _cancelRequested) And Not Create) And GGlobal.Cashier.Allow("SGDAdvertUpd")) Then
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				' Answering No keeps the form open and clears the flag, so only a later Cancel
				' asks again.
				e.Cancel = True
				_cancelRequested = False
			End If
		End If
		
	End Sub
End Class
