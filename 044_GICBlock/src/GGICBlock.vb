''' <summary>
''' Sets up the module's shared services and keeps one company and a price-group setting for its
''' caller. On the first successful call, init starts the basic, data and invoicing services in
''' order, reads the INI file to find the message file, and loads the messages, stopping at the
''' first failure. Later calls only look up the company. FindContractFollowup chains lookups that
''' fill a follow-up object. Building an instance creates the shared config and message objects when
''' they are absent.
''' </summary>
Public Class GGICBlock
    Public Error_Renamed As GBasic.GError

    Public Company As GData.GCompany

    Public PriceGroup As New GBasic.GBBoolean

    Private PathFile As String

    ''' <summary>
    ''' Returns True only when every step succeeds. A failure leaves InitOK False, so the next call
    ''' runs the full setup again.
    ''' </summary>
    Public Function init(ByRef companyCode As GBasic.GBString) As Boolean
        Dim innerReturn As Boolean

        Dim _init As Boolean
        Dim Value As Short
        _init = True
        ' InitOK is shared by every instance, so setup runs once per process after it succeeds and
        ' later calls only fill this instance's error object, company and price group setting.
        If Not (InitOK) Then
            _init = GBasicGBGlobal_definst.GB.Init(True)
            Error_Renamed = GBasicGBGlobal_definst.GB.Error
            If _init Then _init = GDataGDGlobal_definst.GD.Init()
            If _init Then _init = GDataGDGlobal_definst.GD.FindCompany(companyCode, Company)
            If _init Then _init = GInvoicingGIGlobal_definst.GI.Init(companyCode)
            If _init Then
                Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GICBlock.ini")
            End If
            If _init Then
                ' The Database/Message entry gives the message file path relative to G7Path. If
                ' the read fails, an init error is reported and setup stops.
                _init = Config.ReadString("Database", "Message", "", PathFile, False)
                If Not (_init) Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " GICBlock.ini", Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If
            If _init Then
                _init = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile)
                If Not (_init) Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMInitComponent) + " GICBlock", Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If


            InitOK = _init
        Else
            Error_Renamed = GBasicGBGlobal_definst.GB.Error
            _init = GDataGDGlobal_definst.GD.FindCompany(companyCode, Company)
        End If
        If _init Then
            ' A failed read or a value of 0 gives False, and any nonzero value, such as 2, gives
            ' True. This is reread on every successful call.
            If Not (Config.ReadInteger("InvoiceConfig", "PriceGroup", 0, Value)) Or Value = 0 Then
                PriceGroup.Value = False
            Else
                PriceGroup.Value = True
            End If
        End If
        innerReturn = _init
        Return innerReturn
    End Function

    ''' <summary>
    ''' Each step runs only if the previous one succeeded, so a failure may leave ContractFollowUp
    ''' partly filled. The contract is found with the company and code of the contract customer just
    ''' loaded. The calendar step at the end does not affect the result.
    ''' </summary>
    Public Function FindContractFollowup(ByRef companyCode As GBasic.GBString, ByRef ContractCustomerCode As GBasic.GBString, ByRef ContractFollowUp As GContractFollowup) As Boolean

        FindContractFollowup = True

        If FindContractFollowup Then FindContractFollowup = GDataGDGlobal_definst.GD.FindContractCustomer(companyCode, ContractCustomerCode, ContractFollowUp.ContractCustomer)

        If FindContractFollowup Then FindContractFollowup = GDataGDGlobal_definst.GD.GDCB.FindContract(ContractFollowUp.ContractCustomer.Contract_CompanyCode, ContractFollowUp.ContractCustomer.Contract_Code, ContractFollowUp.Contract)
        If FindContractFollowup Then FindContractFollowup = ContractFollowUp.GetGroupOut
        If FindContractFollowup Then FindContractFollowup = ContractFollowUp.Contract.CalculateBlock

        If FindContractFollowup Then ContractFollowUp.InitContractGroupAndCalendar()


    End Function

    Private Sub Class_Initialize_Renamed()
        ' Config and MMessage are module-level and shared by all instances, so only the first
        ' instance creates them.
        If Config Is Nothing Then Config = New GBasic.GConfig
        If MMessage Is Nothing Then MMessage = New GBasic.GMMessage

        Company = New GData.GCompany()

        ' Each new instance overwrites this, so it always refers to the most recently constructed
        ' one.
        GICBI = Me

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Public Sub ShowConfig(ByRef Cashier As GData.GCashier)
        Dim frmConfig As GICBlock.frmConfig

        frmConfig = New GICBlock.frmConfig

        frmConfig.ShowMe(Cashier)
    End Sub

End Class
