' Shows the login dialog for the invoicing GUI. The user picks a company from a combo filled by an
' SQL query and types a user code and password. OK then runs a chain of steps: company lookup,
' connection, a permission check, account and invoicing initialisation, and optional contract
' modules. Each step runs only if every earlier one succeeded. The private mContinue flag, set
' only on success, becomes the form's DialogResult when it closes, so callers read the outcome
' from DialogResult.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class frmConnect
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each value is a message number that LoadMessage passes, with 2 as the first argument, to
    ''' FindMessage to get a control caption.
    ''' </summary>
    Private Enum ELabel
        ELOK = 1
        ELCancel = 2
        ELlblPassword = 3
        ELlblUserCode = 4
        ELlblCompanyCode = 5
        ELFraUser = 6
    End Enum
	''' <summary>
	''' Reset to False on Load and set only in cmdOK_Click. The Closed handler turns it into OK or
	''' Cancel.
	''' </summary>
	Private mContinue As Boolean 
	Private MyForm As New GUI.GForm
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Close()

    End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim UserCode, Password As New GBasic.GBString
        Dim Status As Boolean
        Dim OK As Boolean
        Dim MyCashier As New GData.GCashDesk

        ' Status gates every later step. Once it is False, no further Init runs, and the message
        ' shown is always GD.Error, whichever step failed.
        Status = True
        OK = True

        ' The chosen code goes into the shared GGlobal.UI.Company object, which FindCompany then
        ' reads and fills in.
        GGlobal.UI.Company.Code.Value = GComboExp.Text
        UserCode.Value = mskUserCode.Text
        Password.Value = mskPassword.Text


        Status = UpgradeSupport.GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, GGlobal.UI.Company)

        If Status Then

            Status = UpgradeSupport.GDataGDGlobal_definst.GD.Connect(GGlobal.UI.Company.Code, UserCode, Password, True, GGlobal.UI.Cashier, MyCashier)

        End If

        If Status Then Status = GGlobal.UI.Cashier.Allow("SFacturation")
        ' Cleared on every OK attempt, whether or not the login succeeds.
        GGlobal.UI.UserAdmin = False


        If Status Then
            Status = UpgradeSupport.GAccountGAGlobal_definst.GA.Init(GGlobal.UI.Company.Code)
        End If

        If Status Then Status = UpgradeSupport.GInvoicingGIGlobal_definst.GI.Init(GGlobal.UI.Company.Code)

        If Status Then
            ' A contract module is created only when the cashier holds its permission and the
            ' matching GD member is not Nothing. Otherwise its GGlobal.UI field is left untouched.
            If GGlobal.UI.Cashier.Allow("SFBedDayContract") And Not UpgradeSupport.GDataGDGlobal_definst.GD.BraleDor Is Nothing Then
                GGlobal.UI.GICBD = New GICBedDay.GGICBedDay
                Status = GGlobal.UI.GICBD.Init(GGlobal.UI.Company.Code)
            End If
        End If

        If Status Then
            If GGlobal.UI.Cashier.Allow("SFSectorContract") Then
                GGlobal.UI.GICS = New GICSector.GGICSector
                Status = GGlobal.UI.GICS.Init(GGlobal.UI.Company.Code)
            End If
        End If

        If Status Then
            If GGlobal.UI.Cashier.Allow("SFBlockContract") And Not UpgradeSupport.GDataGDGlobal_definst.GD.GDCB Is Nothing Then
                GGlobal.UI.GICB = New GICBlock.GGICBlock
                Status = GGlobal.UI.GICB.init(GGlobal.UI.Company.Code)
            End If
        End If

        If Status Then
            If GGlobal.UI.Cashier.Allow("SFReservationContract") And Not UpgradeSupport.GDataGDGlobal_definst.GD.RallaVel Is Nothing Then
                GGlobal.UI.GICR = New GICReservation.GGICReservation
                Status = GGlobal.UI.GICR.Init(GGlobal.UI.Company.Code)
            End If
        End If
        If Status Then
            If GGlobal.UI.Cashier.Allow("SFCommContract") And Not UpgradeSupport.GDataGDGlobal_definst.GD.SYSALIXComm Is Nothing Then
                GGlobal.UI.GICC = New GICComm.GGICComm
                Status = GGlobal.UI.GICC.init(GGlobal.UI.Company.Code)
            End If
        End If
        If Status Then
            ' Ride also needs the company's permission. Its Init result goes to GGlobal.bRideOK,
            ' not Status, so a failed ride setup does not stop the login.
            If GGlobal.UI.Cashier.Allow("SFRideContract") And GGlobal.UI.Company.Allow("SFRideContract") And Not UpgradeSupport.GDataGDGlobal_definst.GD.SYSALIXRide Is Nothing Then
                GGlobal.UI.GICRide = New GICRide.GGICRide

                GGlobal.bRideOK = GGlobal.UI.GICRide.init(GGlobal.UI.Company.Code)
            End If
        End If
        If Not Status Then
            GUI.GErrorMessage.Display(UpgradeSupport.GDataGDGlobal_definst.GD.Error, False, "")
        Else
            mContinue = True

            ' The dongle is checked only for dongle companies and non-admin cashiers. If the check
            ' fails, the form still closes, but with Cancel.
            If GGlobal.UI.Company.WithDongle.Value And Not GGlobal.UI.Cashier.IsAdmin() Then
                mContinue = UpgradeSupport.GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(CShort(UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode.Value), False, 0)
            End If
            Me.Cursor = Cursors.WaitCursor

            Me.Close()

        End If
	End Sub
	
    Private Sub frmConnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        ' Errors from setting focus are ignored, so activation never raises.
        On Error Resume Next

        ' An empty BoundText means no company is selected yet, so focus starts on the combo;
        ' otherwise it goes straight to the user code.
        If GComboExp.BoundText = "" Then
            GComboExp.Focus()
        Else
            mskUserCode.Focus()
        End If

    End Sub
	
    Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        MyForm.Frm = Me
        MyForm.CenterScreen()
		
        mContinue = False
		
        Text = UpgradeSupport.GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GuiInvoicing)
        Icon = UpgradeSupport.GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiInvoicing)
		
		
        LoadMessage()
        LoadCombo()
		
        ' With exactly one company, the combo is preset to GD.CompanyCode and locked.
        If UpgradeSupport.GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            GComboExp.BoundText = UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode.Value
            GComboExp.GEnabled = False
        End If
    End Sub
	
    Private Sub frmConnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed

        If (mContinue) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        ' Errors from the combo's GConnectClose are ignored, so closing always completes after
        ' DialogResult is set.
        On Error Resume Next
        GComboExp.GConnectClose()
        On Error GoTo 0
    End Sub
	
    Private Sub LoadMessage()

        cmdOK.Text = GGlobal.MMessage.FindMessage(2, ELabel.ELOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(2, ELabel.ELCancel)
        lblPassword.Text = GGlobal.MMessage.FindMessage(2, ELabel.ELlblPassword)
        lblUserCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ELlblUserCode)
        lblCompanyCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ELlblCompanyCode)
        fraUser.Text = GGlobal.MMessage.FindMessage(2, ELabel.ELFraUser)
    End Sub

    Private Sub LoadCombo()
        Dim SQL As String

        ' CCode is the trimmed code used as the bound value, and CodeLabel is the displayed "code
        ' name" text. For example, code "01" and name "Main" show as "01 Main" and bind to "01".
        SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel"
        SQL = SQL & " FROM Company "
        SQL = SQL & " ORDER BY Code,Name"

        GComboExp.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboExp.SQL = SQL

        GComboExp.BoundColumn = "CCode"
        GComboExp.ListField = "CodeLabel"

    End Sub
End Class
