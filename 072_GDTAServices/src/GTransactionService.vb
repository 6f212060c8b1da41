' Turns a cash-desk transaction into one sales-service order. The transaction's stored operations
' are read and wrapped in temporary operation objects, grouped into main operations that carry
' their linked operations, and each wrapper builds its own order item. Before the order is sent,
' each customer referenced by an operation is resolved to an external contact id, and a contact
' (with address and photo) is created or updated through the contact service when needed. After
' CreateOrder returns, its order id and confirmation number are written back to the kept
' operations as sale more-infos. Two pieces of shared state shape the work: an attribute cache
' that is filled through storeAttrib and replaced after each order, and a flag that is set between
' BeginPersistence and EndPersistence.
Imports GBasic
Imports GData
Imports GGCLient
Imports GSale
Imports GBasicCS
Imports GDevice

Imports Torvozo.CashDeskServices
Imports Torvozo.Services

''' <summary>
''' Singleton service reached through MyInstance. The constructor is private, so instances come only
''' from that property.
''' </summary>
Public Class GTransactionService
    Inherits Torvozo.CashDeskServices.TransactionService

    ''' <summary>
    ''' Domain number passed, together with a LocalizationEnum value, to the message lookup in
    ''' FindMessage.
    ''' </summary>
    Private Const _cLocalizationDomain As Integer = 1

    Private Enum LocalizationEnum As Integer
        CanNotBookLinkedProductAlone = 0
    End Enum

    ''' <summary>
    ''' Chooses which operation types GetTmpTransaction keeps. Sale admits ticket sales and pass
    ''' exchanges, and Cancelation admits pass and money refunds, as decided in IsRequiredType.
    ''' </summary>
    Private Enum TypeFilterEnum As Integer
        Sale
        Cancelation
    End Enum

    ''' <summary>
    ''' Created on the first read of MyInstance and reused after that.
    ''' </summary>
    Private Shared _myInstance As GTransactionService

    Private Shared Function FindMessage(ByVal localizationNumber As LocalizationEnum) As String
        Return GGlobal.MyGMessage.FindMessage(_cLocalizationDomain, localizationNumber)
    End Function

    Private Sub New()

    End Sub
    ''' <summary>
    ''' Attribute cache keyed by MakeKeyForAttribFromPrice. storeAttrib fills it and
    ''' GetAttributeOfProductView searches it by key suffix. CreateOrder replaces it with an empty
    ''' dictionary after each order call returns, so entries apply only to the next order sent.
    ''' </summary>
    Private Shared AttribFromPrice As New Dictionary(Of String, GACDTA.SalesService.Attribute)
    ''' <summary>
    ''' True between BeginPersistence and EndPersistence. AddNewSSaleMoreInfo passes its negation to
    ''' each operation when adding a more-info.
    ''' </summary>
    Private Shared _beginPersistenceWasCalled As Boolean = False

    ''' <summary>
    ''' Builds the key AttribKey##productId##priceCategoryId##consumerCategoryId##&lt;short
    ''' date&gt;&lt;short time&gt;##, leaving a segment empty when its id is null or empty. For
    ''' example, key "K", product "P1", no price category and consumer "C2" give "K##P1####C2##"
    ''' followed by date, time and "##". GetAttributeOfProductView rebuilds everything after
    ''' AttribKey to match by suffix, so both must keep this exact layout.
    ''' </summary>
    Friend Shared Function MakeKeyForAttribFromPrice(ByVal AttribKey As String, ByVal prod As ProductOperationView) As String
        Dim _key As String = AttribKey
        _key += "##"
        Dim id As String = MapperModule.GetProductId(prod)
        If Not String.IsNullOrEmpty(id) Then
            _key += id
        End If
        _key += "##"
        id = MapperModule.GetPriceCategoryId(prod)
        If Not String.IsNullOrEmpty(id) Then
            _key += id
        End If

        _key += "##"
        id = MapperModule.GetConsumerCategoryId(prod)
        If Not String.IsNullOrEmpty(id) Then
            _key += id
        End If

        ' Date and time use the current culture's short patterns, so the matching key in
        ' GetAttributeOfProductView must be built under the same culture.
        _key += "##" & prod.ValidityStartDate.ToShortDateString & prod.ValidityStartDate.ToShortTimeString & "##"

        Return _key
    End Function
    ''' <summary>
    ''' Caches a converted inventory attribute against a product view so that controlled ticket
    ''' items can carry it later. The first attribute stored under a key wins and later ones with
    ''' the same key are ignored. Nothing is stored for a null attribute, an empty key, a null
    ''' product or a conversion that returns Nothing.
    ''' </summary>
    Friend Shared Sub storeAttrib(ByVal att As GACDTA.InventoryService.Attribute, ByVal prod As ProductOperationView)

        ' Recreates the cache if it has been set to Nothing, so Add below always has a dictionary.
        If AttribFromPrice Is Nothing Then
            AttribFromPrice = New Dictionary(Of String, GACDTA.SalesService.Attribute)
        End If

        If att Is Nothing OrElse String.IsNullOrEmpty(att.Key) Then Exit Sub
        If prod Is Nothing Then Exit Sub

        Dim _attKey As String = MakeKeyForAttribFromPrice(att.Key, prod)

        If AttribFromPrice.ContainsKey(_attKey) Then Exit Sub

        ' Converts the inventory-service attribute into the sales-service attribute type that
        ' order items carry.
        Dim _transAttr As GACDTA.SalesService.Attribute = MapperModule.transferAttribute(att)
        If _transAttr Is Nothing Then Exit Sub

        AttribFromPrice.Add(_attKey, _transAttr)


    End Sub

    Public Shared ReadOnly Property MyInstance() As GTransactionService
        Get
            If (_myInstance Is Nothing) Then
                _myInstance = New GTransactionService()
            End If
            Return _myInstance
        End Get
    End Property

    ''' <summary>
    ''' Delegates with an empty card issuer, so the order gets no order-level attributes.
    ''' </summary>
    Public Overrides Function CloseTransaction(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView) As Torvozo.Services.ValidationView
        Return CloseTransactionWithAttributes(login, shift, transaction, String.Empty)
    End Function

    ''' <summary>
    ''' Builds and sends the order for the transaction's sale operations. A failure is reported as a
    ''' ValidationView carrying the exception's message rather than being thrown. When no sale
    ''' operation survives filtering, nothing is sent and the result is still success.
    ''' </summary>
    Public Function CloseTransactionWithAttributes(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, CardIssuer As String) As Torvozo.Services.ValidationView
        Try
            GGlobal.logFile.LogSection("CloseTransaction: Start")

            Dim tmpTrans As TmpTransaction = GetTmpTransaction(transaction, TypeFilterEnum.Sale)

            ' Contact ids must be resolved before CreateOrder, because the order, its items and
            ' its ticket items all copy them.
            If tmpTrans.tmpOperations.Count > 0 Then
                PrepareAllContactIds(tmpTrans)

                Dim createOrderResp As GACDTA.SalesService.CreateOrderResponse = CreateOrder(tmpTrans, CardIssuer)

                ' Runs only after CreateOrder has returned. The returned ids are stored on every
                ' kept main operation and each of its linked operations.
                tmpTrans.StoreSaleMoreInfo("ORDID", createOrderResp.OrderId)
                tmpTrans.StoreSaleMoreInfo("CNFNR", createOrderResp.ConfirmationNumber)
            End If
        Catch ex As Exception
            GGlobal.logFile.Log(TraceLevel.ErrorLevel, ex.ToString)
            GGlobal.logFile.LogSection("CloseTransaction: End")

            Return New ValidationView(False, ex.Message)
        End Try
        GGlobal.logFile.LogSection("CloseTransaction: End")

        Return New ValidationView(True)
    End Function

    ''' <summary>
    ''' Ignores the passed product operation and instead reads the next operation from the global
    ''' sale object. When a last price rule is known and that operation is a sale, one PRULE
    ''' more-info holding the rule name is added per unit. The result is always success.
    ''' </summary>
    Public Overrides Function AddProductOperation(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, ByVal productOperation As ProductOperationView) As Torvozo.Services.ValidationView
        Dim GSOpe As New GSale.GSOperation

        If GGlobal.lastPriceRule IsNot Nothing AndAlso GGlobal.MyGSale.FindNextOperation(GSOpe) AndAlso GGlobal.MyGSale.IsSaleOperation(GSOpe.OperationType) Then
            ' For a Quantity of 3, more-infos are added with NumOrder 1, 2 and 3. A Quantity of 0
            ' adds none.
            For iQty As Short = 1 To GSOpe.Quantity
                AddNewSSaleMoreInfo(GSOpe, "PRULE", GGlobal.lastPriceRule.Name, iQty)
            Next
        End If

        Return New ValidationView(True)
    End Function

    ''' <summary>
    ''' Only records that persistence has begun. AddNewSSaleMoreInfo reads this flag.
    ''' </summary>
    Public Overrides Function BeginPersistence(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView) As Torvozo.Services.ValidationView
        _beginPersistenceWasCalled = True
        Return New ValidationView(True)
    End Function

    ''' <summary>
    ''' Clears the flag whether commit is True or False.
    ''' </summary>
    Public Overrides Function EndPersistence(ByVal commit As Boolean) As Torvozo.Services.ValidationView
        _beginPersistenceWasCalled = False
        Return New ValidationView(True)
    End Function

    ''' <summary>
    ''' Sends the order request and logs both request and response, the response with the start time
    ''' for timing. The attribute cache is cleared only when the call returns; if the call throws,
    ''' the cached attributes stay for the next attempt.
    ''' </summary>
    Private Function CreateOrder(ByVal tmpTrans As TmpTransaction, ByVal CardIssuer As String) As GACDTA.SalesService.CreateOrderResponse
        GGlobal.logFile.LogChapter("CreateOrder Request")
        Dim request As GACDTA.SalesService.CreateOrderRequest = GetCreateOrderRequest(tmpTrans, CardIssuer)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, request)

        GGlobal.logFile.LogChapter("CreateOrder Response")
        Dim ts As DateTime = Now
        Dim response As GACDTA.SalesService.CreateOrderResponse = GACDTA.GAccessControlDTA.GetSalesService().CreateOrder(request)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, response, ts)
        AttribFromPrice = New Dictionary(Of String, GACDTA.SalesService.Attribute)
        Return response
    End Function

    ''' <summary>
    ''' Adds order-level attributes only when a card issuer is given. The voucher number comes from
    ''' the first kept operation, so at least one operation must exist;
    ''' CloseTransactionWithAttributes checks this before calling.
    ''' </summary>
    Private Function GetCreateOrderRequest(ByVal tmpTrans As TmpTransaction, ByVal CardIssuer As String) As GACDTA.SalesService.CreateOrderRequest
        Dim request As New GACDTA.SalesService.CreateOrderRequest

        With request
            .Order = New GACDTA.SalesService.Order
            With .Order

                If Not String.IsNullOrEmpty(CardIssuer) Then
                    .Attributes = GetCardIssuerAttributes(tmpTrans, CardIssuer)
                End If

                ' The order date is sent in UTC.
                .Date = Now.ToUniversalTime
                ' An empty voucher or contact id is sent as Nothing rather than as an empty
                ' string.
                .VoucherNumber = GetString(tmpTrans.tmpOperations(0).operation.Voucher.Value)
                .ContactId = GetString(tmpTrans.contactId)
                .OrderItems = GetOrderItems(tmpTrans.tmpOperations)
                ' The total must be computed after the items exist, because GetTotalPrice may
                ' write package unit prices into those items in place.
                .TotalPrice = GetTotalPrice(.OrderItems)

            End With
        End With

        Return request
    End Function
    ''' <summary>
    ''' Builds a single attribute with the fixed key ETC_CARDISSUER that holds the issuer text. Its
    ''' attribute type is the system string type of the first operation's catalog.
    ''' </summary>
    Private Function GetCardIssuerAttributes(ByVal tmpTrans As TmpTransaction, ByVal value As String) As GACDTA.SalesService.Attribute()
        Dim labelattribut As New List(Of GACDTA.SalesService.Attribute)
        Dim attItem As New GACDTA.SalesService.Attribute

        ' With no operations there is no catalog to take the attribute type from, so no attributes
        ' are returned.
        If tmpTrans.tmpOperations.Count = 0 Then Return Nothing
        Dim dAtTy = GetSystemStringAttributeType(MapperModule.GetCatalogId(tmpTrans.tmpOperations(0).operation))

        attItem.Key = "ETC_CARDISSUER"
        attItem.Value = New GACDTA.SalesService.StringAttributeValue(value)
        attItem.IsVariable = False
        attItem.AttributeTypeId = dAtTy.Id
        labelattribut.Add(attItem)
        Return labelattribut.ToArray()
    End Function

    ''' <summary>
    ''' Builds one order item per temporary operation, in list order. Each item includes its own
    ''' linked operations through InitOrderItem, which calls back into this method. An empty list
    ''' gives Nothing rather than an empty array.
    ''' </summary>
    Private Shared Function GetOrderItems(ByVal list As List(Of TmpOperation)) As GACDTA.SalesService.OrderItem()
        Dim olist As New List(Of GACDTA.SalesService.OrderItem)
        For Each tmpOp As TmpOperation In list
            olist.Add(tmpOp.GetOrderItem)
        Next

        If olist.Count = 0 Then
            Return Nothing
        End If

        Return olist.ToArray


    End Function

    ''' <summary>
    ''' The transaction contact comes from the payment operation if one was seen, otherwise from the
    ''' first kept operation. Each main operation resolves its own contact. Its linked operations
    ''' inherit that id without another lookup, so a client is looked up once per main operation and
    ''' not once per linked one.
    ''' </summary>
    Private Sub PrepareAllContactIds(ByVal tmpTrans As TmpTransaction)
        If tmpTrans.paymentOperation IsNot Nothing Then
            tmpTrans.contactId = PrepareContactId(tmpTrans.paymentOperation)
        Else
            If tmpTrans.tmpOperations.Count > 0 Then
                tmpTrans.contactId = PrepareContactId(tmpTrans.tmpOperations(0).operation)
            End If
        End If
        For Each tmpOp In tmpTrans.tmpOperations
            tmpOp.contactId = PrepareContactId(tmpOp.operation)
            For Each tmpLinkedOperation In tmpOp.linkedOperations
                tmpLinkedOperation.contactId = tmpOp.contactId
            Next
        Next
    End Sub

    ''' <summary>
    ''' A contract customer code takes precedence over a client code. For a contract customer, its
    ''' external reference is returned only if it is a GUID, otherwise the result is empty. For a
    ''' client, a missing or non-GUID reference causes a contact to be created and its id saved on
    ''' the client, while an existing GUID causes a contact update. The result is empty when op is
    ''' Nothing or neither code is set.
    ''' </summary>
    Private Function PrepareContactId(ByVal op As GSOperation) As String
        If op IsNot Nothing Then
            If op.ContractCustomerCode.Value <> "" Then
                ' The customer is looked up by an id formatted from the company code and the
                ' contract customer code.
                Dim contractCustomer = GData.GDataProxy.GetContractCustomer(GBasic.GGBasic.FormatId(op.CompanyCode, op.ContractCustomerCode))

                If contractCustomer IsNot Nothing AndAlso GACDTA.GAccessControlDTA.IsGuid(contractCustomer.ExternalRef.Value) Then
                    Return contractCustomer.ExternalRef.Value
                End If
            Else
                If op.ClientCode.Value <> "" Then
                    Dim client As New GClient
                    ' An unknown client aborts the whole close, because this exception reaches
                    ' CloseTransactionWithAttributes.
                    If Not GGlobal.MyGClient.FindClient(op.ClientCompanyCode, op.ClientCode, client) Then
                        Throw New Exception("Client not found")
                    End If

                    If Not GACDTA.GAccessControlDTA.IsGuid(client.CExternalRef.Value) Then
                        ' The address is created first because the contact request references its
                        ' id. When no address is specified, the id is empty and the contact gets
                        ' no address ids.
                        client.CExternalRef.Value = CreateContact(client, CreateAddress(client)).ContactId
                        ' Persists the new reference on the client, so the next resolution for
                        ' this client takes the update branch.
                        If Not client.Update(True) Then
                            Throw New Exception("Client update failed")
                        End If
                    Else
                        ' The update result is not checked. The existing reference is returned
                        ' either way.
                        UpdateContact(client)
                    End If
                    Return client.CExternalRef.Value
                End If
            End If

        End If

        Return ""
    End Function

    ''' <summary>
    ''' Walks the transaction's stored operations in order. Payment operations are remembered, the
    ''' last one seen winning, and operations of the requested type are wrapped according to their
    ''' product object type. An operation with MainInternalRef 0 starts a new main, and later linked
    ''' operations attach to the most recent kept main. Any dropped operation, main or linked,
    ''' clears the current main, so the linked operations that follow it up to the next main are
    ''' logged and left out.
    ''' </summary>
    Private Function GetTmpTransaction(ByVal transaction As TransactionView, ByVal TypeFilter As TypeFilterEnum) As TmpTransaction
        Dim tmpTrans As New TmpTransaction
        Dim operation As New GSOperation

        Dim tmpMainOperation As TmpOperation = Nothing

        If GGlobal.MyGSale.SCashState.FindFirstSOperationFromTransactionEx(transaction.Id, GSale.GDeclaration.FindFirstSOperationFromTransactionModeEnum.None, operation) Then
            Do
                If GGlobal.MyGSale.IsPaymentOperation(operation.OperationType) Then
                    tmpTrans.paymentOperation = operation
                Else
                    If IsRequiredType(operation.OperationType, TypeFilter) Then
                        Dim tmpOp As TmpOperation

                        ' An unknown product object type aborts the close with an exception.
                        Select Case GetProductObjectType(operation)
                            Case GACDTA.GAccessControlDTA.ProductObjectTypeEnum.Merchandize
                                tmpOp = New TmpMerchandizeOperation(operation)
                            Case GACDTA.GAccessControlDTA.ProductObjectTypeEnum.Controlled
                                tmpOp = New TmpControlledOperation(operation)
                            Case GACDTA.GAccessControlDTA.ProductObjectTypeEnum.Paper
                                tmpOp = New TmpPaperOperation(operation)
                            Case GACDTA.GAccessControlDTA.ProductObjectTypeEnum.Package
                                tmpOp = New tmpPackageOperation(operation)

                            Case Else
                                Throw New Exception("Unknown ProductObject type")
                        End Select

                        If tmpOp.KeepOperation Then
                            If operation.MainInternalRef = 0 Then
                                ' This is a main operation
                                tmpMainOperation = tmpOp
                                tmpTrans.tmpOperations.Add(tmpOp)
                            Else
                                ' A linked operation with no current main is logged with the
                                ' localized message and left out.
                                If tmpTrans.tmpOperations.Count = 0 Or tmpMainOperation Is Nothing Then
                                    GGlobal.logFile.Log(TraceLevel.ErrorLevel, FindMessage(LocalizationEnum.CanNotBookLinkedProductAlone))
                                Else
                                    tmpOp.mainTmpOperation = tmpMainOperation
                                    tmpMainOperation.linkedOperations.Add(tmpOp)
                                End If
                            End If
                        Else
                            tmpMainOperation = Nothing
                        End If
                    End If
                End If
                ' A fresh object is needed for each fetch, because the previous one may still be
                ' held by a wrapper or as paymentOperation.
                operation = New GSOperation
            Loop While GGlobal.MyGSale.FindNextSOperationFromTransaction(operation)
        End If

        Return tmpTrans
    End Function

    ''' <summary>
    ''' Treats a linked operation as a deposit when its product is not one of the link tickets that
    ''' the main product defines in the linked operation's price group. It is not a deposit when a
    ''' link ticket matches on company code, code and minimum unit. The result is False whenever
    ''' there is no main operation.
    ''' </summary>
    Private Shared Function IsDepositOperation(ByVal tmpOp As TmpOperation, ByVal tmpOpMain As TmpOperation) As Boolean
        If tmpOpMain Is Nothing Then Return False

        Dim TicketMain As GData.GTicket = MapperModule.GetProduct(tmpOpMain.operation)
        Dim TicketGuarantee As GData.GTicket = MapperModule.GetProduct(tmpOp.operation)

        ' Find the guarantee is a link ticket
        Dim LinkPriceGroup = GData.GDataProxy.GetPriceGroup(tmpOp.operation.TicketCompanyCode, tmpOp.operation.PriceGroupCode)
        Dim Link_lTk As New GTicket
        Dim Link_Type As GData.GDeclaration.ELinkTicketType
        Dim Link_TkP As GBBoolean = New GBBoolean
        Dim Link_TLP As GBBoolean = New GBBoolean
        Dim Link_Amount As GBBoolean = New GBBoolean
        Dim Link_ReservationSalesTerminalNumber As Short
        Dim Link_OnlyDepotAllowed As GBBoolean = New GBBoolean
        Dim Link_IsHidden As GBBoolean = New GBBoolean

        ' The iteration fills every link-ticket argument, but only the ticket's identity is
        ' compared below.
        If TicketMain.FindFirstLinkTicketInPG(LinkPriceGroup, Link_lTk, Link_Type, Link_TkP, Link_TLP, Link_Amount, Link_ReservationSalesTerminalNumber, Link_OnlyDepotAllowed, Link_IsHidden) Then
            Do
                ' Test if the Link Ticket found is the Ticket guarantee
                If TicketGuarantee.CompanyCode.Value = Link_lTk.CompanyCode.Value And TicketGuarantee.Code.Value = Link_lTk.Code.Value And TicketGuarantee.MinUnit = Link_lTk.MinUnit Then
                    Return False
                End If
            Loop While TicketMain.FindNextLinkTicketInPG(Link_lTk, Link_Type, Link_TkP, Link_TLP, Link_Amount, Link_ReservationSalesTerminalNumber, Link_OnlyDepotAllowed, Link_IsHidden)
        End If

        GGlobal.logFile.Log(TraceLevel.DebugLevel, String.Format("Deposit (guarantee) product found ({0})", TicketGuarantee.Label))
        Return True
    End Function

    ''' <summary>
    ''' Adds one stored more-info with quantity 1 under the given code, value and order number. The
    ''' second argument is True unless BeginPersistence has been called and EndPersistence has not
    ''' yet followed.
    ''' </summary>
    Private Shared Sub AddNewSSaleMoreInfo(ByVal operation As GSale.GSOperation, ByVal smiCode As String, ByVal smiValue As String, ByVal smiNumOrder As Short)
        Dim MoreInfo As New GSale.GSSaleMoreInfo

        With MoreInfo
            .Code.Value = smiCode
            .Info.Value = smiValue
            .NumOrder = smiNumOrder
            .Store.Value = True
            .Quantity = 1
        End With

        operation.AddNewSSaleMoreInfo(MoreInfo, Not _beginPersistenceWasCalled)
    End Sub

    ''' <summary>
    ''' EOPTicket with Sale gives True, and EMoneyRefund with Sale gives False. Any other operation
    ''' type gives False for both filters.
    ''' </summary>
    Private Function IsRequiredType(ByVal operationType As GSale.GDeclaration.EOperation, ByVal TypeFilter As TypeFilterEnum) As Boolean
        Select Case operationType
            Case GSale.GDeclaration.EOperation.EOPTicket, GSale.GDeclaration.EOperation.EPassExchange
                Return TypeFilter = TypeFilterEnum.Sale
            Case GSale.GDeclaration.EOperation.EPassRefund, GSale.GDeclaration.EOperation.EMoneyRefund
                Return TypeFilter = TypeFilterEnum.Cancelation
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Sums each item's unit price times its quantity. Items nested in OrderItems add their price
    ''' times their quantity times the parent's quantity. For example, a main ticket at 30 × 2 with
    ''' a linked item at 5 × 1 adds 60 + 10 = 70. Package sub-items are not summed directly; they
    ''' are rolled into the package unit price below.
    ''' </summary>
    Private Function GetTotalPrice(ByVal list As GACDTA.SalesService.OrderItem()) As GACDTA.SalesService.Money
        Dim moneyInfo As New GACDTA.SalesService.Money

        Dim t As Decimal = 0

        For Each oItem As GACDTA.SalesService.OrderItem In list
            If (TypeOf (oItem) Is GACDTA.SalesService.PackageOrderItem) Then
                Dim package As GACDTA.SalesService.PackageOrderItem = DirectCast(oItem, GACDTA.SalesService.PackageOrderItem)
                ' A package with a zero unit price first gets its unit price set in place to the
                ' sum of its sub-items. For example, sub-items 10 × 1 and 5 × 2 give 20, and a
                ' package quantity of 2 then adds 40 to the total.
                If (package.UnitPrice.Amount = 0) AndAlso package.PackageOrderSubItems IsNot Nothing Then
                    Dim tt As Decimal = 0

                    For Each subItem As GACDTA.SalesService.OrderItem In package.PackageOrderSubItems
                        tt = tt + subItem.UnitPrice.Amount * subItem.Quantity
                    Next
                    package.UnitPrice.Amount = tt
                End If
            End If
            t = t + (oItem.UnitPrice.Amount * oItem.Quantity)

            If ((Not oItem.OrderItems Is Nothing)) Then
                For Each subItem As GACDTA.SalesService.OrderItem In oItem.OrderItems
                    ' A linked item's quantity is per unit of its parent, hence the extra factor
                    ' of oItem.Quantity.
                    t = t + (subItem.UnitPrice.Amount * subItem.Quantity * oItem.Quantity)
                Next
            End If
        Next

        moneyInfo.Amount = t
        ' The total is always in the main currency, the same currency GetUnitPrice uses for each
        ' item.
        moneyInfo.CurrencyCode = MapperModule.GetMainCurrencyCode()

        Return moneyInfo
    End Function

    ''' <summary>
    ''' Maps Nothing or an empty string to Nothing, so optional request fields are left unset. VB's
    ''' = treats Nothing as equal to "".
    ''' </summary>
    Private Shared Function GetString(ByVal s As String) As String
        If s = "" Then
            Return Nothing
        End If

        Return s
    End Function

    ''' <summary>
    ''' Fetches an order by id, with the same request and response logging as the other service
    ''' calls.
    ''' </summary>
    Private Function GetOrder(ByVal OrderId As String) As GACDTA.SalesService.GetOrderResponse
        Dim salesService As GACDTA.SalesService.TorvozoSalesService = GACDTA.GAccessControlDTA.GetSalesService(-1)
        GGlobal.logFile.LogChapter("GetOrder Request")
        Dim request As GACDTA.SalesService.GetOrderRequest = GetOrderRequest(OrderId)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, request)

        GGlobal.logFile.LogChapter("GetOrder Response")
        Dim response As GACDTA.SalesService.GetOrderResponse
        Dim ts As DateTime = Now
        response = salesService.GetOrder(request)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, response, ts)
        Return response
    End Function

    Private Function GetOrderRequest(ByVal OrderId As String) As GACDTA.SalesService.GetOrderRequest
        Return New GACDTA.SalesService.GetOrderRequest() With {.OrderId = OrderId}
    End Function

    ''' <summary>
    ''' Returns the first ticket order item with the given product id that has a ticket item whose
    ''' first identification is a data carrier matching dciv. Identifications after the first are
    ''' not examined. The result is Nothing when no item matches.
    ''' </summary>
    Private Function FindTicketOrderItem(ByVal order As GACDTA.SalesService.Order, ByVal productId As String, ByVal dciv As GSDControl.DataCarrierIdView) As GACDTA.SalesService.TicketOrderItem
        For Each oItem As GACDTA.SalesService.OrderItem In order.OrderItems
            If TypeOf oItem Is GACDTA.SalesService.TicketOrderItem AndAlso oItem.ProductId = productId Then
                For Each tItem As GACDTA.SalesService.TicketItem In DirectCast(oItem, GACDTA.SalesService.TicketOrderItem).TicketItems
                    If TypeOf tItem.Identifications(0) Is GACDTA.SalesService.DataCarrierDescriptor Then
                        Dim dcd As GACDTA.SalesService.DataCarrierDescriptor = DirectCast(tItem.Identifications(0), GACDTA.SalesService.DataCarrierDescriptor)
                        If IsSameDataCarrier(dcd, dciv) Then
                            Return DirectCast(oItem, GACDTA.SalesService.TicketOrderItem)
                        End If
                    End If
                Next
            End If
        Next

        Return Nothing
    End Function

    Private Function IsSameDataCarrier(ByVal dcd As GACDTA.SalesService.DataCarrierDescriptor, ByVal dciv As GSDControl.DataCarrierIdView) As Boolean
        ' Chip type is compared as its integer value in text form, the same form GetIdentification
        ' writes into ChipId. All three fields must match.
        Return dcd.ChipId = CInt(dciv.ChipType).ToString() And dcd.SerialNumber = dciv.SerialNumber And dcd.LuhnNumber = dciv.LuhnNumber
    End Function

    ''' <summary>
    ''' Sends the B2C contact request built from the client. When a contact id comes back, the
    ''' client's photo is uploaded for that contact.
    ''' </summary>
    Private Function CreateContact(ByVal client As GClient, ByVal addressId As String) As GACDTA.ContactService.CreateContactResponse
        GGlobal.logFile.LogChapter("CreateContact Request")
        Dim request As GACDTA.ContactService.CreateContactRequest = GetCreateContactRequest(client, addressId)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, request)

        GGlobal.logFile.LogChapter("CreateContact Response")
        Dim response As GACDTA.ContactService.CreateContactResponse
        Dim ts As DateTime = Now
        response = GACDTA.GAccessControlDTA.GetContactService().CreateContact(request)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, response, ts)

        If TypeOf request.Contact Is GACDTA.ContactService.B2CContact AndAlso response IsNot Nothing AndAlso Not String.IsNullOrEmpty(response.ContactId) Then
            savePhoto(client, response.ContactId)
        End If

        Return response
    End Function

    ''' <summary>
    ''' Uploads only a photo with non-empty data. A failed upload is logged and swallowed, so
    ''' contact creation or update still succeeds.
    ''' </summary>
    Private Sub savePhoto(ByVal client As GClient, ByVal contactId As String)
        Dim photo As GACDTA.ContactService.Image = GetPhoto(client)

        If photo IsNot Nothing AndAlso photo.Data.Length <> 0 Then
            GGlobal.logFile.LogChapter("SavePhoto Request")
            Dim request As New GACDTA.ContactService.SaveContactImageRequest
            request.B2CContactId = contactId
            request.Image = photo
            Try
                GACDTA.GAccessControlDTA.GetContactService().SaveContactImage(request)
                GGlobal.logFile.LogChapter("SavePhoto OK")
            Catch ex As Exception
                GGlobal.logFile.LogChapter("SavePhoto Failure")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes the remote image only when the client has a local photo. Failures are logged and
    ''' swallowed.
    ''' </summary>
    Private Sub deletePhoto(ByVal client As GClient, ByVal contactId As String)
        If client.IsPhotoExist Then
            GGlobal.logFile.LogChapter("deletePhoto Request")
            Dim request As New GACDTA.ContactService.DeleteContactImageRequest
            request.B2CContactId = contactId
            Try
                GACDTA.GAccessControlDTA.GetContactService().DeleteContactImage(request)
                GGlobal.logFile.LogChapter("deletePhoto OK")
            Catch ex As Exception
                GGlobal.logFile.LogChapter("deletePhoto Failure")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates the address remotely only when IsAddressSpecified holds. Otherwise it returns an
    ''' empty id, which GetAddressIds then leaves out.
    ''' </summary>
    Private Function CreateAddress(ByVal client As GClient) As String
        If IsAddressSpecified(client) Then
            Dim contactService As GACDTA.ContactService.TorvozoContactService = GACDTA.GAccessControlDTA.GetContactService()
            GGlobal.logFile.LogChapter("CreateAddress Request")
            Dim request As GACDTA.ContactService.CreateContactAddressRequest = GetCreateContactAddressRequest(client)
            GGlobal.logFile.Log(TraceLevel.VerboseLevel, request)

            GGlobal.logFile.LogChapter("CreateAddress Response")
            Dim response As GACDTA.ContactService.CreateContactAddressResponse
            Dim ts As DateTime = Now
            response = contactService.CreateContactAddress(request)
            GGlobal.logFile.Log(TraceLevel.VerboseLevel, response, ts)

            Return response.AddressId
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Updates the address first when one is specified, then the contact under the client's
    ''' external reference. When a contact id comes back, the remote photo is deleted and then
    ''' uploaded again, so it follows the current local photo. Returns whether a contact id came
    ''' back.
    ''' </summary>
    Private Function UpdateContact(ByVal client As GClient) As Boolean
        Dim addressId As String = String.Empty

        If IsAddressSpecified(client) Then
            addressId = UpdateAddress(client)
        End If

        GGlobal.logFile.LogChapter("UpdateContact Request")
        Dim request As GACDTA.ContactService.UpdateContactRequest = GetUpdateContactRequest(client, addressId)
        ' Set after building, because GetB2CContact fills no contact id.
        request.Contact.Id = client.CExternalRef.Value
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, request)

        GGlobal.logFile.LogChapter("UpdateContact Response")
        Dim response As GACDTA.ContactService.UpdateContactResponse
        Dim ts As DateTime = Now
        response = GACDTA.GAccessControlDTA.GetContactService().UpdateContact(request)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, response, ts)

        If response IsNot Nothing AndAlso Not String.IsNullOrEmpty(response.ContactId) Then
            If TypeOf request.Contact Is GACDTA.ContactService.B2CContact Then
                deletePhoto(client, response.ContactId)
                savePhoto(client, response.ContactId)
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the address id from the response. UpdateContact sends it as the contact's single
    ''' address id.
    ''' </summary>
    Private Function UpdateAddress(ByVal client As GClient) As String
        Dim contactService As GACDTA.ContactService.TorvozoContactService = GACDTA.GAccessControlDTA.GetContactService()
        GGlobal.logFile.LogChapter("UpdateAddress Request")
        Dim request As GACDTA.ContactService.UpdateContactAddressRequest = GetUpdateContactAddressRequest(client)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, request)

        GGlobal.logFile.LogChapter("UpdateAddress Response")
        Dim response As GACDTA.ContactService.UpdateContactAddressResponse
        Dim ts As DateTime = Now
        response = contactService.UpdateContactAddress(request)
        GGlobal.logFile.Log(TraceLevel.VerboseLevel, response, ts)

        Return response.AddressId
    End Function

    Private Function GetUpdateContactAddressRequest(ByVal client As GClient) As GACDTA.ContactService.UpdateContactAddressRequest
        Return New GACDTA.ContactService.UpdateContactAddressRequest() With {.Address = GetAddress(client)}
    End Function

    Private Function GetUpdateContactRequest(ByVal client As GClient, ByVal addressId As String) As GACDTA.ContactService.UpdateContactRequest
        Return New GACDTA.ContactService.UpdateContactRequest() With {.Contact = GetB2CContact(client, addressId)}
    End Function

    Private Function GetCreateContactRequest(ByVal client As GClient, ByVal addressId As String) As GACDTA.ContactService.CreateContactRequest
        Return New GACDTA.ContactService.CreateContactRequest() With {.Contact = GetB2CContact(client, addressId)}
    End Function

    Private Function GetCreateContactAddressRequest(ByVal client As GClient) As GACDTA.ContactService.CreateContactAddressRequest
        Return New GACDTA.ContactService.CreateContactAddressRequest() With {.Address = GetAddress(client)}
    End Function

    ''' <summary>
    ''' Maps client fields onto a B2C contact, turning empty text fields into Nothing through
    ''' GetString. BirthDateSpecified and GenderSpecified control whether those values are sent. An
    ''' empty sex therefore leaves gender unsent, even though GetGender returns Male for it.
    ''' </summary>
    Private Function GetB2CContact(ByVal client As GClient, ByVal addressId As String) As GACDTA.ContactService.B2CContact
        Dim contactInfo As New GACDTA.ContactService.B2CContact() With {.AcceptsMailing = client.Mailing.Value}

        contactInfo.AddressIds = GetAddressIds(client, addressId)
        contactInfo.BirthDate = client.BirthDate.Value
        contactInfo.BirthDateSpecified = Not client.BirthDate.DateIsNull
        contactInfo.Email = GetString(client.Mail.Value)
        contactInfo.Fax = GetString(client.FaxNumber.Value)
        contactInfo.FirstName = GetFirstName(client)
        contactInfo.Gender = GetGender(client.Sex.Value)
        contactInfo.GenderSpecified = client.Sex.Value <> ""
        contactInfo.LastName = GetString(client.Name.Value)
        contactInfo.MobilePhone = GetString(client.MobilNumber.Value)
        contactInfo.Phone = GetString(client.TelephonNumber.Value)

        Return contactInfo
    End Function

    ''' <summary>
    ''' The first name is taken from the SurName field. When that field is empty, "." is sent
    ''' instead.
    ''' </summary>
    Private Function GetFirstName(ByVal client As GClient) As String
        If String.IsNullOrEmpty(client.SurName.Value) Then
            Return "."
        Else
            Return GetString(client.SurName.Value)
        End If
    End Function

    ''' <summary>
    ''' Returns the image read from the client's photo path, or Nothing when the client has no
    ''' photo.
    ''' </summary>
    Private Function GetPhoto(ByVal client As GClient) As GACDTA.ContactService.Image
        Dim photo As GACDTA.ContactService.Image = Nothing

        If client.IsPhotoExist Then
            Return MapperModule.GetContactImage(client.PhotoPath)
        Else
            Return photo
        End If
    End Function

    ''' <summary>
    ''' Returns a one-element array holding addressId when an address is specified, otherwise
    ''' Nothing. Array.Resize on a Nothing array creates a new array.
    ''' </summary>
    Private Function GetAddressIds(ByVal client As GClient, ByVal addressId As String) As String()
        Dim ids As String() = Nothing

        If IsAddressSpecified(client) Then
            ' Array.Resize on Nothing creates the one-element array that ids(0) fills.
            Array.Resize(ids, 1)
            ids(0) = addressId
        End If

        Return ids
    End Function

    ''' <summary>
    ''' Builds the remote address from the client. The first line defaults to "." when it is empty,
    ''' and the other lines, the town and the zip code become Nothing when empty. Position is always
    ''' 1.
    ''' </summary>
    Private Function GetAddress(ByVal client As GClient) As GACDTA.ContactService.Address
        Dim contactAddress As New GACDTA.ContactService.Address

        With contactAddress
            .Address1stLine = CStr(IIf(client.Address1.Value = "", ".", client.Address1.Value))
            .Address2ndLine = GetString(client.Address2.Value)
            .Address3rdLine = GetString(client.Address3.Value)
            .Address4thLine = GetString(client.Address4.Value)
            .City = GetString(client.Town.Value)
            .Position = 1

            If Not String.IsNullOrEmpty(client.Country_ListCode.Value) Then
                Dim translater As New GDTATranslater
                ' The client's country list code is translated through the configured info list.
                ' Only a translated code that names a CountryCodeEnum member sets CountryCode.
                If translater.Find(GGlobal.MyGClient.CConfig.ILCountry_CompanyCode, GGlobal.MyGClient.CConfig.InfoListCountry, client.Country_ListCode) Then
                    Try
                        ' A parse failure is ignored, so an unknown country leaves CountryCode at
                        ' its default instead of blocking the address.
                        .CountryCode = CType([Enum].Parse(GetType(GACDTA.ContactService.CountryCodeEnum), translater.DCode.Value), GACDTA.ContactService.CountryCodeEnum)
                    Catch ex As Exception
                    End Try
                End If
            End If

            .ZipCode = GetString(client.PostCode.Value)
        End With

        Return contactAddress
    End Function

    Private Function IsAddressSpecified(ByVal client As GClient) As Boolean
        With client
            ' True only when NPAI is off and at least one address line, the town or the post code
            ' is non-empty.
            Return Not .NPAI.Value And (.Address1.Value <> "" Or .Address2.Value <> "" Or .Address3.Value <> "" Or .Address4.Value <> "" Or .Town.Value <> "" Or .PostCode.Value <> "")
        End With
    End Function

    ''' <summary>
    ''' Only "F" maps to Female. Any other value, including "f" or an empty string, maps to Male.
    ''' </summary>
    Private Function GetGender(ByVal sex As String) As GACDTA.ContactService.GenderTypeEnum
        If sex = "F" Then
            Return GACDTA.ContactService.GenderTypeEnum.Female
        Else
            Return GACDTA.ContactService.GenderTypeEnum.Male
        End If
    End Function

    ''' <summary>
    ''' Holds the kept main operations, with linked ones hanging under each main, the last payment
    ''' operation seen, and the transaction-level contact id.
    ''' </summary>
    Private Class TmpTransaction
        Public tmpOperations As New List(Of TmpOperation)
        Public paymentOperation As GSOperation
        Public contactId As String

        ''' <summary>
        ''' Writes the value to each main operation and then to each of its linked operations, using
        ''' each wrapper's own numbering.
        ''' </summary>
        Public Sub StoreSaleMoreInfo(ByVal smiCode As String, ByVal smiValue As String)

            For Each tmpOp In tmpOperations
                tmpOp.StoreSaleMoreInfo(smiCode, smiValue)

                For Each tmpLinkedOperation In tmpOp.linkedOperations
                    tmpLinkedOperation.StoreSaleMoreInfo(smiCode, smiValue)
                Next
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Base wrapper around one sale operation. Subclasses decide whether the operation is kept, how
    ''' many units it has, which attributes it carries and how its more-infos are numbered.
    ''' InitOrderItem fills the fields common to all order items.
    ''' </summary>
    Private MustInherit Class TmpOperation
        Public contactId As String
        Public operation As GSale.GSOperation
        Public mainTmpOperation As TmpOperation
        Public linkedOperations As New List(Of TmpOperation)

        Public MustOverride Sub StoreSaleMoreInfo(ByVal smiCode As String, ByVal smiValue As String)
        Public MustOverride Function GetOrderItem() As GACDTA.SalesService.OrderItem
        Public MustOverride Function GetMainQuantity() As Integer
        Public MustOverride Function KeepOperation() As Boolean
        Protected MustOverride Function GetAttributes() As GACDTA.SalesService.Attribute()

        ''' <summary>
        ''' Linked operations become nested items: PackageOrderSubItems for package items and
        ''' OrderItems for all others. GetTotalPrice relies on this split to price each kind
        ''' correctly.
        ''' </summary>
        Protected Sub InitOrderItem(ByVal oi As GACDTA.SalesService.OrderItem)
            oi.ProductId = MapperModule.GetProductId(operation)
            oi.PriceCategoryId = MapperModule.GetPriceCategoryId(operation)
            oi.ConsumerCategoryId = MapperModule.GetConsumerCategoryId(operation)
            oi.ContactId = GetString(contactId)
            oi.UnitPrice = GetUnitPrice(operation.TicketPrice.Value)
            oi.Quantity = GetQuantity()
            oi.Attributes = GetAttributes()
            oi.DiscountSpecified = False
            If (TypeOf (oi) Is GACDTA.SalesService.PackageOrderItem) Then
                DirectCast(oi, GACDTA.SalesService.PackageOrderItem).PackageOrderSubItems = GetOrderItems(linkedOperations)
            Else
                oi.OrderItems = GetOrderItems(linkedOperations)
            End If
        End Sub

        ''' <summary>
        ''' A main operation uses its subclass quantity. A linked one uses LinkQuantity, which
        ''' GetTotalPrice multiplies by the parent's quantity.
        ''' </summary>
        Private Function GetQuantity() As ULong
            If mainTmpOperation Is Nothing Then
                Return GetMainQuantity()
            Else
                Return operation.LinkQuantity
            End If
        End Function

        ''' <summary>
        ''' Converts the Double ticket price into a Money amount in the main currency.
        ''' </summary>
        Private Function GetUnitPrice(ByVal ticketPrice As Double) As GACDTA.SalesService.Money
            Dim price As New GACDTA.SalesService.Money

            With price
                .Amount = ticketPrice
                .CurrencyCode = GetMainCurrencyCode()
            End With

            Return price
        End Function
    End Class

    ''' <summary>
    ''' Ticket-based operation with one TmpTicketItem per ticket. LoadTicketItems is called from
    ''' this base constructor, before the derived class's own field initializers run, so overrides
    ''' must not rely on those fields.
    ''' </summary>
    Private MustInherit Class TmpTicketOperation
        Inherits TmpOperation
        Protected ticketItems As New List(Of TmpTicketItem)

        Protected MustOverride Sub LoadTicketItems()
        Protected MustOverride Function GetTicketItem(ByVal ticketItem As TmpTicketItem) As GACDTA.SalesService.TicketItem

        Public Sub New(ByVal operation As GSOperation)
            Me.operation = operation
            LoadTicketItems()
        End Sub

        Public Overrides Function GetOrderItem() As GACDTA.SalesService.OrderItem
            Dim oI As New GACDTA.SalesService.TicketOrderItem

            InitOrderItem(oI)

            With oI
                .TicketItems = GetTicketItems()
                ' The item is a depot ticket only when the operation's deposit flag is set and
                ' MapperModule allows a depot for it.
                .IsDepotTicket = operation.Deposit.Value And MapperModule.IsDepotAllowed(operation)

                ' A linked ticket takes its main operation's start validity date when the main has
                ' one. Otherwise the ticket's own date is used, converted to UTC.
                If mainTmpOperation Is Nothing OrElse mainTmpOperation.operation.StartValidityDate.DateIsNull Then
                    .ValidFrom = operation.StartValidityDate.Value.ToUniversalTime
                Else
                    ' For deposit pas tarif dée, on prend la date du ticket headactif pour le ValidFrom
                    .ValidFrom = mainTmpOperation.operation.StartValidityDate.Value.ToUniversalTime
                End If

                .ValidFromSpecified = True
                .PermissionType = GACDTA.SalesService.PermissionTypeEnum.Product
                .PermissionTypeSpecified = True
            End With

            Return oI
        End Function

        ''' <summary>
        ''' The operation is dropped when no ticket items were loaded or no product id maps to it.
        ''' </summary>
        Public Overrides Function KeepOperation() As Boolean
            Return ticketItems.Count > 0 AndAlso MapperModule.GetProductId(operation) IsNot Nothing
        End Function

        ''' <summary>
        ''' Adds one more-info per ticket item, numbered by the item's index, so each value attaches
        ''' to that ticket.
        ''' </summary>
        Public Overrides Sub StoreSaleMoreInfo(ByVal smiCode As String, ByVal smiValue As String)
            For Each ticketItem In ticketItems
                AddNewSSaleMoreInfo(operation, smiCode, smiValue, ticketItem.index)
            Next
        End Sub

        ''' <summary>
        ''' For a controlled operation this is the number of CTNUM more-infos found, not
        ''' operation.Quantity. For a paper operation the two are equal.
        ''' </summary>
        Public Overrides Function GetMainQuantity() As Integer
            Return ticketItems.Count
        End Function

        ''' <summary>
        ''' An operation with no ticket items gives Nothing instead of an empty array.
        ''' </summary>
        Private Function GetTicketItems() As GACDTA.SalesService.TicketItem()
            Dim list As New List(Of GACDTA.SalesService.TicketItem)

            For Each ticketItem In ticketItems
                list.Add(GetTicketItem(ticketItem))
            Next

            If list.Count = 0 Then
                Return Nothing
            End If

            Return list.ToArray

        End Function
    End Class

    ''' <summary>
    ''' Paper tickets have no carrier. Items are numbered 1 to Quantity with an empty CTNUM and are
    ''' booked without identification.
    ''' </summary>
    Private Class TmpPaperOperation
        Inherits TmpTicketOperation

        Public Sub New(ByVal operation As GSOperation)
            MyBase.new(operation)
        End Sub

        Protected Overrides Sub LoadTicketItems()
            Dim Quantity As Short = operation.Quantity
            For iindex As Short = 1 To Quantity
                ticketItems.Add(New TmpTicketItem(String.Empty, iindex, operation))
            Next
        End Sub

        ''' <summary>
        ''' Paper operations carry no operation-level attributes; each ticket item still sends its
        ''' own.
        ''' </summary>
        Protected Overrides Function GetAttributes() As GACDTA.SalesService.Attribute()
            Return Nothing
        End Function

        Protected Overrides Function GetTicketItem(ByVal ticketItem As TmpTicketItem) As GACDTA.SalesService.TicketItem
            Return New GACDTA.SalesService.TicketItem() With {
                .ContactId = GetString(Me.contactId),
                .Identifications = Nothing,
                .IsBookingWithoutIdentification = True,
                .PermissionId = Nothing,
                .Attributes = ticketItem.GetAttributes
            }
        End Function
    End Class

    ''' <summary>
    ''' Tickets on identified carriers, one per CTNUM more-info. Each ticket may carry a permission
    ''' id and is switched to barcode identification when it is printed on paper.
    ''' </summary>
    Private Class TmpControlledOperation
        Inherits TmpTicketOperation
        ''' <summary>
        ''' Filled by LoadMoreInfos when GetAttributes runs, not when the object is constructed.
        ''' </summary>
        Private moreInfos As New List(Of GSSaleMoreInfo)

        Public Sub New(ByVal operation As GSOperation)
            MyBase.new(operation)
        End Sub

        Protected Overrides Sub LoadTicketItems()
            ' A local list is used because this runs from the base constructor, before the
            ' moreInfos field has been created.
            Dim moreInfos As List(Of GSale.GSSaleMoreInfo) = Nothing

            If operation.FindAllSSaleMoreInfos(moreInfos, False, New GBString("CTNUM"), 0) AndAlso moreInfos IsNot Nothing Then
                For Each moreInfo In moreInfos
                    ' The item index is the more-info's NumOrder, so the item's permission,
                    ' support and attribute more-infos are looked up by that number.
                    ticketItems.Add(New TmpTicketItem(moreInfo.Info.Value, moreInfo.NumOrder, operation))
                Next
            End If

            For Each ticketItem In ticketItems
                ' The UPID is taken only when exactly one is stored for the item. None or several
                ' leave permissionId unset.
                If operation.FindAllSSaleMoreInfos(moreInfos, False, New GBString("UPID"), ticketItem.index) And moreInfos IsNot Nothing Then
                    If moreInfos.Count = 1 Then
                        ticketItem.permissionId = moreInfos(0).Info.Value
                    End If
                End If

                Dim SupportDoc As New GSale.GSSaleSupport

                If operation.FindSSaleSupport(ticketItem.index, SupportDoc) Then
                    ' A ticket whose support was printed from a paper source is identified by
                    ' barcode instead of by data carrier.
                    If PrinterSource.GetKnownPrinterSource(SupportDoc.PaperSource).IsPaper Then
                        ticketItem.identificationType = TmpTicketItem.IdentificationTypeEnum.Barcode
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Attributes are added in this order: fixed attributes for the catalog, product, consumer
        ''' and price category, then operation-level more-info attributes, then cached
        ''' AttribFromPrice entries for the product and start validity date. Returns Nothing when
        ''' all three sources are empty.
        ''' </summary>
        Protected Overrides Function GetAttributes() As GACDTA.SalesService.Attribute()
            Dim prId As String = GetProductId(operation)
            Dim prCatId As String = GetPriceCategoryId(operation)
            Dim coId As String = GetConsumerCategoryId(operation)

            Dim catId As String = GetCatalogId(operation)
            Dim list As New List(Of GACDTA.SalesService.Attribute)

            Dim fixedAttributes As GACDTA.SalesService.Attribute() = GetFixedAttributes(catId, prId, coId, prCatId)
            If fixedAttributes IsNot Nothing AndAlso fixedAttributes.Length > 0 Then
                list.AddRange(fixedAttributes)
            End If

            ' Appends to the moreInfos field on each call. GetAttributes runs once per order item
            ' build.
            LoadMoreInfos(operation)
            Dim moreInfosAttributes As GACDTA.SalesService.Attribute() = MapperModule.GetAttributes(moreInfos)

            If moreInfosAttributes IsNot Nothing AndAlso moreInfosAttributes.Length > 0 Then
                list.AddRange(moreInfosAttributes)
            End If

            moreInfosAttributes = GetAttributeOfProductView(prId, prCatId, coId, operation.StartValidityDate.Value)

            If moreInfosAttributes IsNot Nothing AndAlso moreInfosAttributes.Length > 0 Then
                list.AddRange(moreInfosAttributes)
            End If

            If list.Count > 0 Then
                Return list.ToArray
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns every cached attribute whose key ends with the product, price category, consumer
        ''' category and date part, whatever its attribute key. For example, P1, an empty price
        ''' category and C2 match both K1##P1####C2##… and K2##P1####C2##…. Returns an empty array
        ''' when nothing matches, and Nothing when the cache is empty.
        ''' </summary>
        Friend Function GetAttributeOfProductView(ByVal prId As String, ByVal prCatId As String, ByVal coId As String, ByVal dVal As DateTime) As GACDTA.SalesService.Attribute()

            If AttribFromPrice Is Nothing OrElse AttribFromPrice.Count = 0 Then
                Return Nothing
            End If

            Dim attListToReturn As New List(Of GACDTA.SalesService.Attribute)
            ' Nothing ids concatenate as empty text, matching MakeKeyForAttribFromPrice, which
            ' skips null or empty ids. The start date must match to short-time precision.
            Dim key As String = "##" & prId & "##" & prCatId & "##" & coId & "##" & dVal.ToShortDateString & dVal.ToShortTimeString & "##"

            For Each aKey As String In AttribFromPrice.Keys
                If aKey.EndsWith(key) Then
                    attListToReturn.Add(AttribFromPrice(aKey))
                End If
            Next

            Return attListToReturn.ToArray

        End Function

        ''' <summary>
        ''' Controlled tickets always send an identification and the item's permission id, if one
        ''' was found.
        ''' </summary>
        Protected Overrides Function GetTicketItem(ByVal ticketItem As TmpTicketItem) As GACDTA.SalesService.TicketItem
            Return New GACDTA.SalesService.TicketItem() With {
                .ContactId = GetString(Me.contactId),
                .Identifications = ticketItem.GetIdentification(),
                .IsBookingWithoutIdentification = False,
                .PermissionId = ticketItem.permissionId,
                .Attributes = ticketItem.GetAttributes()
            }
        End Function

        ''' <summary>
        ''' Loads the operation-level more-infos, index 0, keeping only those that map to an
        ''' attribute key.
        ''' </summary>
        Private Sub LoadMoreInfos(ByVal operation As GSOperation)
            Dim infos As List(Of GSale.GSSaleMoreInfo) = Nothing

            If operation.FindAllSSaleMoreInfos(infos, False, Nothing, 0) And infos IsNot Nothing Then
                For Each info As GSSaleMoreInfo In infos
                    If Not String.IsNullOrEmpty(MapperModule.GetAttributeKey(info)) Then
                        moreInfos.Add(info)
                    End If
                Next
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Plain merchandise item using the operation's quantity. At construction its more-infos are
    ''' walked with FindFirst and FindNext, and only those that have an attribute key are kept.
    ''' </summary>
    Private Class TmpMerchandizeOperation
        Inherits TmpOperation
        Private moreInfos As New List(Of GSSaleMoreInfo)

        Public Sub New(ByVal operation As GSOperation)
            Me.operation = operation
            LoadMoreInfos()
        End Sub

        ''' <summary>
        ''' Adds one more-info per unit, numbered 1 to Quantity.
        ''' </summary>
        Public Overrides Sub StoreSaleMoreInfo(ByVal smiCode As String, ByVal smiValue As String)
            Dim Quantity As Short = operation.Quantity
            For iindex As Short = 1 To Quantity
                AddNewSSaleMoreInfo(operation, smiCode, smiValue, iindex)
            Next
        End Sub

        Public Overrides Function GetOrderItem() As GACDTA.SalesService.OrderItem
            Dim oItem As New GACDTA.SalesService.OrderItem

            InitOrderItem(oItem)

            Return oItem
        End Function

        Public Overrides Function GetMainQuantity() As Integer
            Return operation.Quantity
        End Function

        Public Overrides Function KeepOperation() As Boolean
            Return MapperModule.GetProductId(operation) IsNot Nothing
        End Function

        ''' <summary>
        ''' Unlike the controlled operation, more-info attributes come before the fixed attributes
        ''' here, and no cached price attributes are added.
        ''' </summary>
        Protected Overrides Function GetAttributes() As GACDTA.SalesService.Attribute()
            Dim prId As String = GetProductId(operation)
            Dim prCatId As String = GetPriceCategoryId(operation)
            Dim coId As String = GetConsumerCategoryId(operation)

            Dim catId As String = GetCatalogId(operation)
            Dim list As New List(Of GACDTA.SalesService.Attribute)

            Dim moreInfosAttributes As GACDTA.SalesService.Attribute() = MapperModule.GetAttributes(moreInfos)

            If moreInfosAttributes IsNot Nothing Then
                list.AddRange(moreInfosAttributes)
            End If

            Dim fixedAttributes As GACDTA.SalesService.Attribute() = GetFixedAttributes(catId, prId, coId, prCatId)

            If fixedAttributes IsNot Nothing Then
                list.AddRange(fixedAttributes)
            End If

            If list.Count > 0 Then
                Return list.ToArray
            Else
                Return Nothing
            End If
        End Function

        Private Sub LoadMoreInfos()
            Dim info As New GSale.GSSaleMoreInfo

            If operation.FindFirstSSaleMoreInfo(info, False, Nothing, 1) Then
                Do
                    If Not String.IsNullOrEmpty(MapperModule.GetAttributeKey(info)) Then
                        moreInfos.Add(info)
                    End If

                    ' A new object is needed for each fetch, so the one just added to the list is
                    ' not overwritten.
                    info = New GSale.GSSaleMoreInfo

                Loop While operation.FindNextSSaleMoreInfo(info, False)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Same as merchandise, but it builds a PackageOrderItem whose linked operations become package
    ''' sub-items. GetTotalPrice fills the package's unit price from those sub-items when it is
    ''' zero.
    ''' </summary>
    Private Class tmpPackageOperation
        Inherits TmpOperation
        Private moreInfos As New List(Of GSSaleMoreInfo)

        Public Sub New(ByVal operation As GSOperation)
            Me.operation = operation
            LoadMoreInfos()
        End Sub

        Public Overrides Sub StoreSaleMoreInfo(ByVal smiCode As String, ByVal smiValue As String)
            Dim Quantity As Short = operation.Quantity
            For iindex As Short = 1 To Quantity
                AddNewSSaleMoreInfo(operation, smiCode, smiValue, iindex)
            Next
        End Sub

        Public Overrides Function GetOrderItem() As GACDTA.SalesService.OrderItem
            Dim oItem As New GACDTA.SalesService.PackageOrderItem

            InitOrderItem(oItem)

            Return oItem
        End Function

        Public Overrides Function GetMainQuantity() As Integer
            Return operation.Quantity
        End Function

        Public Overrides Function KeepOperation() As Boolean
            Return MapperModule.GetProductId(operation) IsNot Nothing
        End Function

        Protected Overrides Function GetAttributes() As GACDTA.SalesService.Attribute()
            Dim prId As String = GetProductId(operation)
            Dim prCatId As String = GetPriceCategoryId(operation)
            Dim coId As String = GetConsumerCategoryId(operation)

            Dim catId As String = GetCatalogId(operation)
            Dim list As New List(Of GACDTA.SalesService.Attribute)

            Dim moreInfosAttributes As GACDTA.SalesService.Attribute() = MapperModule.GetAttributes(moreInfos)

            If moreInfosAttributes IsNot Nothing Then
                list.AddRange(moreInfosAttributes)
            End If

            Dim fixedAttributes As GACDTA.SalesService.Attribute() = GetFixedAttributes(catId, prId, coId, prCatId)

            If fixedAttributes IsNot Nothing Then
                list.AddRange(fixedAttributes)
            End If

            If list.Count > 0 Then
                Return list.ToArray
            Else
                Return Nothing
            End If
        End Function

        Private Sub LoadMoreInfos()
            Dim info As New GSale.GSSaleMoreInfo

            If operation.FindFirstSSaleMoreInfo(info, False, Nothing, 1) Then
                Do
                    If Not String.IsNullOrEmpty(MapperModule.GetAttributeKey(info)) Then
                        moreInfos.Add(info)
                    End If

                    info = New GSale.GSSaleMoreInfo

                Loop While operation.FindNextSSaleMoreInfo(info, False)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' One ticket within a ticket operation, identified by index, which is the more-info order
    ''' number. It holds its carrier number, an optional permission id and its own attribute
    ''' more-infos.
    ''' </summary>
    Private Class TmpTicketItem

        Public Sub New(ByVal ctnum As String, ByVal index As Short, ByVal operation As GSale.GSOperation)
            Me.index = index
            Me.ctnum = ctnum
            LoadMoreInfos(operation)
        End Sub

        Public index As Short
        Public ctnum As String
        Public permissionId As String
        ''' <summary>
        ''' Starts as DataCarrier. TmpControlledOperation switches it to Barcode for tickets printed
        ''' on paper.
        ''' </summary>
        Public identificationType As IdentificationTypeEnum = IdentificationTypeEnum.DataCarrier
        Private moreInfos As New List(Of GSSaleMoreInfo)

        Private Sub LoadMoreInfos(ByVal operation As GSOperation)
            Dim infos As List(Of GSale.GSSaleMoreInfo) = Nothing

            ' Only the more-infos stored for this ticket's index are read, and only those with an
            ' attribute key are kept.
            If operation.FindAllSSaleMoreInfos(infos, False, Nothing, Me.index) And infos IsNot Nothing Then
                For Each info As GSSaleMoreInfo In infos
                    If Not String.IsNullOrEmpty(MapperModule.GetAttributeKey(info)) Then
                        moreInfos.Add(info)
                    End If
                Next
            End If
        End Sub

        Public Function GetAttributes() As GACDTA.SalesService.Attribute()
            Return MapperModule.GetAttributes(moreInfos)
        End Function

        ''' <summary>
        ''' The item's data carrier (its CTNUM "chip-serial"), or for a ticket printed on paper the
        ''' barcode of its number.
        ''' </summary>
        Public Function GetIdentification() As GACDTA.SalesService.IdentificationDescriptor()
            ' The barcode form sends only the parsed serial number. The data-carrier form sends
            ' the chip type as integer text, the serial and the Luhn number, the same fields
            ' IsSameDataCarrier compares.
            Dim carrier As New GSDControl.DataCarrierIdView(ctnum)
            If identificationType = IdentificationTypeEnum.Barcode Then
                Return New GACDTA.SalesService.IdentificationDescriptor() {New GACDTA.SalesService.BarcodeDescriptor() With {.Barcode = carrier.SerialNumber}}
            End If
            Return New GACDTA.SalesService.IdentificationDescriptor() {New GACDTA.SalesService.DataCarrierDescriptor() With {
                .ChipId = CInt(carrier.ChipType).ToString(), .SerialNumber = carrier.SerialNumber, .LuhnNumber = carrier.LuhnNumber}}
        End Function

        Public Enum IdentificationTypeEnum As Integer
            DataCarrier
            Barcode
        End Enum

    End Class

End Class
