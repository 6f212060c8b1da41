' Edits one management model record for a card type: on load it copies the record from
' ManagementModel into the controls, or sets defaults for a new one, and fills the ticket grid
' from the TicketTempo table. Every edit handler sets Modify and calls UpdateContext, which checks
' the fields again and enables OK. OK writes the controls back into ManagementModel inside a
' transaction, calling AddNew when Create is set and Update otherwise. The grid is drawn from the
' in-memory array Y, which holds nbrp rows; append, delete and update all work on that array.
' bComponentsLoaded and AfterLoad decide which handlers act while the form is still loading.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class mdiManagementModel
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Passed on to the ticket dialogs, and used in Load to check the "SElectronicPay" permission
	''' that sets AllowUpd.
	''' </summary>
	Public Cashier As New GData.GCashier
	''' <summary>
	''' Must be set before the form is shown: Load, LoadGrid and both combo queries read its company
	''' code, card type and code.
	''' </summary>
	Public ManagementModel As GManagementModel
	Public WindowsPrice As Boolean
	''' <summary>
	''' When True, OK calls AddNew instead of Update, the title uses the new-record text and Closing
	''' never asks about discarding changes.
	''' </summary>
	Public Create As Boolean 'interdit 'creation du TP code
	''' <summary>
	''' With Create also set, Load fills the form from ManagementModel but clears the code so a new
	''' one must be typed into mskCode.
	''' </summary>
	Public CreateFrom As Boolean 'copy from...
	''' <summary>
	''' False until Load ends. While False, UpdateContext does nothing and chkInvalidCard does not
	''' put today's dates into the return fields.
	''' </summary>
	Dim AfterLoad As Boolean
	
	''' <summary>
	''' Column indexes shared by the array Y and the grid TDBGrid1.
	''' </summary>
	Const CCODE As Short = 0
	Const CLABEL As Short = 1
	
	''' <summary>
	''' Page indexes within SSTab1.
	''' </summary>
	Const TABPARAM As Short = 0
	Const TABTICKETS As Short = 1
	
	''' <summary>
	''' Message ids in group 4 passed to FindMessage. The values are implicit (0, 1, 2, ...), so
	''' inserting a member shifts the id of every member after it.
	''' </summary>
	Private Enum ELabel
		ETitle
		ETitleNew
		ELCancel
		ELHelp
		ELOK
		ELFraId
		ELlblCode
		ELlblLabel
		ElblCal
		ESSTab1
		EChkNbCard
		EChkCashTime
		EfraCashTime
		ElblDefault
		ElblMax
		ElblNbDay
		EchkUnLimited
		EReturnCard
		ElblAt
		ElblYearReference
		ElblNewDate
		EchkInvalidCardOther
		ESSTab2
		EColCode
		EColLabel
		ECmpUpdate
		ECmdAppend
		EcmdDelete
		ElblTicket
		EDeleteTicket
		EChkCtrlUniTicket
	End Enum
	
	Private MDIKey As String
	''' <summary>
	''' Set by every edit handler. OK saves only when it is True, and Closing asks about discarding
	''' changes only when it is True.
	''' </summary>
	Private Modify As Boolean
	''' <summary>
	''' Set only by Cancel, so the discard prompt in Closing appears only for an explicit cancel. It
	''' is cleared again when the user chooses to keep editing.
	''' </summary>
	Private Cal As Boolean
	''' <summary>
	''' Row count of Y and the grid. UpdateContext enables Delete and Update only while it is above
	''' zero.
	''' </summary>
	Private nbrp As Integer
	Private Y As New GUI.GXArray
	''' <summary>
	''' Result of the permission check. When False, UpdateContext keeps OK disabled whatever the
	''' fields contain.
	''' </summary>
	Private AllowUpd As Boolean
	''' <summary>
	''' Set as Load begins, so the check-box handlers ignore events raised before that, but they do
	''' run for the states Load sets.
	''' </summary>
	Private bComponentsLoaded As Boolean
	Private Sub chkControlNbCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkControlNbCard.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        Modify = True
		UpdateContext()
	End Sub
	
	Private Sub chkControlUniqueTicket_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkControlUniqueTicket.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        Modify = True
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Once loaded, checking the box shows the return frame, fills the three date fields with today
	''' as day/month/year, year and month/year, and checks the "other" box. Unchecking it clears the
	''' "other" box and hides the frame. During Load only Modify and UpdateContext run, because Load
	''' fills these fields itself.
	''' </summary>
	Private Sub chkInvalidCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInvalidCard.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        If AfterLoad Then
			If chkInvalidCard.CheckState = System.Windows.Forms.CheckState.Checked Then 
				fraReturn.Visible = True 
				gmaskreturnInvalidCard.Text = VB6.Format(Now, "DD/MM/YYYY")
				gmaskYearReference.Text = VB6.Format(Now, "YYYY")
				gmaskNewDate.Text = VB6.Format(Now, "MM/YYYY")
				chkInvalidCardOther.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkInvalidCardOther.CheckState = System.Windows.Forms.CheckState.Unchecked
				fraReturn.Visible = False 
			End If
		End If
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub chkInvalidCardOther_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInvalidCardOther.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        Modify = True
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Checked means no limit: the count field is hidden, and OK saves -1. Unchecking resets the
	''' count to 0, shows the field and focuses it.
	''' </summary>
	Private Sub ChkTicketMax_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkTicketMax.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        If ChkTicketMax.CheckState = System.Windows.Forms.CheckState.Checked Then 
			GMaskTicketMax.Visible = False 
		Else
			GMaskTicketMax.Text = CStr(0)
			GMaskTicketMax.Visible = True 
			GMaskTicketMax.Focus()
		End If
		Modify = True 
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Checking copies the default time into the maximum time as a starting value. Unchecking sets
	''' the maximum to 0 and hides it, which matches the 0 that OK saves in that case.
	''' </summary>
	Private Sub chkUpdateCDTime_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUpdateCDTime.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        If chkUpdateCDTime.CheckState = System.Windows.Forms.CheckState.Checked Then 
			gmaskMaxTime.Text = gmaskDefaultTime.Text
			lblMaxTime.Visible = True 
			gmaskMaxTime.Visible = True 
		Else
			gmaskMaxTime.Text = CStr(0)
			lblMaxTime.Visible = False 
			gmaskMaxTime.Visible = False 
		End If
		Modify = True 
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Opens the new-ticket dialog modally with an empty GTicketTempo. A row is added only if the
	''' dialog left a ticket code in it.
	''' </summary>
	Private Sub cmdAppend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAppend.Click
		Dim MTicketTempo As GTicketTempo
		MTicketTempo = New GTicketTempo
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		Dim frm As New frmNewTicketTempo
		With frm
			.Cashier = Cashier
			.ManagementModel = ManagementModel
			.TicketTempo = MTicketTempo
			.ShowDialog()
			.Dispose()
		End With
		If MTicketTempo.Ticket_Code.Value <> "" Then 
			nbrp = nbrp + 1
			' The first row resizes Y to rows 0..0. Later rows call Insert on dimension 1 at index
			' nbrp-1; for example, going from 3 to 4 rows inserts index 3, which the next lines
			' fill.
			If nbrp <> 1 Then 
				TDBGrid1.Update()
				Y.Insert(1, nbrp - 1)
			Else
				Y.Redim(0, nbrp - 1, 0, 1)
			End If
			' Stored as code, a space, then usage; for example, code "ABC" with usage 2 becomes
			' "ABC 2". This is the same form LoadGrid builds and cmdUpdate and cmdDelete split
			' apart again.
			Y.Value(nbrp - 1, CCODE) = MTicketTempo.Ticket_Code.Value & " " & MTicketTempo.Ticket_usage
			Y.Value(nbrp - 1, CLABEL) = MTicketTempo.TicketLabel.Value
			Modify = True 
			TDBGrid1.Refresh()
			cmdDelete.Enabled = True 
			cmdUpdate.Enabled = True 
		End If 
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Cal = True 
		Me.Close()
	End Sub
	
	''' <summary>
	''' Deletes the selected ticket from storage and, only if Delete returns True, removes its row
	''' from Y. Any runtime error jumps to MTTDeleteErr and the method ends without a message.
	''' </summary>
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		Dim MTicketTempo As GTicketTempo
		Dim col As Short
		Dim Rep As Boolean
		
		MTicketTempo = New GTicketTempo
		
		On Error GoTo MTTDeleteErr
		
		' Row index is read before the confirmation prompt and used afterwards to remove that row
		' from Y.
		col = TDBGrid1.Bookmark

		If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then 
            ' Splits the grid text, such as "ABC 2", into ticket code and usage.
            With New GBasic.GTicketCodeUsage("", TDBGrid1.Columns.Item(CCODE).Text)
                MTicketTempo.Ticket_Code.Value = .Code
                MTicketTempo.Ticket_usage = .Usage
            End With

			' Loads the stored record for this company, card type, model code, ticket code and
			' usage into MTicketTempo so Delete can act on it.
			Rep = GGlobal.GTEMPI.FindTicketTempo(ManagementModel.CompanyCode, ManagementModel.CardType, ManagementModel.Code, MTicketTempo.Ticket_Code, MTicketTempo.Ticket_usage, MTicketTempo)
			Rep = MTicketTempo.Delete(True)
			If Rep Then
				nbrp = nbrp - 1
				Y.Delete(1, col)
				' Moves the selection to the row above. For example, deleting row 2 of 4 selects
				' row 1, and deleting row 0 keeps row 0.
				If nbrp > 0 Then 
					If col > 0 Then 
						TDBGrid1.Bookmark = col - 1
					Else
						TDBGrid1.Bookmark = 0
					End If
				End If
				TDBGrid1.Refresh()
				Modify = True 
				If nbrp = 0 Then 
					cmdDelete.Enabled = False 
					cmdUpdate.Enabled = False 
				End If
			End If 
		End If 
		Exit Sub
		
MTTDeleteErr: 
	End Sub
	
	Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		GGlobal.MHelp.DisplayTopic(Handle.ToInt32, "GUICard_MMTemposkiCard.htm")
	End Sub
	
	''' <summary>
	''' Copies the controls into ManagementModel only when something changed, then always closes the
	''' form, whether or not the save succeeded.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim tabRep As GUI.GErrorMessage
		Dim Message As GBasic.GBString
		Dim CashDesk As GData.GCashDesk
		tabRep = New GUI.GErrorMessage
		Message = New GBasic.GBString
		CashDesk = New GData.GCashDesk
		
		Dim r As Boolean
		r = True 
		' Commits any cell edit still pending in the grid before the values are read.
		TDBGrid1.Update()
		If Modify Then 
			Cursor = System.Windows.Forms.Cursors.WaitCursor
			ManagementModel.Calendar_CompanyCode.Value = ManagementModel.CompanyCode.Value
			' Calendar type 3 matches the filter in LoadComboCal.
			ManagementModel.Calendar_Type = 3 
			ManagementModel.Calendar_Code.Value = GComboCal.Text
			ManagementModel.CompanyCode.Value = ManagementModel.CompanyCode.Value
			ManagementModel.CardType = ManagementModel.CardType
			ManagementModel.Code.Value = mskCode.Text
			ManagementModel.Label.Value = mskLabel.Text
			ManagementModel.Valid.Value = True 
			If chkControlNbCard.CheckState = System.Windows.Forms.CheckState.Checked Then 
				ManagementModel.ControlNbCard.Value = True 
			Else
				ManagementModel.ControlNbCard.Value = False 
			End If
			If chkControlUniqueTicket.CheckState = System.Windows.Forms.CheckState.Checked Then 
				ManagementModel.ControlUniqueTicket.Value = True 
			Else
				ManagementModel.ControlUniqueTicket.Value = False 
			End If
			If chkUpdateCDTime.CheckState = System.Windows.Forms.CheckState.Checked Then 
				ManagementModel.UpdateCDTime.Value = True 
				ManagementModel.MaxCDTime = CShort(gmaskMaxTime.Text)
			Else
				ManagementModel.UpdateCDTime.Value = False 
				ManagementModel.MaxCDTime = 0
			End If
			ManagementModel.DefaultCDTime = CShort(gmaskDefaultTime.Text)
			If ChkTicketMax.CheckState = System.Windows.Forms.CheckState.Unchecked Then 
				ManagementModel.TicketMaxReturn = CShort(GMaskTicketMax.Text)
			Else
				' -1 stands for no limit; Load treats any other value as a count to show.
				ManagementModel.TicketMaxReturn = - 1
			End If
			' Return dates, year and "other" flag are written only when invalid-card return is
			' checked; otherwise both flags are saved as False.
			If chkInvalidCard.CheckState = System.Windows.Forms.CheckState.Unchecked Then 
				ManagementModel.ReturnInvalidCard.Value = False 
				ManagementModel.InvalidcardOther.Value = False 
			Else
				ManagementModel.ReturnInvalidCard.Value = True 
				If chkInvalidCardOther.CheckState = System.Windows.Forms.CheckState.Checked Then 
					ManagementModel.InvalidcardOther.Value = True 
				Else
					ManagementModel.InvalidcardOther.Value = False 
				End If
				ManagementModel.ReturnToDate.Value = CDate(gmaskreturnInvalidCard.Text)
				ManagementModel.YearReference = CShort(gmaskYearReference.Text)
				' The field holds month/year, for example "03/2024"-style text, converted straight
				' to a Date.
				ManagementModel.NewDateEnd.Value = CType(gmaskNewDate.Text, Date)
			End If
            ' Splits the combo text into company code, ticket code and usage.
            With New GBasic.GTicketCodeUsage(ManagementModel.CompanyCode.Value, GComboTicket.Text)
                ManagementModel.Ticket_CompanyCode.Value = .CompanyCode
                ManagementModel.Ticket_Code.Value = .Code
                ManagementModel.Ticket_usage = .Usage
            End With

			' r carries the result of each step. EndTransaction receives it so the transaction
			' ends according to whether the save succeeded.
			r = GDataGDGlobal_definst.GD.BeginTransaction
			If Create Then 
				If r Then r = ManagementModel.AddNew(False)
				GBasicGBGlobal_definst.GB.FSystem.Sleep(1000)
			Else
				If r Then r = ManagementModel.Update(True)
			End If 
			
			
			GDataGDGlobal_definst.GD.EndTransaction(r)
			Cursor = System.Windows.Forms.Cursors.Default
		End If 
		
		Me.Close()
	End Sub
	
	''' <summary>
	''' Opens the stored ticket for the selected row. The code column is split at its first space;
	''' for example, "ABC 2" gives Pos1 4 and Pos2 5, so the code is "ABC" and the usage is
	''' Mid(...,5,1), which is 2.
	''' </summary>
	Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click
		Dim MTicketTempo As GTicketTempo
		Dim Pos1, Pos2 As Short
		Dim PosTmpTitle As Short
		Dim rep As Boolean
		
		MTicketTempo = New GTicketTempo
		
		' An empty code cell means no row is selected, and the method does nothing.
		If TDBGrid1.Columns.Item(CCODE).Text <> "" Then 
			Pos1 = InStr(1, TDBGrid1.Columns.Item(CCODE).Text, " ")
			Pos2 = Len(TDBGrid1.Columns.Item(CCODE).Text)
			MTicketTempo.Ticket_Code.Value = Mid(TDBGrid1.Columns.Item(CCODE).Text, 1, Pos1 - 1)
			MTicketTempo.Ticket_usage = CShort(Mid(TDBGrid1.Columns.Item(CCODE).Text, Pos1 + 1, Pos2 - Pos1))
			rep = GGlobal.GTEMPI.FindTicketTempo(ManagementModel.CompanyCode, ManagementModel.CardType, ManagementModel.Code, MTicketTempo.Ticket_Code, MTicketTempo.Ticket_usage, MTicketTempo)
			If rep Then 
				' The label is copied only if it contains a space, and the copy starts at that
				' space, so it keeps a leading space.
				PosTmpTitle = InStr(1, TDBGrid1.Columns.Item(CLABEL).Text, " ")
				If PosTmpTitle <> 0 Then 
					MTicketTempo.TicketLabel.Value = Mid(TDBGrid1.Columns.Item(CLABEL).Text, PosTmpTitle, Len(TDBGrid1.Columns.Item(CLABEL).Text))
				End If 
				Cursor = System.Windows.Forms.Cursors.WaitCursor
				MTicketTempo.ShowMe(Cashier, ManagementModel)
				Cursor = System.Windows.Forms.Cursors.Default
			End If 
		End If 
	End Sub
	
	''' <summary>
	''' Order matters here. bComponentsLoaded is set first so the check handlers react to the states
	''' set below, and AfterLoad stays False so UpdateContext is skipped. The combo SQL is set
	''' before their text, and the caption is set after the code is known. At the end, Modify is
	''' cleared to drop the flags those programmatic changes raised.
	''' </summary>
	Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim bUpdate As Boolean
        bComponentsLoaded = True
		GUI.GTDBGrid.SetFlatStyle(TDBGrid1)

        bUpdate = True
        ' Without this permission OK can never become enabled.
        AllowUpd = Cashier.Allow("SElectronicPay")

        AfterLoad = False
		SSTab1.SelectedIndex = 0
		LoadComboTicket()
		LoadComboCal()
		' Editing an existing record, or copying one: the controls mirror the record, and the
		' calendar is shown as a read-only label instead of the combo.
		If CreateFrom Or (Not Create) Then 
			If CreateFrom Then ManagementModel.Code.Value = ""
			lblCodeValue.BackColor = System.Drawing.SystemColors.Control
			lblCodeValue.Visible = Not CreateFrom 
			mskCode.Visible = CreateFrom 
			lblCodeValue.Text = ManagementModel.Code.Value
			mskCode.Text = ManagementModel.Code.Value
			mskLabel.Text = ManagementModel.Label.Value
			chkControlNbCard.CheckState = IIf(ManagementModel.ControlNbCard.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
			chkControlUniqueTicket.CheckState = IIf(ManagementModel.ControlUniqueTicket.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
			If ManagementModel.UpdateCDTime.Value Then 
				chkUpdateCDTime.CheckState = System.Windows.Forms.CheckState.Checked 
				lblMaxTime.Visible = True 
				gmaskMaxTime.Visible = True 
				gmaskMaxTime.Text = CStr((ManagementModel.MaxCDTime))
			Else
				chkUpdateCDTime.CheckState = System.Windows.Forms.CheckState.Unchecked 
				lblMaxTime.Visible = False 
				gmaskMaxTime.Visible = False 
			End If
			gmaskDefaultTime.Text = CStr((ManagementModel.DefaultCDTime))
			If ManagementModel.ReturnInvalidCard.Value Then 
				fraReturn.Visible = True 
				chkInvalidCard.CheckState = System.Windows.Forms.CheckState.Checked 
				gmaskreturnInvalidCard.Text = VB6.Format(ManagementModel.ReturnToDate.Value, "DD/MM/YYYY")
				gmaskYearReference.Text = CStr((ManagementModel.YearReference))
				gmaskNewDate.Text = VB6.Format(ManagementModel.NewDateEnd.Value, "MM/YYYY")
				chkInvalidCardOther.CheckState = IIf(ManagementModel.InvalidcardOther.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
			Else
				fraReturn.Visible = False 
				chkInvalidCard.CheckState = System.Windows.Forms.CheckState.Unchecked 
				chkInvalidCardOther.CheckState = System.Windows.Forms.CheckState.Unchecked 
			End If
			' -1 means no limit: the count field is hidden and the box is checked.
			If (ManagementModel.TicketMaxReturn <> - 1) Then 
				GMaskTicketMax.Visible = True 
				GMaskTicketMax.Text = Trim(Str(ManagementModel.TicketMaxReturn))
				ChkTicketMax.CheckState = System.Windows.Forms.CheckState.Unchecked 
			Else
				GMaskTicketMax.Visible = False 
				ChkTicketMax.CheckState = System.Windows.Forms.CheckState.Checked 
			End If
			GComboCal.Visible = False 
			GComboCal.Text = Trim(ManagementModel.Calendar_Code.Value)
			lblCodeCal.Text = Trim(ManagementModel.Calendar_Code.Value)
			' Code and usage are joined with no separator, the same form as the CCode column built
			' in LoadComboTicket.
			GComboTicket.Text = Trim(ManagementModel.Ticket_Code.Value) & Trim(ManagementModel.Ticket_usage)
		Else
			' New record: the tickets tab and its buttons are disabled. UpdateContext enables the
			' tab once a calendar is chosen.
			GComboCal.Visible = True 
			lblCodeCal.Visible = False 
			SSTab1.TabPages(TABTICKETS).Enabled = False 
			gmaskDefaultTime.Text = CStr(0)
			gmaskMaxTime.Text = CStr(0)
			gmaskMaxTime.Visible = False 
			lblMaxTime.Visible = False 
			chkUpdateCDTime.CheckState = System.Windows.Forms.CheckState.Unchecked 
			chkControlNbCard.CheckState = System.Windows.Forms.CheckState.Checked 
			ChkTicketMax.CheckState = System.Windows.Forms.CheckState.Checked 
			gmaskreturnInvalidCard.Text = VB6.Format(Now, "DD/MM/YYYY")
			gmaskYearReference.Text = VB6.Format(Now, "YYYY")
			gmaskNewDate.Text = VB6.Format(Now, "MM/YYYY")
			chkInvalidCardOther.CheckState = System.Windows.Forms.CheckState.Checked 
			' AfterLoad is still False here, so this check does not seed the dates again; the
			' lines above have already set them.
			chkInvalidCard.CheckState = System.Windows.Forms.CheckState.Checked 
			lblCodeValue.Visible = False 
			mskCode.Visible = True 
			cmdUpdate.Enabled = False 
			cmdAppend.Enabled = False 
			cmdDelete.Enabled = False 
		End If 
		
		LoadMessage()
		LoadGrid()
		picBoy.BackColor = System.Drawing.SystemColors.Control
		
		AfterLoad = True 
		UpdateContext()
		' Cleared after UpdateContext so the values just loaded do not count as user changes.
		Modify = False 
		Cal = False 
	End Sub
	
	''' <summary>
	''' Asks for confirmation only after Cancel on an existing record that has edits and that the
	''' user may update. Answering No keeps the form open and clears Cal, so a later close does not
	''' ask again.
	''' </summary>
	Private Sub mdiManagementModel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If Modify And Cal And (Not Create) And AllowUpd Then 
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
				Cal = False 
			Else
			End If
		Else
		End If
	
  End Sub
	
	''' <summary>
	''' Fills the caption and every control text from message group 4. The caption for an existing
	''' record adds its code.
	''' </summary>
	Private Sub LoadMessage()
		If Create Then 
			Me.Text = GGlobal.MMessage.FindMessage(4, ELabel.ETitleNew)
		Else
			Me.Text = GGlobal.MMessage.FindMessage(4, ELabel.ETitle) & " " & ManagementModel.Code.Value
		End If
		cmdHelp.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELHelp)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELCancel)
		cmdOK.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELOK)
		fraId.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELFraId)
		lblCode.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELlblCode)
		lblLabel.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELlblLabel)
		lblCal.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblCal)
		SSTab1.TabPages(TABPARAM).Text = GGlobal.MMessage.FindMessage(4, ELabel.ESSTab1)
		chkControlNbCard.Text = GGlobal.MMessage.FindMessage(4, ELabel.EChkNbCard)
		chkUpdateCDTime.Text = GGlobal.MMessage.FindMessage(4, ELabel.EChkCashTime)
		fraTime.Text = GGlobal.MMessage.FindMessage(4, ELabel.EfraCashTime)
		lblDefaultTime.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblDefault)
		lblMaxTime.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblMax)
		lblNbDay.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblNbDay)
		ChkTicketMax.Text = GGlobal.MMessage.FindMessage(4, ELabel.EchkUnLimited)
		chkInvalidCard.Text = GGlobal.MMessage.FindMessage(4, ELabel.EReturnCard)
		lblAt.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblAt)
		lblTicket.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblTicket)
		chkControlUniqueTicket.Text = GGlobal.MMessage.FindMessage(4, ELabel.EChkCtrlUniTicket)
		lblYearReference.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblYearReference)
		lblNewDate.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblNewDate)
		chkInvalidCardOther.Text = GGlobal.MMessage.FindMessage(4, ELabel.EchkInvalidCardOther)
		SSTab1.TabPages(TABTICKETS).Text = GGlobal.MMessage.FindMessage(4, ELabel.ESSTab2)
		TDBGrid1.Columns.Item(CCODE).Caption = GGlobal.MMessage.FindMessage(4, ELabel.EColCode)
		TDBGrid1.Columns.Item(CLABEL).Caption = GGlobal.MMessage.FindMessage(4, ELabel.EColLabel)
		cmdUpdate.Text = GGlobal.MMessage.FindMessage(4, ELabel.ECmpUpdate)
		cmdAppend.Text = GGlobal.MMessage.FindMessage(4, ELabel.ECmdAppend)
		cmdDelete.Text = GGlobal.MMessage.FindMessage(4, ELabel.EcmdDelete)
	End Sub
	
	''' <summary>
	''' Refreshes which controls are enabled and checks the required fields. r uses And, not
	''' AndAlso, so every IsFieldValid call still runs after one fails.
	''' </summary>
	Private Sub UpdateContext()
		If Not AfterLoad Then Exit Sub 
		' The tickets tab is available for an existing record, or for a new one once a calendar is
		' chosen.
		SSTab1.TabPages(TABTICKETS).Enabled = ((GComboCal.BoundText <> "") Or (Not Create))
		cmdHelp.Enabled = Not GGlobal.MHelp Is Nothing
		cmdDelete.Enabled = (nbrp > 0)
		cmdUpdate.Enabled = (nbrp > 0)
		
		Dim r As Boolean
		r = AllowUpd
		r = r And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
		r = r And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskLabel.Text) <> "", lblLabel)
		r = r And GUIGUIGlobal_definst.GU.IsFieldValid(GComboTicket.BoundText <> "", lblTicket)
		' The maximum time is required only while updating the time is checked.
		r = r And GUIGUIGlobal_definst.GU.IsFieldValid((chkUpdateCDTime.CheckState <> System.Windows.Forms.CheckState.Checked) Or (gmaskMaxTime.Text <> ""), lblMaxTime)
		r = r And GUIGUIGlobal_definst.GU.IsFieldValid((GComboCal.BoundText <> "") Or (Not Create), lblCal)
		If chkInvalidCard.CheckState = System.Windows.Forms.CheckState.Checked Then 
			r = r And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(gmaskreturnInvalidCard.Text), lblAt)
			' "01/" is put in front so a month/year value such as "05/2025" is checked as a full
			' date. The year field is checked the same way with "01/01/".
			r = r And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid("01/" & gmaskNewDate.Text), lblNewDate)
			r = r And GUIGUIGlobal_definst.GU.IsFieldValid(IsNumeric(gmaskYearReference.Text) And GUIGUIGlobal_definst.GU.IsDateFieldValid("01/01/" & gmaskYearReference.Text), lblYearReference)
		End If
		cmdOK.Enabled = r
	End Sub
	
	Private Sub GComboPG_Change()
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub gmaskDefaultTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles gmaskDefaultTime.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub gmaskMaxTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles gmaskMaxTime.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub gmaskNewDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles gmaskNewDate.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub gmaskreturnInvalidCard_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles gmaskreturnInvalidCard.Change
		Modify = True 
		UpdateContext()
	End Sub
	
    Private Sub GMaskTicketMax_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskTicketMax.Change
        Modify = True
        UpdateContext()
    End Sub

	Private Sub GMaskTicketMax_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskTicketMax.Leave
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	
	Private Sub GComboCal_change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCal.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub GComboTicket_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTicket.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	Private Sub gmaskYearReference_change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles gmaskYearReference.Change
		Modify = True 
		UpdateContext()
	End Sub
	
	
	''' <summary>
	''' Reads the model's TicketTempo rows, ordered by code and usage, into Y; nbrp receives the row
	''' count. For each row a second query fetches its label from tmpAllTicket. When no label is
	''' found, the EDeleteTicket message is shown instead. With no rows, Redim gets 0 and -1, so the
	''' loop does not run.
	''' </summary>
	Private Sub LoadGrid()
		Dim rs, rs2 As GBasic.GMDBResultSet
		Dim Req, ReqTitle As String
		
		Dim i As Short
		Dim j As Integer
		Dim nbTitle As Integer
		
		Dim bError As Boolean
		
		Dim TicketCode, Label As GBasic.GBDouble
		TicketCode = New GBasic.GBDouble
		
		Dim Code As GBasic.GBString
		Code = New GBasic.GBString
		
		' Builds "code usage" with the usage converted to text for the current database type.
		' VBtoSQLEgal supplies both the comparison operator and the value.
		Req = "Select Ticket_Code + ' ' + " & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GGlobal.MDB.BaseType, "ticket_usage")
		Req = Req & " as ticket, ticket_code as code, ticket_usage as usage "
		Req = Req & " from TicketTempo"
		Req = Req & " where CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
		Req = Req & " and CardType = " & ManagementModel.CardType
		Req = Req & " and ManagementModel_code " & ManagementModel.Code.VBtoSQLEgal
		Req = Req & " ORDER BY Ticket_Code, ticket_usage"

		bError = GGlobal.MDB.ExecuteQueryWithResult(Req, rs, nbrp)

		Y.Redim(0, nbrp - 1, 0, 1)
		
		For j = Y.LowerBound(1) To Y.UpperBound(1)
			' Loads the current row's code into Code so that VBtoSQLEgal can use it in the label
			' query.
			Code.SQLToVB(rs.rdoColumns("Code"))
			Y.Value(j, CCODE) = CStr(rs.rdoColumns("ticket").Value)
			ReqTitle = "Select Ticket_Label "
			ReqTitle = ReqTitle & " from tmpAllTicket "
			ReqTitle = ReqTitle & " where ticket_CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
			ReqTitle = ReqTitle & " and Ticket_code" & Code.VBtoSQLEgal
			ReqTitle = ReqTitle & " and ticket_usage = " & rs.rdoColumns("usage").Value
			ReqTitle = ReqTitle & " ORDER BY Ticket_Code, ticket_usage"
			bError = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(ReqTitle, rs2, nbTitle)
			If nbTitle <> 0 Then
				Y.Value(j, CLABEL) = CStr(rs2.rdoColumns("ticket_label").Value)
			Else
				Y.Value(j, CLABEL) = GGlobal.MMessage.FindMessage(4, ELabel.EDeleteTicket)
			End If
			rs.MoveNext()
			i = i + 1
		Next 
		
		Y.BindToGrid((TDBGrid1))
	End Sub
	
	''' <summary>
	''' Double-clicking a row opens it exactly as the Update button does.
	''' </summary>
	Private Sub TDBGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.DoubleClick
		cmdUpdate_Click(cmdUpdate, New System.EventArgs())
	End Sub
	
	Private Sub TDBGrid1_FormatText(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles TDBGrid1.FormatText
		eventArgs.Value = eventArgs.Value
	End Sub
	
	''' <summary>
	''' Fills the calendar combo with this company's type 3 calendars. It binds to the trimmed code
	''' and shows the code followed by the label.
	''' </summary>
	Private Sub LoadComboCal()
		Dim Req As String
		
		Req = " SELECT ltrim(rtrim(Code)) as CCode,Code+' '+label As CodeLabel "
		Req = Req & " FROM Calendar  "
		Req = Req & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
		Req = Req & " AND Type = " & 3
		
		GComboCal.DSN = GDataGDGlobal_definst.GD.DSN
		GComboCal.SQL = Req
		GComboCal.BoundColumn = "CCode"
		GComboCal.ListField = "CodeLabel"
	End Sub
	
	''' <summary>
	''' Binds to the trimmed ticket code joined to the usage with no separator, unlike the spaced
	''' form used in the grid, and shows the ticket label.
	''' </summary>
	Private Sub LoadComboTicket()
		Dim Req As String
		
		Req = "SELECT ltrim(rtrim(Ticket_Code)) + " & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GDataGDGlobal_definst.GD.BaseType, "Ticket_usage")
		Req = Req & " as CCode,Ticket_Label As Tlabel"
		Req = Req & " FROM TmpAllTicket "
		Req = Req & " WHERE Ticket_CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
		Req = Req & " ORDER BY Ticket_Code, Ticket_usage,Ticket_Label "
		
		GComboTicket.DSN = GDataGDGlobal_definst.GD.DSN
		GComboTicket.SQL = Req
		GComboTicket.BoundColumn = "CCode"
		GComboTicket.ListField = "TLabel"
	End Sub
End Class
