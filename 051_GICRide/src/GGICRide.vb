''' <summary>
''' Sets up the ride-invoicing component for one company and serves contract and filter lookups.
''' Init starts the shared libraries, finds the company, connects access control, then loads
''' GICRide.ini and the message file. It records success in GGlobal.InitOK so that this full chain
''' runs once per process, and later instances take a lighter path. The constructor creates the
''' shared Config and MMessage objects that Init, LoadConfig and GetRideDetailReportName read, and
''' it registers the new instance as GGlobal.GICRI. FindContractFollowup and InitializeFilters work
''' on a GContractFollowup that the caller passes in.
''' </summary>
Public Class GGICRide
    ''' <summary>
    ''' Init sets this to the GB error object on both the first and later calls.
    ''' </summary>
    Public Error_Renamed As GBasic.GError 'Error already exists
    ''' <summary>
    ''' The constructor creates this empty, and FindCompany fills it by reference during Init.
    ''' </summary>
    Public Company As GData.GCompany 'Company allow us to know the currency used by the invoice

    ''' <summary>
    ''' Only LoadConfig sets this, and it is true only when the InvoiceConfig PriceGroup key reads
    ''' 1.
    ''' </summary>
    Public PriceGroup As New GBasic.GBBoolean

    Public Log As New GBasicCS.GTrace( _
                        GBasicCS.TraceSourceEnum.GTSGICapri)
    ''' <summary>
    ''' Holds the message file path, read from the Message key of the Database section and joined to
    ''' G7Path.
    ''' </summary>
    Private PathFile As String

    ''' <summary>
    ''' Runs its steps once per process after they succeed; later calls only fill this instance's
    ''' error object, company and price group setting. Each step runs only if all earlier ones
    ''' succeeded.
    ''' </summary>
    Public Function Init(ByRef CompanyCode As GBasic.GBString) As Boolean

        Dim ok As Boolean

        ok = True

        If GGlobal.InitOK = False Then

            ok = GBasicGBGlobal_definst.GB.Init(True)

            ' This is taken whether or not GB.Init succeeded, so the error object is also
            ' available when the chain fails at its first step.
            Error_Renamed = GBasicGBGlobal_definst.GB.Error

            If ok Then ok = GDataGDGlobal_definst.GD.Init()

            ' This fills Company by reference, and every library init after it is given the same
            ' company code.
            If ok Then ok = GDataGDGlobal_definst.GD.FindCompany(CompanyCode, Company)

            If ok Then ok = GInvoicingGIGlobal_definst.GI.Init(CompanyCode)

            If ok Then ok = GAccountGAGlobal_definst.GA.Init(CompanyCode)

            If ok Then ok = GSDControlGSDGlobal_definst.GGSDC.Init()

            ' Connect returns a wrapped boolean, and its Value becomes the result of this step.
            If ok Then ok = GSDControl.GAccessControl.CurrentAccessControl.Connect(CompanyCode.Value).Value

            'Configuration for Automatic invoicing
            If ok Then
                ' Config must be opened here before LoadConfig and the Message read below, since
                ' both of them read from it.
                GGlobal.Config.Init(GBasicGBGlobal_definst.GB.GPath & "\Ini\" & "GICRide.ini")
                LoadConfig()
            End If


            If ok Then
                ' If this read fails, an init error naming GICRide.ini is reported and the message
                ' file is not loaded, so InitOK stays false.
                ok = GGlobal.Config.ReadString("Database", "Message", "", PathFile, False)

                If ok = False Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit( _
                        GBasic.GGBasic.EInitMessages.EIMFile) _
                            & " GICRide.ini", Me.GetType.Name, _
                        Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If

                If ok Then
                    ' The message file path is relative to G7Path, while the ini file above is
                    ' relative to GPath.
                    ok = GGlobal.MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile)

                    If ok = False Then
                        GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit( _
                            GBasic.GGBasic.EInitMessages.EIMMessage) & " GICRide", _
                            Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, "")
                    End If
                End If
            End If


            'Post Ok activation
            GGlobal.InitOK = ok

        Else ' Instance already initialized
            Error_Renamed = GBasicGBGlobal_definst.GB.Error
            ok = GDataGDGlobal_definst.GD.FindCompany(CompanyCode, Company)
            ' LoadConfig runs again for each later instance, so its PriceGroup reflects the
            ' current ini value.
            If ok Then LoadConfig()
        End If

        Init = ok

    End Function

    ''' <summary>
    ''' Fills ContractFollowUp in three dependent steps: the contract customer found by company and
    ''' customer code, then the contract named by that customer's contract company and code, then
    ''' GetGroupOut. The first failure skips the remaining steps and becomes the result.
    ''' </summary>
    Public Function FindContractFollowup(ByRef CompanyCode As GBasic.GBString, ByRef ContractCustomerCode As GBasic.GBString, ByRef ContractFollowUp As GContractFollowup) As Boolean

        Dim ok As Boolean
        ok = True

        ok = GDataGDGlobal_definst.GD.FindContractCustomer(CompanyCode, ContractCustomerCode, ContractFollowUp.ContractCustomer)

        If ok Then ok = GDataGDGlobal_definst.GD.SYSALIXRide.FindContract(ContractFollowUp.ContractCustomer.Contract_CompanyCode, ContractFollowUp.ContractCustomer.Contract_Code, ContractFollowUp.Contract)

        If ok Then ok = ContractFollowUp.GetGroupOut()

        FindContractFollowup = ok

    End Function

    Private Sub Class_Initialize_Renamed()
        ' Config and MMessage are shared by all instances, so only the first instance creates
        ' them. Each new instance becomes GGlobal.GICRI.
        If GGlobal.Config Is Nothing Then GGlobal.Config = New GBasic.GConfig
        If GGlobal.MMessage Is Nothing Then GGlobal.MMessage = New GBasic.GMMessage

        Company = New GData.GCompany
        GGlobal.GICRI = Me
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Opens the configuration form for the given cashier.
    ''' </summary>
    Public Sub ShowConfig(ByRef Cashier As GData.GCashier)
        Dim ficfg As New frmConfig
        ficfg.showMe(Cashier)
    End Sub
    ''' <summary>
    ''' Reads the RideDetail key of the Report section, passing DesignReport\IRideDetail.rpt as the
    ''' default, and ignores whether the read succeeded.
    ''' </summary>
    Public Function GetRideDetailReportName() As String
        Dim rpt As String = ""
        GGlobal.Config.ReadString("Report", "RideDetail", "DesignReport\IRideDetail.rpt", rpt, False)
        GetRideDetailReportName = rpt
    End Function
    Private Sub LoadConfig()
        Dim ok As Boolean
        Dim lPriceGroup As Short

        ' The read's result is ignored and 0 is passed as the default, so any value other than 1,
        ' such as 0 or 2, leaves PriceGroup false.
        ok = GGlobal.Config.ReadInteger("InvoiceConfig", "PriceGroup", 0, lPriceGroup)
        PriceGroup.Value = (lPriceGroup = 1)
    End Sub

    ''' <summary>
    ''' Splits the permission id into a resource number and a control number through the current
    ''' access control, and returns only the control number; because it is Shared, no GGICRide
    ''' instance is needed.
    ''' </summary>
    Public Shared Function GetControlNumber(ByVal PermissionId As String) As Integer
        Dim lNumberRessource As Integer
        Dim lNumberControl As Integer

        GSDControl.GAccessControl.CurrentAccessControl.DecodePermissionId(PermissionId, lNumberRessource, lNumberControl)

        GetControlNumber = lNumberControl
    End Function

    ''' <summary>
    ''' Passes the B2B company and code straight to the follow-up's own InitializeFilters and
    ''' returns its collection.
    ''' </summary>
    Public Function InitializeFilters(ByVal B2BCompanyCode As GBasic.GBString, _
                                         B2BCode As GBasic.GBString, _
                                  ByVal ContractFollowUp As GContractFollowup) As GSDControl.GCollectionGRideFilter
        InitializeFilters = ContractFollowUp.InitializeFilters(B2BCompanyCode, B2BCode)
    End Function
End Class
