Option Strict Off
Option Explicit On

Imports GBasic
Imports GData
Imports GSale

''' <summary>
''' The kiosk's settings, read by the kiosk program from its configuration file: the company, the
''' cashier (and password) it sells as, its cash desk, the price group it sells from, the payment
''' type its sales are paid with, dynamic pricing, its printer and fiscal device.
''' </summary>
Public Class GConfigAutomat
    Public CompanyCode As String = ""
    Public UserCode As String = ""
    Public Password As String = ""
    Public CashDeskCode As String = ""
    Public PriceGroupCode As String = ""
    Public PaymentTypeCode As String = ""
    ''' <summary>Today's sales are priced at the current time of day.</summary>
    Public DynamicPricingMode As Boolean
    Public PrinterType As EAutPrinterType
    ''' <summary>The printer's feeders in use: 1, 2, or 3 for both.</summary>
    Public Feeders As Integer
    ''' <summary>The fiscal device's name; empty when the kiosk has none.</summary>
    Public FiscalDevice As String = ""

    Friend Function Copy() As GConfigAutomat
        Return CType(MemberwiseClone(), GConfigAutomat)
    End Function
End Class

''' <summary>
''' The kiosk engine (Aut): logs the kiosk's cashier in (GData), opens its cash desk's cash state
''' (GSale), records each sale there as a transaction (header, tickets, payment) and finds the web
''' orders the customer comes to collect in the back office's order database (GDta).
''' Failures answer False; GetLastError gives the reason.
''' </summary>
Public Class GAut
    ''' <summary>The engine the sales are recorded through (the last one started by Init).</summary>
    Friend Shared Current As GAut

    Private mvarError As GError
    Private mvarForcedCashDeskCode As String = ""
    Private mvarNoPrint As Boolean
    Private mvarNoAccount As Boolean
    Private mvarV18 As Boolean
    Private mvarSBCard As Boolean
    Private mvarUseTPE As Boolean
    Private mvarMoneticMag As Boolean
    Private mvarMoneticKC As Boolean
    Private mvarCfg As GConfigAutomat
    Private mvarCompany As GCompany
    Private mvarCashier As GCashier
    Private mvarCashDesk As GCashDesk
    Private mvarPriceGroup As GPriceGroup
    Private mvarTransactionCode As Long
    Private mvarCRM As GMDB
    ''' <summary>The order GetReservations found ready to produce: its OrderID and confirmation number.</summary>
    Private mvarOrderID As String = ""
    Private mvarConfirmationNumber As String = ""

    Private Shared ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property
    Private Shared ReadOnly Property GD() As GGData
        Get
            Return GDataGlobal.GD
        End Get
    End Property
    Friend Shared ReadOnly Property GSL() As GGSale
        Get
            Return GSaleGlobal.GSL
        End Get
    End Property

    Private Function Fail(ByVal [Error] As GError) As Boolean
        mvarError = [Error]
        Return False
    End Function
    Friend Function Fail(ByVal Method As String, ByVal Message As String, Optional ByVal Info As String = "") As Boolean
        mvarError = New GError()
        mvarError.InitWithString(Message, EErrorLevel.EError, "GAut", Method, Info)
        Return False
    End Function
    Friend Function FailSale() As Boolean
        Return Fail(GB.Error)
    End Function

    ''' <summary>The reason of the last failure.</summary>
    Public Function GetLastError() As String
        If mvarError Is Nothing Then Return ""
        Return mvarError.ToString()
    End Function

    ''' <summary>The command line's flags: a cash desk forced, no printing, no accounting, DTA V18 compatibility.</summary>
    Public Sub SetSpecialFlags(ByVal ForcedCashDeskCode As String, ByVal NoPrint As Boolean, ByVal NoAccount As Boolean, ByVal DTA_V18_CompatibilityMode As Boolean)
        mvarForcedCashDeskCode = If(ForcedCashDeskCode, "")
        mvarNoPrint = NoPrint
        mvarNoAccount = NoAccount
        mvarV18 = DTA_V18_CompatibilityMode
    End Sub

    ''' <summary>
    ''' Starts the data layer and logs the configuration's cashier in; finds the cash desk (the one
    ''' forced on the command line, else the configuration's, else the one installed on this
    ''' computer) and the price group, and starts the sale library.
    ''' </summary>
    Public Function Init(ByVal bSBCard As Boolean, ByVal bUseTPE As Boolean, ByVal Cfg As GConfigAutomat) As Boolean
        mvarSBCard = bSBCard
        mvarUseTPE = bUseTPE
        mvarCfg = Cfg
        Current = Me
        If Not GD.Init() Then Return Fail(GD.Error)
        mvarCompany = New GCompany()
        If Not GD.FindCompany(New GBString(Cfg.CompanyCode), mvarCompany) Then Return Fail(GD.Error)
        Dim desk As GCashDesk = Nothing
        mvarCashier = New GCashier()
        If Not GD.Connect(mvarCompany.Code, New GBString(Cfg.UserCode), New GBString(Cfg.Password), True, mvarCashier, desk) Then Return Fail(GD.Error)
        ' The licence check of the suite's logins: a company with a dongle, for a cashier who is not an administrator.
        If mvarCompany.WithDongle.Value AndAlso Not mvarCashier.IsAdmin() AndAlso Not GB.Dongle.CheckDongleMsgBox(CShort(mvarCompany.Code.Value), True, 0) Then Return FailSale()
        Dim deskCode As String = If(mvarForcedCashDeskCode <> "", mvarForcedCashDeskCode, Cfg.CashDeskCode)
        If deskCode = "" AndAlso desk IsNot Nothing Then deskCode = desk.Code.Value
        mvarCashDesk = New GCashDesk()
        If Not GD.FindCashDesk(mvarCompany.Code, New GBString(deskCode), mvarCashDesk) Then Return Fail(GD.Error)
        mvarPriceGroup = New GPriceGroup()
        If Not GD.FindPriceGroup(mvarCompany.Code, New GBString(Cfg.PriceGroupCode), mvarPriceGroup) Then Return Fail(GD.Error)
        If Not GSL.Init() Then Return FailSale()
        Return True
    End Function

    ''' <summary>A copy of the configuration Init received; False before Init.</summary>
    Public Function GetConfig(ByRef Cfg As GConfigAutomat) As Boolean
        If mvarCfg Is Nothing Then Return False
        Cfg = mvarCfg.Copy()
        Return True
    End Function

    ''' <summary>The price group the kiosk sells from (Init).</summary>
    Public ReadOnly Property PriceGroup() As GPriceGroup
        Get
            Return mvarPriceGroup
        End Get
    End Property

    ''' <summary>Privilege cards read on a magnetic or key-card reader.</summary>
    Public Function InitPrivilegeCards(ByVal bMoneticMag As Boolean, ByVal bMoneticKC As Boolean) As Boolean
        mvarMoneticMag = bMoneticMag
        mvarMoneticKC = bMoneticKC
        Return True
    End Function

    ''' <summary>The configuration's printer and its feeders; none with NOPRINT.</summary>
    Public Function GetPrinterTypeEx(ByRef bUseFeeder1 As Boolean, ByRef bUseFeeder2 As Boolean, ByRef bUseFeederBoth As Boolean) As EAutPrinterType
        If mvarNoPrint Then Return EAutPrinterType.eAutPrinterNone
        bUseFeeder1 = (mvarCfg.Feeders And 1) <> 0
        bUseFeeder2 = (mvarCfg.Feeders And 2) <> 0
        bUseFeederBoth = mvarCfg.Feeders = 3
        Return mvarCfg.PrinterType
    End Function

    ''' <summary>Takes in hand the cashier's open cash state on the cash desk, or opens one.</summary>
    Public Function OpenCashDesk() As Boolean
        Dim model As GBString = mvarCashDesk.CashDeskModel_Code
        If Not GSL.GetCurrentSCashState(mvarCompany.Code, mvarCashier.Code, model, mvarCashDesk.Code) AndAlso
           Not GSL.CreateCurrentSCashState(mvarCompany.Code, mvarCashier.Code, model, mvarCashDesk.Code) Then Return FailSale()
        Return True
    End Function

    ''' <summary>The configuration's fiscal device; "" when the kiosk has none.</summary>
    Public Function GetFiscalDeviceFromG7Config() As String
        Return mvarCfg.FiscalDevice
    End Function
    ''' <summary>Opens the fiscal device's shift: nothing to do without one; no fiscal device driver is installed.</summary>
    Public Function FiscalDeviceOpenShift(ByVal FiscalDevice As String) As Boolean
        If FiscalDevice = "" Then Return True
        Return Fail("FiscalDeviceOpenShift", GGBasic.MessageForInit(GGBasic.EInitMessages.EIMInitComponent), FiscalDevice)
    End Function
    Public Function FiscalDeviceCloseShift(ByVal FiscalDevice As String) As Boolean
        If FiscalDevice = "" Then Return True
        Return Fail("FiscalDeviceCloseShift", GGBasic.MessageForInit(GGBasic.EInitMessages.EIMInitComponent), FiscalDevice)
    End Function

    ''' <summary>Goes on from the last transaction of the cash state in hand.</summary>
    Public Function InitSale() As Boolean
        If GSL.SCashState Is Nothing Then Return Fail("InitSale", GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GSale")
        mvarTransactionCode = 0
        Dim op As New GSOperation()
        Do While GSL.FindNextOperation(op)
            mvarTransactionCode = Math.Max(mvarTransactionCode, op.TransactionCode)
        Loop
        Return True
    End Function

    ''' <summary>Lets the cash state go (it stays open for the next start).</summary>
    Public Sub EndSale()
        GSL.DisconnectSCashState()
        If mvarCRM IsNot Nothing Then mvarCRM.Dispose()
        mvarCRM = Nothing
    End Sub

    ''' <summary>
    ''' Records a sale in the cash state in hand, in one transaction: its header, the ticket
    ''' operations (each with its quantity, the first the main one) and the payment of the total
    ''' with the configuration's payment type. With a photo, its file name goes with the main
    ''' ticket as the more-info PHOTO.
    ''' </summary>
    Friend Function RecordSale(ByVal Tickets As List(Of GSOperation), ByVal PhotoFileName As String) As Boolean
        mvarTransactionCode += 1
        Dim header As New GSOperation()
        header.InternalRef = GB.InternalRef()
        header.TransactionCode = mvarTransactionCode
        header.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
        header.CurrencyCode.Value = GD.MainCurrency.Code.Value
        For Each op As GSOperation In Tickets
            header.Amount.Value += op.Amount.Value
        Next
        header.MakeTransactionLabel(True, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        Dim payment As New GSOperation()
        payment.TransactionCode = mvarTransactionCode
        payment.MainInternalRef = header.InternalRef
        payment.OperationType = GSale.GDeclaration.EOperation.EOPPayment
        payment.PaymentTypeCode.Value = mvarCfg.PaymentTypeCode
        payment.Amount.Value = header.Amount.Value
        payment.CurrencyCode.Value = header.CurrencyCode.Value
        If Not GSL.BeginTransaction() Then Return FailSale()
        Dim ok As Boolean = GSL.AddNewUpdateSOperation(header, 1, False)
        For Each op As GSOperation In Tickets
            If Not ok Then Exit For
            op.InternalRef = GB.InternalRef()
            op.TransactionCode = mvarTransactionCode
            op.MainInternalRef = If(op Is Tickets(0), header.InternalRef, Tickets(0).InternalRef)
            op.PriceGroupCode.Value = mvarPriceGroup.Code.Value
            ok = GSL.AddNewUpdateSOperation(op, 1, False)
        Next
        If ok AndAlso PhotoFileName <> "" Then
            Dim photo As New GSSaleMoreInfo()
            photo.Operation_InternalRef = Tickets(0).InternalRef
            photo.Code.Value = "PHOTO"
            photo.Info.Value = PhotoFileName
            photo.NumOrder = 1
            photo.Quantity = 1
            ok = Tickets(0).AddNewSSaleMoreInfo(photo, False)
        End If
        payment.InternalRef = GB.InternalRef()
        ok = ok AndAlso GSL.AddNewUpdateSOperation(payment, 1, False)
        If Not ok Then mvarError = GB.Error
        GSL.EndTransaction(ok)
        If Not ok Then mvarTransactionCode -= 1
        Return ok
    End Function

    '--- Reservations (the back office's web orders, GDta)

    ''' <summary>
    ''' Finds the web order the customer typed the number of: by its confirmation number (DTA) or
    ''' its web shop order number. It is ready to produce when it has not gone into a cash state yet.
    ''' </summary>
    Public Function GetReservations(ByVal NumberType As EReservationNumberType, ByVal Number As String) As GetReservationsStatus
        If mvarCRM Is Nothing AndAlso Not ReconnectCRM() Then Return GetReservationsStatus.eRESERVATION_ERROR
        Dim column As String = If(NumberType = EReservationNumberType.eRESERVATION_NUMBER_DTA, "ConfirmationNumber", "OrderID")
        Dim rs As GMDBResultSet = Nothing
        mvarOrderID = ""
        If Not mvarCRM.ExecuteParameterQueryWithResult("SELECT OrderID, ConfirmationNumber, AccountingDate FROM [Order] WHERE " & column & "=?", rs, Number) Then
            mvarError = GB.Error
            Return GetReservationsStatus.eRESERVATION_ERROR
        End If
        If rs.EOF Then Return GetReservationsStatus.eRESERVATION_NOT_FOUND
        If Not IsDBNull(rs.rdoColumns("AccountingDate").Value) Then Return GetReservationsStatus.eRESERVATION_ALREADY_PRODUCED
        mvarOrderID = CStr(rs.rdoColumns("OrderID").Value)
        mvarConfirmationNumber = If(IsDBNull(rs.rdoColumns("ConfirmationNumber").Value), "", CStr(rs.rdoColumns("ConfirmationNumber").Value))
        Return GetReservationsStatus.eRESERVATION_OK
    End Function

    ''' <summary>
    ''' Produces the order GetReservations found ready: its tickets (the lines SOCurrentOrder of the
    ''' client database's order whose ExternalRef is its confirmation number) are recorded as one
    ''' sale in the cash state in hand, then the order's AccountingDate is set.
    ''' </summary>
    Public Function ProduceReservation() As Boolean
        If mvarOrderID = "" Then Return Fail("ProduceReservation", GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GDta")
        If Not GGCLient.GGCLientGlobal.GGC.Init(True, "SkiBadgeNet") Then Return FailSale()
        Dim rs As GMDBResultSet = Nothing
        If Not GGCLient.GGCLientGlobal.GGC.BASE.ExecuteParameterQueryWithResult("SELECT SO.TicketCompanyCode, SO.TicketCode, SO.TicketMinUnit, SO.TicketPrice, SO.Quantity, SO.Amount FROM CurrentOrder CO, SOCurrentOrder SO" &
                " WHERE SO.CompanyCode=CO.CompanyCode AND SO.Order_Code=CO.Code AND CO.CompanyCode=? AND CO.ExternalRef=? ORDER BY SO.InternalRef", rs, mvarCompany.Code.Value, mvarConfirmationNumber) Then Return FailSale()
        Dim ops As New List(Of GSOperation)
        Do While Not rs.EOF
            Dim ticket As GData.GTicket = Nothing
            If Not GD.FindTicket(New GBString(CStr(rs.rdoColumns("TicketCompanyCode").Value)), New GBString(CStr(rs.rdoColumns("TicketCode").Value)), CShort(rs.rdoColumns("TicketMinUnit").Value), ticket) Then Return Fail(GD.Error)
            ops.Add(New GSaleInfo(New GTicketInfo(ticket, mvarPriceGroup), Today).TicketOperation(ticket, CShort(rs.rdoColumns("Quantity").Value), CDbl(rs.rdoColumns("TicketPrice").Value), CDbl(rs.rdoColumns("Amount").Value)))
            rs.MoveNext()
        Loop
        If ops.Count = 0 Then Return Fail("ProduceReservation", GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GGClient", mvarConfirmationNumber)
        If Not RecordSale(ops, "") Then Return False
        If Not mvarCRM.ExecuteParameterQuery("UPDATE [Order] SET AccountingDate=? WHERE OrderID=?", Now, mvarOrderID) Then Return FailSale()
        mvarOrderID = ""
        Return True
    End Function

    ''' <summary>(Re)opens the connection to the back office's order database (GDta.ini).</summary>
    Public Function ReconnectCRM() As Boolean
        If mvarCRM IsNot Nothing Then mvarCRM.Dispose()
        mvarCRM = Nothing
        If Not GDta.GGDta.Init() Then Return FailSale()
        Dim db As New GMDB()
        If Not db.Init(GDta.GGDta.DSN) Then Return FailSale()
        mvarCRM = db
        Return True
    End Function
End Class
