' A child MDI form that shows one rental record and lets a permitted cashier edit its dates,
' prices, discount rates, payment flags, calculate flag and state. The constructor registers the
' form in the main window's MDIs collection under a fresh numeric key. Load then fetches the
' record by company code and Internalref, from the current or the history store according to the
' main window's RentalType, fills the controls and clears modify. Edit handlers set modify, OK
' writes the parsed values back through Update, and Closed unregisters the form and may reopen the
' rental list.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class mdiRental
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Load reads this to locate the rental, so the caller must assign it after construction and
    ''' before the form is shown.
    ''' </summary>
    Public Internalref As New GBasic.GBDouble

    ''' <summary>
    ''' Set in Load from the cashier's "SRRentalUpdate" permission. It decides whether OK gets
    ''' enabled and whether OK writes anything at all.
    ''' </summary>
    Dim AllowUpd As Boolean

    ''' <summary>
    ''' The key this instance was added under in MDIMainWindow.MDIs. Closed needs it to remove
    ''' exactly this form.
    ''' </summary>
    Dim MDIKey As String
    ''' <summary>
    ''' Set by the edit handlers and reset at the end of Load, so values Load puts into the controls
    ''' do not count as user edits.
    ''' </summary>
    Dim modify As Boolean
    ''' <summary>
    ''' Set only by Cancel. Closing asks about discarding changes only when this and modify are both
    ''' true.
    ''' </summary>
    Dim cal As Boolean


    ''' <summary>
    ''' Filled in Load by FindRental or FindRentalHisto, then written back and saved by OK.
    ''' </summary>
    Dim Rental As New DrariRia.GRental


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Form_Initialize_Renamed()
    End Sub


    ''' <summary>
    ''' Message numbers within the EUIDDMDIRental domain, passed to FindMessage. ArticleType is 5
    ''' and ArticleCode is 6, out of declaration order. Estimate and real fields share the end-date,
    ''' price, discount and paid messages.
    ''' </summary>
    Private Enum Elabel
        ELtitleCurrent = 0
        ELOK = 1
        ELCancel = 2
        ELlblCodeCli = 3
        ELlblBadgeNumber = 4
        ELlblArticleCode = 6
        ELlblArticleType = 5
        ELlblStartDate = 7
        ELlblPriceGroup = 8
        ELfrmEstimate = 9
        ELfrmReal = 10
        ELlblEndDate = 11
        ELlblPrice = 12
        ELlblDiscounRate = 13
        ELchkPayed = 14
        ELframeExchange = 15
        ELlblOldArticle = 16
        ELlblNewArticle = 17
        ELchkCalculate = 18
        ELlblState = 19
        ELfrmId = 20
        ELlblClientName = 21
        ELtitleHisto = 22
    End Enum

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' Starts True so that OK closes the form without saving when nothing changed or the
        ' cashier lacks permission.
        Dim ClassOK As Boolean = True


        If modify And AllowUpd Then

            ' Each field is overwritten only when its text parses as a date or number. Unparsable
            ' text keeps the value loaded earlier, with no message. The price group is copied as
            ' text without a check.
            If IsDate(mskStartDate.Text) Then Rental.startDate.Value = CDate(mskStartDate.Text)
            Rental.PackagePriceGroup.Value = mskPackagePriceGroup.Text
            If IsDate(mskEstimateEndDate.Text) Then Rental.EstimateEndDate.Value = CDate(mskEstimateEndDate.Text)
            If IsNumeric(mskEstimatePrice.Text) Then Rental.EstimatePrice.Value = CDbl(mskEstimatePrice.Text)
            If IsNumeric(mskEstimateDiscountrate.Text) Then Rental.EstimateDiscountRate.Value = CDbl(mskEstimateDiscountrate.Text)
            If IsDate(mskRealEndDate.Text) Then Rental.RealEndDate.Value = CDate(mskRealEndDate.Text)
            If IsNumeric(mskRealPrice.Text) Then Rental.realPrice.Value = CDbl(mskRealPrice.Text)
            If IsNumeric(mskRealDiscountRate.Text) Then Rental.RealDiscountRate.Value = CDbl(mskRealDiscountRate.Text)
            If chkEstimatePayed.CheckState = CheckState.Checked Then
                Rental.EstimatePayed.Value = True
            Else
                Rental.EstimatePayed.Value = False
            End If

            If chkRealPayed.CheckState = CheckState.Checked Then
                Rental.RealPayed.Value = True
            Else

                Rental.RealPayed.Value = False
            End If
            If chkCalculate.CheckState = CheckState.Checked Then
                Rental.Calculate.Value = True
            Else
                Rental.Calculate.Value = False

            End If
            ' The combo's bound text carries the numeric state code that Load wrote with
            ' CStr(CInt(State)).
            Rental.State = CShort(GEComboState.BoundText)

            ' The Update result decides the outcome. On failure the form stays open and the error
            ' is shown instead.
            ClassOK = Rental.Update(True)

        End If

        If ClassOK Then
            Close()
        Else
            ' The error comes from the shared GRent instance, not from the Rental object.
            GUI.GErrorMessage.Display(UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.Error, True, "")
        End If

    End Sub


    Private Sub Form_Initialize_Renamed()

        ' Str puts a leading space before positive numbers, and Trim removes it, so a counter of 5
        ' gives the key "5".
        MDIKey = Trim(Str(MDIMainWindow.MDIKey))

        MDIMainWindow.MDIs.Add(Me, MDIKey)

        ' The shared counter is advanced after use, so the next rental form registers under a
        ' different key.
        MDIMainWindow.MDIKey = MDIMainWindow.MDIKey + 1

    End Sub


    Private Sub mdiRental_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Client As New GGCLient.GClient

        Dim Result As Boolean
        If MDIMainWindow.RentalType = GDeclaration.ERentalType.ERTCurrent Then

            ' A False result leaves the data controls empty, but permission, combo setup and
            ' captions still load below.
            Result = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.FindRental(UI.Company.Code, Internalref, Rental)

        Else
            Result = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.FindRentalHisto(UI.Company.Code, Internalref, Rental)
        End If

        ' Read before UpdateContext can run, because that only copies this flag into
        ' cmdOK.Enabled.
        AllowUpd = UI.Cashier.Allow("SRRentalUpdate")
        loadstate()
        LoadMessage()
        If Result Then
            lblCliCodeValue.Text = Rental.ClientCode.Value
            ' A failed client lookup blanks the name but does not stop the form from loading.
            Result = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(UI.Company.Code, Rental.ClientCode, Client)
            If Result Then
                lblClientNamevalue.Text = Client.Name.Value
            Else
                lblClientNamevalue.Text = ""
            End If

            lblBadgeNumbervalue.Text = Rental.BadgeNumber.Value
            lblArticleTypeValue.Text = Rental.TicketCode.Value
            lblArticleCodevalue.Text = Rental.articleCode.Value

            ' In VB6 format strings "mm" is the month and "nn" is the minutes. The start date uses
            ' VB6.Format, while the end dates use the field's own FormatString.
            mskStartDate.Text = VB6.Format(Rental.startDate.Value, "dd/mm/yy hh:nn")

            mskPackagePriceGroup.Text = Rental.PackagePriceGroup.Value

            mskEstimateEndDate.Text = Rental.EstimateEndDate.FormatString("dd/mm/yy hh:nn")


            mskEstimatePrice.Text = CStr(Rental.EstimatePrice.Value)

            mskEstimateDiscountrate.Text = CStr(Rental.EstimateDiscountRate.Value)


            mskRealEndDate.Text = Rental.RealEndDate.FormatString("dd/mm/yy hh:nn")


            mskRealPrice.Text = CStr(Rental.realPrice.Value)

            mskRealDiscountRate.Text = CStr(Rental.RealDiscountRate.Value)

            lblOldExchangeCode.Text = Rental.OldExchangeCode.Value
            lblNewExchangeCode.Text = Rental.NewExchangeCode.Value

           
            If Rental.EstimatePayed.Value Then
                chkEstimatePayed.CheckState = CheckState.Checked

            Else
                chkEstimatePayed.CheckState = CheckState.Unchecked


            End If
            If Rental.RealPayed.Value Then
                chkRealPayed.CheckState = CheckState.Checked


            Else
                chkRealPayed.CheckState = CheckState.Unchecked


            End If
            If Rental.Calculate.Value Then
                chkCalculate.CheckState = CheckState.Checked


            Else
                chkCalculate.CheckState = CheckState.Unchecked


            End If

            ' Runs after loadstate has given the combo its language, database and domain, so the
            ' combo can resolve this code.
            GEComboState.BoundText = CStr(CInt(Rental.State))


        End If


        ' Cleared last so that the control assignments above, which can raise Change events, are
        ' not treated as edits.
        modify = False


    End Sub


    Private Sub mdiRental_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Only a Cancel press after an edit prompts. Closing through OK or the window frame leaves
        ' cal False and closes without asking.
        If modify And cal Then

            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                ' Reset so that a later close that does not come from Cancel will not prompt
                ' again.
                cal = False

            End If
        End If


    End Sub


    Private Sub mdiRental_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        ' Removed before the IsOpen check below, so that check sees only other rental forms.
        MDIMainWindow.MDIs.Remove(MDIKey)

        If UI.ReturnList Then
            ' The rental list is reopened only when this was the last open rental form and the UI
            ' is set to return to the list.
            If Not MDIMainWindow.IsOpen("mdiRental") Then
                Hide()
                ShowForm(New frmRentalList)
            End If

        End If

    End Sub
    Private Sub loadstate()


        ' Gives the state combo its language, database and data domain, which it needs before Load
        ' assigns BoundText.
        GEComboState.Language = UpgradeSupport.GBasicGBGlobal_definst.GB.Language
        GEComboState.DatabaseName = UI.MDataBaseName
        GEComboState.Domain = CStr(GDeclaration.EUIDataDomain.EUIDDState)

    End Sub

    Private Sub LoadMessage()

        ' The title message depends on whether the current or the history store is being shown.
        ' The other captions do not depend on it.
        Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, CInt(IIf(MDIMainWindow.RentalType = GDeclaration.ERentalType.ERTCurrent, Elabel.ELtitleCurrent, Elabel.ELtitleHisto)))
        cmdOK.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELOK)
        cmdCancel.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELCancel)

        lblCodeCli.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblCodeCli)

        lblClientName.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblClientName)
        lblBadgeNumber.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblBadgeNumber)
        lblArticleCode.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblArticleCode)
        lblArticleType.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblArticleType)
        lblStartDate.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblStartDate)
        lblPriceGroup.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblPriceGroup)
        lblEEndDate.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblEndDate)
        lblREndDate.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblEndDate)
        lblEPrice.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblPrice)
        lblRPrice.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblPrice)

        lblEDiscountRate.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblDiscounRate)
        lblRDiscountRate.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblDiscounRate)

        chkEstimatePayed.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELchkPayed)
        chkRealPayed.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELchkPayed)

        lblOldArticle.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblOldArticle)
        lblNewArticle.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblNewArticle)
        chkCalculate.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELchkCalculate)
        lblState.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELlblState)
        frmId.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELfrmId)
        frmEstimate.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELfrmEstimate)
        frmReal.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELfrmReal)
        frameExchange.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDMDIRental, Elabel.ELframeExchange)


    End Sub
    Private Sub UpdateContext()

        ' Called on each text or combo edit. The button stays as the designer left it until the
        ' first such edit.
        cmdOK.Enabled = AllowUpd

    End Sub

    Private Sub GEComboState_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEComboState.Change

        modify = True

        UpdateContext()

    End Sub

  

    Private Sub mskEstimateDiscountrate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskEstimateDiscountrate.Change

        modify = True

        UpdateContext()

    End Sub

    Private Sub mskEstimateEndDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskEstimateEndDate.Change

        modify = True

        UpdateContext()

    End Sub

    Private Sub mskEstimatePrice_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskEstimatePrice.Change

        modify = True

        UpdateContext()

    End Sub

   
    Private Sub mskPackagePriceGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskPackagePriceGroup.Change

        modify = True

        UpdateContext()

    End Sub

    Private Sub mskRealDiscountRate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskRealDiscountRate.Change

        modify = True

        UpdateContext()

    End Sub

    Private Sub mskRealEndDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskRealEndDate.Change

        modify = True

        UpdateContext()

    End Sub

    Private Sub mskRealPrice_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskRealPrice.Change

        modify = True

        UpdateContext()

    End Sub

    Private Sub mskStartDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskStartDate.Change

        modify = True

        UpdateContext()

    End Sub


    ''' <summary>
    ''' The checkbox handlers set modify but do not call UpdateContext, so toggling only a checkbox
    ''' never enables OK.
    ''' </summary>
    Private Sub chkCalculate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCalculate.CheckStateChanged

        modify = True
    End Sub

   

    Private Sub chkEstimatePayed_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEstimatePayed.CheckStateChanged
        modify = True
    End Sub

    Private Sub chkRealPayed_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRealPayed.CheckStateChanged
        modify = True
    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Tells Closing that the close came from Cancel, so unsaved edits trigger the discard
        ' prompt.
        cal = True
        Close()
    End Sub
End Class
