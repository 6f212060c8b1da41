''' <summary>
''' Empties and fills the OrderHisto table and reports success as a Boolean. The ProgId attribute
''' registers the class for COM under that name, so COM clients can create it as well as .NET code.
''' Each method starts a flag at True and opens a transaction of its own only when GCommit is True.
''' The statement runs only while the flag holds, and EndTransaction receives the outcome. Failures
''' write the class, the method and, for inserts, key values to GGlobal.GRCI.Error.
''' </summary>
<System.Runtime.InteropServices.ProgId("GMROrderHisto_NET.GMROrderHisto")> Public Class GMROrderHisto
    Function DeleteAllGROrderHisto(ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        DeleteAllGROrderHisto = True
        If GCommit = True Then DeleteAllGROrderHisto = GGlobal.MDB.BeginTransaction

        SQL = "DELETE FROM OrderHisto"

        ' If BeginTransaction returned False, this DELETE is skipped and the method returns False.
        If DeleteAllGROrderHisto = True Then DeleteAllGROrderHisto = GGlobal.MDB.ExecuteQuery(SQL)

        If GCommit = True Then GGlobal.MDB.EndTransaction(DeleteAllGROrderHisto)

        If DeleteAllGROrderHisto = False Then
            GGlobal.GRCI.Error.Class = "GMROrderHisto"
            GGlobal.GRCI.Error.Method = "DeleteAllGROrderHisto"
        End If

    End Function

    Function AddNewGROrderHisto(ByVal ROrderHisto As GROrderHisto, ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        AddNewGROrderHisto = True

        ' Twenty-one columns pair with twenty-one values by position, from CompanyCode through
        ' PeriodLabel.
        SQL = " INSERT INTO OrderHisto (CompanyCode,OrderCode,Status,Ticket,PriceGroupCode,"
        SQL = SQL & "Label,Quantity,Price,EuroPrice,Amount,EuroAmount,Valid,Col1,Col2,Col3,"
        SQL = SQL & "Col4,Col5,Col6,PeriodStartDate,PeriodEndDate,PeriodLabel)"

        SQL = SQL & " VALUES (" & ROrderHisto.CompanyCode.VBtoSQL

        SQL = SQL & "," & ROrderHisto.OrderCode.VBtoSQL

        ' Status and Quantity are joined by plain concatenation, not VBtoSQL.
        SQL = SQL & "," & ROrderHisto.Status

        SQL = SQL & "," & ROrderHisto.Ticket.VBtoSQL

        SQL = SQL & "," & ROrderHisto.PriceGroupCode.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Label.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Quantity

        SQL = SQL & "," & ROrderHisto.Price.VBtoSQL

        SQL = SQL & "," & ROrderHisto.EuroPrice.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Amount.VBtoSQL

        SQL = SQL & "," & ROrderHisto.EuroAmount.VBtoSQL

        ' Valid uses the VBtoSQL overload that takes the database base type. In MileHisto, by
        ' contrast, Valid is concatenated directly.
        SQL = SQL & "," & ROrderHisto.Valid.VBtoSQL(GGlobal.MDB.BaseType)

        SQL = SQL & "," & ROrderHisto.Col1.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Col2.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Col3.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Col4.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Col5.VBtoSQL

        SQL = SQL & "," & ROrderHisto.Col6.VBtoSQL

        ' Period dates are rendered for GGlobal.MDB.BaseType.
        SQL = SQL & "," & ROrderHisto.PeriodStartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)

        SQL = SQL & "," & ROrderHisto.PeriodEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)

        SQL = SQL & "," & ROrderHisto.PeriodLabel.VBtoSQL

        SQL = SQL & ")"

        ' Trace: with GCommit True, Begin succeeds, ExecuteQuery returns False, EndTransaction
        ' receives False, and the error fields are filled.
        If GCommit = True Then AddNewGROrderHisto = GGlobal.MDB.BeginTransaction
        If AddNewGROrderHisto = True Then AddNewGROrderHisto = GGlobal.MDB.ExecuteQuery(SQL)
        If GCommit = True Then GGlobal.MDB.EndTransaction(CBool(AddNewGROrderHisto))

        If AddNewGROrderHisto = False Then
            GGlobal.GRCI.Error.Class = "GROrderHisto"
            GGlobal.GRCI.Error.Method = "AddNewGROrderHisto"
            ' Info joins the company, ticket and client values with dashes.
            GGlobal.GRCI.Error.Info = ROrderHisto.CompanyCode.Value & "-" & ROrderHisto.Ticket.Value & "-" & ROrderHisto.Client.Value
        End If

    End Function
End Class
