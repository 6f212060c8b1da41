''' <summary>
''' Collapses the sale flows of each stock within a period into one sale flow that carries their
''' summed quantity and is dated at the period end. Consolid drives the loop and the per-stock
''' transaction. InitFlow fills the replacement flow with the reason code and the session's company,
''' cashier and cash desk codes.
''' </summary>
Public Class GConsolider

    Public Function Consolid(ByVal stockList As GStock.GCollectionGStock, ByVal startDate As GBasic.gBDate, ByVal endDate As GBasic.gBDate, ByVal reasonCode As GBasic.gBString) As Boolean
        Dim q As Integer
        Dim ret As Boolean
        Dim stock As GStock.GStock
        Dim flow As GStock.GFlow

        ' One GFlow instance is refilled by InitFlow before every AddNewFlow call.
        flow = New GStock.GFlow
        For Each stock In stockList
            ' A failed quantity read skips the stock. For example, sales of 4, 3 and -2 in the
            ' period give q = 5.
            ret = GStock.GGStock.GetFlowQuantity(stock, GStock.GDeclaration.EFlowType.ESale, startDate, endDate, q)
            If Not ret Then Continue For
            ' A zero total leaves the stock untouched. The delete and the insert share one
            ' transaction, and EndTransaction receives the outcome of the last step that ran.
            If q Then
                GStock.GGStock.BeginTransaction()
                ret = GStock.GGStock.DeleteFlowInPeriod(stock, GStock.GDeclaration.EFlowType.ESale, startDate, endDate, False)
                If ret Then
                    InitFlow(q, reasonCode, endDate, flow)
                    ret = stock.AddNewFlow(flow, False)
                End If
                GStock.GGStock.EndTransaction(ret)
            End If
        Next stock
        ' Per-stock failures do not change the result; True is returned once the loop ends.
        Return True
    End Function

    Private Sub InitFlow(ByVal quantity As Integer, ByVal reasonCode As GBasic.gBString, ByVal endDate As GBasic.gBDate, ByVal flow As GStock.GFlow)

        flow.Quantity = quantity
        flow.ReasonCode.Value = reasonCode.Value

        flow.InsertCompanyCode.Value = GGlobal.UI.Company.Code.Value
        flow.InsertUserCode.Value = GGlobal.UI.Cashier.Code.Value
        flow.InsertCashDeskCompanyCode.Value = GGlobal.UI.CashDesk.CompanyCode.Value
        flow.InsertCashDeskCode.Value = GGlobal.UI.CashDesk.Code.Value

        flow.Type = GStock.GDeclaration.EFlowType.ESale
        'DO NOT SET CASHDESKID OR USERID BECAUSE CONSOLIDATION IS DONE WITHOUT CASHDESK CONNECTION
        flow.FlowDate.Value = endDate.Value

    End Sub

End Class
