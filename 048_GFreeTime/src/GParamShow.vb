''' <summary>
''' Holds public fields with no behaviour of its own; GType.ShowFreeTime passes one to frmCard.Init
''' before the card dialog opens. AddOnAmountDay, AddOnAmountHalfDay and AddOnAmountNight share one
''' declaration and are all String.
''' </summary>
Public Class GParamShow
	' GMCard
	Public RepayGuaranteeMode As Boolean
	Public InsuranceRemain As String
	Public ShowError As Boolean
	
	Public SerialNumber As String
	Public DateValidity As String
	Public ClientName As String
	Public LastUse As String
	Public CreditSki As String
	Public CreditInsurance As String
	Public ContractName As String
	Public AddOnAmountDay, AddOnAmountHalfDay, AddOnAmountNight As String
	Public AmountGuarantee As String
	Public AmountRepayment As String
	Public ClientPhotoPath As String
	Public AllowDayAddOn As Boolean
	Public AllowHalfDayAddOn As Boolean
	Public AllowNightAddOn As Boolean
	Public AllowRepayment As Boolean
	Public AllowTransfert As Boolean
	Public TapeNewRead As System.Windows.Forms.Keys
	Public TapeOpenClient As System.Windows.Forms.Keys
End Class
