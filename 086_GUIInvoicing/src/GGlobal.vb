' Provides the invoicing program's entry point, the state shared by its forms, and the unattended
' invoicing run. main allows only one running instance. With no arguments, it shows the connection
' dialog and then the MDI main window. With "GICSector" as the second argument, it runs sector
' jobs. With any other arguments, it runs automatic invoicing: InitLog, then the season check,
' then RunAutoInvoicing, which parses the arguments, loads the company, opens connections through
' InitConnection, creates invoices in InvoiceAuto and mails the report through InitMailParam and
' GetMailToList. List forms and ShowFormList communicate only through the shared ShowAction and
' FormToShow: a list form sets both and closes itself, and the loop in ShowFormList acts on them.
Imports GBasic
Imports GData
Imports GInvoicing
Imports GUI
Imports GBasicCS
Imports GUI.GGUI
Imports GInvoicing.GDeclaration
Imports GBasic.GDeclaration
Imports Torvozo.Internationalization
Imports GData.GDeclaration

Module GGlobal
Public MMessage As GMMessage
Public UI As GGUIInvoicing
Public MDB As GMDB
Public MHelp As GMHelp
Public Config As GConfig

''' <summary>
''' Assigned only on the interactive path in main. ShowFormList (EShowMdi) and
''' GAbstractFormList.IsOpen both read it.
''' </summary>
Public mdiMainForm As frmInvoicing

Public MContractFollowUp As GMContractFollowUp
Public MControlDetail As GMControlDetail
Public MCustomerAccountDetail As GMCustomerAccountDetail

''' <summary>
''' Keys are Trim(Str(Key)). Str(5) gives " 5" with a leading space, so the trim makes the key "5".
''' </summary>
Public CurRows As Collection
Public ReportCtrl As String


Public CCInvoiceValid As GBString = New GBString()
Public CCPayment As GBString = New GBString()
Public DateBegin As GBDate = New GBDate()
Public DateEnd As GBDate = New GBDate()
Public ContractCustomerCode As GBString = New GBString()
Public InvoiceCode As GBString = New GBString()
Public GroupCode As GBString = New GBString()
Public InvoiceStatus As GInvoicing.GDeclaration.EInvoiceStatus

Public VInvoiceType As GItemList
Public CInvoiceType As GItemList

''' <summary>
''' Set only by InitConnection, and only when RIDE contracts are requested and allowed. It is kept
''' apart from InitConnection's result.
''' </summary>
Public bRideOK As Boolean

Public DATEFORM As String

''' <summary>
''' States of the ShowFormList loop, written by list forms before they close.
''' </summary>
Public Enum EShowAction
    ECancel = 0
    EShowList = 1
    EShowNew = 2
    EShowMdi = 3
    EFocusMdi = 4
End Enum
''' <summary>
''' Written by a list form (see GAbstractFormList.ShowMdi) and read by ShowFormList once that form's
''' ShowDialog returns.
''' </summary>
Public FormToShow As Form
Public ShowAction As EShowAction

Public Enum EShowMdiAction
    ENone = 0
    EDisplayReport = 1
    EDisplayGraphic = 2
End Enum

''' <summary>
''' Keeps reopening the list dialog until some form leaves an action that ends the loop.
''' </summary>
Public Sub ShowFormList(frmList As Form)

    ShowAction = EShowAction.EShowList
    While True
        Select Case ShowAction
            Case EShowAction.EShowList
                ' Preset to ECancel before showing the list, so closing the list without choosing
                ' anything ends the loop.
                ShowAction = EShowAction.ECancel
                FormToShow = frmList
                FormToShow.ShowDialog()

            Case EShowAction.EShowNew
                ' Once the new form closes, the list is shown again, unless that form changed
                ' ShowAction itself.
                ShowAction = EShowAction.EShowList
                FormToShow.ShowDialog()

            Case EShowAction.ECancel
                Exit While

            ' The list form has already closed, so the chosen child is opened non-modally inside
            ' the main window and the loop ends.
            Case EShowAction.EShowMdi
                FormToShow.MdiParent = mdiMainForm
                FormToShow.Show()
                Exit While

            ' An already open child for the same item is restored and focused instead of being
            ' opened a second time.
            Case EShowAction.EFocusMdi
                FormToShow.WindowState = FormWindowState.Normal
                FormToShow.Focus()
                Exit While

        End Select
    End While

End Sub

Public Sub main()

    HandleException.ActivateExceptionHandler()

    Application.EnableVisualStyles()
    Application.SetCompatibleTextRenderingDefault(False)

    Try
        ' The array has one entry per process with this name, so UBound > 0 means another instance
        ' is already running.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            Exit Sub
        Else
            UI = New GGUIInvoicing()

            Dim args = My.Application.CommandLineArgs

            ' No arguments: interactive session, which requires a successful connection dialog
            ' before the main window opens.
            If args.Count = 0 Then
                If UI.Init(True) Then
                    If New frmConnect().ShowDialog() = DialogResult.OK Then
                        mdiMainForm = New frmInvoicing()
                        Application.Run(mdiMainForm)
                    End If
                End If
            ElseIf args.Count >= 2 AndAlso args.Item(1).ToLower = "GICSector".ToLower() Then
                If UI.Init(False) Then RunAutoGICSector(args)
            Else
                If UI.Init(False) Then
                    ' The logs must be set up before IsSeasonCurrent, because a refusal is written
                    ' to _log.
                    InitLog()
                    If IsSeasonCurrent() Then RunAutoInvoicing(args)
                End If
            End If
        End If

    Finally
        ' Runs on every exit, including the early Exit Sub when another instance is running.
        ResourceFileManager.MyInstance.Dispose()
    End Try


End Sub


''' <summary>
''' _log is the run summary sent as the mail body. _invoiceLog lists each invoice created and is
''' sent as the attachment.
''' </summary>
Private _log As New GLogFile
Private _logPath As String
Private _invoiceLog As New GLogFile
Private _invoiceLogPath As String

''' <summary>
''' Both logs live under G7Path\log. Each one is initialised, closed and reset, then starts with a
''' heading that carries the run's date and time.
''' </summary>
Private Sub InitLog()
    _logPath = GBasicGBGlobal_definst.GB.G7Path & "\log\GUIInvoicing.log"
    _log.Init(_logPath)
    _log.CloseLog()
    _log.Reset()
    _log.Log("COMPTE RENDU DE LA FACTURATION AUTOMATIQUE DU " & Now.ToShortDateString & " " & Now.ToShortTimeString, True, True)

    _invoiceLogPath = GBasicGBGlobal_definst.GB.G7Path & "\log\AutoInvoicing.log"
    _invoiceLog.Init(_invoiceLogPath)
    _invoiceLog.CloseLog()
    _invoiceLog.Reset()
    _invoiceLog.Log("COMPTE RENDU DE LA FACTURATION AUTOMATIQUE DU " & Now.ToShortDateString & " " & Now.ToShortTimeString, True, True)

End Sub

''' <summary>
''' Relies on InitLog having run, because a refusal is written to _log before False is returned.
''' </summary>
Private Function IsSeasonCurrent() As Boolean
    If Not GBasicGBGlobal_definst.GB.IsSeasonCurrent Then
        _log.Log("La saison active (" & GBasicGBGlobal_definst.GB.ActiveSeasonCode & ") n'est pas la saison courante, le traitement automatique est stoppé", True, True)
        Return False
    End If

    Return True
End Function

''' <summary>
''' Jobs named from the third argument on run in order, and the first failure stops the rest. For
''' example, "lang GICSector recap sheets" runs the recap and then the follow-up sheets.
''' </summary>
Private Sub RunAutoGICSector(Args As System.Collections.ObjectModel.ReadOnlyCollection(Of String))

    Dim bRC As Boolean = True

    Dim LanguageMode As GBString = New GBString(Args.Item(0))
    UI.GICS = New GICSector.GGICSector()
    ' If the sector module cannot initialise, no job runs.
    If Not UI.GICS.Init(LanguageMode) Then
        Exit Sub
    End If

    For argIdx = 2 To Args.Count - 1
        Select Case Args.Item(argIdx).ToLower()
            Case "recap"
                bRC = UI.GICS.RunAutoRecap()
            Case "sheets"
                bRC = UI.GICS.RunAutoFollowUp()
        End Select

        ' bRC is only ever True when this check is reached without a failure, so unrecognised
        ' words are skipped without stopping the loop.
        If Not bRC Then Exit Sub
    Next
End Sub

''' <summary>
''' The first argument is always the company code. The others are recognised by a lower-cased
''' prefix, and the original text is kept. A later argument with the same prefix overrides an
''' earlier one.
''' </summary>
Private Sub RunAutoInvoicing(Args As System.Collections.ObjectModel.ReadOnlyCollection(Of String))
    'exemple de paramètres ; " 1" "invdate=+1" "contract=BED;BLOCK" "type=CORPORATE;VIP"

    Dim CompanyCode As String = String.Empty
    Dim InvoicingDate As String = String.Empty
    Dim ContractCodes As String = String.Empty
    Dim CustomerTypes As String = String.Empty

    For argIdx = 0 To Args.Count - 1
        Dim sArg As String = Trim(Args.Item(argIdx).ToLower)
        If argIdx = 0 Then
            CompanyCode = Trim(Args.Item(argIdx))
        End If
        If sArg.StartsWith("invdate") Then
            InvoicingDate = Args.Item(argIdx)
        End If
        If sArg.StartsWith("contract") Then
            ContractCodes = Args.Item(argIdx)
        End If
        If sArg.StartsWith("type") Then
            CustomerTypes = Args.Item(argIdx)
        End If
    Next

    ' Defaults to today. For "invdate=+1", the text after "=" is "+1", which parses to 1, so
    ' tomorrow is used. For "invdate=x", parsing fails and today is kept.
    Dim vInvoicingDate As GBDate = New GBDate(Today)
    If Not String.IsNullOrEmpty(InvoicingDate) Then
        If InvoicingDate.IndexOf("="c) > 0 Then
            InvoicingDate = InvoicingDate.Substring(InvoicingDate.IndexOf("="c) + 1)
            Dim NbrDays As Integer
            If Integer.TryParse(InvoicingDate, NbrDays) Then
                vInvoicingDate.Value = vInvoicingDate.Value.AddDays(NbrDays)
            End If
        End If
    End If

    Dim vContracts As New List(Of EContractCUType)
    If Not String.IsNullOrEmpty(ContractCodes) Then
        If ContractCodes.IndexOf("="c) > 0 Then
            ContractCodes = ContractCodes.Substring(ContractCodes.IndexOf("="c) + 1)
            ' Codes outside the five handled here are dropped. A code given twice is added twice,
            ' so that contract type would be processed twice.
            Dim arrContracts = ContractCodes.Split(";"c)
            If arrContracts.Length > 0 Then
                For Each contractCode In arrContracts
                    Select Case contractCode
                        Case "BED"
                            vContracts.Add(EContractCUType.ECCBedDay)
                        Case "BLOCK"
                            vContracts.Add(EContractCUType.iContractBlock)
                        Case "COMM"
                            vContracts.Add(EContractCUType.iContractComm)
                        Case "RIDE"
                            vContracts.Add(EContractCUType.RIDE)
                        Case "STD"
                            vContracts.Add(EContractCUType.GCTStandard)
                    End Select
                Next
            End If
        End If
    End If

    ' Types are kept exactly as typed. An empty list makes GetCustomerCodes take customers of
    ' every type.
    Dim CustomerContractTypes As New List(Of String)
    If Not String.IsNullOrEmpty(CustomerTypes) Then
        If CustomerTypes.IndexOf("="c) > 0 Then
            CustomerTypes = CustomerTypes.Substring(CustomerTypes.IndexOf("="c) + 1)
            Dim arrCustomerTypes = CustomerTypes.Split(";"c)
            If arrCustomerTypes.Length > 0 Then
                For Each custType In arrCustomerTypes
                    CustomerContractTypes.Add(custType)
                Next
            End If
        End If
    End If


    Dim bOK As Boolean = True
    If String.IsNullOrEmpty(CompanyCode) Then
        _log.Log("Pas de code exploitant, le traitement automatique est stoppé", True, True)
        bOK = False
    Else
        ' The company must be loaded first, because InitConnection and the mail settings both read
        ' UI.Company.
        bOK = GDataGDGlobal_definst.GD.FindCompany(New GBString(CompanyCode), UI.Company)

        If Not bOK Then
            _log.Log("Erreur lors du chargement de l'exploitant, le traitement automatique est stoppé", True, True)
        End If
    End If

    ' Without a company, the run stops before any mail is sent, since the sender and server come
    ' from the company.
    If Not bOK Then Exit Sub

    ' A missing contract list marks the run as failed but still lets connection and the error mail
    ' go ahead.
    If vContracts.Count = 0 Then
        _log.Log("Pas de contrats spécifiés, le traitement automatique est stoppé", True, True)
        bOK = False
    End If

    If Not InitConnection(vContracts) Then
        _log.Log("Erreur lors de la connexion des bases, le traitement automatique est stoppé", True, True)
        bOK = False
    End If

    If bOK Then
        _log.Log("Date de facturation : " & vInvoicingDate.Value.ToShortDateString, True, True)
        _invoiceLog.Log("Date de facturation : " & vInvoicingDate.Value.ToShortDateString(), True, True)
        bOK = InvoiceAuto(CompanyCode, vInvoicingDate, vContracts, CustomerContractTypes)
    End If

    ' On success the report goes to the cashiers subscribed to success alerts, otherwise to those
    ' subscribed to error alerts. Nothing is sent when InitMailParam returns Nothing.
    Dim mailParam As MSMailParam = InitMailParam(bOK)
    If mailParam IsNot Nothing Then
        Call SendToEMail(mailParam)
    End If

End Sub


''' <summary>
''' Recreated for each contract type in InvoiceAuto, so it only ever holds the follow-ups for one
''' type.
''' </summary>
Private _CFollow As GCollectionGAbstractContractFollowup
Public _Custs As List(Of GBString)

''' <summary>
''' For each contract type, it loads the follow-up of every matching customer, then creates invoices
''' either once per corporate group or once for the whole customer. Any failure is logged and makes
''' the result False, but processing carries on with the next group, customer and contract.
''' </summary>
Private Function InvoiceAuto(CompanyCode As String, invoicingDate As GBDate, contracts As List(Of EContractCUType), ClientTypes As List(Of String)) As Boolean
    Dim startDateToInvoice As New GBDate
    Dim grp As GGroup
    Dim bOK As Boolean
    Dim totalInvoices As Int16

    InvoiceAuto = True
    totalInvoices = 0
    For Each contract In contracts
        _CFollow = New GCollectionGAbstractContractFollowup()
        _Custs = GetCustomerCodes(ClientTypes, contract)
        Dim allInvoiceGroupCode As List(Of GBString) = GetAllInvoiceGroupCode(CompanyCode)
        ' A contract type with no matching customers is skipped entirely.
        If _Custs.Count = 0 Then Continue For

        For Each CCCode As GBString In _Custs
            Dim CFBase As GAbstractContractFollowup = Nothing
            bOK = FindFollowup(contract, CCCode, CFBase)
            ' A customer whose follow-up cannot be loaded is logged and left out. The remaining
            ' customers are still processed.
            If Not bOK Then
                _log.Log("Une erreur s'est produite", True, True)
                _log.Log(UI.Error_Renamed.message.Message, True, True)
                InvoiceAuto = False
                Continue For
            End If
            ' Discount (for block) and commission (for comm) are switched off on these follow-ups
            ' before any invoice is created.
            If contract = EContractCUType.iContractBlock Then
                CType(CFBase, GICBlock.GContractFollowup).WithDiscount = False
            ElseIf contract = EContractCUType.iContractComm Then
                CType(CFBase, GICComm.GContractFollowup).WithComm = False
            End If

            _CFollow.Add(CFBase)
        Next

        ' Every invoice in the run uses the same start date, taken from the configuration.
        Dim startDate As GBDate = New GBDate(GDataGDGlobal_definst.GD.GDConfig.StartDate.Value)

        For Each contractFollow As GAbstractContractFollowup In _CFollow
            Dim startTime As DateTime = Now()
            _log.Log(New String("="c, 80), True, True)
            _log.Log("Client " & contractFollow.ContractCustomer.Name.Value & " (" & contractFollow.ContractCustomer.Code.Value & ")", True, True)

            Dim nbrInvoice As Int16 = 0
            ' Customers invoiced by group get one AddNewInvoice call per corporate group of the
            ' company, skipping groups listed in GroupOut.
            If contractFollow.ContractCustomer.InvoicingWithGroup.Value Then
                Dim nbrInvoiceByGroup As Int16 = 0
                For Each invoiceGroupCode As GBString In allInvoiceGroupCode
                    If Not contractFollow.GroupOut.ExistItem(invoiceGroupCode.Value) Then
                        grp = New GGroup()
                        bOK = GDataGDGlobal_definst.GD.FindGroup(UI.Company.Code, GDataGDGlobal_definst.GD.GetGroupTypeCode(EGroupTypeCode.CORPORATE), invoiceGroupCode, grp)
                        If bOK Then
                            ' The invoicing date is passed twice. nbrInvoiceByGroup holds the
                            ' count that is read right after the call.
                            bOK = contractFollow.AddNewInvoice(startDate, invoicingDate, invoicingDate, grp, New GCollectionGBString(), Nothing, nbrInvoiceByGroup)
                            If nbrInvoiceByGroup > 0 Then
                                ' Only when at least one invoice was made, the control invoices
                                ' for this customer and group are fetched and each one is written
                                ' to the invoice log.
                                Dim invoices As List(Of GInvoicing.GInvoice) = GInvoicingGIGlobal_definst.GI.FindAllControlInvoicesWithContractCustomer(contractFollow.ContractCustomer.CompanyCode, contractFollow.ContractCustomer.Code, grp)
                                _log.Log(New String("-"c, 80), True, True)
                                _log.Log(String.Format("Groupe : {0}, {1} facture", grp.Label, nbrInvoiceByGroup), True, True)
                                If invoices IsNot Nothing AndAlso invoices.Count > 0 Then
                                    For Each invoiceCreated In invoices
                                        _invoiceLog.Log(String.Format("Client {0}, Groupe {1} : facture {2} pour un montant de {3}", contractFollow.ContractCustomer.Name.Value, grp.Label.Value, invoiceCreated.Code.Value, invoiceCreated.InvoiceAmount.Value.ToString("C")), True, True)
                                    Next
                                End If
                            End If
                        End If
                    End If
                    ' Counted even for skipped groups, where the count stays 0. It is then reset
                    ' so the next group starts from zero.
                    totalInvoices += nbrInvoiceByGroup
                    nbrInvoice += nbrInvoiceByGroup
                    nbrInvoiceByGroup = 0
                    If Not bOK Then
                        _log.Log("Une erreur s'est produite", True, True)
                        _log.Log(UI.Error_Renamed.message.Message, True, True)
                        InvoiceAuto = False
                    End If
                Next

                ' Per-customer line, for example "2 facture, traité en 0.153s": three decimals of
                ' the elapsed seconds since this customer started.
                _log.Log(String.Format("{0} facture, traité en {1:F3}s", nbrInvoice, Now().Subtract(startTime).TotalSeconds), True, True)
            Else
                ' Without groups, a single call with no group invoices the whole customer.
                bOK = contractFollow.AddNewInvoice(startDate, invoicingDate, invoicingDate, Nothing, New GCollectionGBString(), Nothing, nbrInvoice)
                If nbrInvoice > 0 Then
                    Dim invoices As List(Of GInvoicing.GInvoice) = GInvoicingGIGlobal_definst.GI.FindAllControlInvoicesWithContractCustomer(contractFollow.ContractCustomer.CompanyCode, contractFollow.ContractCustomer.Code, Nothing)
                    If invoices IsNot Nothing AndAlso invoices.Count > 0 Then
                        For Each invoiceCreated In invoices
                            _invoiceLog.Log(String.Format("Client {0} : facture {1} pour un montant de {2}", contractFollow.ContractCustomer.Name.Value, invoiceCreated.Code.Value, invoiceCreated.InvoiceAmount.Value.ToString("C")), True, True)
                        Next
                    End If
                End If
                _log.Log(String.Format("{0} facture, traité en {1:F3}s", nbrInvoice, Now().Subtract(startTime).TotalSeconds), True, True)

                totalInvoices += nbrInvoice
                nbrInvoice = 0
            End If

            ' Failure is reported per customer. The result becomes False, but the next customer is
            ' still processed.
            If Not bOK Then
                _log.Log("Une erreur s'est produite", True, True)
                _log.Log(UI.Error_Renamed.message.Message, True, True)
                InvoiceAuto = False
            End If
        Next

    Next

    ' The total covers every contract type and customer in the run.
    _log.Log(New String("="c, 80), True, True)
    _log.Log(String.Format("{0} factures générées", totalInvoices), True, True)
End Function

''' <summary>
''' Lists the codes of the company's corporate groups. It returns an empty list when there are no
''' rows and Nothing when the query fails.
''' </summary>
Private Function GetAllInvoiceGroupCode(CompanyCode As String) As List(Of GBString)
    Dim RS As GMDBResultSet = Nothing
    Dim nbrRecords As Integer, bOK As Boolean
    ' VBtoSQLEgal supplies the comparison operator and value, so only the column name and that
    ' fragment are concatenated here.
    Dim sSQL As String = "SELECT Code FROM TGROUP WHERE CompanyCode " & New GBString(CompanyCode).VBtoSQLEgal()
    sSQL &= " AND GroupType_Code " & GDataGDGlobal_definst.GD.GetGroupTypeCode(EGroupTypeCode.CORPORATE).VBtoSQLEgal()
    bOK = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(sSQL, RS, nbrRecords)
    If bOK Then
        Dim listCCode As New List(Of GBString)
        Dim CCode As GBString
        ' Walks the result set forward to EOF, copying each Code into a new GBString.
        While Not RS.EOF
            CCode = New GBString()
            CCode.SQLToVB(RS.rdoColumns("Code").Value)
            listCCode.Add(CCode)

            RS.MoveNext()
        End While
        Return listCCode
    End If
    Return Nothing
End Function

''' <summary>
''' Builds the report mail and returns Nothing, with the reason written to _log, when the sender,
''' the server or the recipients are missing. The attachment is the invoice log file.
''' </summary>
Private Function InitMailParam(AllIsOK As Boolean) As MSMailParam

    Dim MSParam As MSMailParam = New MSMailParam()

    MSParam.MSMail_AttachmentName = _invoiceLogPath
    MSParam.MSMail_DeliveryNotification = False
    MSParam.MSMail_From = UI.Company.Mail.Value

    If String.IsNullOrEmpty(MSParam.MSMail_From) Then
        _log.Log("Pas d'expéditeur pour le message", True, True)
        Return Nothing
    End If

    Dim sSubject As String = "Compte rendu de la facturation du : " & Now.ToShortDateString & " " & Now.ToShortTimeString
    Dim sMessage As String = String.Empty
    ' The body is the whole summary log read at this point. If it cannot be read, the subject is
    ' used as the body instead.
    If _log.GetText(sMessage) Then
        MSParam.MSMail_Message = sMessage
    Else
        MSParam.MSMail_Message = sSubject
    End If
    MSParam.MSMail_Password = UI.Company.MailServerPwd.Value
    MSParam.MSMail_Port = UI.Company.MailServerPort
    MSParam.MSMail_Server = UI.Company.MailServerName.Value

    If String.IsNullOrEmpty(MSParam.MSMail_Server) Then
        _log.Log("Pas de serveur de messagerie renseigné", True, True)
        Return Nothing
    End If

    MSParam.MSMail_SSL = UI.Company.MailSSL.Value
    MSParam.MSMail_Subject = sSubject
    MSParam.MSMail_ToList = GetMailToList(AllIsOK)

    If String.IsNullOrEmpty(MSParam.MSMail_ToList) Then
        _log.Log("Pas de destinataire du message", True, True)
        Return Nothing
    End If
    MSParam.MSMail_User = UI.Company.MailServerLogin.Value

    Return MSParam
End Function

''' <summary>
''' Joins the mail addresses of the cashiers subscribed to the success or error alert with ";". For
''' example, two cashiers give "a;b". It returns an empty string when there are none, which makes
''' InitMailParam give up.
''' </summary>
Private Function GetMailToList(AllIsOk As Boolean) As String
    Dim mailTos As String = String.Empty

    Dim type As GData.GCashier.EMailAdvertType
    If AllIsOk Then
        type = GData.GCashier.EMailAdvertType.ByMailOK
    Else
        type = GData.GCashier.EMailAdvertType.ByMailError
    End If
    Dim cashiers As List(Of GData.GCashier) = GDataGDGlobal_definst.GD.GetCashiersWithInvoiceMailAlert(UI.Company.Code, type)
    If cashiers Is Nothing OrElse cashiers.Count = 0 Then
        Return mailTos
    End If

    ' The flag puts the separator only between addresses, never before the first.
    Dim first As Boolean = True
    For Each cashier In cashiers
        If Not first Then mailTos += ";"
        mailTos += cashier.Mail.Value
        first = False
    Next

    Return mailTos
End Function

''' <summary>
''' The accounting module and the invoicing module must both initialise. Then each requested
''' contract module is created only if the company allows it and its data source exists. A module
''' that is not allowed is skipped and leaves the result True.
''' </summary>
Private Function InitConnection(contracts As List(Of EContractCUType)) As Boolean
    InitConnection = GAccountGAGlobal_definst.GA.Init(UI.Company.Code)
    If InitConnection Then InitConnection = GInvoicingGIGlobal_definst.GI.Init(UI.Company.Code)

    ' "And" does not short-circuit, so the Contains check runs even after a failure. The If still
    ' skips the block, because the combined value is False.
    If InitConnection And contracts.Contains(EContractCUType.ECCBedDay) Then
        If UI.Company.Allow("SFBedDayContract") And GDataGDGlobal_definst.GD.BraleDor IsNot Nothing Then
            UI.GICBD = New GICBedDay.GGICBedDay()
            InitConnection = UI.GICBD.Init(UI.Company.Code)
        End If
    End If

    If InitConnection And contracts.Contains(EContractCUType.iContractBlock) Then
        If UI.Company.Allow("SFBlockContract") And GDataGDGlobal_definst.GD.GDCB IsNot Nothing Then
            UI.GICB = New GICBlock.GGICBlock()
            InitConnection = UI.GICB.init(UI.Company.Code)
        End If
    End If

    If InitConnection And contracts.Contains(EContractCUType.iContractComm) Then
        If UI.Company.Allow("SFCommContract") And GDataGDGlobal_definst.GD.SYSALIXComm IsNot Nothing Then
            UI.GICC = New GICComm.GGICComm()
            InitConnection = UI.GICC.Init(UI.Company.Code)
        End If
    End If

    ' The ride module's result goes into bRideOK, so a ride failure never makes InitConnection
    ' return False.
    If InitConnection And contracts.Contains(EContractCUType.RIDE) Then
        If UI.Company.Allow("SFRideContract") And GDataGDGlobal_definst.GD.SYSALIXRide IsNot Nothing Then
            UI.GICRide = New GICRide.GGICRide
            bRideOK = UI.GICRide.Init(UI.Company.Code)
        End If
    End If

End Function

''' <summary>
''' Replaces the value stored under Key. Collection.Add fails on a key that already exists, so the
''' old entry is removed first, which means the key must already be present.
''' </summary>
Public Sub ChangeCurRows(ByRef Key As Short, ByRef V As String)

    CurRows.Remove(Trim(Str(Key)))
    CurRows.Add(V, Trim(Str(Key)))

End Sub

''' <summary>
''' Reading a key that was never added makes Collection.Item throw.
''' </summary>
Public Function GetCurRows(ByRef Key As Short) As String

    GetCurRows = CurRows.Item(Trim(Str(Key)))

End Function

''' <summary>
''' Stores V only when Nbr is positive. Otherwise the entry becomes an empty string.
''' </summary>
Public Sub SaveCurRows(ByRef Key As Short, ByRef Nbr As Short, ByRef V As String)

    If Nbr > 0 Then
        Call ChangeCurRows(Key, V)
    Else
        Call ChangeCurRows(Key, "")
    End If

End Sub

''' <summary>
''' Makes the grid read-only and highlights whole rows. Row selection and record selectors are
''' turned off unless MultiSelect is True.
''' </summary>
Public Sub InitList(List As C1.Win.C1TrueDBGrid.C1TrueDBGrid, MultiSelect As Boolean)

    List.AllowColSelect = False
    List.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.NoRowSizing
    List.AllowUpdate = False
    List.ExtendRightColumn = True
    List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
    GTDBGrid.SetStandardStyle(List, False)
    If Not MultiSelect Then
        List.AllowRowSelect = False
        List.RecordSelectors = False
    End If

End Sub

''' <summary>
''' Creates the follow-up class matching the contract type, replacing whatever CF held, and lets UI
''' or the matching contract module fill it. An unknown type records an error in GB.Error and
''' returns False.
''' </summary>
Public Function FindFollowup(ContractType As EContractCUType, CCCode As GBString, ByRef CF As GAbstractContractFollowup) As Boolean

    Select Case ContractType
        Case EContractCUType.PCONTRAT, EContractCUType.GCTStandard
            CF = New GContractFollowup()
            FindFollowup = UI.FindContractFollowup(UI.Company.Code, CCCode, CF, False)
        Case EContractCUType.ECCBedDay
            CF = New GICBedDay.GContractFollowup()
            FindFollowup = UI.GICBD.FindContractFollowup(UI.Company.Code, CCCode, CF)
        Case EContractCUType.iContractBlock
            CF = New GICBlock.GContractFollowup()
            FindFollowup = UI.GICB.FindContractFollowup(UI.Company.Code, CCCode, CF)
        Case EContractCUType.ECUTRContract
            CF = New GICReservation.GContractFollowup()
            FindFollowup = UI.GICR.FindContractFollowup(UI.Company.Code, CCCode, CF)
        Case EContractCUType.iContractComm
            CF = New GICComm.GContractFollowup()
            FindFollowup = UI.GICC.FindContractFollowup(UI.Company.Code, CCCode, CF)
        Case EContractCUType.RIDE
            CF = New GICRide.GContractFollowup()
            FindFollowup = UI.GICRide.FindContractFollowup(UI.Company.Code, CCCode, CF)
        Case Else
            GBasicGBGlobal_definst.GB.Error.InitWithString("Type de contrat invalide", EErrorLevel.EError, "GGlobal", "FindFollowup", "", "", 0, "")
            FindFollowup = False
    End Select

End Function

''' <summary>
''' With types given, it merges the customers of each type in turn. With no types, it runs one query
''' with no type filter. It always returns a list, empty when nothing matches.
''' </summary>
Private Function GetCustomerCodes(ClientTypes As List(Of String), contract As EContractCUType) As List(Of GBString)
    Dim customerCodes As New List(Of GBString)
    Dim CustType As GBString

    Dim customers As GGenericCollection(Of GContractCustomer) = Nothing
    If ClientTypes IsNot Nothing AndAlso ClientTypes.Count > 0 Then
        customers = New GGenericCollection(Of GContractCustomer)
        For Each clientType As String In ClientTypes
            CustType = New GBString(clientType)

            For Each cust As GData.GContractCustomer In GDataGDGlobal_definst.GD.FindAllContractCustomerByContractAndType(CustType, contract)
                customers.Add(cust)
            Next
        Next
    Else
        customers = GDataGDGlobal_definst.GD.FindAllContractCustomerByContractAndType(Nothing, contract)
    End If

    If customers IsNot Nothing AndAlso customers.Count > 0 Then
        For Each cust As GData.GContractCustomer In customers
            customerCodes.Add(cust.Code)
        Next
    End If

    Return customerCodes

End Function

''' <summary>
''' Base type of the MDI children that IsOpen looks for in mdiMainForm.MDIs.
''' </summary>
Friend Class GAbstractFormMDI
    Inherits Form
End Class

''' <summary>
''' A contract child is identified by its customer code, which IsSameMDi compares.
''' </summary>
Friend Class GAbstractContractMDI
    Inherits GAbstractFormMDI

    Public CCCode As GBString = New GBString()
End Class

''' <summary>
''' A list of contract customers whose first grid column holds the customer code of each row.
''' </summary>
Friend Class GAbstractContractList
    Inherits GAbstractFormList

    Private Const CCODE As Short = 0
    Public CCCode As GBString = New GBString()

    Public Sub New()
    End Sub

    Public Sub New(mdiFormType As Type)
        MyBase.New(mdiFormType)
    End Sub

    ''' <summary>
    ''' MdiType must have a parameterless constructor and derive from GAbstractContractMDI, or the
    ''' creation or the cast fails.
    ''' </summary>
    Protected Overrides Function CreateMdi() As GAbstractFormMDI
        Dim mdi As GAbstractContractMDI = CType(Activator.CreateInstance(MdiType), GAbstractContractMDI)
        mdi.CCCode.Value = TL.Columns(CCODE).Text
        Return mdi
    End Function

    ''' <summary>
    ''' Both sides are trimmed, so "C01 " matches " C01".
    ''' </summary>
    Protected Overrides Function IsSameMDi(O As GAbstractFormMDI) As Boolean
        Return Trim(CType(O, GAbstractContractMDI).CCCode.Value) = Trim(TL.Columns(CCODE).Text)
    End Function
End Class

''' <summary>
''' Base for the list dialogs shown by ShowFormList. Subclasses supply the grid TL and the child
''' type MdiType.
''' </summary>
Friend Class GAbstractFormList
    Inherits Form

    Protected MdiType As Type
    Protected TL As C1.Win.C1TrueDBGrid.C1TrueDBGrid

    Public Sub New()
    End Sub

    Public Sub New(mdiFormType As Type)
        MdiType = mdiFormType
    End Sub

    ''' <summary>
    ''' The base versions match nothing and create nothing. Subclasses such as GAbstractContractList
    ''' override both.
    ''' </summary>
    Protected Overridable Function IsSameMDi(O As GAbstractFormMDI) As Boolean
        Return False
    End Function

    Protected Overridable Function CreateMdi() As GAbstractFormMDI
        Return Nothing
    End Function

    ''' <summary>
    ''' Reuses an open child for the same item or creates a new one. It records the choice in the
    ''' shared fields, then closes so that ShowFormList can act on them.
    ''' </summary>
    Protected Sub ShowMdi()
        Dim mdi As GAbstractFormMDI = IsOpen()
        If mdi IsNot Nothing Then
            ShowAction = EShowAction.EFocusMdi
        Else
            mdi = CreateMdi()
            ShowAction = EShowAction.EShowMdi
        End If
        FormToShow = mdi
        Close()
    End Sub

    ''' <summary>
    ''' The type must match exactly, so a subclass of MdiType does not count. Among the children of
    ''' that type, the first one that IsSameMDi accepts is returned.
    ''' </summary>
    Protected Function IsOpen() As GAbstractFormMDI
        For Each mdi As GAbstractFormMDI In mdiMainForm.MDIs
            If mdi.GetType() Is MdiType Then
                If IsSameMDi(mdi) Then Return mdi
            End If
        Next
        Return Nothing
    End Function
End Class

End Module
