' Wraps startup and lookups for this component around shared globals. The constructor creates the
' shared config and message objects if they are absent, and registers the new instance as GICCI.
' Init loads the dependent libraries, the company, the ini file and the message file, then sets
' PriceGroup from the ini. LabelCom reads from the message file that Init loads, so it needs Init
' to have succeeded first. FindContractFollowup fills a followup object through a chain of lookups
' that stops at the first failure.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
<System.Runtime.InteropServices.ProgId("GGICComm_NET.GGICComm")> _
Public Class GGICComm
	Public Error_Renamed As GBasic.GError
	Public Company As GData.GCompany
	Public PriceGroup As New GBasic.GBBoolean
	
	Private PathFile As String
	
	Public Function LabelCom() As String
		' Returns message 0,0 followed by one space.
		LabelCom = GGlobal.MMessage.FindMessage(0, 0) & " "
	End Function
	
	Public Function Init(ByRef CompanyCode As GBasic.GBString) As Boolean
		Dim Res As Boolean
		Dim PriceG As Short
		
		Init = True
		If Not GGlobal.InitOK Then
			' InitOK is shared by every instance, so the first call that succeeds loads everything;
			' later calls only fill this instance's error object, company and price group setting.
			' Each later step runs only if every earlier one returned True.
			Init = GBasicGBGlobal_definst.GB.Init(True)
			Error_Renamed = GBasicGBGlobal_definst.GB.Error
			If Init Then Init = GDataGDGlobal_definst.GD.Init()
			If Init Then Init = GDataGDGlobal_definst.GD.FindCompany(CompanyCode, Company)
			If Init Then Init = GInvoicingGIGlobal_definst.GI.Init(CompanyCode)
			If Init Then Init = GAccountGAGlobal_definst.GA.Init(CompanyCode)
			' The ini sits under GPath\Ini; the result of Config.Init is not checked, so only the
			' ReadString result below decides whether this stage fails.
			If Init Then GGlobal.Config.Init(GBasicGBGlobal_definst.GB.GPath & "\Ini\GICComm.ini")
			If Init Then
				Init = GGlobal.Config.ReadString("Database", "Message", "", PathFile)
				If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(1) & " GICComm.ini", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
				If Init Then
					' The message file path comes from Database/Message in the ini and is resolved
					' under G7Path, not GPath.
					Init = GGlobal.MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile)
					If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(3) & " GICComm", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
				End If
			End If
			' Storing the final result means a failed call leaves InitOK False, so the next call
			' repeats the full load.
			GGlobal.InitOK = Init
		Else
			Error_Renamed = GBasicGBGlobal_definst.GB.Error
			Init = GDataGDGlobal_definst.GD.FindCompany(CompanyCode, Company)
		End If
		If Init Then
			Res = GGlobal.Config.ReadInteger("InvoiceConfig", "PriceGroup", 0, PriceG)
			' With Option Strict Off, False compares as 0: a failed read or a stored 0 gives
			' False, and any other value, such as 1, gives True.
			If Not Res Or PriceG = False Then
				PriceGroup.Value = False
			Else
				PriceGroup.Value = True
			End If
		End If
	End Function
	
	Public Function InitDateFormat() As String
		Dim TestDF As System.Globalization.DateTimeFormatInfo
		' Passing True keeps the user's regional overrides, so the short date pattern follows the
		' machine's settings rather than the culture defaults.
		Dim Languages As New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.Name, True)
		
		TestDF = Languages.DateTimeFormat
		InitDateFormat = TestDF.ShortDatePattern
	End Function
	
	Public Function FindContractFollowup(ByRef CompanyCode As GBasic.GBString, ByRef ContractCustomerCode As GBasic.GBString, ByRef ContractFollowUp As GICComm.GContractFollowup) As Boolean
		Dim Res As Boolean
		Dim ResOK As Boolean
		
		ResOK = True
		Res = GDataGDGlobal_definst.GD.FindContractCustomer(CompanyCode, ContractCustomerCode, ContractFollowUp.ContractCustomer)
		' Uses the contract company and code held by the customer just found, so it runs only
		' after that lookup succeeds.
		If Res Then Res = GDataGDGlobal_definst.GD.SYSALIXComm.FindContract(ContractFollowUp.ContractCustomer.Contract_CompanyCode, ContractFollowUp.ContractCustomer.Contract_Code, ContractFollowUp.Contract)
		If Res Then Res = ContractFollowUp.GetGroupOut
		' The results of these two initializers are not checked, so the return value depends only
		' on the lookups and GetGroupOut.
		If Res Then ContractFollowUp.InitContractPriceGroupAndSTGroup()
		If Res Then ContractFollowUp.InitContractPriceGroupAndITGroup()
		FindContractFollowup = Res
	End Function
	
	Private Sub Class_Initialize_Renamed()
		' Config and MMessage are shared by all instances, so only the first instance creates
		' them. Each new instance becomes GICCI.
		If GGlobal.Config Is Nothing Then GGlobal.Config = New GBasic.GConfig
		If GGlobal.MMessage Is Nothing Then GGlobal.MMessage = New GBasic.GMMessage
		Company = New GData.GCompany
		GGlobal.GICCI = Me
	End Sub
	
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Public Sub ShowConfig(ByRef Cashier As GData.GCashier)
		Dim frmSetting As New frmConfig
		
		frmSetting.showMe(Cashier)
	End Sub
End Class
