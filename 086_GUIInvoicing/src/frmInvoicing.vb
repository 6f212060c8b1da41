' Main window of the invoicing application. On load it fills menu and tooltip captions from the
' message store, sets the title, updates the database and seeds an empty filter per list in
' GGlobal.CurRows. It then turns menus and toolbar buttons on, off or hidden according to cashier
' permissions and which contract modules on GGlobal.UI exist. Menu handlers open list forms
' through GGlobal.ShowFormList or modal dialogs, and most toolbar buttons forward to a menu item.
' A timer checks the dongle and can close the form through a flag that skips the quit prompt, and
' the Closed handler disconnects the cashier.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports UpgradeSupport
Partial Friend Class frmInvoicing
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Forms tracked by this window; the dongle timer checks only when it holds exactly one, and
    ''' the close-all routine disposes its members. IsOpen reads GGlobal.mdiMainForm.MDIs instead, a
    ''' different collection.
    ''' </summary>
    Public MDIs As New Collection

    Public MDIKey As Integer
    ''' <summary>
    ''' Wraps the StatBar control; it stays Nothing until the Load handler creates it.
    ''' </summary>
    Public MyStatusBar As GUI.GStatusBar

    ''' <summary>
    ''' Its Frm is set to this form in Load before Title is called on it.
    ''' </summary>
    Public MyForm As New GUI.GForm

    ''' <summary>
    ''' Set by the dongle timer just before Close, so the Closing handler closes without asking for
    ''' confirmation.
    ''' </summary>
    Private bUnloadBecauseDongle As Boolean

    ''' <summary>
    ''' These values are message numbers passed to FindMessage in the DInvoice domain. Renumbering
    ''' an entry changes which stored text a menu shows. The gaps in the sequence are not read by
    ''' this form.
    ''' </summary>
    Private Enum ELabel
        EmnuInvoicing = 0
        EmnuConfig = 1
        EmnuExit = 2
        EmnuFolloup = 4
        EmnuContractCustomerFolloup = 5
        EmnuContratStd = 6
        EmnuPiece = 7
        EmnuInvoice = 8
        EmnuPayment = 9
        EmnuCredit = 10
        EmnuControl = 11
        Emnuvalid = 12
        EmnuBedDay = 13
        EmnuAdjustment = 15
        ETTStandard = 16
        ETTBedDay = 18
        ETTControl = 19
        ETTValid = 20
        ETTPayment = 21
        Emnuhelpsom = 22
        Emnuabout = 23
        ETTCustomer = 24
        EmnuBlockContract = 25
        EmnuReservation = 26
        EmnuCommContract = 27
        EmnuAdjAccount = 28
        EmnuAdjComContract = 29
        EmnuAdjBedContract = 30
        EGeneral = 31
        EStdContract = 32
        EBckContract = 33
        EComContract = 35
        EmnuProduction = 36
        ETTConfig = 37
        ''' <summary>
        ''' Also used for the ride-contract configuration menu, so both ride entries show the same
        ''' stored text.
        ''' </summary>
        EmnuRideContract = 38
        EmnuAdjRide = 39
        EmnuAdjBlock = 40
        EmnuLetter = 41
        EmnuMailList = 42
    End Enum

    ''' <summary>
    ''' Centres any object exposing Left, Top, Width and Height inside the main MDI window's client
    ''' area, late-bound because Option Strict is Off. Example: a client width of 1000 and a form
    ''' width of 400 give Left = 300. A form larger than the client area gets a negative position.
    ''' </summary>
    Public Sub CenterMDI(ByRef M As Object)
        M.Left = (GGlobal.mdiMainForm.ClientRectangle.Width - M.Width) / 2
        M.Top = (GGlobal.mdiMainForm.ClientRectangle.Height - M.Height) / 2
    End Sub

    ''' <summary>
    ''' Startup order matters: captions are loaded before any enabling, and the access checks only
    ''' ever disable or hide items until the final UserAdmin block. That block runs last, so its
    ''' True and False settings override every earlier check for the items it touches.
    ''' </summary>
    Private Sub frmInvoicing_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim StrSql As String
        Dim bToolsTrip As Boolean
        bToolsTrip = True


        ' Must come before MyForm.Title, which works on the form assigned here.
        MyForm.Frm = Me
        ' The wait cursor covers icon, captions, title and the database update, and is reset only
        ' after the background image step.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiInvoicing)

        LoadMessage()

        Call MyForm.Title(GPLApplication.ApplicationEnum.GuiInvoicing, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Surname.Value & " " & GGlobal.UI.Cashier.Name.Value)
        MDIKey = 0
        MyStatusBar = New GUI.GStatusBar(StatBar)

        ' On failure the form is asked to close, but the rest of this handler still runs. Close
        ' also raises the Closing handler, which shows the quit confirmation because the dongle
        ' flag is still False.
        If Not GInvoicingGIGlobal_definst.GI.UpdateDataBase() Then
            GUI.GMessageBox.Exclamation("Mise à jour de la base échouée", Me.Text)
            Me.Close()
        End If

        If Not GGlobal.UI.Cashier.IsAdmin() Then
            ' A missing or unreadable picture file leaves the default background instead of
            ' raising; GoTo 0 restores normal error raising for the rest of the handler.
            On Error Resume Next
            Me.BackgroundImage = System.Drawing.Image.FromFile(GGlobal.UI.PictureName)
            On Error GoTo 0
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

        StrSql = ""

        ' Each list type gets an empty filter keyed by its trimmed enum value ("3" for 3), the key
        ' GetCurRows and ChangeCurRows look up. Collection.Add throws on a duplicate key, so
        ' the four values must stay distinct.
        GGlobal.CurRows = New Collection
        ' Left(…, 20) leaves short keys unchanged; only the leading space Str adds is removed by
        ' Trim.
        GGlobal.CurRows.Add(StrSql, VB.Left(Trim(Str(GDeclaration.EUIInvoicingDomain.EUIIDInvoicelist)), 20))
        GGlobal.CurRows.Add(StrSql, VB.Left(Trim(Str(GDeclaration.EUIInvoicingDomain.EUIIDInvoiceValidList)), 20))
        GGlobal.CurRows.Add(StrSql, VB.Left(Trim(Str(GDeclaration.EUIInvoicingDomain.EUIIDAdjustmentlist)), 20))
        GGlobal.CurRows.Add(StrSql, VB.Left(Trim(Str(GDeclaration.EUIInvoicingDomain.EUIIDPaymentList)), 20))

        If Not GGlobal.UI.Cashier.Allow("SFConfig") Then
            mnuConfig.Enabled = False
            ToolStripButtonConfig.Enabled = False
        End If


        If Not GGlobal.UI.Cashier.Allow("SFStandardContract") Then
            mnuStdContrat.Enabled = False
            mnuConfigStdContract.Enabled = False
            ToolStripButtonStandard.Enabled = False
        End If

        ' A Nothing module object means that contract type is absent, so its list, configuration
        ' and adjustment menus are disabled. This also keeps their click handlers, which call into
        ' GICB, GICRide or GICC, from being reached.
        If GGlobal.UI.GICB Is Nothing Then
            mnuBlockContract.Enabled = False
            mnuConfigBlockContract.Enabled = False
            mnuAdjBlock.Enabled = False
        End If

        ' Or evaluates both sides. Ride items are disabled either when the module is absent or
        ' when GGlobal.bRideOK is False.
        If GGlobal.UI.GICRide Is Nothing Or GGlobal.bRideOK = False Then
            mnuRideContract.Enabled = False
            mnuConfigRideContract.Enabled = False
            MnuAdjRide.Enabled = False
            ToolStripButtonRide.Enabled = False
        End If

        ' Sector entries are hidden rather than disabled, unlike the other modules.
        If GGlobal.UI.GICS Is Nothing Then
            mnuSectorSheets.Visible = False
            mnuConfigGICSector.Visible = False
        End If

        If GGlobal.UI.GICBD Is Nothing Then
            mnuBedDay.Enabled = False
            mnuAdjBedContract.Enabled = False
            ToolStripButtonBedDay.Enabled = False

        End If

        If GGlobal.UI.GICR Is Nothing Then mnuReservation.Enabled = False

        If GGlobal.UI.GICC Is Nothing Then
            mnuCommContract.Enabled = False
            mnuConfigCommContract.Enabled = False
            mnuAdjComContract.Enabled = False

        End If


        ' Hidden instead of disabled when the permission is missing.
        If Not GGlobal.UI.Cashier.Allow("SFAdjAccount") Then
            mnuAdjAccount.Visible = False
        End If

        ' Without this permission every adjustment entry is disabled, including those a missing
        ' module already turned off.
        If Not GGlobal.UI.Cashier.Allow("SFAdjustment") Then
            mnuAdjustment.Enabled = False
            mnuAdjComContract.Enabled = False
            mnuAdjBedContract.Enabled = False
            MnuAdjRide.Enabled = False
            mnuAdjBlock.Enabled = False
        End If

        ' Losing payment or invoice rights also clears bToolsTrip, which later controls the letter
        ' menu.
        If Not GGlobal.UI.Cashier.Allow("SFPayment") Then
            mnuPayment.Enabled = False
            ToolStripButtonPayment.Enabled = False
            bToolsTrip = False
        End If

        If Not GGlobal.UI.Cashier.Allow("SFInvoice") Then
            mnuInvoice.Enabled = False
            ToolStripButtonControl.Enabled = False
            ToolStripButtonValidation.Enabled = False
            bToolsTrip = False
        End If

        ' And does not short-circuit, so testDunningLetter always runs. mnuLetter stays enabled
        ' only with payment rights, invoice rights and a passing dunning-letter check.
        bToolsTrip = bToolsTrip And testDunningLetter()

        If Not bToolsTrip Then
            mnuLetter.Enabled = False
        End If

        ' For UserAdmin this re-enables invoice, validation and the validation button even when
        ' the earlier checks disabled them. It also disables control, the B2B account button and
        ' customer follow-up whatever the permissions. ToolStripButtonControl is not touched here.
        If GGlobal.UI.UserAdmin Then
            mnuInvoice.Enabled = True
            mnuValid.Enabled = True
            mnuControl.Enabled = False
            ToolStripButtonValidation.Enabled = True
            ToolStripButtonB2BAccount.Enabled = False

            mnuContractCustomerFollowup.Enabled = False

        End If
        GGlobal.UI.InitB2BLabel()

    End Sub

    ''' <summary>
    ''' Returns True only when the cashier has SFDunningLetter and letter configurations 1, 2 and 3
    ''' are each found with a template file that exists on disk.
    ''' </summary>
    Private Function testDunningLetter() As Boolean
        Dim bOK As Boolean
        bOK = GGlobal.UI.Cashier.Allow("SFDunningLetter")

        Dim GBLetterConfig As New GInvoicing.GletterConfig
        ' And and AndAlso share precedence and group left to right, giving (bOK And Find) AndAlso
        ' File.Exists. Find therefore always runs, and File.Exists runs only when that left part
        ' is True. Example: if configuration 2 is not found, bOK becomes False, and configuration
        ' 3 is still looked up but cannot restore it.
        bOK = bOK And GBLetterConfig.Find(1, New GBasic.GBString("")) AndAlso IO.File.Exists(GBLetterConfig.TemplatePath.Value)
        ' A new object for each lookup, so a failed Find does not read the previous
        ' configuration's template path.
        GBLetterConfig = New GInvoicing.GletterConfig
        bOK = bOK And GBLetterConfig.Find(2, New GBasic.GBString("")) AndAlso IO.File.Exists(GBLetterConfig.TemplatePath.Value)
        GBLetterConfig = New GInvoicing.GletterConfig
        bOK = bOK And GBLetterConfig.Find(3, New GBasic.GBString("")) AndAlso IO.File.Exists(GBLetterConfig.TemplatePath.Value)

        Return bOK
    End Function

    ''' <summary>
    ''' The dongle flag skips the prompt; otherwise any answer other than Yes cancels the close.
    ''' Cancel is kept as a Short, where True becomes -1 and any nonzero value converts back to True
    ''' on the last line.
    ''' </summary>
    Private Sub frmInvoicing_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Cancel As Short = CBool(eventArgs.Cancel)

        If bUnloadBecauseDongle Then GoTo EventExitSub

        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.Quitter) <> MsgBoxResult.Yes Then
            Cancel = True
            GoTo EventExitSub
        End If

EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
    ''' <summary>
    ''' Runs only once closing was not cancelled, so the cashier is disconnected exactly when the
    ''' window really goes away.
    ''' </summary>
    Private Sub frmInvoicing_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        GGlobal.UI.Cashier.Disconnect()
    End Sub


    ''' <summary>
    ''' Each caption or tooltip is the message for its ELabel number in the invoicing domain. Adding
    ''' a menu item means adding an enum value whose number matches a stored message.
    ''' </summary>
    Private Sub LoadMessage()

        mnuInvoicing.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuInvoicing)
        mnuConfig.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuConfig)
        mnuAdjustment.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuAdjustment)
        mnuControl.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuControl)
        mnuValid.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.Emnuvalid)
        mnuExit.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuExit)
        mnuProduction.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuProduction)
        mnuContractCustomerFollowup.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuContractCustomerFolloup)
        mnuStdContrat.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuContratStd)
        mnuPiece.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuPiece)
        mnuFollowup.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuFolloup)
        mnuInvoice.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuInvoice)
        mnuPayment.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuPayment)
        mnuCredit.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuCredit)
        mnuBedDay.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuBedDay)
        mnuHelpSom.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.Emnuhelpsom)
        mnuAbout.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.Emnuabout)
        mnuBlockContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuBlockContract)
        mnuCommContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuCommContract)
        mnuReservation.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuReservation)
        mnuAdjAccount.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuAdjAccount)
        mnuAdjComContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuAdjComContract)
        mnuAdjBedContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuAdjBedContract)
        mnuRideContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuRideContract)
        MnuAdjRide.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuAdjRide)
        mnuAdjBlock.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuAdjBlock)

        mnuConfigGen.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EGeneral)
        mnuConfigStdContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EStdContract)
        mnuConfigBlockContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EBckContract)
        mnuConfigCommContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EComContract)
        mnuConfigRideContract.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuRideContract)

        mnuLetter.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuLetter)
        mnuMailList.Text = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.EmnuMailList)


        ToolStripButtonConfig.ToolTipText = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.ETTConfig)
        ToolStripButtonStandard.ToolTipText = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.ETTStandard)
        ToolStripButtonBedDay.ToolTipText = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.ETTBedDay)
        ToolStripButtonControl.ToolTipText = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.ETTControl)
        ToolStripButtonValidation.ToolTipText = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.ETTValid)
        ToolStripButtonPayment.ToolTipText = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.ETTPayment)
        ToolStripButtonB2BAccount.ToolTipText = GGlobal.MMessage.FindMessage(EUIInvoicingDomain.EUIIDInvoicing, ELabel.ETTCustomer)
    End Sub
    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        GUIGUIGlobal_definst.GU.ShowAbout(GPLApplication.ApplicationEnum.GuiInvoicing)
    End Sub
    ''' <summary>
    ''' AdjType is set before ShowDialog so the accounting-date dialog knows which adjustment kind
    ''' it is for; the four adjustment handlers differ only in this value.
    ''' </summary>
    Public Sub mnuAdjBedContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAdjBedContract.Click
        Dim dtfrm As New frmAccountingDate
        dtfrm.AdjType = GDeclaration.EAdjustType.EATBED
        dtfrm.ShowDialog()
    End Sub
    Public Sub mnuAdjComContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAdjComContract.Click
        Dim dtfrm As New frmAccountingDate
        dtfrm.AdjType = GDeclaration.EAdjustType.EATComm
        dtfrm.ShowDialog()
    End Sub
    Public Sub MnuAdjRide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuAdjRide.Click
        Dim dtfrm As New frmAccountingDate
        dtfrm.AdjType = GDeclaration.EAdjustType.EATRide
        dtfrm.ShowDialog()
    End Sub

    Public Sub mnuAdjustment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAdjustment.Click
        ' Each click builds a new list form instance and hands it to GGlobal.ShowFormList.
        GGlobal.ShowFormList(New frmAdjustmentList)
    End Sub
    Public Sub mnuBedDay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBedDay.Click
        GGlobal.ShowFormList(New frmBedDayContractList)
    End Sub
    Public Sub mnuBlockContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBlockContract.Click
        GGlobal.ShowFormList(New frmBlockContractList)
    End Sub

    Public Sub mnuCommContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCommContract.Click
        GGlobal.ShowFormList(New frmCommContractList)

    End Sub
    Public Sub mnuReservation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReservation.Click
        GGlobal.ShowFormList(New frmReservationContractList)

    End Sub
    Public Sub mnuRideContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRideContract.Click
        GGlobal.ShowFormList(New frmRideContractList)
    End Sub
    Public Sub mnuStdContrat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuStdContrat.Click
        GGlobal.ShowFormList(New frmStdContractList)
    End Sub

    Public Sub mnuConfigGen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfigGen.Click
        Dim frm As New frmGlobalConfig
        frm.ShowDialog()
    End Sub
    Public Sub mnuConfigBlockContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfigBlockContract.Click
        ' GICB is Nothing when the block module is absent. This item is disabled in that case, and
        ' the other configuration handlers rely on the same Load checks.
        GGlobal.UI.GICB.ShowConfig(GGlobal.UI.Cashier)
    End Sub
    Public Sub mnuConfigCommContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfigCommContract.Click
        GGlobal.UI.GICC.ShowConfig(GGlobal.UI.Cashier)
    End Sub
    Public Sub mnuConfigRideContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfigRideContract.Click
        GGlobal.UI.GICRide.ShowConfig(GGlobal.UI.Cashier)
    End Sub
    Public Sub mnuConfigSectorContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfigGICSector.Click
        GGlobal.UI.GICS.ShowConfig(GGlobal.UI.Cashier)
    End Sub
    Public Sub mnuConfigStdContract_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfigStdContract.Click
        Dim frm As New frmConfig
        ' Passes the current cashier to the standard-contract configuration form.
        frm.ShowMe(GGlobal.UI.Cashier)

    End Sub


    Public Sub mnuPayment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPayment.Click
        GGlobal.ShowFormList(New frmPaymentList)

    End Sub


    Public Sub mnuControl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuControl.Click
        ' The control menu opens the invoice list, and validation opens the validated-invoice
        ' list. These match the two invoice filter keys seeded in Load.
        GGlobal.ShowFormList(New frmInvoiceList)

    End Sub

    Public Sub mnuValid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuValid.Click
        GGlobal.ShowFormList(New frmInvoiceValidList)
    End Sub

    ''' <summary>
    ''' Opening this item's popup runs the same code as a click, so the customer account dialog
    ''' appears on either event.
    ''' </summary>
    Public Sub mnuContractCustomerFollowup_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuContractCustomerFollowup.Popup
        mnuContractCustomerFollowup_Click(eventSender, eventArgs)
    End Sub


    Public Sub mnuContractCustomerFollowup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuContractCustomerFollowup.Click
        Dim frm As New frmCustomerAccountList
        frm.ShowDialog()
    End Sub

    Public Sub mnuHelpSom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSom.Click
        ' Passes the window handle as a 32-bit integer to the help display.
        GGlobal.MHelp.Display(Me.Handle.ToInt32)
    End Sub

    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        Me.Close()

    End Sub


    ''' <summary>
    ''' Has no Handles clause, so it runs only when called directly.
    ''' </summary>
    Private Sub mnuWindowCascade_Click()
        GGlobal.mdiMainForm.LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)

    End Sub

    Private Sub mnuWindowCloseAll_Click()
        ' Disposes each form in this window's own MDIs collection without removing it from the
        ' collection.
        For Each frm As Form In MDIs

            frm.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Compares each open form's class name (TypeName) with the given text using exact,
    ''' case-sensitive matching. Example: "frmPaymentList" gives True while a payment list is open.
    ''' </summary>
    Public Function IsOpen(ByRef Name_Renamed As String) As Boolean
        Dim frm As Form
        For Each frm In GGlobal.mdiMainForm.MDIs
            If TypeName(frm) = Name_Renamed Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub tmrDongle_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrDongle.Tick
        ' Checks only for non-admin cashiers of a company set up with a dongle, and only while
        ' MDIs holds exactly one form. And evaluates all three conditions every tick.
        If Not GGlobal.UI.Cashier.IsAdmin() And GGlobal.UI.Company.WithDongle.Value And MDIs.Count = 1 Then
            If Not GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(GGlobal.UI.Company.Code.Value, False, 120) Then
                'close
                bUnloadBecauseDongle = True
                Me.Close()
            End If
        End If
    End Sub

    Private Sub mnuSectorSheets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSectorSheets.Click
        GGlobal.UI.GICS.ShowSectorList()
    End Sub

    Private Sub ToolStripButtonConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonConfig.Click
        ' Calls the handler directly with the menu item as sender instead of using PerformClick
        ' like the other toolbar buttons.
        mnuConfigGen_Click(mnuConfigGen, New EventArgs)
    End Sub

    Private Sub ToolStripButtonStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonStandard.Click
        ' Forwarding to the menu item keeps the opening logic in one handler per command.
        mnuStdContrat.PerformClick()
    End Sub

    Private Sub ToolStripButtonBedDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBedDay.Click
        mnuBedDay.PerformClick()
    End Sub

    Private Sub ToolStripButtonB2BAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonB2BAccount.Click
        mnuContractCustomerFollowup.PerformClick()
    End Sub

    Private Sub ToolStripButtonControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonControl.Click
        mnuControl.PerformClick()
    End Sub

    Private Sub ToolStripButtonValidation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonValidation.Click
        mnuValid.PerformClick()
    End Sub

    Private Sub ToolStripButtonPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPayment.Click
        mnuPayment.PerformClick()
    End Sub

    Private Sub ToolStripButtonRide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRide.Click
        mnuRideContract.PerformClick()
    End Sub

    Private Sub mnuAdjBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdjBlock.Click
        Dim dtfrm As New frmAccountingDate
        dtfrm.AdjType = GDeclaration.EAdjustType.EATBlock
        dtfrm.ShowDialog()
    End Sub

    Private Sub mnuLetter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLetter.Click
        ' Modal, so the main window waits until the letter list is closed; the mail-list handler
        ' below works the same way.
        Dim frm As New FrmLetterList
        frm.ShowDialog()
    End Sub

    Private Sub mnuMailList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMailList.Click
        Dim frm As New frmInvoiceMailList
        frm.ShowDialog()

    End Sub
End Class
