Option Strict Off
Option Explicit On

Partial Friend Class frmConnect
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Each value is a message number passed to FindMessage in LoadMessage; ELOK is 1 and the rest
	''' follow in order, so ELFraUser is 6.
	''' </summary>
	Private Enum Elabel
		ELOK = 1
		ELCancel
		ELlblPassword
		ELlblUserCode
		ELlblCompanyCode
		ELFraUser		
	End Enum
	''' <summary>
	''' Read by frmConnect_Closed to pick the DialogResult: True gives OK, False gives Cancel. Load
	''' resets it to False.
	''' </summary>
	Private mContinue As Boolean
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' mContinue stays False here, so closing through Cancel ends with DialogResult.Cancel.
		Me.Close()
		
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim mUser As New GBasic.GBString
		Dim mPassword As New GBasic.GBString
		Dim mOK As Boolean
		Dim mCashDesk As New GData.GCashDesk
		
		mOK = True
		
		' BoundText holds the CCode column from LoadCombo, which is the trimmed company code.
		UI.Company.Code.Value = GComboExp.BoundText
		mUser.Value = mskUserCode.Text
		mPassword.Value = mskPassword.Text
		
		' The company lookup and BuildCollection run only when the chosen code differs from
		' UI.GCompany.
		If UI.Company.Code.Value <> UI.GCompany Then
			mOK = GDataGDGlobal_definst.GD.FindCompany(UI.Company.Code, UI.Company)
			If mOK Then
				UI.Company.BuildCollection()
			End If
		End If
		
		
		' Each step runs only if the one before it succeeded. Any failure shows GD.Error and
		' leaves the form open for another try.
		If mOK Then
			mOK = GDataGDGlobal_definst.GD.Connect(UI.Company.Code, mUser, mPassword, True, UI.Cashier, mCashDesk)
		End If
		
		If mOK Then
			mOK = UI.Cashier.Allow("SRental")
		End If
		
		If mOK = False Then
			Call GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error)
			Exit Sub
		End If
		mContinue = True
		' The dongle check applies only to companies flagged WithDongle when the cashier is not an
		' admin. If it returns False, the form still closes, but with Cancel.
		If UI.Company.WithDongle.Value And Not UI.Cashier.IsAdmin() Then
			mContinue = GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(UI.Company.Code.Value)
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		Me.Close()
		
	End Sub
	
	Private Sub frmConnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		
		' Focus goes to the company combo while no company is chosen, otherwise straight to the
		' user code.
		If GComboExp.BoundText = "" Then
			GComboExp.Focus()
		Else
			mskUserCode.Focus()
		End If
		
	End Sub
	
	Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mContinue = False

        Me.Text = GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GuiGRental)
        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiGRental)

        Call LoadMessage()
        Call LoadCombo()
        ' With exactly one company, it is preselected and the combo is locked.
        If GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            GComboExp.BoundText = GDataGDGlobal_definst.GD.CompanyCode.Value
            GComboExp.GEnabled = False
        End If

	End Sub
	
	Private Sub frmConnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		If mContinue Then
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Else
			Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		End If
		GComboExp.GConnectClose()
	End Sub
	
	Private Sub LoadMessage()
		
		cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, Elabel.ELOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, Elabel.ELCancel)
		lblPassword.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, Elabel.ELlblPassword)
		lblUserCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, Elabel.ELlblUserCode)
		lblCompanyCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, Elabel.ELlblCompanyCode)
		fraUser.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConnect, Elabel.ELFraUser)
		
	End Sub
	
	Private Sub LoadCombo()
		
		Dim mSQL As String
		
		' CCode is the trimmed code used as the bound value. CodeLabel joins code and name for
		' display, sorted by code.
		mSQL = " Select ltrim(rtrim(Code)) as CCode" & _
		",Code+' '+Name As CodeLabel"
		mSQL = mSQL & " from Company "
		mSQL = mSQL & " order by Code,Name"
		
		GComboExp.DSN = GDataGDGlobal_definst.GD.DSN
		
		GComboExp.SQL = mSQL
		GComboExp.BoundColumn = "CCode"
		GComboExp.ListField = "CodeLabel"
	End Sub
End Class
