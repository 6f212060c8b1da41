' Edits the daily time rules and the quarter-hour price grid of one tempo ticket within a
' management model, then saves them in one transaction. On load, LoadGrid reads the period type
' codes and the stored amounts into X, which is bound to TDBGrid. In X, row 0 holds fixed amounts,
' row 1 holds minimum payments and each row from 2 onward holds one quarter-hour; column 0 holds
' labels and hours, and there is one column per period type after it. Edit handlers set Modify and
' call UpdateContext, which combines OK, OKT and AllowUpd to enable the OK button. cmdOk_Click
' writes the header fields, deletes every stored period of the ticket and re-adds them from X, so
' the grid replaces what was stored.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility
Imports GBasic.GVarConv
Imports GBasic.GConst
Imports GBasic.GDate
Imports GSafe
Imports GData
Imports GTempo.GTempoConst

Friend Class mdiTicketTempo
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' The caller must set ManagementModel, TicketTempo and Cashier before the form loads, because
	''' mdiTicketTempo_Load and LoadGrid read all three without checking for Nothing.
	''' </summary>
	Public ManagementModel As GManagementModel
	Public TicketTempo As GTicketTempo
	Public Cashier As GData.GCashier
	
	'LABEL DE LA FENETRE
	Private Enum ELabel
		''' <summary>
		''' Each value is a message index passed with EDialogBoxMessage.ETempo to FindMessage, so
		''' renumbering an entry changes which text LoadMessage or LoadGrid shows.
		''' </summary>
		ETitle = 0
		EFraId = 1
		ElblModel = 2
		ElblTicket = 3
		ElblLabel = 4
		EHelp = 5
		EOK = 6
		ECancel = 7
		EDel = 8
		ENew = 9
		ESSTab1 = 10
		ESSTab2 = 11
		EfraQuarter = 12
		ETDBGLabel = 13
		EfraTicketHour = 14
		ElblStart = 15
		ElblEnd = 16
		ElblMaxMinute = 17
		ElblMinMinute = 18
		ElblCalculate = 19
		ElblStartSki = 20
		EFixedAmount = 25
		EMinPayment = 26
		EfraSkiTime = 27
	End Enum
	
	'QTE DE QUARTER D'HEURE COURANTE
	Private NbCurr As Short
	''' <summary>
	''' Row count of X and the grid: the number of distinct stored hours plus 2 for the fixed amount
	''' and minimum payment rows. With three hours it is 5, and rows 2 to 4 hold the quarters.
	''' CmdNew_Click and cmdDelete_Click keep it in step with the rows.
	''' </summary>
	Private nbrQuarter As Integer
	''' <summary>
	''' Number of period type columns after column 0, as returned by the PeriodType query; these
	''' columns are numbered 1 to NbrPeriod.
	''' </summary>
	Private NbrPeriod As Integer
	Private MDIKey As String
	''' <summary>
	''' Every edit handler sets this flag. cmdOk_Click writes to the database only when it is True,
	''' and the Closing handler asks about discarding changes only when it is True.
	''' </summary>
	Private Modify As Boolean
	''' <summary>
	''' Only Cancel sets this flag, so the discard question appears when closing through Cancel and
	''' not after OK.
	''' </summary>
	Private Cal As Boolean
	Private X As GUI.GXArray
	''' <summary>
	''' False when calculation mode 0 is selected and some period has a nonzero quarter amount but a
	''' zero or empty fixed amount; while False, OK stays disabled.
	''' </summary>
	Private OKT As Boolean = True
	''' <summary>
	''' Result of the start and end hour checks made in UpdateContext.
	''' </summary>
	Private OK As Boolean
	''' <summary>
	''' Cashier permission read at load; without it, OK stays disabled whatever is entered.
	''' </summary>
	Private AllowUpd As Boolean
	
	''' <summary>
	''' For calculation mode 0, scans quarter rows 2 onward and disables OK as soon as a period has
	''' a nonzero quarter amount while its fixed amount in row 0 is zero. Other modes lift this
	''' restriction. UpdateContext then recombines OKT with the hour checks and the permission.
	''' </summary>
	Private Sub cmbCalculate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCalculate.SelectedIndexChanged
		Dim n As Short
		Dim i As Short
		Dim j As Short
		If cmbCalculate.SelectedIndex = 0 Then
			' Commits the cell being edited so that X holds the current values before the scan.
			TDBGrid.Update()
			OKT = True
			For i = 2 To nbrQuarter - 1
				For j = 1 To NbrPeriod
					If X.Value(i, j) <> 0 And X.Value(0, j) = 0 Then
						OKT = False
						CmdOK.Enabled = OKT
						' Exit For leaves only the inner loop; the test below it leaves the outer
						' loop, so OKT keeps the False that was found.
						Exit For
					Else
						OKT = True
						CmdOK.Enabled = OKT
					End If
				Next 
				If Not OKT Then
					Exit For
				End If
			Next 
		Else
			OKT = True
			CmdOK.Enabled = OKT
		End If
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub cmbStartSki_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbStartSki.SelectedIndexChanged
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Marks the close as coming from Cancel, so mdiTicketTempo_Closing asks before discarding
		' edits.
		Cal = True
		Me.Close()
	End Sub
	
	'AIDE INTERNET
	Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32(), "GUICard_TemposkiTicket.htm")
	End Sub
	
	'VALIDE LE DEVIS MODIFIE
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOK.Click
		'VARIABLE LOCALE
		Dim RtnCSC As Boolean
		Dim FA As New GBasic.GBDouble
		Dim MP As New GBasic.GBDouble
		Dim CopyTicket As New GBasic.GBString
		Dim Start As Short
		Dim End_Renamed As Short
		Dim Code As New GBasic.GBString
		Dim Line As Short
		Dim PCode As New GBasic.GBString
		Dim dt As New GBasic.GBDate
		
		' When nothing was modified, RtnCSC stays True and the form just closes. Otherwise every
		' write runs inside one GTEMPI transaction, and each step runs only when all earlier steps
		' succeeded. EndTransaction receives the final result. On failure the form stays open and
		' shows the component error.
		RtnCSC = True
		If Modify Then
			' Pushes a pending cell edit into X before its values are read below.
			TDBGrid.Update()
			RtnCSC = GGlobal.GTEMPI.BeginTransaction()
			TicketTempo.StartHour.Value = GMaskStart.Text
			TicketTempo.EndHour.Value = GMaskEnd.Text
			' An empty minute field is stored as 0; the same applies to the minimum below.
			If GNumMaxMinute.Text <> "" Then
				TicketTempo.MaxMinutePerDay = GNumMaxMinute.Text
			Else
				TicketTempo.MaxMinutePerDay = 0
			End If
			If GNumMinMinute.Text <> "" Then
				TicketTempo.MinMinutePerDay = GNumMinMinute.Text
			Else
				TicketTempo.MinMinutePerDay = 0
			End If
			
			' The item text must begin with a number followed by a dash. The number minus 1 is
			' stored, so "2 - ..." gives Calculate 1, which Load maps back to item index 1.
			End_Renamed = InStr(1, cmbCalculate.Text, "-", CompareMethod.Binary)
			Start = CShort(Trim(Mid(cmbCalculate.Text, 1, End_Renamed - 1)))
			TicketTempo.Calculate = Start - 1
			
			' A leading number of 1 means StartSkiStartHour is True, which matches Load showing
			' item 0 for True.
			End_Renamed = InStr(1, cmbStartSki.Text, "-", CompareMethod.Binary)
			Start = CShort(Trim(Mid(cmbStartSki.Text, 1, End_Renamed - 1)))
			If Start = 1 Then
				TicketTempo.StartSkiStartHour.Value = True
			Else
				TicketTempo.StartSkiStartHour.Value = False
			End If
			
			If RtnCSC Then RtnCSC = TicketTempo.Update(False)
			' All stored periods of the ticket are removed and rebuilt from X below, so rows
			' deleted in the grid also disappear from the database.
			If RtnCSC Then RtnCSC = GGlobal.GTEMPI.DeleteAllPeriod(TicketTempo, False)
			
			If RtnCSC Then
				Code.Value = ManagementModel.Calendar_Code.Value
				' The same Line value and calendar code are passed to every AddNewPeriod and
				' AddNewQuarter call in this save.
				Line = 3
				For End_Renamed = 1 To NbrPeriod
					' A period is written only when its fixed amount or minimum payment is
					' nonzero. Its code comes from the column caption, which LoadGrid set to the
					' trimmed PeriodType code.
					If X.Value(0, End_Renamed) <> 0 Or X.Value(1, End_Renamed) <> 0 Then
						PCode.Value = Trim(TDBGrid.Columns(End_Renamed).Caption)
						If RtnCSC Then RtnCSC = GGlobal.GTEMPI.AddNewPeriod(TicketTempo, Line, Code, PCode, X.Value(0, End_Renamed), X.Value(1, End_Renamed), False)
					End If
				Next 
				
				For Start = 2 To nbrQuarter - 1
					For End_Renamed = 1 To NbrPeriod
						' Only cells with a nonzero numeric amount, in a row whose column 0 holds
						' a valid time, are saved; a row added with CmdNew and left without an
						' hour is dropped.
						If (IsNumeric(X.Value(Start, End_Renamed)) AndAlso X.Value(Start, End_Renamed) <> 0) And IsDate(X.Value(Start, 0)) Then
							PCode.Value = Trim(TDBGrid.Columns(End_Renamed).Caption)
							dt.Value = X.Value(Start, 0)
							If RtnCSC Then RtnCSC = GGlobal.GTEMPI.AddNewQuarter(TicketTempo, Line, Code, PCode, dt, X.Value(Start, End_Renamed), False)
						End If
					Next 
				Next 
			End If
			GGlobal.GTEMPI.EndTransaction(RtnCSC)
		End If
		
		If RtnCSC Then
			Me.Close()
		Else
			GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True, "")
		End If
	End Sub
	
	''' <summary>
	''' The order here matters. charg_combo must fill the combos before their text is chosen by item
	''' index, and LoadGrid sets nbrQuarter and NbCurr before UpdateContext reads NbCurr.
	''' </summary>
	Private Sub mdiTicketTempo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		GUI.GTDBGrid.SetFlatStyle(TDBGrid)
		AllowUpd = Cashier.Allow("SSKITIME")
		
		Dim RtnCSC As Boolean
		RtnCSC = True
		
		charg_combo()
		
		lblCodevalue.Text = ManagementModel.Code.Value
		lblTicket_CodeValue.Text = TicketTempo.Ticket_Code.Value & " " & CStr(TicketTempo.Ticket_usage)
		lblLabelValue.Text = TicketTempo.TicketLabel.Value
		
		' "hh:nn" gives zero-padded hours and minutes, so the text comparison in UpdateContext
		' orders times correctly; for example, "08:30" sorts before "17:00".
		GMaskStart.Text = VB6.Format(TicketTempo.StartHour.Value, "hh:nn")
		GMaskEnd.Text = VB6.Format(TicketTempo.EndHour.Value, "hh:nn")
		GNumMaxMinute.Text = CStr(TicketTempo.MaxMinutePerDay)
		GNumMinMinute.Text = CStr(TicketTempo.MinMinutePerDay)
		' Calculate is used directly as an item index, so it must be 0 or 1, since charg_combo
		' adds two items.
		cmbCalculate.Text = VB6.GetItemString(cmbCalculate, TicketTempo.Calculate)
		If TicketTempo.StartSkiStartHour.Value = True Then
			cmbStartSki.Text = VB6.GetItemString(cmbStartSki, 0)
		Else
			cmbStartSki.Text = VB6.GetItemString(cmbStartSki, 1)
		End If
		
		LoadGrid()
		LoadMessage()
		UpdateContext()
		CmdDelete.Enabled = False
		OK = True
		OKT = True
		Cal = False
		
		' Cleared last because setting the controls above raises their change handlers, which set
		' Modify to True.
		Modify = False
		
	End Sub
	
	''' <summary>
	''' A prompt appears only for a close started by Cancel after an edit. Answering No cancels the
	''' close and clears Cal, so a later OK closes without asking again.
	''' </summary>
	Private Sub mdiTicketTempo_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
		If Modify And Cal Then
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				e.Cancel = True
				Cal = False
			End If
		End If
	End Sub
	
	Private Sub LoadMessage()
		' The title joins message 0 with the model code, ticket code and usage; the other captions
		' come from the ELabel indices.
		Me.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, 0) & " " & ManagementModel.Code.Value & " " & TicketTempo.Ticket_Code.Value & " " & CStr(TicketTempo.Ticket_usage)
		fraId.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EFraId)
		lblModel.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblModel)
		lblTicket_code.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblTicket)
		lblLabel.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblLabel)
		cmdHelp.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EHelp)
		cmdOK.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ECancel)
		cmdNew.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ENew)
		cmdDelete.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EDel)
		SSTab1.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ESSTab1)
		SSTab1.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ESSTab2)
		TDBGrid.Columns(0).Caption = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ETDBGLabel)
		fraTicketHour.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EfraTicketHour)
		lblStart.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblStart)
		lblEnd.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblEnd)
		lblMaxMinute.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblMaxMinute)
		lblMinMinute.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblMinMinute)
		lblCalculate.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblCalculate)
		lblStartSki.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.ElblStartSki)
		fraSkiTime.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EfraSkiTime)
		fraQuarter.Text = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EfraQuarter)
	End Sub
	
	''' <summary>
	''' Recomputes the Delete and OK buttons. Delete is disabled while NbCurr is 2 or less. OK needs
	''' valid start and end times with start not after end, plus OKT and AllowUpd.
	''' </summary>
	Private Sub UpdateContext()
		OK = True
		If NbCurr <= 2 Then
			CmdDelete.Enabled = False
		Else
			CmdDelete.Enabled = True
		End If
		'verifie coherence des infos saisies
		If Not IsDate(GMaskStart.Text) Then
			OK = False
		End If
		
		If Not IsDate(GMaskEnd.Text) Then
			OK = False
		End If
		
		' This is a text comparison; it follows time order only because both fields hold
		' zero-padded values of equal width.
		If GMaskStart.Text > GMaskEnd.Text Then
			OK = False
		End If
		
		CmdOK.Enabled = OK And OKT And AllowUpd
	End Sub
	
	''' <summary>
	''' The first query counts distinct hours to size nbrQuarter, and the second supplies the period
	''' codes that become columns. PeriodTempo then fills rows 0 and 1, and QuarterTempo fills rows
	''' 2 onward before X is bound to TDBGrid.
	''' </summary>
	Private Sub LoadGrid()
		
		Dim Sql As String
		Dim RtnCSC As Boolean
		Dim rs1, rs2, rs3, rs4 As GBasic.GMDBResultSet
		Dim I As Integer
		Dim i2, i3 As Integer
		Dim rs2Cols_COde(), code3 As String
		Dim dateTempo As Date
		rs1 = Nothing
		rs2 = Nothing
		rs3 = Nothing
		rs4 = Nothing
		X = New GUI.GXArray
		
		Sql = "SELECT distinct hour FROM QuarterTempo"
		Sql = Sql & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
		Sql = Sql & " AND CardType = " & ManagementModel.CardType
		Sql = Sql & " AND ManagementModel_Code " & ManagementModel.Code.VBtoSQLEgal & ""
		Sql = Sql & " AND Ticket_Code " & TicketTempo.Ticket_Code.VBtoSQLEgal
		Sql = Sql & " AND Ticket_Usage = " & TicketTempo.Ticket_usage
		Sql = Sql & " ORDER BY hour"
		RtnCSC = GGlobal.MDB.ExecuteQueryWithResult(Sql, rs2, nbrQuarter)
		' Adding 2 reserves rows 0 and 1 for the fixed amount and the minimum payment.
		nbrQuarter = nbrQuarter + 2
		Sql = "SELECT Code FROM PeriodType"
		Sql = Sql & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
		Sql = Sql & " AND Calendar_Code " & ManagementModel.Calendar_Code.VBtoSQLEgal
		Sql = Sql & " AND Calendar_Type = " & ManagementModel.Calendar_Type
		Sql = Sql & " ORDER BY Code"
		' Period codes come from the GD data source rather than MDB; ordering by code fixes the
		' column order.
		RtnCSC = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Sql, rs1, NbrPeriod)
		
		'AJOUT D'UNE COLONNE : INTERVALLE D'HORAIRE
		Dim tdbgCol As C1.Win.C1TrueDBGrid.C1DataColumn
		
		tdbgCol = New C1.Win.C1TrueDBGrid.C1DataColumn
		' Column 0 holds the row labels and the quarter-hour times.
		TDBGrid.Columns.Add(tdbgCol)
		
		'AJOUT DES COLONNES : LES CODES DES TRANCHES
		Dim tdbgcol2 As C1.Win.C1TrueDBGrid.C1DataColumn
		' With no period types, nothing beyond column 0 is set up and X is left unsized.
		If NbrPeriod = 0 Then
			
		Else
			ReDim rs2Cols_COde(NbrPeriod - 1)
			
			For I = 0 To NbrPeriod - 1
				tdbgcol2 = New C1.Win.C1TrueDBGrid.C1DataColumn
				TDBGrid.Columns.Add(tdbgcol2)
				
				code3 = Trim(rs1.rdoColumns("code").Value)
				rs2Cols_COde(I) = code3
				' The caption holds the period code; cmdOk_Click reads it back as PCode, so
				' captions must keep the exact code.
				TDBGrid.Columns(I + 1).Caption = code3
				rs1.MoveNext()
			Next 
			
			' Split 0 shows only column 0 and split 1 shows only the period columns, so labels and
			' hours sit in their own pane.
			With TDBGrid.Splits(0)
				.DisplayColumns(0).Visible = True
				.DisplayColumns(0).AllowSizing = False
				For i2 = 1 To NbrPeriod
					.DisplayColumns(i2).Visible = False
					.DisplayColumns(i2).AllowSizing = False
					.DisplayColumns(i2).Width = TDBGrid.Width * 0.1
				Next 
			End With
			
			'Ajout de la colonne code Tranche sur DBGrid 2
			
			With TDBGrid.Splits(1)
				.DisplayColumns(0).Visible = False
				.DisplayColumns(0).AllowSizing = False
				For i3 = 1 To NbrPeriod
					.DisplayColumns(i3).Visible = True
					.DisplayColumns(i3).AllowSizing = False
				Next 
			End With
			GUI.GTDBGrid.SetStandardStyle(TDBGrid, False)
			X.Redim(0, nbrQuarter - 1, 0, NbrPeriod)
			X.Value(0, 0) = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EFixedAmount)
			X.Value(1, 0) = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EMinPayment)
			Sql = "SELECT AmountTicket,MinPayment,PeriodType_Code as PCode"
			Sql = Sql & " FROM PeriodTempo"
			Sql = Sql & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
			Sql = Sql & " AND CardType = " & ManagementModel.CardType
			Sql = Sql & " AND ManagementModel_Code " & ManagementModel.Code.VBtoSQLEgal
			Sql = Sql & " AND Ticket_Code " & TicketTempo.Ticket_Code.VBtoSQLEgal
			Sql = Sql & " AND Ticket_Usage = " & TicketTempo.Ticket_usage
			Sql = Sql & " ORDER BY PeriodType_Code "
			RtnCSC = GGlobal.MDB.ExecuteQueryWithResult(Sql, rs4, I)
			' Defaults to 0, so a period without a PeriodTempo row shows zero amounts.
			For i2 = 1 To NbrPeriod
				X.Value(0, i2) = 0#
				X.Value(1, i2) = 0#
			Next 
			While Not rs4.EOF
				' IndexOf returns the 0-based position of the code in rs2Cols_COde; adding 1 gives
				' the grid column.
				i3 = Array.IndexOf(rs2Cols_COde, Trim(rs4.rdoColumns("PCode").Value)) + 1
				X.Value(0, i3) = rs4.rdoColumns("AmountTicket").Value
				X.Value(1, i3) = rs4.rdoColumns("MinPayment").Value
				rs4.MoveNext()
			End While
			Sql = "SELECT hour,PeriodType_Code as PCode,AmountQuarterHour as Amount"
			Sql = Sql & " from QuarterTempo "
			Sql = Sql & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
			Sql = Sql & " AND CardType = " & ManagementModel.CardType
			Sql = Sql & " AND ManagementModel_Code " & ManagementModel.Code.VBtoSQLEgal
			Sql = Sql & " AND Ticket_Code " & TicketTempo.Ticket_Code.VBtoSQLEgal
			Sql = Sql & " AND Ticket_Usage = " & TicketTempo.Ticket_usage
			Sql = Sql & " ORDER BY hour,PeriodType_Code "
			' NbCurr receives the row count of this query, one per stored hour and period pair,
			' rather than the number of distinct hours.
			RtnCSC = GGlobal.MDB.ExecuteQueryWithResult(Sql, rs3, NbCurr)
			
			I = 1
			dateTempo = #1/1/2000#
			While Not rs3.EOF
				i3 = Array.IndexOf(rs2Cols_COde, Trim(rs3.rdoColumns("PCode").Value)) + 1
				Dim HOURDTEMPO As Date = rs3.rdoColumns("Hour").Value
				If HOURDTEMPO <> dateTempo Then 'ON RECUPEREA HOUR
					dateTempo = HOURDTEMPO 'ON MET DATE
					I = I + 1 'ON ECRIT DANS LE GRID
					X.Value(I, 0) = VB6.Format(HOURDTEMPO, "hh:nn:ss")
				End If
				X.Value(I, i3) = rs3.rdoColumns("Amount").Value
				rs3.MoveNext()
			End While
			X.BindToGrid(TDBGrid)
			If NbCurr <= 2 Then
				CmdDelete.Enabled = False
			End If
		End If
	End Sub
	
	''' <summary>
	''' Only rows 2 onward can be deleted. After confirmation, the row leaves X, the counters drop
	''' and the selection moves to the row above. The database changes only when cmdOk_Click
	''' rebuilds the periods.
	''' </summary>
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		'SUPPRIME UN QUARTER SUR LA GRILLE ET SUR LE MODELE
		Dim DeletedRow As Short
		
		Modify = True
		If nbrQuarter > 1 And TDBGrid.Bookmark > 1 Then
			X.Redim(0, nbrQuarter - 1, 0, NbrPeriod)
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
				DeletedRow = TDBGrid.Bookmark
				nbrQuarter = nbrQuarter - 1
				If nbrQuarter <> 0 Then TDBGrid.Update()
				X.Delete(1, DeletedRow)
				If nbrQuarter > 0 Then
					If DeletedRow > 0 Then
						' For example, deleting row 4 selects row 3.
						TDBGrid.Bookmark = DeletedRow - 1
					Else
						TDBGrid.Bookmark = 0
					End If
				End If
				
				X.Redim(0, nbrQuarter - 1, 0, NbrPeriod)
				TDBGrid.Refresh()
				Modify = True
				NbCurr = NbCurr - 1
			End If
		End If
	End Sub
	
	''' <summary>
	''' Appends a row at index nbrQuarter-1 with 0 for each period. Its hour cell stays empty until
	''' edited, and cmdOk_Click skips rows without a valid hour.
	''' </summary>
	Private Sub CmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		'CREE UOE OCCURENCE SUR LA GIRLLE ET SUR LE MODELE
		Dim Rang As Short
		
		Modify = True
		nbrQuarter = nbrQuarter + 1
		X.Redim(0, nbrQuarter - 1, 0, NbrPeriod)
		
		For Rang = 1 To NbrPeriod
			X.Value(nbrQuarter - 1, Rang) = 0
		Next 
		'SELECTIONE LA DERNIERE COLONNE POUR QUON RECUPERE LES DONNES DE LA TABLE
		TDBGrid.Bookmark = nbrQuarter - 1
		TDBGrid.Focus()
		
		Modify = True
		TDBGrid.Refresh()
		NbCurr = NbCurr + 1
		UpdateContext()
	End Sub
	
	Private Sub mskLabel_Change()
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GMaskEnd_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskEnd.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GMaskStart_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskStart.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GNumMaxMinute_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumMaxMinute.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GNumMinMinute_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumMinMinute.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub TDBGrid_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid.Change
		Modify = True
	End Sub
	
	Private Sub GMaskStart_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskStart.Leave
		If Not IsDate(GMaskStart.Text) Then
			GMaskStart.Focus()
		End If
		
		If GMaskStart.Text > GMaskEnd.Text Then
			GMaskEnd.Focus()
		End If
		UpdateContext()
	End Sub
	
	Private Sub GMaskEnd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskEnd.Leave
		If Not IsDate(GMaskEnd.Text) Then
			GMaskEnd.Focus()
		End If
		
		If GMaskStart.Text > GMaskEnd.Text Then
			GMaskStart.Focus()
		End If
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Rows 0 and 1 of column 0 are reset to their labels, so they cannot be edited. On quarter
	''' rows, the time is rounded down to a quarter-hour (10:37 becomes 10:30:00) and non-time input
	''' becomes 00:00:00. Non-numeric amounts become 0.
	''' </summary>
	Private Sub TDBGrid_AfterColEdit(ByVal sender As Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid.AfterColEdit
		Dim i, j As Short
		i = TDBGrid.Bookmark
		Dim minute As Short
		If eventArgs.ColIndex = 0 Then
			If i = 0 Then
				TDBGrid.Columns(eventArgs.ColIndex).Value = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EFixedAmount)
			End If
			If i = 1 Then
				TDBGrid.Columns(eventArgs.ColIndex).Value = GGlobal.MMessage.FindMessage(EDialogBoxMessage.ETempo, ELabel.EMinPayment)
			End If
			If i > 1 Then
				If Not IsDate(TDBGrid.Columns(eventArgs.ColIndex).Value) Then
					TDBGrid.Columns(eventArgs.ColIndex).Value = "00:00:00"
				Else
					With CDate(TDBGrid.Columns(eventArgs.ColIndex).Value)
						TDBGrid.Columns(eventArgs.ColIndex).Value = VB6.Format(TimeSerial(.Hour, (.Minute \ 15) * 15, 0), "hh:nn:ss")
					End With
				End If
			End If
		End If
		If eventArgs.ColIndex > 0 Then
			If Not IsNumeric(TDBGrid.Columns(eventArgs.ColIndex).Value) Then
				TDBGrid.Columns(eventArgs.ColIndex).Value = 0#
			End If
			' Minimum payment edits in row 1 skip the check, since it only compares quarter rows
			' with the row 0 fixed amounts. Under mode 0, a fixed amount of 0 in a column with
			' 1.50 in any quarter row disables OK.
			If i = 0 Or i > 1 Then
				If cmbCalculate.SelectedIndex = 0 Then
					TDBGrid.Update()
					OKT = True
					' The loop reuses i, so the selected row read above is no longer needed past
					' this point.
					For i = 2 To nbrQuarter - 1
						For j = 1 To NbrPeriod
							If (Not X.IsEmpty(i, j) AndAlso X.Value(i, j) <> 0) And (X.IsEmpty(0, j) OrElse X.Value(0, j) = 0) Then
								OKT = False
								CmdOK.Enabled = OKT And OK And AllowUpd
								Exit For
							Else
								OKT = True
								CmdOK.Enabled = OKT And OK And AllowUpd
							End If
						Next 
						If Not OKT Then
							Exit For
						End If
					Next 
				Else
					OKT = True
					CmdOK.Enabled = OKT And OK And AllowUpd
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Item order defines meaning: cmdOk_Click parses the leading number of the item text, and Load
	''' selects items by index.
	''' </summary>
	Private Sub charg_combo()
		
		cmbCalculate.Items.Add(GGlobal.MMessage.FindMessage(EDialogBoxMessage.TypeCalcul, 1))
		cmbCalculate.Items.Add(GGlobal.MMessage.FindMessage(EDialogBoxMessage.TypeCalcul, 2))
		
		cmbStartSki.Items.Add(GGlobal.MMessage.FindMessage(EDialogBoxMessage.TypeSkiStart, 1))
		cmbStartSki.Items.Add(GGlobal.MMessage.FindMessage(EDialogBoxMessage.TypeSkiStart, 2))
		
	End Sub
	
	Private Sub TDBGrid_AfterUpdate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid.AfterUpdate
		Modify = True
	End Sub
	
	Private Sub TDBGrid_RowColChange(ByVal eventSender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid.RowColChange
		
		' Delete and the hour edit mask apply only to quarter rows 2 onward; the label rows 0 and
		' 1 get no mask.
		CmdDelete.Enabled = TDBGrid.Bookmark >= 2
		
		If TDBGrid.Col = 0 Then
			If TDBGrid.Bookmark >= 2 Then
				TDBGrid.Columns(0).EditMask = "##:##:##"
				TDBGrid.Columns(0).EditMaskUpdate = True
			Else
				TDBGrid.Columns(0).EditMask = ""
			End If
		End If
	End Sub
End Class
