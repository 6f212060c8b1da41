' Runs the card group form: it loads captions from the message table, validates the input, keeps
' the card-number interval consistent, and fills the lookup combos and the CD and CDM list pairs.
' Each field handler sets modify and calls UpdateContext, which decides whether OK is enabled,
' which numbering frame shows and which card-number buttons are usable. Each list pair splits the
' company's CashDesk or CashDeskModel rows into an "In" list (assigned to this group) and an "Out"
' list (available). The add and delete buttons move the selected lines between the two lists. The
' interval handlers share the UpdateInterval flag so that a value one of them writes into another
' interval field is not recomputed back.
Imports GBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class mdiCardGroup
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Fills every caption, tooltip and tab title from the card group message domain, so it must
	''' run before the form is shown and again whenever the secret code checkbox changes what its
	''' caption should show.
	''' </summary>
	Private Sub LoadMessage()
		
		' The title uses the Cmq label for allowed groups and the Inter label for every other
		' group type, followed by the component label and the card label.
		Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, IIf(CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTAllowed, ELabel.ETitleCmq, ELabel.ETitleInter)) & " - " & CardSystemComponent.Label.Value & " - " & CardLabel
		cmdHelp.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELHelp)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELCancel)
		cmdOK.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELOK)
		fraId.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELFraId)
		lblOwnerCompany.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblCode)
		lblFirstNumber.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblFirst)
		lblLabel.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblLabel)
		lblCD.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblCD)
		lblCDIn.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblCDIN)
		lblCDM.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblCDM)
		lblCDMIn.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblCDMIN)
		lblManagementModel.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblManagementModel)
		lblCalendar.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblCalendar)
		lblLastNumber.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblLastNumber)
		' The add buttons end with " >" and the delete buttons start with "< ", so each arrow
		' points toward the list the lines move to.
		cmdAddCD.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELCmdADD) & " >"
		cmdDeleteCD.Text = "< " & GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELCmdDEL)
		cmdAddCDM.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELCmdADD) & " >"
		cmdDeleteCDM.Text = "< " & GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELCmdDEL)
		FraCD.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELFRACD)
		FraCDM.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELFRACDM)
		ChkOneDebitOnly.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EChkOneDebitOnly)
		lblMaxDebitForCard.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ElblMaxDebitForCard)
		ChkMaxDebitForCard.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EChkMaxDebitForCard)
		lblClient.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELlblClient)
		ToolTip1.SetToolTip(cmdClient, GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EtttcmdClient))
		' While the box is checked, the current secret code is shown after the caption, so this
		' caption is only correct if LoadMessage runs after the code or the check state changes.
		If ChkInputSecretCode.CheckState = CheckState.Checked Then
			ChkInputSecretCode.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ESecretCode) & "    " & CardGroup.SecretCode.Value
		Else
			ChkInputSecretCode.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ESecretCode)
		End If
		' The numbering page is tab 2 and the limit page is tab 1, so the captions are not
		' assigned in tab order.
		SSTabGroup.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ESSTabParam)
		SSTabGroup.TabPages.Item(2).Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ESSTabNumbering)
		SSTabGroup.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ESSTabLimit)
		' optNumberingType is a control array indexed from 1: index 1 is interval numbering and
		' index 2 is an enumerated list of numbers.
		optNumberingType(1).Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EoptInterval)
		optNumberingType(2).Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EoptEnum)
		lblcurrency.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.Elblcurrency)
		chkFamilyCard.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EchkFamilyCard)
		lblNumberOfCard.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ENumberOfCard)
		cmdAddNum.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EcmdAddNum)
		cmdDeleteNum.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EcmdDeleteNum)
		cmdReadNum.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EcmdReadNum)
		cmdLoadFile.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EcmdLoadFile) & "..."
		cmdSaveFile.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EcmdSaveFile) & "..."
		
		
	End Sub
	
	''' <summary>
	''' Recomputes all derived UI state from the current field values and changes no data. It is
	''' called after each edit, so it must stay cheap and free of side effects beyond enabling,
	''' showing and captioning controls, apart from the secret code refresh at the end.
	''' </summary>
	Private Sub UpdateContext()
		Dim bModelOK As Boolean
		' Only forbidden groups, which show no management model, may leave it empty. Every other
		' group type needs one.
		bModelOK = CardGroup.CardGroupType = GCard.GDeclaration.ECardGroupType.ECGTForbidden Or GcmbManagementModel.BoundText <> ""
		
		' VB's And does not short-circuit, so every IsFieldValid call below runs even after an
		' earlier field has failed.
		Dim bValid As Boolean
		bValid = True
		bValid = bValid And GUIGUIGlobal_definst.GU.IsFieldValid(mskLabel.Text <> "", lblLabel)
		bValid = bValid And GUIGUIGlobal_definst.GU.IsFieldValid(bModelOK, lblManagementModel)
		bValid = bValid And GUIGUIGlobal_definst.GU.IsFieldValid(GMaskOwnerCompany.Text <> "", lblOwnerCompany)
		bValid = bValid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GComboCurrency.BoundText) <> "", lblcurrency)
		' The interval fields are checked only when interval numbering is selected and a card
		' count has been entered. Until a count is typed, the first and last numbers do not block
		' OK.
		If optNumberingType(1).Checked And GNumNumberOfCard.Text <> "" Then
			' The Text value is compared with 0 through late binding, so a count of "0" or a
			' negative count makes the group invalid.
			bValid = bValid And GUIGUIGlobal_definst.GU.IsFieldValid(GNumNumberOfCard.Text > 0, lblNumberOfCard)
			bValid = bValid And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsLongFieldValid(GNumFirstNumber.Text), lblFirstNumber)
			bValid = bValid And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsLongFieldValid(GNumLastNumber.Text), lblLastNumber)
		End If
		cmdOK.Enabled = bValid
		
		' Affichage de la frame nombre entier de cartes
		fraInterval.Visible = optNumberingType(1).Checked
		fraEnum.Visible = optNumberingType(2).Checked
		
		' Boutons d'ajout et de suppression des numeros de carte
		cmdSaveFile.Enabled = (GMaskOwnerCompany.Text <> "" And lstCardNumbers.Items.Count > 0)
		cmdLoadFile.Enabled = (GMaskOwnerCompany.Text <> "")
		cmdDeleteNum.Enabled = lstCardNumbers.Items.Count > 0
		cmdAddNum.Enabled = (mskCardNumber.Text <> "")
		cmdReadNum.Enabled = (GMaskOwnerCompany.Text <> "")
		
		' The counter label reuses the card-count caption and appends the number of listed card
		' numbers. For example, with 3 numbers listed it reads "<caption> 3".
		lblNbNumbers.Text = lblNumberOfCard.Text & " " & CStr(lstCardNumbers.Items.Count)
		' The secret code is refreshed only when it is requested and both the owner company and
		' the first number are present.
		If GMaskOwnerCompany.Text <> "" And GNumFirstNumber.Text <> "" Then
			If ChkInputSecretCode.CheckState = CheckState.Checked Then
				RefreshSecretCode()
			End If
		End If
		
	End Sub
	
	Private Sub mskCode_Change()
		modify = True
		UpdateContext()
	End Sub
	''' <summary>
	''' This handler and the other field handlers below all follow the same pattern: mark the form
	''' as modified, then re-evaluate the UI.
	''' </summary>
	Private Sub GComboCal_change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCal.Change
		modify = True
		UpdateContext()
	End Sub
	
	Private Sub GComboCurrency_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCurrency.Change
		modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbManagementModel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbManagementModel.Change
		modify = True
		UpdateContext()
	End Sub
	
	Private Sub GMaskOwnerCompany_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskOwnerCompany.Change
		modify = True
		UpdateContext()
	End Sub
	Private Sub GNuminitialCredit_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNuminitialCredit.Change
		modify = True
		UpdateContext()
	End Sub
	
	Private Sub GNumMaxDebitForCard_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumMaxDebitForCard.Change
		modify = True
		UpdateContext()
	End Sub
	
	''' <summary>
	''' UpdateInterval is a re-entrancy guard. It is cleared while this handler writes to the
	''' last-number and count fields, so their own Change handlers skip their recalculation, and it
	''' is restored at the end.
	''' </summary>
	Private Sub GNumFirstNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumFirstNumber.Change
		If UpdateInterval Then
			UpdateInterval = False
			' When a group allows only one number, the last number follows the first and the
			' interval always holds a single card.
			If OneNumberAllowed Then
				GNumLastNumber.Text = GNumFirstNumber.Text
			End If
			' The count is derived from the two bounds, both inclusive. For example, first 100 and
			' last 109 gives 109 - 100 + 1 = 10. The Text values are converted to numbers by late
			' binding.
			If GUIGUIGlobal_definst.GU.IsLongFieldValid(GNumLastNumber.Text) And GUIGUIGlobal_definst.GU.IsLongFieldValid(GNumFirstNumber.Text) Then
				GNumNumberOfCard.Text = GNumLastNumber.Text - GNumFirstNumber.Text + 1
			End If
			UpdateContext()
			modify = True
			UpdateInterval = True
		End If
	End Sub
	
	''' <summary>
	''' Same guard as GNumFirstNumber_Change. An edit to the last number recomputes the count from
	''' the two bounds and never moves the first number.
	''' </summary>
	Private Sub GNumLastNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumLastNumber.Change
		If UpdateInterval Then
			UpdateInterval = False
			If GUIGUIGlobal_definst.GU.IsLongFieldValid(GNumLastNumber.Text) And GUIGUIGlobal_definst.GU.IsLongFieldValid(GNumFirstNumber.Text) Then
				GNumNumberOfCard.Text = GNumLastNumber.Text - GNumFirstNumber.Text + 1
			End If
			modify = True
			UpdateContext()
			UpdateInterval = True
		End If
	End Sub
	''' <summary>
	''' On leaving the field, a last number below the first is raised to equal it. For example,
	''' first 100 and last 50 becomes last 100, which is an interval of one card.
	''' </summary>
	Private Sub GNumLastNumber_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GNumLastNumber.Leave
		' Si A<b alors On met egalite
		If GBasicGBGlobal_definst.GB.StringToDouble(GNumLastNumber.Text) < GBasicGBGlobal_definst.GB.StringToDouble(GNumFirstNumber.Text) Then
			GNumLastNumber.Text = GNumFirstNumber.Text
		End If
	End Sub
	
	''' <summary>
	''' An edit to the count moves the last number and keeps the first. For example, first 100 and
	''' count 10 gives last 100 - 1 + 10 = 109. The guard stops GNumLastNumber_Change from
	''' recomputing the count from that result.
	''' </summary>
	Private Sub GNumNumberOfCard_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumNumberOfCard.Change
		If UpdateInterval Then
			UpdateInterval = False
			' Controle de integrite du nombre
			If IsNumeric(GNumNumberOfCard.Text) And IsNumeric(GNumFirstNumber.Text) Then
				GNumLastNumber.Text = GNumFirstNumber.Text - 1 + GNumNumberOfCard.Text
			End If
			modify = True
			UpdateContext()
			UpdateInterval = True
		End If
	End Sub
	
	Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
		modify = True
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Returns, through Code, the text before the first space of list line i, which is the code
	''' part of a line built by Formatlst. If the line is empty, Code keeps the value the caller
	''' passed in.
	''' </summary>
	Private Sub TextlstCDM(ByRef lst As System.Windows.Forms.ListBox, ByRef i As Short, ByRef Code As String)
		Dim ItemText As String
		Dim Temp As Integer
		ItemText = VB6.GetItemString(lst, i)
		If ItemText <> "" Then
			Temp = InStr(ItemText, " ")
			Code = Strings.Left(ItemText, Temp - 1)
		End If
	End Sub
	
	''' <summary>
	''' Reloads the enumerated card numbers of this group, ordered by number, and selects the first
	''' one so that delete and read actions have a current item.
	''' </summary>
	Private Sub LoadListCardNumbers()
		Dim iRows As Integer
		Dim SQL As String
		Dim rdoResultSet As GMDBResultSet = Nothing
		Dim NbNumbers As Integer
		
		' Suppresion du contenu de la liste
		lstCardNumbers.Items.Clear()
		
		' Chargement de la liste
		SQL = "SELECT CardNumber"
		SQL = SQL & " FROM CardGroupCardNumber"
		SQL = SQL & " WHERE CompanyCode" & CardGroup.CompanyCode.VBtoSQLEgal
		' The group is identified by the company code together with its internal reference. Both
		' are needed, because CardGroupCardNumber is filtered by both.
		SQL = SQL & " AND CardGroup_InternalRef=" & CStr(CardGroup.InternalRef.Value)
		SQL = SQL & " ORDER BY CardNumber"
		
		If GCardGCGlobal_definst.GC.ExecuteQueryWithResult(SQL, rdoResultSet, NbNumbers) Then
			While Not rdoResultSet.EOF
				lstCardNumbers.Items.Add(Trim(CStr(rdoResultSet.rdoColumns("CardNumber").Value)))
				rdoResultSet.MoveNext()
			End While
			
		End If
		
		' The result set is closed whether or not the query reported success, since it may have
		' been opened either way.
		If Not rdoResultSet Is Nothing Then
			rdoResultSet.Close()
		End If
		
		If lstCardNumbers.Items.Count > 0 Then
			lstCardNumbers.SetSelected(0, True)
		End If
		
		
	End Sub
	
	''' <summary>
	''' Splits the company's cash desk models into ListInCDM (assigned to this group in
	''' CardCashDeskModel) and ListOutCDM (all the others). Both lists use the Formatlst line
	''' format, so moving lines between them and comparing them work on identical text.
	''' </summary>
	Private Sub LoadListCDM()
		Dim SQL As String
		Dim NbRow As Integer
		Dim NbField As Integer
		Dim rdoResultSetCDM As GMDBResultSet = Nothing
		Dim rdoResultSetSTD As GMDBResultSet = Nothing
		Dim CodeTemporary As String
		Dim Code As String
		Dim Label As String
		Dim PosDelim As Short
		Dim c As New Collection
		Dim i As Short
		Dim j As Short
		Dim Deb As String
		Dim Fin As String
		Dim bOK As Boolean
		
		
		' Chargement des elements deja accessibles
		SQL = "SELECT ltrim(rtrim(CashDeskModel_Code)) As Code"
		
		SQL = SQL & " FROM CardCashDeskModel"
		SQL = SQL & " WHERE CardCashDeskModel.CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
		SQL = SQL & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
		SQL = SQL & " ORDER BY CashDeskModel_Code"
		
		' NbRow receives the number of assigned codes. The second query's row count, stored in
		' NbField, drives the loops over all models.
		GCardGCGlobal_definst.GC.ExecuteQueryWithResult(SQL, rdoResultSetCDM, NbRow)
		
		' Chargement des accessibles
		SQL = "SELECT ltrim(rtrim(CashDeskModel.Code))+ ' ' + ltrim(rtrim(CashDeskModel.Label)) As CodeLabel  "
		SQL = SQL & " FROM CashDeskModel"
		SQL = SQL & " WHERE  CashDeskModel.CompanyCode" & CardGroup.CompanyCode.VBtoSQLEgal
		SQL = SQL & " ORDER BY CashDeskModel.Code,CashDeskModel.Label"
		
		GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQL, rdoResultSetSTD, NbField)
		
		' For each assigned code, the full model list is scanned from the top for the row with the
		' same code. The match is formatted and added to the In list. MoveFirst rewinds the full
		' list before the next assigned code is processed.
		If NbRow > 0 Then
			For i = 0 To NbRow - 1
				Code = rdoResultSetCDM.rdoColumns("Code").Value
				For j = 0 To NbField - 1
					CodeTemporary = rdoResultSetSTD.rdoColumns("CodeLabel").Value
					PosDelim = InStr(CodeTemporary, " ")
					' Deb is the code up to the first space. Fin keeps that space and the label,
					' for example "12 Main" gives Deb "12" and Fin " Main".
					Deb = Strings.Left(CodeTemporary, PosDelim - 1)
					Fin = Mid(CodeTemporary, PosDelim)
					If Deb = Code Then
						Code = Formatlst((Deb), (Fin))
						ListInCDM.Items.Add(Code)
						Exit For
					End If
					rdoResultSetSTD.MoveNext()
				Next 
				rdoResultSetSTD.MoveFirst()
				rdoResultSetCDM.MoveNext()
			Next 
		End If
		
		' Chargement des CDM
		For i = 0 To NbField - 1
			CodeTemporary = rdoResultSetSTD.rdoColumns("CodeLabel").Value
			PosDelim = InStr(CodeTemporary, " ")
			Deb = Strings.Left(CodeTemporary, PosDelim - 1)
			Fin = Mid(CodeTemporary, PosDelim)
			CodeTemporary = Formatlst((Deb), (Fin))
			bOK = True
			For j = 0 To NbRow - 1
				If CodeTemporary = VB6.GetItemString(ListInCDM, j) Then
					bOK = False
					Exit For
				End If
			Next 
			If bOK = True Then ListOutCDM.Items.Add(CodeTemporary)
			rdoResultSetSTD.MoveNext()
		Next 
		
		If Not rdoResultSetCDM Is Nothing Then rdoResultSetCDM.Close()
		If Not rdoResultSetSTD Is Nothing Then rdoResultSetSTD.Close()
		
	End Sub
	
	''' <summary>
	''' Builds a list line with the code left-aligned in a 6-character column, then the label. For
	''' example, code "12" with label " Main" gives "12    " &amp; " Main". A code longer than 6
	''' characters is cut to 6.
	''' </summary>
	Private Function Formatlst(ByRef Code As String, ByRef Label As String) As String
		Dim Temp As String
		' In VB6.Format, "!" makes the @ placeholders fill from the left, so the spaces pad the
		' right side of the code.
		Temp = Strings.Left(VB6.Format(Code, "!" & New String("@", 6)), 6)
		Temp = Temp & Label
		Formatlst = Temp
	End Function
	
	Private Sub listOutCDM_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListOutCDM.SelectedIndexChanged
		
		' Selection events raised while the form is still loading are ignored. After loading, the
		' add button is usable only while a line is selected.
		If bComponentsLoaded Then
			If ListOutCDM.SelectedIndex = -1 Then
				cmdAddCDM.Enabled = False
			Else
				cmdAddCDM.Enabled = True
			End If
		End If
	End Sub
	
	Private Sub listInCDM_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListInCDM.SelectedIndexChanged
		
		If bComponentsLoaded Then
			If ListInCDM.SelectedIndex = -1 Then
				cmdDeleteCDM.Enabled = False
			Else
				cmdDeleteCDM.Enabled = True
			End If
		End If
	End Sub
	
	''' <summary>
	''' A double-click reuses the add button's logic through PerformClick, so both paths move lines
	''' the same way.
	''' </summary>
	Private Sub listOutCDM_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListOutCDM.DoubleClick
		
		If ListOutCDM.SelectedIndex <> -1 Then
			cmdAddCDM.PerformClick()
		End If
	End Sub
	
	Private Sub listInCDM_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListInCDM.DoubleClick
		
		If ListInCDM.SelectedIndex <> -1 Then
			CmdDeleteCDM.PerformClick()
		End If
	End Sub
	
	''' <summary>
	''' Moves every selected Out line to the end of the In list. CDMs is recreated on each click and
	''' afterwards holds only the codes moved by this click, keyed by code.
	''' </summary>
	Private Sub cmdAddCDM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddCDM.Click
		
		Dim j As String
		Dim i As Short
		Dim b As GBString
		Dim ptr As String
		ptr = String.Empty
		If ListOutCDM.SelectedIndex <> -1 Then
			CDMs = New Collection
			While i < ListOutCDM.Items.Count
				' i advances only when the line stays in place. RemoveAt shifts the following
				' lines down into index i, so advancing after a removal would skip a line.
				If ListOutCDM.GetSelected(i) Then
					TextlstCDM(ListOutCDM, i, ptr)
					b = New GBString
					b.Value = ptr
					' The collection key is the code, so two selected lines with the same code
					' would collide on the key.
					CDMs.Add(b, ptr)
					j = VB6.GetItemString(ListOutCDM, i)
					ListOutCDM.Items.RemoveAt(i)
					' Inserting at Items.Count appends the line, so moved lines keep the order in
					' which they were selected.
					ListInCDM.Items.Insert(ListInCDM.Items.Count, j)
				Else
					i = i + 1
				End If
			End While
			ListOutCDM.SelectedIndex = -1
			ListOutCDM.Refresh()
			cmdAddCDM.Enabled = False
			modify = True
		End If
		
	End Sub
	
	''' <summary>
	''' Mirror of cmdAddCDM_Click: moves the selected In lines back to the end of the Out list and
	''' records their codes in a fresh CDMs collection.
	''' </summary>
	Private Sub CmdDeleteCDM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteCDM.Click
		
		Dim b As GBString
		Dim ptr As String
		Dim j As String
		Dim i As Short
		ptr = String.Empty
		If ListInCDM.SelectedIndex <> -1 Then
			CDMs = New Collection
			While i < ListInCDM.Items.Count
				If ListInCDM.GetSelected(i) Then
					TextlstCDM(ListInCDM, i, ptr)
					b = New GBString
					b.Value = ptr
					CDMs.Add(b, ptr)
					j = VB6.GetItemString(ListInCDM, i)
					ListInCDM.Items.RemoveAt(i)
					ListOutCDM.Items.Add(j)
				Else
					i = i + 1
				End If
			End While
			ListInCDM.SelectedIndex = -1
			ListInCDM.Refresh()
			cmdDeleteCDM.Enabled = False
			modify = True
		End If
		
	End Sub
	
	''' <summary>
	''' Same code extraction as TextlstCDM, used for the CD lists.
	''' </summary>
	Private Sub TextlstCD(ByRef lst As System.Windows.Forms.ListBox, ByRef i As Short, ByRef Code As String)
		Dim ItemText As String
		Dim Temp As Integer
		
		ItemText = VB6.GetItemString(lst, i)
		If ItemText <> "" Then
			Temp = InStr(ItemText, " ")
			Code = Strings.Left(ItemText, Temp - 1)
		End If
	End Sub
	
	''' <summary>
	''' Same two-pass split as LoadListCDM, using the CashDesk and CardCashDesk tables to fill
	''' ListInCD and ListOutCD.
	''' </summary>
	Private Sub LoadListCD()
		Dim SQL As String
		Dim NbRow As Integer
		Dim NbField As Integer
		Dim rdoResultSetCD As GMDBResultSet = Nothing
		Dim rdoResultSetSTD As GMDBResultSet = Nothing
		Dim CodeTemporary As String
		Dim Code As String
		Dim Label As String
		Dim PosDelim As Short
		Dim c As New Collection
		Dim i As Short
		Dim j As Short
		Dim Deb As String
		Dim Fin As String
		Dim bOK As Boolean
		
		
		' Chargement des elements deja accessibles
		SQL = "SELECT ltrim(rtrim(CashDesk_Code)) As Code"
		
		SQL = SQL & " FROM CardCashDesk"
		SQL = SQL & " WHERE CardCashDesk.CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
		SQL = SQL & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
		SQL = SQL & " ORDER BY CashDesk_Code"
		
		GCardGCGlobal_definst.GC.ExecuteQueryWithResult(SQL, rdoResultSetCD, NbRow)
		
		' Chargement des accessibles
		SQL = "SELECT ltrim(rtrim(CashDesk.Code))+ ' ' + ltrim(rtrim(CashDesk.Label)) As CodeLabel  "
		SQL = SQL & " FROM CashDesk "
		SQL = SQL & " WHERE  CashDesk.CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
		SQL = SQL & " ORDER BY CashDesk.Code,CashDesk.Label "
		
		GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQL, rdoResultSetSTD, NbField)
		
		' Each assigned cash desk code is matched against the full list, which is rewound after
		' every search.
		If NbRow > 0 Then
			For i = 0 To NbRow - 1
				Code = rdoResultSetCD.rdoColumns("Code").Value
				For j = 0 To NbField - 1
					CodeTemporary = rdoResultSetSTD.rdoColumns("CodeLabel").Value
					PosDelim = InStr(CodeTemporary, " ")
					Deb = Strings.Left(CodeTemporary, PosDelim - 1)
					Fin = Mid(CodeTemporary, PosDelim)
					If Deb = Code Then
						Code = Formatlst((Deb), (Fin))
						ListInCD.Items.Add(Code)
						Exit For
					End If
					rdoResultSetSTD.MoveNext()
				Next 
				rdoResultSetSTD.MoveFirst()
				rdoResultSetCD.MoveNext()
			Next 
		End If
		
		' Chargement CD
		For i = 0 To NbField - 1
			CodeTemporary = rdoResultSetSTD.rdoColumns("CodeLabel").Value
			PosDelim = InStr(CodeTemporary, " ")
			Deb = Strings.Left(CodeTemporary, PosDelim - 1)
			Fin = Mid(CodeTemporary, PosDelim)
			CodeTemporary = Formatlst((Deb), (Fin))
			bOK = True
			For j = 0 To NbRow - 1
				If CodeTemporary = VB6.GetItemString(ListInCD, j) Then
					bOK = False
					Exit For
				End If
			Next 
			If bOK = True Then ListOutCD.Items.Add(CodeTemporary)
			rdoResultSetSTD.MoveNext()
		Next 
		
		If Not rdoResultSetCD Is Nothing Then rdoResultSetCD.Close()
		If Not rdoResultSetSTD Is Nothing Then rdoResultSetSTD.Close()
		
	End Sub
	
	Private Sub listOutCD_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListOutCD.SelectedIndexChanged
		
		If bComponentsLoaded Then
			If ListOutCD.SelectedIndex = -1 Then
				cmdAddCD.Enabled = False
			Else
				cmdAddCD.Enabled = True
			End If
		End If
	End Sub
	
	Private Sub listInCD_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListInCD.SelectedIndexChanged
		
		If bComponentsLoaded Then
			If ListInCD.SelectedIndex = -1 Then
				cmdDeleteCD.Enabled = False
			Else
				cmdDeleteCD.Enabled = True
			End If
		End If
	End Sub
	
	Private Sub listOutCD_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListOutCD.DoubleClick
		
		If ListOutCD.SelectedIndex <> -1 Then
			cmdAddCD.PerformClick()
		End If
	End Sub
	
	Private Sub listInCD_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListInCD.DoubleClick
		
		If ListInCD.SelectedIndex <> -1 Then
			cmdDeleteCD.PerformClick()
		End If
	End Sub
	
	''' <summary>
	''' Moves the selected Out cash desks to the In list. Only the codes moved by this click are
	''' recorded in CDs, because the collection is replaced each time.
	''' </summary>
	Private Sub cmdAddCD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddCD.Click
		
		Dim j As String
		Dim i As Short
		Dim b As GBString
		Dim ptr As String
		ptr = String.Empty
		If ListOutCD.SelectedIndex <> -1 Then
			CDs = New Collection
			' The index does not advance after a removal, because the next line slides into the
			' same position.
			While i < ListOutCD.Items.Count
				If ListOutCD.GetSelected(i) Then
					TextlstCD(ListOutCD, i, ptr)
					b = New GBString
					b.Value = ptr
					CDs.Add(b, ptr)
					j = VB6.GetItemString(ListOutCD, i)
					ListOutCD.Items.RemoveAt(i)
					ListInCD.Items.Insert(ListInCD.Items.Count, j)
				Else
					i = i + 1
				End If
			End While
			ListOutCD.SelectedIndex = -1
			ListOutCD.Refresh()
			cmdAddCD.Enabled = False
			modify = True
		End If
		
	End Sub
	
	''' <summary>
	''' Moves the selected In cash desks back to the Out list and records their codes in a fresh CDs
	''' collection.
	''' </summary>
	Private Sub CmdDeleteCD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteCD.Click
		
		Dim b As GBString
		Dim ptr As String
		Dim j As String
		Dim i As Short
		ptr = String.Empty
		If ListInCD.SelectedIndex <> -1 Then
			CDs = New Collection
			While i < ListInCD.Items.Count
				If ListInCD.GetSelected(i) Then
					TextlstCD(ListInCD, i, ptr)
					b = New GBString
					b.Value = ptr
					CDs.Add(b, ptr)
					j = VB6.GetItemString(ListInCD, i)
					ListInCD.Items.RemoveAt(i)
					ListOutCD.Items.Add(j)
				Else
					i = i + 1
				End If
			End While
			ListInCD.SelectedIndex = -1
			ListInCD.Refresh()
			cmdDeleteCD.Enabled = False
			modify = True
		End If
		
	End Sub
	
	''' <summary>
	''' Configures the calendar combo so that it loads the company's card group calendars itself. It
	''' stores the trimmed code as the bound value and shows the code and label.
	''' </summary>
	Private Sub LoadComboCal()
		Dim SQL As String
		
		SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+label As CodeLabel "
		SQL = SQL & " FROM Calendar  "
		SQL = SQL & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
		SQL = SQL & " AND Type = " & ETypeCalendar.ECardGroupCalendar
		SQL = SQL & " ORDER BY Code"
		
		GComboCal.DSN = GDataGDGlobal_definst.GD.DSN
		GComboCal.SQL = SQL
		GComboCal.BoundColumn = "CCode"
		GComboCal.ListField = "CodeLabel"
		
	End Sub
	
	''' <summary>
	''' The management model combo reads through CardComponent's connection and offers only the
	''' models that match this group's card type.
	''' </summary>
	Private Sub LoadComboModel()
		Dim SQL As String
		
		SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+label As CodeLabel"
		SQL = SQL & " FROM ManagementModel"
		SQL = SQL & " WHERE CompanyCode" & CardGroup.CompanyCode.VBtoSQLEgal
		SQL = SQL & " AND CardType=" & CStr(CardGroup.CardType)
		SQL = SQL & " ORDER BY Code"
		
		GcmbManagementModel.DSN = CardComponent.DSN
		GcmbManagementModel.SQL = SQL
		GcmbManagementModel.BoundColumn = "CCode"
		GcmbManagementModel.ListField = "CodeLabel"
		
	End Sub
	
	''' <summary>
	''' The currency list is not limited by company. It shows the alpha code and label, binds the
	''' trimmed numeric code, and preselects the main currency.
	''' </summary>
	Private Sub LoadComboCurrency()
		Dim SQL As String
		
		SQL = "SELECT ltrim(rtrim(Code)) as CurCode,CodeAlpha+' '+Label As CodeLabel"
		SQL = SQL & " FROM TCurrency "
		SQL = SQL & " ORDER BY CodeAlpha"
		
		GComboCurrency.DSN = GDataGDGlobal_definst.GD.DSN
		GComboCurrency.SQL = SQL
		GComboCurrency.BoundColumn = "CurCode"
		GComboCurrency.ListField = "CodeLabel"
		GComboCurrency.BoundText = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
	End Sub
	''' <summary>
	''' Ignored during loading, so that setting the initial check state does not mark the form as
	''' modified.
	''' </summary>
	Private Sub ChkOneDebitOnly_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkOneDebitOnly.CheckStateChanged
		If bComponentsLoaded Then
			modify = True
			UpdateContext()
		End If
	End Sub
	
	''' <summary>
	''' CheckedChanged fires for both the button being cleared and the one being set. Only the newly
	''' checked button updates the frames and moves the focus, so each switch is handled once.
	''' </summary>
	Private Sub optNumberingType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNumberingType.CheckedChanged
		If bComponentsLoaded Then
			If eventSender.Checked Then
				Dim Index As Short = optNumberingType.GetIndex(eventSender)
				modify = True
				UpdateContext()
				GUIGUIGlobal_definst.GU.SetFocus(mskCardNumber)
				GUIGUIGlobal_definst.GU.SetFocus(GNumFirstNumber)
			End If
		End If
	End Sub
End Class
