' Runs the return dialog for the current client's badge, where returned articles are marked and
' the amounts still to pay are worked out. Load fills the client labels and asks
' GRentI.FindForReturnArticle for the badge rentals and the starting remain. It then builds the
' GXArray X that is bound to TDBGrid, with row r showing BadgeRentals item r+1. Returning rows
' either sets them to stock directly or opens frmReturnArticle, and each path then calls
' refreshGrid to rebuild the rows and totals. OK decides GRentI.returnWithPayment, while closing
' without OK empties the GRentI rental collections.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports GBasic
Imports GUI
Imports GUI.GDeclaration
Imports GDeclaration = DrariRia.GDeclaration

Friend Class frmReturn
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set by the caller before the form is shown; Load uses it to fetch the rentals and
	''' cmdOK_Click uses it to check whether everything is returned.
	''' </summary>
	Public BadgeNumber As GBasic.GBString
	Public frmMain As System.Windows.Forms.Form

	''' <summary>
	''' Shared, so every instance of the form uses one counter; Load resets it to 0. cmdReturn_Click
	''' counts in it the rows it moves into stock, and OK and Closing compare or test it.
	''' </summary>
	Public Shared nbReturned As Byte

	
	''' <summary>
	''' Holds the grid cells: rows follow the order of GRentI.BadgeRentals (0-based here, 1-based in
	''' the collection) and columns use the C constants below.
	''' </summary>
	Private X As New GXArray
	
	''' <summary>
	''' Column indexes shared by X and TDBGrid.Columns; NBCOL is the column count used to size X, so
	''' a new column needs a new index below NBCOL and a larger NBCOL.
	''' </summary>
	Private Const CRETURN As Short = 0
	Private Const CSTICK As Short = 1
	Private Const CARTICLE As Short = 2
	Private Const CTYPE_Renamed As Short = 3
	Private Const CPGROUP As Short = 4
	Private Const CMODEL As Short = 5
	Private Const CSIZE As Short = 6
	Private Const CEXCHANGE As Short = 7
	Private Const CESTART As Short = 8
	Private Const CEPRICE As Short = 9
	Private Const CDIFFDUR As Short = 10
	Private Const CRPRICE As Short = 11
	Private Const CDIFFDURNEG As Short = 12
	Private Const CDIFFPRICE As Short = 13
	Private Const NBCOL As Short = 14

    ''' <summary>
    ''' Message ids passed to MMessage.FindMessage under EMessageReturn; members are numbered from 0
    ''' in declaration order, so inserting one shifts every later lookup.
    ''' </summary>
    Private Enum EfrmReturn
        ETitle
        EfraClient
        ElblCCode
        ElblCName
        ElblCSurname
        ElblPost
        ElblTown
        EcmdGuarantee
        ElblRemain
        EfraArticles
        EcolType
        EcolArticle
        EcolEStart
        EcolModel
        EcolEPrice
        EcolSize
        EcolRPrice
        EcolDiffDur
        EcolDiffPrice
        ElblDiffPrice
        ElblTotalPrice
        EcmdReturn
        EcmdOK
        EcmdCancel
        EmsgReturnWithPayment
        EmsgReturnWithPaymentTitle
        EcmdReturnAll
        EcmdDetail
        EcolPGroup
        EcolDiffDurNeg
        EcolExchange
        EstrReturnGuarantee1
        EstrReturnGuarantee2
    End Enum
	

	''' <summary>
	''' Set to Now in Load and passed to FindForReturnArticle as the return moment.
	''' </summary>
	Private today_Renamed As New GBasic.GBDate
    ''' <summary>
    ''' Comes from the cashier's "SRChangePrice" right and picks which branch cmdReturn_Click takes.
    ''' </summary>
    Private allowChgPrice As Boolean

	''' <summary>
	''' Filled by FindForReturnArticle; UpdateRemainValue starts from it on every refresh.
	''' </summary>
	Private initialRemain As New GBasic.GBDouble

    Private totalRemainPrice As Double
    ''' <summary>
    ''' Sum of the price differences of stock rentals plus totalRemainPrice; a nonzero value makes
    ''' OK ask about payment.
    ''' </summary>
    Private totalPrice As Double
	
	''' <summary>
	''' True from Load until OK is pressed; Closing discards the session's rentals only while it is
	''' true.
	''' </summary>
	Private canceled As Boolean

    Private Guarantees As GCollectionGGuarantee
	
	''' <summary>
	''' Maps CStr of an ETypeDuration value to a one-letter unit label shown after durations in the
	''' grid.
	''' </summary>
	Private DurationTypes As GCollectionString

    Private Sub LoadMessage()
        Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ETitle)
        fraClient.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EfraClient)
        lblCCode.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblCCode)
        lblCName.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblCName)
        lblCSurname.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblCSurname)
        lblPost.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblPost)
        lblTown.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblTown)
        lblRemain.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblRemain)
        fraArticles.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EfraArticles)
        ' The return-state and stick columns have blank headers.
        TDBGrid.Columns(CRETURN).Caption = ""
        TDBGrid.Columns(CSTICK).Caption = ""
        TDBGrid.Columns(CTYPE_Renamed).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolType)
        TDBGrid.Columns(CARTICLE).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolArticle)
        TDBGrid.Columns(CMODEL).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolModel)
        TDBGrid.Columns(CSIZE).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolSize)
        TDBGrid.Columns(CPGROUP).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolPGroup)
        TDBGrid.Columns(CESTART).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolEStart)
        TDBGrid.Columns(CEPRICE).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolEPrice)
        TDBGrid.Columns(CDIFFDURNEG).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolDiffDurNeg)
        TDBGrid.Columns(CRPRICE).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolRPrice)
        TDBGrid.Columns(CDIFFPRICE).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolDiffPrice)
        TDBGrid.Columns(CDIFFDUR).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolDiffDur)
        TDBGrid.Columns(CEXCHANGE).Caption = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcolExchange)
        lblDiffPrice.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblDiffPrice)
        lblTotalPrice.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.ElblTotalPrice)
        cmdReturn.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcmdReturn)
        cmdOK.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcmdOK)
        cmdCancel.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcmdCancel)
        cmdGuarantee.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcmdGuarantee)
        cmdReturnAll.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcmdReturnAll)
        cmdDetail.Text = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EcmdDetail)
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    Private Sub cmdDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetail.Click
        Dim F As New frmRemainDetail
        F.ShowDialog()
    End Sub

	Private Sub cmdGuarantee_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGuarantee.Click
		Dim F As New frmGuarantee

        ' The form's own guarantee collection object is handed to the guarantee dialog.
        F.Guarantees = Guarantees
		F.GReturn = True
		F.ShowDialog()
	End Sub
	
	''' <summary>
	''' Chooses the payment mode for the return and then closes without discarding.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim response As MsgBoxResult
		
		'If all the rental are returned, don't ask for payment
		'If all the rentals are returned ( remain goes to 0 )
		'ask for the remain payment ( the total price payment
		
		If GGlobal.MRental.AllReturned(GRentI.CompanyCode, GGCLientGGCGlobal_definst.GGC.Client.Code, BadgeNumber) And nbReturned = GRentI.BadgeRentals.Count Then
			' The guarantee question is asked before the payment flag is set.
			CheckGuarantee() 
            GRentI.returnWithPayment.Value = True
        ElseIf totalPrice <> 0 Then
            response = MsgBox(MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EmsgReturnWithPayment), MsgBoxStyle.YesNo + MsgBoxStyle.Question, MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EmsgReturnWithPaymentTitle))
            GRentI.returnWithPayment.Value = (response = MsgBoxResult.Yes)
		Else 
			GRentI.returnWithPayment.Value = False
		End If
		
		' Cleared before Close so frmReturn_Closing keeps the collected rentals.
		canceled = False
		
		Me.Close()
	End Sub
	
	''' <summary>
	''' Applies a return to the selected grid rows; bookmarks are 0-based grid rows, hence the +1
	''' into the 1-based BadgeRentals.
	''' </summary>
	Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
		Dim bm As Integer
		Dim oneRentalCol As New GCollectionGRental
		
		'Return Articles
		If allowChgPrice Then
			Me.Cursor = Cursors.WaitCursor
			For Each bm In GTDBGrid.GetSelBookmarks(TDBGrid)
				' Only rentals whose State equals 0 are sent to the per-article dialog.
				If GRentI.BadgeRentals.Item(bm + 1).State = 0 Then _
					oneRentalCol.Add(GRentI.BadgeRentals.Item(bm + 1))
			Next 
			
			' With no such rental selected, the dialog is not opened and the grid is not
			' refreshed.
			If oneRentalCol.Count > 0 Then 
				With New frmReturnArticle 
					.frmMain = Me
					.Rentals = oneRentalCol
					.ShowDialog()
				End With
				' ShowDialog is modal, so the grid is rebuilt only after the article dialog has
				' closed.
				refreshGrid()
			End If
			Me.Cursor = Cursors.Default
		Else 
			Me.Cursor = Cursors.WaitCursor
			
			For Each bm In GTDBGrid.GetSelBookmarks(TDBGrid)
				' Rentals already in stock are not counted again. For example, selecting two rows
				' where one is already in stock adds 1 to nbReturned.
				If GRentI.BadgeRentals.Item(bm + 1).State <> GDeclaration.ERentState.ERSStock Then nbReturned = nbReturned + 1
				GRentI.BadgeRentals.Item(bm + 1).State = GDeclaration.ERentState.ERSStock
				' Calculate is set to True and CalculateExchange is called for each selected
				' rental, whether or not it was already in stock.
				GRentI.BadgeRentals.Item(bm + 1).Calculate.Value = True
                GRentI.BadgeRentals.Item(bm + 1).CalculateExchange()
			Next 
			refreshGrid()
			
			Me.Cursor = Cursors.Default
		End If
	End Sub
	
	Private Sub cmdReturnAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturnAll.Click
		
		' Works only while cmdReturn is enabled; it selects every row and reuses the return
		' handler.
		If cmdReturn.Enabled Then 
			selectAll()
			cmdReturn_Click(cmdReturn, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' The order of steps matters: FindForReturnArticle fills BadgeRentals before loadGrid sizes X,
	''' and loadDurationTypes must run before loadGrid because refreshGrid looks up DurationTypes.
	''' </summary>
	Private Sub frmReturn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim isOK As Boolean
		'Initialize the form
        lblCCodeValue.Text = GGCLientGGCGlobal_definst.GGC.Client.Code.Value
        lblCNameValue.Text = GGCLientGGCGlobal_definst.GGC.Client.Name.Value
        lblCSurnameValue.Text = GGCLientGGCGlobal_definst.GGC.Client.SurName.Value
        lblPostValue.Text = GGCLientGGCGlobal_definst.GGC.Client.PostCode.Value
        lblTownValue.Text = GGCLientGGCGlobal_definst.GGC.Client.Town.Value

		today_Renamed.Value = Now
        isOK = GRentI.FindForReturnArticle(GRentI.CompanyCode, _
                                           GGCLientGGCGlobal_definst.GGC.Client.Code, _
                                           BadgeNumber, _
                                           today_Renamed, _
                                           initialRemain)

        allowChgPrice = GRentI.Cashier.Allow("SRChangePrice")

		'Find a guarantee
		Guarantees = New GCollectionGGuarantee
        isOK = MGuarantee.FindGuaranteeWithClientCode(GRentI.CompanyCode, GGCLientGGCGlobal_definst.GGC.Client.Code, Guarantees)
		' Guarantees is created just above, so Count can be read even when the lookup reports
		' failure.
		cmdGuarantee.Visible = isOK And Guarantees.Count > 0
		
		'Check if the cmdDetail should appear
		cmdDetail.Visible = CBool(GRentI.ReturnRentals.Count + GRentI.ExchangeRentals.Count > 0)
		
		' Must be reset here because the counter is Shared and keeps its value from an earlier use
		' of the form.
		nbReturned = 0
		canceled = True
		
		LoadMessage()
		loadDurationTypes()
		loadGrid()
	End Sub
	
    Private Sub frmReturn_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		
        ' Reached when OK was not used. If returns were made, a No answer keeps the form open;
        ' otherwise the three GRentI collections are replaced with empty ones so the marked
        ' returns are dropped.
        If canceled Then
            If nbReturned > 0 Then
                If GMessageBox.Display(ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            GRentI.BadgeRentals = New GCollectionGRental
            GRentI.ExchangeRentals = New GCollectionGRental
            GRentI.ReturnRentals = New GCollectionGRental
        End If
	End Sub
	
	
	Private Sub frmReturn_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		
	End Sub
	
	
	Private Sub frmReturn_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' KeyData divided by &H10000 leaves the modifier bits: Shift is 1, Control 2 and Alt 4. A
		' value of 2 therefore means Ctrl alone, so Ctrl+A selects all rows.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If Shift = 2 And KeyCode = System.Windows.Forms.Keys.A And TDBGrid.VisibleRows > 0 Then
			selectAll()
		End If
	End Sub
	
	Private Sub selectAll()
        Dim bm As Integer

        TDBGrid.SelectedRows.Clear()
        ' Selects row indexes 0 to NumberOfRows-1 of X, one per badge rental, then moves to the
        ' first row.
        For bm = 0 To X.NumberOfRows - 1
            TDBGrid.SelectedRows.Add(bm)
        Next bm

        TDBGrid.MoveFirst()
	End Sub
	
	''' <summary>
	''' Rewrites every row of X from GRentI.BadgeRentals in collection order, then recomputes the
	''' remain, difference and total labels.
	''' </summary>
	Private Sub refreshGrid()
		Dim r As Short
		Dim rental As GRental
		Dim totalDiffPrice As Double
		Dim diffPrice As Double
        Dim NbDays As New GBasic.GBDouble
        Dim type As GDeclaration.ETypeDuration
		
        For Each rental In GRentI.BadgeRentals
            'Calculer le diff d'heure
            GRentI.CalculateDuration(rental.EstimateEndDate, rental.RealEndDate, type, NbDays)

            ' The return column shows the state number only for rentals in stock and is empty
            ' otherwise.
            X.Value(r, CRETURN) = IIf(rental.State = GDeclaration.ERentState.ERSStock, CInt(rental.State), "")
            X.Value(r, CSTICK) = IIf(rental.WithStick, "!", "")
            X.Value(r, CTYPE_Renamed) = rental.TicketCode.Value
            X.Value(r, CARTICLE) = rental.articleCode.Value

            X.Value(r, CPGROUP) = rental.PackagePriceGroup.Value

            X.Value(r, CMODEL) = rental.ArticleModelCode.Value
            X.Value(r, CSIZE) = rental.ArticleSize.Value
            ' The start column prefers the exchange date, then the start date, else it stays empty
            ' (this drives the lime row colour).
            If (Not rental.ExchangeDate.DateIsNull) Then
                X.Value(r, CESTART) = rental.ExchangeDate.FormatString("dd/mm/yyyy hh:mm")
            ElseIf (Not rental.startDate.DateIsNull) Then
                X.Value(r, CESTART) = rental.startDate.FormatString("dd/mm/yyyy hh:mm")
            Else
                X.Value(r, CESTART) = ""
            End If
            X.Value(r, CEPRICE) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(rental.EstimatePrice.Value)
            X.Value(r, CRPRICE) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(rental.realPrice.Value)
            If rental.EstimateEndDate.DateIsNull Or rental.RealEndDate.DateIsNull Then
                X.Value(r, CDIFFDUR) = ""
            Else
                ' Both duration columns are preset to "0 unit", then one is overwritten. A gap of
                ' -2 days puts "2" plus the day letter in CDIFFDURNEG, and 0 also lands there.
                X.Value(r, CDIFFDURNEG) = "0 " & DurationTypes(CStr(type))
                X.Value(r, CDIFFDUR) = "0 " & DurationTypes(CStr(type))
                If NbDays.Value <= 0 Then
                    NbDays.Value = NbDays.Value * -1
                    X.Value(r, CDIFFDURNEG) = NbDays.Value & " " & DurationTypes(CStr(type))
                Else
                    X.Value(r, CDIFFDUR) = NbDays.Value & " " & DurationTypes(CStr(type))
                End If
            End If
            ' When either end date is missing, the duration column shows the estimated end date
            ' instead.
            If rental.EstimateEndDate.DateIsNull Or rental.RealEndDate.DateIsNull Then X.Value(r, CDIFFDUR) = rental.EstimateEndDate.FormatString("dd/mm/yyyy hh:mm")
            ' For example, a real price of 30 and an estimate of 25 give 5; only rentals in stock
            ' add to totalDiffPrice.
            diffPrice = rental.realPrice.Value - rental.EstimatePrice.Value
            X.Value(r, CDIFFPRICE) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(diffPrice)
            X.Value(r, CEXCHANGE) = rental.OldExchangeCode.Value
            If rental.State = GDeclaration.ERentState.ERSStock Then totalDiffPrice = totalDiffPrice + diffPrice

            r = r + 1
        Next

		' Must run before the total, since it sets totalRemainPrice. For example, a difference of
		' 5 plus a remain of 10 gives a totalPrice of 15.
		UpdateRemainValue()
		
		totalPrice = totalDiffPrice + totalRemainPrice
		lblRemainValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(totalRemainPrice)
		lblDiffPriceValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(totalDiffPrice)
        lblTotalPriceValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(totalPrice)

		TDBGrid.Refresh()
	End Sub
	
	Private Sub loadGrid()
        
		' Sizes X to one row per badge rental and NBCOL columns before binding and filling it.
		X.Redim(0, GRentI.BadgeRentals.Count - 1, 0, NBCOL - 1)
		X.BindToGrid(TDBGrid)
		refreshGrid()
		
		'Backcolor the grid
		Dim oneTDBGrid As New GTDBGrid(TDBGrid)
        ' Colours group the columns: article identity, estimate (start and price), real values,
        ' and differences.
        oneTDBGrid.MapColumn(CRETURN).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CSTICK).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CARTICLE).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CTYPE_Renamed).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CPGROUP).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CMODEL).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CSIZE).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CEXCHANGE).BackColor = articleBackColor
        oneTDBGrid.MapColumn(CESTART).BackColor = estimateBackColor
        oneTDBGrid.MapColumn(CEPRICE).BackColor = estimateBackColor
        oneTDBGrid.MapColumn(CDIFFDUR).BackColor = realBackColor
        oneTDBGrid.MapColumn(CRPRICE).BackColor = realBackColor
        oneTDBGrid.MapColumn(CDIFFDURNEG).BackColor = diffBackColor
        oneTDBGrid.MapColumn(CDIFFPRICE).BackColor = diffBackColor
    End Sub
	
	''' <summary>
	''' Restarts from initialRemain on each call so repeated refreshes do not add up twice. It then
	''' adds real minus estimate for exchange rentals flagged Calculate; an initial 10 plus one
	''' exchange of 40 against 30 gives 20.
	''' </summary>
	Private Sub UpdateRemainValue()
		
		totalRemainPrice = initialRemain.Value
		Dim rental As GRental
        For Each rental In GRentI.ExchangeRentals
            If rental.Calculate.Value Then
                totalRemainPrice = totalRemainPrice + rental.realPrice.Value - rental.EstimatePrice.Value
            End If
        Next 
	End Sub
	
	Private Sub loadDurationTypes()
		DurationTypes = New GCollectionString
		' The keys are CStr of the duration enum, matching the lookups in refreshGrid. The day
		' letter is the first character of message EGDDDay + 1 and the hour letter that of
		' EGDDDay.
		DurationTypes.Add(Strings.Left(MMessage.FindMessage(EMessage.EMessageGeneral, GGlobal.EGeneral.EGDDDay + 1), 1), CStr(GDeclaration.ETypeDuration.ETDDay))
		DurationTypes.Add(Strings.Left(MMessage.FindMessage(EMessage.EMessageGeneral, GGlobal.EGeneral.EGDDDay), 1), CStr(GDeclaration.ETypeDuration.ETDHour))
	End Sub
	
	Private Sub TDBGrid_FetchRowStyleEvent(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles TDBGrid.FetchRowStyle
		Dim row As Short = eventArgs.Row
		' Column 9 is CEPRICE; the first character of the formatted estimated price is read as a
		' number and 0 turns the row red. The later tests override it, so the last matching colour
		' wins.
		If CDbl(Strings.Left(X.Value(row, 9), 1)) = 0 Then
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.Red
		End If
		If X.Value(row, CEXCHANGE) <> "" Then
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.Blue
		End If
		If X.Value(row, CESTART) = "" Then
			eventArgs.CellStyle.ForeColor = System.Drawing.Color.Lime
		End If
	End Sub
	
	''' <summary>
	''' Fetches the client's guarantees again and uses the first one. It builds a question from its
	''' amount, the main currency label and its payment type label, and deletes the guarantee on
	''' Yes.
	''' </summary>
	Private Sub CheckGuarantee()
        Dim guaranteeCol As New GCollectionGGuarantee
		Dim guarantee As New GGuarantee
        Dim paymentType As New GData.GPaymentType

        If MGuarantee.FindGuaranteeWithClientCode(GRentI.CompanyCode, GGCLientGGCGlobal_definst.GGC.Client.Code, guaranteeCol) Then
            guarantee = guaranteeCol.Item(1)
            GDataGDGlobal_definst.GD.FindPaymentType(guarantee.PaymentTypeCode, paymentType)

            'Message
            Dim msgText As String
            Dim style As MsgBoxStyle
            Dim answer As MsgBoxResult

            msgText = MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EstrReturnGuarantee1)
            msgText = msgText & " " & guarantee.Amount.Value & " " & GDataGDGlobal_definst.GD.MainCurrency.Label.Value & " "
            msgText = msgText & MMessage.FindMessage(EMessage.EMessageReturn, EfrmReturn.EstrReturnGuarantee2)
            msgText = msgText & " " & paymentType.Label.Value & " ?"

            answer = GMessageBox.Question(msgText, Me.Text, style)

            If answer = MsgBoxResult.Yes Then
                guarantee.Delete(True)
            End If

        End If
	End Sub
End Class
