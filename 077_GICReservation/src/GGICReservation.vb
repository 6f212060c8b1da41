' Starts the libraries this component depends on, reads its INI settings and message file, and
' looks up contract follow-up data. Construction creates the configuration object, creates the
' shared message object and publishes the instance through the module-wide GICRI. Init does the
' library and file setup once per process, then each call loads the company and the price group
' flag. FindContractFollowup uses the data layer that Init starts.
Imports GData
Imports GBasic

Imports RallaVel
Imports GInvoicing
Imports GGResource


Public Class GGICReservation
    Private PathFile As String
    Public Error_Renamed As GError
    Public Company As GData.GCompany
    Public PriceGroup As New GBBoolean
    Public Config As GBasic.GConfig

    Public Function Init(ByRef companyCode As GBasic.GBString) As Boolean
        Dim returnCode As Boolean
        Dim valInteger As Short

        Dim Success As Boolean = True

        ' InitOK is module-wide. Once loading has succeeded, later instances only fill their error
        ' object, company and price group setting.
        If Not InitOK Then

            ' Each step runs only if all earlier ones succeeded, so the first failure skips the
            ' rest and leaves InitOK false, and the next call retries.
            Success = GBasicGBGlobal_definst.GB.Init(True)
            Error_Renamed = GBasicGBGlobal_definst.GB.Error

            If Success Then Success = GDataGDGlobal_definst.GD.Init
            If Success Then Success = GDataGDGlobal_definst.GD.FindCompany(companyCode, Company)
            If Success Then Success = GGResourceGGRGlobal_definst.GGR.Init
            If Success Then Success = GInvoicingGIGlobal_definst.GI.Init(companyCode)

            If Success Then Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GICReservation.ini")

            If Success Then
                ' The Message key gives a file path that is then resolved under G7Path; if it
                ' cannot be read, the error is reported as a missing INI file.
                Success = Config.ReadString("Database", _
                                           "Message", "", PathFile, False)
                If Not Success Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GICReservation.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                If Success Then
                    Success = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile)
                    If Not Success Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GICReservation", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
            End If

            InitOK = Success
        Else
            Error_Renamed = GBasicGBGlobal_definst.GB.Error
            Success = GDataGDGlobal_definst.GD.FindCompany(companyCode, Company)
        End If

        If Success Then
            returnCode = _
            Config.ReadInteger("InvoiceConfig", "PriceGroup", 0, valInteger)
            ' A missing or unreadable key and a value of zero both give False; any other value,
            ' such as 2, gives True.
            If returnCode = False Or valInteger = 0 Then
                Me.PriceGroup.Value = False
            Else
                Me.PriceGroup.Value = True
            End If
        End If

        Init = Success

    End Function

    ''' <summary>
    ''' Looks up the contract customer, then its contract, then the group data, filling the passed
    ''' follow-up object in place; returns False at the first step that fails.
    ''' </summary>
    Function FindContractFollowup(ByRef companyCode As GBasic.GBString, ByRef ContractCustomerCode As GBString, ByRef ContractFollowUp As GContractFollowup) As Boolean
        Dim blnReturn As Boolean

        blnReturn = True

        blnReturn = _
        GDataGDGlobal_definst.GD.FindContractCustomer(companyCode, ContractCustomerCode, ContractFollowUp.ContractCustomer)

        If blnReturn Then _
        blnReturn = _
        GDataGDGlobal_definst.GD.RallaVel.FindContract(ContractFollowUp.ContractCustomer.Contract_CompanyCode, ContractFollowUp.ContractCustomer.Contract_Code, ContractFollowUp.Contract)

        If blnReturn Then blnReturn = ContractFollowUp.GetGroupOut

        FindContractFollowup = blnReturn

    End Function

    Private Sub Class_Initialize_Renamed()
        ' Config belongs to each instance, while MMessage is module-wide and is created only by
        ' the first instance.
        If Config Is Nothing Then Config = New GBasic.GConfig
        If MMessage Is Nothing Then MMessage = New GBasic.GMMessage
        Company = New GData.GCompany

        ' The most recently constructed instance becomes the global one.
        GICRI = Me
    End Sub

    Function InitDateFormat() As String
        ' True keeps the user's overrides of the current culture, so the returned pattern follows
        ' the user's regional settings.
        Dim objDatetimeFormat As System.Globalization.DateTimeFormatInfo = New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.Name, True).DateTimeFormat
        Return objDatetimeFormat.ShortDatePattern
    End Function

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        ' MMessage and GICRI are module-wide, so clearing them affects every other instance.
        Config = Nothing
        MMessage = Nothing
        Company = Nothing
        GICRI = Nothing
        PriceGroup = Nothing
    End Sub
End Class
