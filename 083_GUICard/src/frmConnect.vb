'************************************************************************************************ 
#Region "Options"

Option Strict Off
Option Explicit On

#End Region

'************************************************************************************************ 
#Region "Imports"

Imports System.Windows.Forms
Imports GXMask
Imports GXCombo
Imports GUI
Imports GData
Imports GBasic

#End Region

'************************************************************************************************ 
#Region "frmConnect"

''' <summary>
''' Runs the login dialog for the card application and reports the outcome only through
''' DialogResult. Load sets the title, icon, position and captions, then binds the company combo to
''' the Company table and locks it when there is only one company. OK resolves the company, checks
''' the user through GD.Connect and the cashier's "SElectronicPay" right, then initialises the card
''' modules. Only this path can set mContinue, and the Closed handler turns mContinue into OK or
''' Cancel for the caller.
''' </summary>
Friend Class frmConnect
	Inherits System.Windows.Forms.Form

'************************************************************************************************ 
#Region "Enums"

    ''' <summary>
    ''' Each value is a message number that LoadMessage pairs with the connect domain to fetch one
    ''' control's caption.
    ''' </summary>
    Private Enum ELabel
        ELOK = 1
        ELCancel = 2
        ELlblPassword = 3
        ELlblUserCode = 4
        ELlblCompanyCode = 5
        ELFraUser = 6
    End Enum

#End Region

#Region "Variables"
    ''' <summary>
    ''' Starts False in Load. It becomes True only at the end of a successful OK, or takes the
    ''' dongle check's result, and Closed reads it to choose the dialog result.
    ''' </summary>
    Private mContinue As Boolean
    Private MyForm As New GUI.GForm
#End Region

#Region "cmdCancel_Click"
    '=======================================================
    '/// <summary>
    '/// cmdCancel_Click
    '/// </summary>
    '=======================================================
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves mContinue False, so Closed reports DialogResult.Cancel.
        Me.Close()
    End Sub
#End Region

#Region "cmdOk_Click"
    '=======================================================
    '/// <summary>
    '/// Description : Click Right (OK)
    '/// </summary>
    '/// <remarks>
    '/// Initialisations, accès à la base
    '/// </remarks>
    '=======================================================
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim zUserCode As GBasic.GBString
        Dim zUserPassword As GBasic.GBString
        Dim lCompletion As Boolean
        Dim lCashDesk As GData.GCashDesk

        lCashDesk = New GData.GCashDesk
        ' lCompletion chains the steps below. Each step runs only while the previous ones
        ' succeeded, and any failure reaches the single error display.
        lCompletion = True

        ' The bound value is the trimmed CCode column built in LoadCombo.
        GGlobal.UI.Company.Code.Value = GComboExp.BoundText
        zUserCode = New GBasic.GBString
        zUserCode.Value = mskUserCode.Text
        zUserPassword = New GBasic.GBString
        zUserPassword.Value = mskPassword.Text
        'Connexion à la base de données
        If GGlobal.UI.Company.Code.Value <> GGlobal.UI.GCompany Then
            lCompletion = GD.FindCompany(GGlobal.UI.Company.Code, GGlobal.UI.Company)
            If lCompletion Then
                Call GGlobal.UI.Company.BuildCollection()
            End If
        End If
        If lCompletion Then
            lCompletion = GD.Connect(GGlobal.UI.Company.Code, zUserCode, zUserPassword, True, GGlobal.UI.Cashier, lCashDesk)
        End If
        If lCompletion Then
            ' A successful connection is not enough: a cashier without the "SElectronicPay" right
            ' is treated as a failure.
            lCompletion = GGlobal.UI.Cashier.Allow("SElectronicPay")
        End If
        If lCompletion Then
            ' The return value of GC.Allow is discarded, so it cannot stop the login.
            Call GCardGCGlobal_definst.GC.Allow(GGlobal.UI.Company.Code)
        End If
        ' On failure the dialog stays open and mContinue is unchanged, so the user can correct the
        ' entry and press OK again.
        If Not lCompletion Then
            GErrorMessage.Display(GD.Error, False, "")
            Exit Sub
        End If
        ' These calls run only after every check passed. Each module gets the connected cashier
        ' before the card system list is loaded and the company's tickets are extracted.
        ValteDorGWGCSGlobal_definst.GWGCS.InitAfterConnect(GGlobal.UI.Cashier)
        GardeDexGWGCDGlobal_definst.GWGCD.InitAfterConnect(GGlobal.UI.Cashier)
        GCardGCGlobal_definst.GC.InitAfterConnect(GGlobal.UI.Cashier)
        GGCardSystemGCSGlobal_definst.GGCS.InitAfterConnect(GGlobal.UI.Cashier)
        GGCardSystemGCSGlobal_definst.GGCS.LoadCardSystemList(GGlobal.UI.Cashier)
        GD.ExtractAllTicket(GGlobal.UI.Company.Code)
        ' The cash desk filled by GD.Connect becomes global only once the login has succeeded.
        GGlobal.UI.CashDesk = lCashDesk
        mContinue = True
        ' The check runs only for companies flagged WithDongle and non-admin cashiers. Its result
        ' replaces mContinue, so a failed check closes the dialog with Cancel although the
        ' connection was made.
        If GGlobal.UI.Company.WithDongle.Value And Not GGlobal.UI.Cashier.IsAdmin Then
            mContinue = GB.Dongle.CheckDongleMsgBox(CShort(GGlobal.UI.Company.Code.Value), False, 0)
        End If
        Me.Cursor = Cursors.WaitCursor
        Me.Close()
    End Sub
#End Region

#Region "frmConnect_Activated"
    '=======================================================
    '/// <summary>
    '/// frmConnect_Activated
    '/// </summary>
    '=======================================================
    Private Sub frmConnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Focus errors are ignored. With no company selected the combo gets focus first, otherwise
        ' the user code field.
        On Error Resume Next
        If GComboExp.BoundText = "" Then
            GComboExp.Focus()
        Else
            Me.mskUserCode.Focus()
        End If
    End Sub
#End Region

#Region "frmConnect_Load"
    '=======================================================
    '/// <summary>
    '/// frmConnect_Load
    '/// </summary>
    '=======================================================
    Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        '------------------------------------------------------------------------
        'Initialisation format de la fenêtre
        '------------------------------------------------------------------------
        Me.Text = GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GuiCard)
        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiCard)
        '------------------------------------------------------------------------
        'positionnement
        MyForm.Frm = Me
        ' MyForm.Frm must be set before CenterScreen so that it moves this form.
        MyForm.CenterScreen()
        '------------------
        'initialisation des modules
        '------------------
        mContinue = False
        '-----------------
        'chargement des commandes
        '-----------------
        LoadMessage()
        ' The combo must be bound before BoundText is set. With a single company, GD.CompanyCode
        ' is preselected and the combo disabled so it cannot be changed.
        LoadCombo()
        If GD.NumberOfCompany = 1 Then
            GComboExp.BoundText = GD.CompanyCode.Value
            GComboExp.GEnabled = False
        End If
    End Sub
#End Region

#Region "frmConnect_Closed"
    '=======================================================
    '/// <summary>
    '/// frmConnect_Closed
    '/// </summary>
    '=======================================================
    Private Sub frmConnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' Both the OK and Cancel paths end here, so the result depends only on mContinue. For
        ' example, a failed dongle check gives Cancel.
        Me.DialogResult = IIf(mContinue, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Cancel)
        On Error Resume Next
        ' Any error from GConnectClose is ignored so that it cannot interrupt the close.
        GComboExp.GConnectClose()
        On Error GoTo 0
    End Sub
#End Region

#Region "LoadMessage"
    '=======================================================
    '/// <summary>
    '/// LoadMessage
    '/// </summary>
    '=======================================================
    Private Sub LoadMessage()
        ' Captions come from the message store, not from designer text, using the connect domain
        ' and the ELabel number of each control.
        Me.cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, ELabel.ELOK)
        Me.cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, ELabel.ELCancel)
        Me.lblPassword.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, ELabel.ELlblPassword)
        Me.lblUserCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, ELabel.ELlblUserCode)
        Me.lblCompanyCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, ELabel.ELlblCompanyCode)
        Me.fraUser.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, ELabel.ELFraUser)
    End Sub
#End Region

#Region "LoadCombo"
    '=======================================================
    '/// <summary>
    '/// LoadCombo
    '/// </summary>
    '=======================================================
    Private Sub LoadCombo()
        Dim lSQL As String
        ' CCode is the trimmed code used as the bound value. CodeLabel is shown in the list as
        ' code, a space and the name: code 01 with name North displays "01 North" and binds "01".
        lSQL = " Select ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel"
        lSQL = lSQL & " from Company "
        lSQL = lSQL & " order by Code,Name"
        ' The combo runs its query on the same DSN as GD.
        GComboExp.DSN = GD.DSN
        GComboExp.SQL = lSQL
        GComboExp.BoundColumn = "CCode"
        GComboExp.ListField = "CodeLabel"
    End Sub
#End Region

End Class

#End Region
