' A dialog that returns one or more rentals to stock and sets the price charged for them: the
' recorded real price, the estimated price, or a typed amount. Load totals the estimated and real
' prices over Rentals, shows the start date when there is a single rental, and fills the captions.
' The option buttons and the price box all call UpdateContext, which shows the chosen amount minus
' the estimated total. OK writes the choice into each rental, moves it to stock, recalculates it
' and adds the count to frmReturn.nbReturned.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmReturnArticle
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Must be assigned before the form loads, because Load, LoadMessage and OK all read it. Items
    ''' are indexed from 1.
    ''' </summary>
    Public Rentals As GCollectionGRental
Public frmMain As System.Windows.Forms.Form
''' <summary>
''' The sum of realPrice over all rentals, computed once in Load.
''' </summary>
Dim realPrice As Double
''' <summary>
''' The sum of EstimatePrice over all rentals. UpdateContext shows the chosen amount measured
''' against this total.
''' </summary>
Dim EstimatePrice As Double

Private Enum EfrmReturnArticle
    ETitle = 0
    ElblStart
    EfraPrice
    EoptRealPrice
    EoptEstimatePrice
    EoptParamPrice
    ElblDiffPrice
    EcmdOK
    EcmdCancel
    ETitleReturnAll
End Enum
''' <summary>
''' The vertical distance removed from the layout when the start-date labels stay hidden for several
''' rentals.
''' </summary>
Private Const STEP_Renamed As Short = 53
''' <summary>
''' Set first thing in Load, so the option handlers ignore any CheckedChanged raised before the
''' totals exist.
''' </summary>
Dim bComponentsLoaded As Boolean

Private Sub LoadMessage()

    ' A single rental gets a title made of the ticket code, the minunit and the label, plus the
    ' article number when that is non-empty.
    If Rentals.Count = 1 Then
        Me.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.ETitle) & " " & Rentals.Item(1).TicketCode.Value & Rentals.Item(1).TicketMinunit.Value & " " & Rentals.Item(1).ArticleLabel
        If Rentals.Item(1).articleCode.Value <> "" Then
            Me.Text = Me.Text & " (N°" & Rentals.Item(1).articleCode.Value & ")"
        End If
    Else
        Me.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.ETitleReturnAll)
    End If
    lblStart.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.ElblStart)
    fraPrice.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.EfraPrice)
    optRealPrice.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.EoptRealPrice)
    optEstimatePrice.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.EoptEstimatePrice)
    optParamPrice.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.EoptParamPrice)
    lblDiffPrice.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.ElblDiffPrice)
    cmdOK.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.EcmdOK)
    cmdCancel.Text = GGlobal.MMessage.FindMessage(6, EfrmReturnArticle.EcmdCancel)
End Sub

Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
	Me.Close()
End Sub

Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
    Dim rental As GRental
    For Each rental In Rentals
        ' The real-price option leaves realPrice as it is. The typed price is applied unchanged to
        ' every rental.
        If optEstimatePrice.Checked Then
            rental.realPrice.Value = rental.EstimatePrice.Value
        ElseIf optParamPrice.Checked Then
            rental.realPrice.Value = UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble(GnumPrice.Text)
        End If
        rental.State = GDeclaration.ERentState.ERSStock
        rental.Calculate.Value = True
        rental.CalculateExchange()
    Next rental
    ' Counts every rental returned by this dialog on the parent return form.
    frmReturn.nbReturned = CByte(frmReturn.nbReturned + Rentals.Count)
    Me.Close()
End Sub

Private Sub frmReturnArticle_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
	Dim i As Short

    bComponentsLoaded = True
    If Rentals.Count = 1 Then
        lblStart.Visible = True
        lblStartDate.Visible = True
        lblStartTime.Visible = True
        lblStartDate.Text = Rentals.Item(1).startDate.DateFormatString
        lblStartTime.Text = Rentals.Item(1).startDate.FormatString("hh:mm")
    Else
        ' For several rentals, the frame and both buttons move up by 53 and the form shrinks by
        ' 53, so no gap is left where the start labels would be.
        fraPrice.Top = fraPrice.Top - STEP_Renamed
        cmdOK.Top = cmdOK.Top - STEP_Renamed
        cmdCancel.Top = cmdCancel.Top - STEP_Renamed
        Me.Height = Me.Height - STEP_Renamed
    End If
    EstimatePrice = 0
    For i = 1 To Rentals.Count
        EstimatePrice += Rentals.Item(i).EstimatePrice.Value
    Next
    realPrice = 0
    For i = 1 To Rentals.Count
        realPrice += Rentals.Item(i).realPrice.Value
    Next
    lblEstimatePrice.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(EstimatePrice)
	lblRealPrice.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(realPrice)
	GnumPrice.ViewFormat = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
    LoadMessage()
    Call UpdateContext()
End Sub

''' <summary>
''' Enables the price box only for the typed-price option and bolds the label of the selected total.
''' For example, an estimate of 20 and a real total of 25 show a difference of 5. With no option
''' checked, value stays 0 and the difference is minus the estimate.
''' </summary>
Private Sub UpdateContext()
    GnumPrice.GEnabled = optParamPrice.Checked
	lblRealPrice.Font = VB6.FontChangeBold(lblRealPrice.Font, optRealPrice.Checked)
	lblEstimatePrice.Font = VB6.FontChangeBold(lblEstimatePrice.Font, optEstimatePrice.Checked)
    Dim value As Double
    If optRealPrice.Checked Then
        value = realPrice
    ElseIf optEstimatePrice.Checked Then
        value = EstimatePrice
    ElseIf optParamPrice.Checked Then
        value = UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble(GnumPrice.Text)
    End If
    lblDiffPriceValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(value - EstimatePrice)
End Sub

Private Sub GnumPrice_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GnumPrice.Change
	' With several rentals, any non-empty entry is reset to "0", so OK would set each rental's
	' price to 0.
	If GnumPrice.Text <> "" Then
        If Rentals.Count > 1 Then
            GnumPrice.Text = "0"
        End If

        Call UpdateContext()
    End If
End Sub

Private Sub GnumPrice_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GnumPrice.Leave
	' Keeps the focus in the box while the typed-price option is chosen and the box is empty.
	If optParamPrice.Checked And GnumPrice.Text = "" Then
		GnumPrice.Focus()
	End If
End Sub

Private Sub optEstimatePrice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optEstimatePrice.CheckedChanged
    If Not bComponentsLoaded Then Exit Sub
	If eventSender.Checked Then
		Call UpdateContext()
	End If
End Sub

Private Sub optParamPrice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optParamPrice.CheckedChanged
    If Not bComponentsLoaded Then Exit Sub
	If eventSender.Checked Then
		' Seeds the box with the first rental's real price. UpdateContext runs both before and
		' after the focus moves to the box.
		GnumPrice.Text = CStr(Rentals.Item(1).realPrice.Value)
		Call UpdateContext()
		GnumPrice.Focus()
        Call UpdateContext()
    End If
End Sub

Private Sub optRealPrice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRealPrice.CheckedChanged
    If Not bComponentsLoaded Then Exit Sub
    If eventSender.Checked Then
		Call UpdateContext()
	End If
End Sub
End Class
