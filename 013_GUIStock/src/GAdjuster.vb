''' <summary>
''' Posts sale flows on stocks for ticket quantities that cash states have not yet marked as stored.
''' Adjust builds a list of cash states from the tickets of the given stocks and the date range,
''' without duplicates (MakeCSList). It then pairs each cash state with each stock through the
''' nested AdjCashState helper, which holds the sale-side connection and the account and sale
''' transactions. For each ticket, the unstored quantity becomes a sale flow on the stock and is
''' then marked as stored on both the sale and account sides, all inside the same transactions.
''' Adjust initialises the shared GA and GSL instances before any of this runs.
''' </summary>
Public Class GAdjuster

    ''' <summary>
    ''' Pairs one cash state with the open/closed flag of its sale-side connection and an owner
    ''' built from its codes, which the preferred-stock lookup uses.
    ''' </summary>
    Private Class AdjCashState

        Public isOpen As Boolean
        Public cs As GAccount.GCashState
        Private owner As GStock.GOwner

        Public Sub New(ByVal cs As GAccount.GCashState)

            Me.cs = cs
            isOpen = False
            owner = New GStock.GOwner(cs.CompanyCode, cs.CompanyCode, cs.CashDeskModelCode, cs.CompanyCode, cs.CashDeskCode, cs.UserCode)

        End Sub

        Public Function open() As Boolean

            ' Connects only once: while isOpen is True, later calls return True without
            ' reconnecting, which lets Adjust call open for every stock of the same cash state.
            If Not isOpen Then

                Dim scs As New GSale.GSCashState

                scs.AccountingDate.Value = cs.AccountingDate.Value
                scs.CompanyCode.Value = cs.CompanyCode.Value
                scs.CashDeskModelCode.Value = cs.CashDeskModelCode.Value
                scs.CashDeskCode.Value = cs.CashDeskCode.Value
                scs.UserCode.Value = cs.UserCode.Value
                scs.PositionNumber = cs.PositionNumber
                ' isOpen takes the connection result, so a failed connect leaves the helper closed
                ' and the next call tries again.
                isOpen = GSaleGSLGlobal_definst.GSL.ConnectSCashState(scs, cs.AccountingDate)

            End If

            Return (isOpen)

        End Function

        Public Sub close()

            If isOpen Then

                GSaleGSLGlobal_definst.GSL.DisconnectSCashState() : isOpen = False

            End If

        End Sub

        ''' <summary>
        ''' Starts the account transaction before the sale one; EndTransaction ends them in that
        ''' same order with one commit flag.
        ''' </summary>
        Public Sub BeginTransaction()

            GAccountGAGlobal_definst.GA.BeginTransaction()
            GSaleGSLGlobal_definst.GSL.BeginTransaction()

        End Sub

        Public Sub EndTransaction(ByVal commit As Boolean)

            GAccountGAGlobal_definst.GA.EndTransaction(commit)
            GSaleGSLGlobal_definst.GSL.EndTransaction(commit)

        End Sub

        Public Function GetNotAlreadyStoredQuantity(ByVal TicketCode As GBasic.GBString, _
                                                    ByVal TicketMinUnit As Integer, ByRef TicketQuantity As Integer) As Boolean

            Return (GSaleGSLGlobal_definst.GSL.GetNotAlreadyStoredQuantity(TicketCode, TicketMinUnit, TicketQuantity))

        End Function

        ''' <summary>
        ''' Marks the ticket as stored on the sale side first, then on the account side; the account
        ''' update runs only if the sale update returned True, and the result is False if either one
        ''' fails.
        ''' </summary>
        Public Function UpdateIsAlreadyStored(ByVal TicketCode As GBasic.GBString, _
                                              ByVal TicketMinUnit As Integer, _
                                              ByVal GCommit As Boolean) As Boolean

            Dim Res As Boolean = True

            If Res Then

                Res = GSaleGSLGlobal_definst.GSL.UpdateIsAlreadyStored(TicketCode, TicketMinUnit, _
                                                               New GBasic.GBBoolean(True), cs.InternalRef, cs.CompanyCode, _
                                                               GCommit)

            End If

            If Res Then

                Res = GAccountGAGlobal_definst.GA.UpdateIsAlreadyStored( _
                        cs, TicketCode, TicketMinUnit, _
                        New GBasic.GBBoolean(True), GCommit)

            End If

            Return (Res)

        End Function

        ''' <summary>
        ''' True only when the owner's preferred stock for this stock's article is found, is not
        ''' Nothing and matches the stock's CompanyCode and Code; a failed lookup counts as not
        ''' preferred.
        ''' </summary>
        Public Function IsPreferedStock(ByVal stock As GStock.GStock) As Boolean

            Dim preferedStock As GStock.GStock = Nothing
            Dim bRes As Boolean = False

            If GStock.GGStock.GetPreferedStock(owner, stock.Article_CompanyCode, stock.Article_Code, preferedStock) Then

                If Not preferedStock Is Nothing Then

                    If preferedStock.CompanyCode.Value = stock.CompanyCode.Value AndAlso _
                        preferedStock.Code.Value = stock.Code.Value Then

                        bRes = True

                    End If

                End If

            End If

            Return bRes

        End Function

    End Class

    ''' <summary>
    ''' Returns False at once if either library fails to initialise; otherwise returns the final
    ''' Res. Once a step sets Res to False it stays False, so every later ticket step is skipped and
    ''' each later transaction pair is ended with False while the loops still run to the end.
    ''' </summary>
    Public Function Adjust(ByVal stockList As GStock.GCollectionGStock, _
                           ByVal startDate As GBasic.GBDate, _
                           ByVal endDate As GBasic.GBDate, _
                           ByVal reasonCode As GBasic.GBString) As Boolean

        Dim Res As Boolean = True
        Dim quantity As Integer
        Dim flow As New GStock.GFlow
        Dim csList As New GAccount.GCollectionGCashState
        Dim cs As GAccount.GCashState
        Dim logFile As New GBasic.GLogFile
        Dim adjCS As GAdjuster.AdjCashState
        Dim csRef As String
        Dim stock As GStock.GStock
        Dim ticket As GStock.GArticleTicket
        Dim TicketList As GBasic.GGenericCollection(Of GStock.GArticleTicket)


        ' Reset empties the log, so it holds only this run.
        logFile.Init("Stock_Adjust.log")
        logFile.Reset()
        logFile.Log("STOCK ADJUSTEMENT - " & Now, False, True)
        logFile.Log("", False, True)

        Res = GAccountGAGlobal_definst.GA.Init(UI.Company.Code)

        If Not Res Then Return False

        Res = GSaleGSLGlobal_definst.GSL.Init()

        If Not Res Then Return False

        MakeCSList(stockList, startDate, endDate, csList)

        For Each cs In csList

            adjCS = New AdjCashState(cs)
            ' csRef only labels log lines, e.g. company 01, user U7, model M2, desk D3 and
            ' position 4 give "<date> 01-U7-M2-D3-4".
            csRef = cs.AccountingDate.DateFormatString() & " " & _
                        cs.CompanyCode.Value & "-" & _
                        cs.UserCode.Value & "-" & _
                        cs.CashDeskModelCode.Value & "-" & _
                        cs.CashDeskCode.Value & "-" & _
                        cs.PositionNumber

            For Each stock In stockList

                ' A stock is adjusted for this cash state only if it is the owner's preferred
                ' stock for its article, and the sale connection is opened only when such a stock
                ' is met.
                If Not adjCS.IsPreferedStock(stock) Then Continue For

                If Not adjCS.open() Then Continue For

                ' The stock transaction is opened first and ended last, so it wraps the account
                ' and sale transactions.
                GStock.GGStock.BeginTransaction()
                adjCS.BeginTransaction()

                TicketList = Nothing : stock.GetTicketList(TicketList)

                For Each ticket In TicketList

                    If Res Then Res = adjCS.GetNotAlreadyStoredQuantity(ticket.TicketCode, ticket.TicketMinUnit, quantity)

                    If Res Then

                        ' The unstored quantity is negated and passed through the ticket's own
                        ' conversion; a zero result writes no flow, but the ticket is still marked
                        ' as stored below.
                        quantity = ticket.GetSaleFlowQuantity(-quantity)

                        logFile.Log(csRef & " STOCK " & stock.Code.Value & " " & ticket.TicketCode.Value & ticket.TicketMinUnit & " " & quantity, False, True)

                        If quantity <> 0 Then

                            ' The single flow object created above is refilled by InitFlow for
                            ' every ticket before it is added.
                            Call InitFlow(cs, quantity, reasonCode, flow)
                            Res = stock.AddNewFlow(flow, False)

                        End If

                    End If

                    ' Marking runs after the flow is added and inside the same transactions; it
                    ' passes False as GCommit and leaves the outcome to the EndTransaction calls
                    ' below.
                    If Res Then Res = adjCS.UpdateIsAlreadyStored(ticket.TicketCode, ticket.TicketMinUnit, False)

                Next ticket

                adjCS.EndTransaction(Res)

                GStock.GGStock.EndTransaction(Res)

            Next

            ' Closes the sale connection once per cash state, after all its stocks.
            adjCS.close()

        Next

        logFile.CloseLog()

        Return (Res)

    End Function

    ''' <summary>
    ''' Fills a sale-type flow dated on the cash state's accounting date. Every insert code comes
    ''' from the cash state except the cash desk company code, which is taken from UI.CashDesk.
    ''' </summary>
    Private Sub InitFlow(ByVal cs As GAccount.GCashState, _
                         ByVal Quantity As Integer, _
                         ByVal ReasonCode As GBasic.GBString, _
                         ByRef Flow As GStock.GFlow)

        With Flow

            .Quantity = Quantity
            .Type = GStock.GDeclaration.EFlowType.ESale
            .ReasonCode.Value = ReasonCode.Value
            .FlowDate.Value = cs.AccountingDate.Value

            .InsertCashDeskModelCompanyCode.Value = cs.CompanyCode.Value
            .InsertCashDeskModelCode.Value = cs.CashDeskModelCode.Value
            .InsertCompanyCode.Value = cs.CompanyCode.Value
            .InsertUserCode.Value = cs.UserCode.Value
            .InsertCashDeskCompanyCode.Value = UI.CashDesk.CompanyCode.Value
            .InsertCashDeskCode.Value = cs.CashDeskCode.Value

        End With

    End Sub


    ''' <summary>
    ''' Copies a collection into a new one keyed "CompanyCode-Code", e.g. company 01 and code S1
    ''' give the key "01-S1".
    ''' </summary>
    Private Sub MakeStockList(ByVal ExternalList As GStock.GCollectionGStock, _
                               ByRef stockList As GStock.GCollectionGStock)

        Dim stockKey As String
        Dim stock As GStock.GStock

        stockList = New GStock.GCollectionGStock
        For Each stock In ExternalList
            stockKey = stock.CompanyCode.Value & "-" & stock.Code.Value
            stockList.Add(stock, stockKey, Nothing, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Gathers the cash states that hold unstored sales of any ticket of any stock in the period,
    ''' keyed by InternalRef so that a cash state found through several tickets or stocks is added
    ''' once. A single cs object is reused as the search filter: only its company, cash desk model,
    ''' cash desk and user codes are set, and they are overwritten from each stock's owner fields.
    ''' </summary>
    Private Sub MakeCSList(ByVal stockList As GStock.GCollectionGStock, _
                           ByVal startDate As GBasic.GBDate, _
                           ByVal endDate As GBasic.GBDate, _
                           ByRef csList As GAccount.GCollectionGCashState)

        Dim tempList As New GAccount.GCollectionGCashState
        Dim csRef As String
        Dim cs As New GAccount.GCashState
        Dim stock As GStock.GStock
        Dim ticket As GStock.GArticleTicket
        Dim TicketList As GBasic.GGenericCollection(Of GStock.GArticleTicket)
        Dim auxCS As GAccount.GCashState

        csList = New GAccount.GCollectionGCashState

        For Each stock In stockList

            TicketList = Nothing : stock.GetTicketList(TicketList)

            With cs
                .CompanyCode.Value = stock.CompanyCode.Value
                .CashDeskModelCode.Value = stock.OwnerCashDeskModelCode.Value
                .CashDeskCode.Value = stock.OwnerCashDeskCode.Value
                .UserCode.Value = stock.OwnerUserCode.Value
            End With

            For Each ticket In TicketList

                If GAccountGAGlobal_definst.GA.GetNotStoredCSList _
                    (UI.Company.Code, cs, ticket.TicketCode, ticket.TicketMinUnit, _
                     startDate, endDate, tempList) Then

                    For Each auxCS In tempList

                        csRef = auxCS.InternalRef.Value

                        If Not csList.ExistItem(csRef) Then

                            csList.Add(auxCS, csRef, Nothing, Nothing)

                        End If

                    Next

                End If

            Next ticket

        Next stock


    End Sub


End Class
