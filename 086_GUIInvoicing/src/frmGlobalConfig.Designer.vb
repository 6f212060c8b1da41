Partial Friend Class frmGlobalConfig
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Private MyForm As New GUI.GForm
	Private X As New GUI.GXArray
	Private Y As New GUI.GXArray
	Private IC As New GUI.GXArray
	Private FilterString As String = String.Empty
	Private Lang2Activated As Boolean = False
	Private DunningAllowed As Boolean = False
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents lblModel As System.Windows.Forms.Label
	Public WithEvents GEComboModel As GXECombo.GECombo
	Public WithEvents chkMoreInfo As System.Windows.Forms.CheckBox
	Public WithEvents OptVoucher As System.Windows.Forms.RadioButton
	Public WithEvents optDate As System.Windows.Forms.RadioButton
	Public WithEvents optRef As System.Windows.Forms.RadioButton
	Public WithEvents lblcumul As System.Windows.Forms.Label
	Public WithEvents FraDetail As System.Windows.Forms.GroupBox
	Public WithEvents chkICCLimitOfPayment As System.Windows.Forms.CheckBox
	Public WithEvents chkICCRef As System.Windows.Forms.CheckBox
	Public WithEvents chkICCActivityCode As System.Windows.Forms.CheckBox
	Public WithEvents chkICCLegalStatus As System.Windows.Forms.CheckBox
	Public WithEvents chkICCDateOfPay As System.Windows.Forms.CheckBox
	Public WithEvents chkICCDateOfPayType As System.Windows.Forms.CheckBox
	Public WithEvents chkICCBillingPeriod As System.Windows.Forms.CheckBox
	Public WithEvents chkICCPaymentType As System.Windows.Forms.CheckBox
	Public WithEvents chkICCTaxID As System.Windows.Forms.CheckBox
	Public WithEvents fraCC As System.Windows.Forms.GroupBox
	Public WithEvents chkICAccount As System.Windows.Forms.CheckBox
	Public WithEvents chkICCoord As System.Windows.Forms.CheckBox
	Public WithEvents chkICCapital As System.Windows.Forms.CheckBox
	Public WithEvents chkICLegalStatus As System.Windows.Forms.CheckBox
	Public WithEvents chkICActivityCode As System.Windows.Forms.CheckBox
	Public WithEvents chkICRef As System.Windows.Forms.CheckBox
	Public WithEvents chkICName As System.Windows.Forms.CheckBox
	Public WithEvents chkICTaxID As System.Windows.Forms.CheckBox
	Public WithEvents FraComp As System.Windows.Forms.GroupBox
	Public WithEvents GComboAccount As GXCombo.GCombo
	Public WithEvents lblAccount As System.Windows.Forms.Label
	Public WithEvents FraInfo As System.Windows.Forms.GroupBox
	Public WithEvents _SSTabFAC_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents chkNullInvoiceFree As System.Windows.Forms.CheckBox
	Public WithEvents chkNullInvoiceCancel As System.Windows.Forms.CheckBox
	Public WithEvents chkNullInvoiceSalePay As System.Windows.Forms.CheckBox
	Public WithEvents fraNullInvoice As System.Windows.Forms.GroupBox
	Public WithEvents optShowPositiveAmount As System.Windows.Forms.RadioButton
	Public WithEvents optShowNegativeAmount As System.Windows.Forms.RadioButton
	Public WithEvents fraNegativeInvoice As System.Windows.Forms.GroupBox
	Public WithEvents chkTaxCashing As System.Windows.Forms.CheckBox
	Public WithEvents chkHT As System.Windows.Forms.CheckBox
	Public WithEvents chkTax As System.Windows.Forms.CheckBox
	Public WithEvents chkPTotals As System.Windows.Forms.CheckBox
	Public WithEvents chkTTCarryOver As System.Windows.Forms.CheckBox
	Public WithEvents FraTOTAL As System.Windows.Forms.GroupBox
	Public WithEvents _SSTabFAC_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents lblCodeReg As System.Windows.Forms.Label
	Public WithEvents lblCodeFac As System.Windows.Forms.Label
	Public WithEvents lblCodeCredit As System.Windows.Forms.Label
#End Region
End Class
