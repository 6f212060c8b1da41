' Builds a day-by-day journal of insured and non-insured ticket sales over a chosen date range and
' shows it as a report. The validate handler checks the two dates and gathers three lookup
' collections: main ticket keys from the JASS type group, price group codes from the GState value
' list, and linked ticket keys from the cash group named in the Parameters/group setting. It
' passes them to MakeJournalJournée, which empties the temporary insured-day table and refills it
' with at most one row per accounting day. Only when that succeeds is the GState connection reset
' and the report opened.
Option Strict Off
Option Explicit On
Friend Class FrmJournalJournees
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Shared single instance handed out by DefInstance; it is replaced whenever the previous form
	''' has been disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As FrmJournalJournees
	Private Shared m_InitializingDefInstance As Boolean

	''' <summary>
	''' Creates the form lazily on first access, and again after the previous one was closed and
	''' disposed, so callers always get a usable form.
	''' </summary>
	Public Shared Property DefInstance() As FrmJournalJournees
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' The flag stays True only while the constructor runs and is lowered once the new
				' instance is stored.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New FrmJournalJournees()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As FrmJournalJournees)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	Private Sub CMDQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDQuit.Click
		
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' Validates the dates, builds the lookup collections, fills the temporary table and then
	''' launches the report, stopping at the first failure with a message.
	''' </summary>
	Private Sub CMDVAlider_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDVAlider.Click
		
		Dim DateD As New GBasic.GBDate
        Dim DateF As New GBasic.GBDate
        Dim CmdLine As String
        Dim Res As Boolean
        Dim Rs As GBasic.GMDBResultSet = Nothing
        Dim NbLigne As Integer
        Dim Title As GBasic.GBString
        Dim ValInsDay As New GSTATE.GValJourAss
        Dim GpCash As String = ""
        Dim Tprs As New GBasic.GCollectionGBString
        Dim GTs As New GBasic.GCollectionGBString
        Dim TLs As New GBasic.GCollectionGBString
        Dim Report As New GUI.GReportDoc
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		' Both boxes must parse as dates; otherwise focus returns to the start box and nothing is
		' queried.
		If IsDate(Debut.Text) And IsDate(Fin.Text) Then
			
			DateD.Value = CDate(Me.Debut.Text)
			DateF.Value = CDate(Me.Fin.Text)
			
			' Start must test as earlier than end according to IsInfTo; any other case is refused
			' with a message.
			If DateD.IsInfTo(DateF) Then
				
				' Adds one day so the exclusive "<" bound in the query still includes the whole
				' end day; for example, an end of 31/03 becomes 01/04.
				DateF.Value = System.DateTime.FromOADate(DateF.Value.ToOADate + 1)
				
			Else
				
				MsgBox("Votre date de début est ultérieure à votre date de fin.")
				Me.Debut.Focus()
				Exit Sub
				
			End If
			
		Else
			
			MsgBox("Vos dates ne sont pas valides. Essayez de nouveau!")
			Me.Debut.Focus()
			Exit Sub
			
		End If

        ' Main titles come from the TYPE group JASS, and each key is the trimmed ticket code
        ' followed by the min unit, the same form MakeJournalJournée builds from sale rows.
        CmdLine = "SELECT Ticket_Code, Ticket_MinUnit FROM GroupTicket WHERE Group_Type='TYPE' AND Group_Code='JASS'"

        Res = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(CmdLine, Rs, NbLigne)

        If Res Then
            While Not Rs.EOF
                Title = New GBasic.GBString
                Call Title.SQLToVB(RTrim(Rs.rdoColumns("Ticket_Code").Value) & LTrim(Rs.rdoColumns("Ticket_MinUnit").Value))
                ' ExistItem is checked first so a repeated code/min-unit pair does not add a
                ' duplicate key.
                If Not Tprs.ExistItem(Title.Value) Then
                    Tprs.Add(Title, Title.Value)
                End If
                Rs.MoveNext()
            End While
        Else
            MsgBox("Erreur lors de la requête de recherche des titres principaux")
            Exit Sub
        End If

        If Not Rs Is Nothing Then
            Rs.Close()
        End If
		
		' Walks every GState value record with FindFirst/FindNext and keeps each price group code
		' once; these codes later restrict the sale query.
		Res = GSTATEGSGLobal_definst.GSTA.FindFirstValForInsDay(ValInsDay)
		While Res
			Title = New GBasic.GBString
			Title.Value = ValInsDay.PriceGroup_Code.Value
			If Not GTs.ExistItem(Title.Value) Then
				GTs.Add(Title, Title.Value)
			End If
			Res = GSTATEGSGLobal_definst.GSTA.FindNextValForInsDay(ValInsDay)
		End While
		
        ' The cash group code is read from configuration with an empty default. Single quotes are
        ' doubled below so the value stays one SQL literal.
        Res = GGlobal.Config.ReadString("Parameters", "group", "", GpCash)

        CmdLine = "SELECT Ticket_Code, Ticket_MinUnit FROM GroupTicket WHERE Group_Type='COMPT' AND Group_Code='" & Replace(GpCash, "'", "''") & "'"

        Res = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(CmdLine, Rs, NbLigne)

        If Res Then
            While Not Rs.EOF
                Title = New GBasic.GBString
                Call Title.SQLToVB(RTrim(Rs.rdoColumns("Ticket_Code").Value) & LTrim(Rs.rdoColumns("Ticket_MinUnit").Value))
                If Not TLs.ExistItem(Title.Value) Then
                    TLs.Add(Title, Title.Value)
                End If
                Rs.MoveNext()
            End While
        Else
            MsgBox("Erreur lors de la requête de recherche des titres liés")
            Exit Sub
        End If

        If Not Rs Is Nothing Then
            Rs.Close()
        End If
		
        ' The temporary table must be filled before the report runs, because the report reads it.
        Res = MakeJournalJournée(DateD, DateF, Tprs, GTs, TLs)

        If Not Res Then
            Exit Sub
        End If

        ' The GState connection is closed and reopened after the table is filled and before the
        ' report is opened.
        GSTATEGSGLobal_definst.GSTA.DisconnectGState()
        GSTATEGSGLobal_definst.GSTA.ConnectGState()

        Report.Reset()
        ' The report receives the shifted end date, i.e. the day after the date the user typed.
        Report.FFormulas(0) = "DateDebut='" & DateD.Value & "'"
        Report.FFormulas(1) = "DateFin='" & DateF.Value & "'"
        ' The report file name comes from configuration and is resolved under G7Path.
        Res = GGlobal.Config.ReadString("Parameters", "reportJournalJournee", "", PathFile)
        Report.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile
        Report.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
        Report.Connect = "DSN=" & GSTATEGSGLobal_definst.GSTA.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        ' Setting Action to 1 runs the report to the window destination chosen above.
        Report.Action = 1

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
	
    ''' <summary>
    ''' Rebuilds the temporary insured-day table from grouped sales between DateD (inclusive) and
    ''' DateF (exclusive). It returns False on a reset or insert failure with a message, and also
    ''' returns False without a message when the sale query fails.
    ''' </summary>
    Private Function MakeJournalJournée(ByRef DateD As GBasic.GBDate, ByRef DateF As GBasic.GBDate, ByRef Tprs As GBasic.GCollectionGBString, ByRef GTs As GBasic.GCollectionGBString, ByRef TLs As GBasic.GCollectionGBString) As Boolean

        Dim CmdLine As String
        Dim Rs As GBasic.GMDBResultSet = Nothing
        Dim NbLigne As Integer
        Dim i As Integer
        Dim Res As Boolean
        Dim TPr As String
        Dim ValInsDay As New GSTATE.GValJourAss
        Dim InsDay As New GSTATE.GinsuredDay
        Dim DateAna As New GBasic.GBDate
        Dim ImpactAss As Boolean
        Dim Title As New GBasic.GBString
        Dim Unit As New GData.GUnit
        Dim CriteriaGroup As New GBasic.GBString

        ' Clears the whole temporary table first, so each run replaces the previous journal
        ' instead of adding to it.
        Res = GSTATEGSGLobal_definst.GSTA.DelAllInsuredDay()

        If Not Res Then
            MsgBox("Erreur lors de la remise à zéro de la table temporaire")
            MakeJournalJournée = False
            Exit Function
        End If

        ' Each sale is joined with its linked sale operations through MainInternalRef, the cash
        ' state and the company. The LEFT JOIN keeps sales with no linked operation, with null
        ' linked columns.
        CmdLine = "SELECT CS.AccountingDate, SO.TicketCode as MainCode, SO.TicketUsage as MainUsage, "
        CmdLine = CmdLine & "SO.TicketMinUnit as MainMinUnit, SO.PriceGroupCode, "
        CmdLine = CmdLine & "SO_1.TicketCode as LinkedCode, SO_1.TicketUsage as LinkedUsage, "
        CmdLine = CmdLine & "SO_1.TicketMinUnit as LinkedMinUnit, Sum(SO.TicketQuantity) AS MainQuantity, "
        CmdLine = CmdLine & "Sum(SO_1.TicketQuantity) AS LinkedQuantity"
        CmdLine = CmdLine & " FROM CashState AS CS INNER JOIN (SaleOperation AS SO LEFT JOIN SaleOperation AS SO_1 ON"
        CmdLine = CmdLine & " (SO.InternalRef = SO_1.MainInternalRef)"
        CmdLine = CmdLine & " AND (SO.CashState_InternalRef = SO_1.CashState_InternalRef)"
        CmdLine = CmdLine & " AND (SO.CompanyCode = SO_1.CompanyCode)) ON"
        CmdLine = CmdLine & " (CS.InternalRef = SO.CashState_InternalRef) AND"
        CmdLine = CmdLine & " (CS.CompanyCode = SO.CompanyCode)"
        CmdLine = CmdLine & " GROUP BY CS.AccountingDate, SO.TicketCode, SO.TicketUsage, SO.TicketMinUnit, SO.PriceGroupCode,"
        CmdLine = CmdLine & " SO_1.TicketCode, SO_1.TicketUsage, SO_1.TicketMinUnit"
        ' The date filter is in HAVING on a grouped column, giving DateD <= AccountingDate <
        ' DateF.
        CmdLine = CmdLine & " HAVING CS.AccountingDate>=" & DateD.DateVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
        CmdLine = CmdLine & " AND CS.AccountingDate<" & DateF.DateVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)

        ' With no price group codes the query is not restricted by price group. One code uses
        ' VBtoSQLEgal, and several codes build an IN list separated by commas.
        If GTs.Count > 0 Then
            CmdLine = CmdLine & " AND SO.PriceGroupCode"
            If GTs.Count = 1 Then
                CriteriaGroup = GTs.item(1)
                CmdLine = CmdLine & CriteriaGroup.VBtoSQLEgal
            Else
                CmdLine = CmdLine & " IN("
                For i = 1 To GTs.Count
                    If i > 1 Then
                        CmdLine = CmdLine & ","
                    End If
                    CriteriaGroup = GTs.item(i)
                    CmdLine = CmdLine & CriteriaGroup.VBtoSQL
                Next
                CmdLine = CmdLine & ")"
            End If
        End If

        ' Ordering by date is required, because the loop below detects a new day only by comparing
        ' each row with the current accumulator.
        CmdLine = CmdLine & " ORDER BY AccountingDate"

        Res = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(CmdLine, Rs, NbLigne)

        If Res Then
            ' Seeds the accumulator with the first row's date so that the first row does not
            ' trigger a flush.
            If NbLigne > 0 Then
                Call InsDay.DateAnalyse.SQLToVB(Rs.rdoColumns("AccountingDate"))
            End If
            While Not Rs.EOF
                Call DateAna.SQLToVB(Rs.rdoColumns("AccountingDate"))
                ' When the date changes, the finished day is saved only if its amount is positive,
                ' and a fresh accumulator starts for the new date.
                If Not DateAna.IsDayEgalTo(InsDay.DateAnalyse) Then
                    If InsDay.Montant.Value > 0 Then
                        InsDay.QteTotale = InsDay.QteAss + InsDay.QteNonAss

                        Res = GSTATEGSGLobal_definst.GSTA.AddnewInsDay(InsDay)
                        If Not Res Then
                            MsgBox("Erreur sur l'insertion dans la table temporaire")
                            MakeJournalJournée = False
                            Rs.Close()
                            Exit Function
                        End If
                    End If

                    InsDay = New GSTATE.GinsuredDay
                    Call InsDay.DateAnalyse.SQLToVB(Rs.rdoColumns("AccountingDate"))
                End If

                ' Rows whose main ticket key is not in Tprs add nothing to the journal.
                TPr = Trim(Rs.rdoColumns("MainCode").Value) & Trim(Rs.rdoColumns("MainMinUnit").Value)

                If Tprs.ExistItem(TPr) Then

                    ' The unit is looked up by the third character of the main key. Its
                    ' NumberOfRefUnit multiplies every quantity and amount below.
                    Title.Value = Mid(TPr, 3, 1)
                    ImpactAss = GDataGDGlobal_definst.GD.FindUnit(GDataGDGlobal_definst.GD.CompanyCode, Title, Unit)

                    ' A null LinkedCode means the LEFT JOIN found no linked operation, so the full
                    ' main quantity counts as non-insured.
                    If Not IsDBNull(Rs.rdoColumns("LinkedCode").Value) Then
                        TPr = Trim(Rs.rdoColumns("LinkedCode").Value) & Trim(Rs.rdoColumns("LinkedMinUnit").Value)
                        ' Only linked tickets in TLs count as insurance. Each branch adds only
                        ' when FindValForInsDayByPG finds values for the row's price group.
                        If TLs.ExistItem(TPr) Then

                            ValInsDay.PriceGroup_Code.SQLToVB(Rs.rdoColumns("PriceGroupCode"))
                            ImpactAss = GSTATEGSGLobal_definst.GSTA.FindValForInsDayByPG(ValInsDay)
                            If ImpactAss Then
                                ' Example: Linked 3, Main 5, NumberOfRefUnit 2, MainUsage 1,
                                ' ValAss 10 and ValSansAss 12. QteAss rises by 6 and the amount by
                                ' 60. The unmatched 2 then add 4 to QteNonAss and 48 to the
                                ' amount, for 108 in total.
                                InsDay.QteAss = InsDay.QteAss + CInt(Rs.rdoColumns("LinkedQuantity").Value) * CInt(Unit.NumberOfRefUnit.Value) * CInt(Rs.rdoColumns("MainUsage").Value)
                                InsDay.Montant.Value = InsDay.Montant.Value + CInt(Rs.rdoColumns("LinkedQuantity").Value) * ValInsDay.ValAss.Value * Unit.NumberOfRefUnit.Value * CInt(Rs.rdoColumns("MainUsage").Value)
                                If CInt(Rs.rdoColumns("LinkedQuantity").Value) <> CInt(Rs.rdoColumns("MainQuantity").Value) Then
                                    InsDay.QteNonAss = InsDay.QteNonAss + (CInt(Rs.rdoColumns("MainQuantity").Value) - CInt(Rs.rdoColumns("LinkedQuantity").Value)) * CInt(Unit.NumberOfRefUnit.Value) * CInt(Rs.rdoColumns("MainUsage").Value)
                                    InsDay.Montant.Value = InsDay.Montant.Value + (CInt(Rs.rdoColumns("MainQuantity").Value) - CInt(Rs.rdoColumns("LinkedQuantity").Value)) * ValInsDay.ValSansAss.Value * Unit.NumberOfRefUnit.Value * CInt(Rs.rdoColumns("MainUsage").Value)
                                End If
                            End If


                        Else


                            ' A linked ticket outside TLs is not insurance, so the whole main
                            ' quantity is priced at ValSansAss.
                            ValInsDay.PriceGroup_Code.SQLToVB(Rs.rdoColumns("PriceGroupCode"))
                            ImpactAss = GSTATEGSGLobal_definst.GSTA.FindValForInsDayByPG(ValInsDay)
                            If ImpactAss Then
                                InsDay.QteNonAss = InsDay.QteNonAss + CInt(Rs.rdoColumns("MainQuantity").Value) * CInt(Unit.NumberOfRefUnit.Value) * CInt(Rs.rdoColumns("MainUsage").Value)
                                InsDay.Montant.Value = InsDay.Montant.Value + CInt(Rs.rdoColumns("MainQuantity").Value) * ValInsDay.ValSansAss.Value * Unit.NumberOfRefUnit.Value * CInt(Rs.rdoColumns("MainUsage").Value)
                            End If


                        End If
                    Else


                        ValInsDay.PriceGroup_Code.SQLToVB(Rs.rdoColumns("PriceGroupCode"))
                        ImpactAss = GSTATEGSGLobal_definst.GSTA.FindValForInsDayByPG(ValInsDay)
                        If ImpactAss Then
                            InsDay.QteNonAss = InsDay.QteNonAss + CInt(Rs.rdoColumns("MainQuantity").Value) * CInt(Unit.NumberOfRefUnit.Value) * CInt(Rs.rdoColumns("MainUsage").Value)
                            InsDay.Montant.Value = InsDay.Montant.Value + CInt(Rs.rdoColumns("MainQuantity").Value) * ValInsDay.ValSansAss.Value * Unit.NumberOfRefUnit.Value * CInt(Rs.rdoColumns("MainUsage").Value)
                        End If


                    End If


                End If

                Rs.MoveNext()
            End While

            Rs.Close()

            ' The last day has no following date change, so it is flushed here under the same
            ' positive-amount rule.
            If InsDay.Montant.Value > 0 Then
                InsDay.QteTotale = InsDay.QteAss + InsDay.QteNonAss

                Res = GSTATEGSGLobal_definst.GSTA.AddnewInsDay(InsDay)
                If Not Res Then
                    MsgBox("Erreur sur l'insertion dans la table temporaire")
                    MakeJournalJournée = False
                    Exit Function
                End If
            End If

        End If

        ' After a successful query Res is still True here, because a failed insert has already
        ' returned False.
        MakeJournalJournée = Res

    End Function

    ''' <summary>
    ''' Enter in either date box runs the same validation as the button.
    ''' </summary>
    Private Sub Fin_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fin.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CMDVAlider_Click(Me.CMDVAlider, New System.EventArgs())
        End If
    End Sub

    Private Sub Debut_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Debut.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CMDVAlider_Click(Me.CMDVAlider, New System.EventArgs())
        End If
    End Sub
End Class
