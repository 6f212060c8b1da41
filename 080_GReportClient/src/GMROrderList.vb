''' <summary>
''' Empties and fills the OrderList and SOOrderList tables. One method clears both, one inserts a
''' single OrderList row, and one inserts a single SOOrderList row. SOOrderList rows also carry
''' CompanyCode and OrderCode. Every method starts its result at True and opens a transaction of its
''' own only when GCommit is True. Each statement runs only while the result is still True, and
''' EndTransaction receives the outcome. The clear and OrderList insert methods record failures on
''' GGlobal.GRCI.Error. The SOOrderList insert reports failure only through its return value.
''' </summary>
Public Class GMROrderList
    Function DeleteAllGROrderList(ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        DeleteAllGROrderList = True
        If GCommit = True Then DeleteAllGROrderList = GGlobal.MDB.BeginTransaction

        ' SOOrderList is cleared first. If that DELETE fails, the OrderList DELETE is skipped and
        ' the result stays False. With GCommit True, both deletes share one transaction.
        SQL = "DELETE FROM SOOrderList"
        If DeleteAllGROrderList = True Then DeleteAllGROrderList = GGlobal.MDB.ExecuteQuery(SQL)

        SQL = "DELETE FROM OrderList"
        If DeleteAllGROrderList = True Then DeleteAllGROrderList = GGlobal.MDB.ExecuteQuery(SQL)

        ' EndTransaction receives one combined outcome for both deletes.
        If GCommit = True Then GGlobal.MDB.EndTransaction(DeleteAllGROrderList)

        If DeleteAllGROrderList = False Then
            GGlobal.GRCI.Error.Class = "GMROrderList"
            GGlobal.GRCI.Error.Method = "DeleteAllGROrderList"
        End If

    End Function

    Function AddNewGROrderList(ByVal ROrderList As GROrderList, ByVal GCommit As Boolean) As Boolean
        Dim SQL As String
        AddNewGROrderList = True

        ' Twenty-six columns pair with twenty-six values by position. A column added to any of
        ' these four lines needs its value at the matching place below.
        SQL = " INSERT INTO OrderList (CompanyCode,OrderCode,OrderDate,ClientCode,ClientName,StatusLabel,"

        SQL = SQL & "SourceLabel,SaleDate,CashdeskModelCode,CashdeskModelLabel,CashdeskCode,CashdeskLabel,"

        SQL = SQL & "SendToHome,Address1,Address2,Address3,PostCode,Town,CountryLabel,EditionDate,"

        SQL = SQL & "InsertDate,CancelDate,CancelReasonLabel,ExternalRef,Comment,Amount)"

        SQL = SQL & " VALUES (" & ROrderList.CompanyCode.VBtoSQL
        SQL = SQL & "," & ROrderList.OrderCode.VBtoSQL
        ' OrderDate, SaleDate, EditionDate, InsertDate and CancelDate are each rendered with
        ' GGlobal.MDB.BaseType passed in.
        SQL = SQL & "," & ROrderList.OrderDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & ROrderList.ClientCode.VBtoSQL
        SQL = SQL & "," & ROrderList.ClientName.VBtoSQL
        SQL = SQL & "," & ROrderList.StatusLabel.VBtoSQL
        SQL = SQL & "," & ROrderList.SourceLabel.VBtoSQL
        SQL = SQL & "," & ROrderList.SaleDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & ROrderList.CashdeskModelCode.VBtoSQL
        SQL = SQL & "," & ROrderList.CashdeskModelLabel.VBtoSQL
        SQL = SQL & "," & ROrderList.CashdeskCode.VBtoSQL
        SQL = SQL & "," & ROrderList.CashdeskLabel.VBtoSQL
        ' SendToHome uses the VBtoSQL overload that takes the base type. The neighbouring text
        ' fields use the plain form.
        SQL = SQL & "," & ROrderList.SendToHome.VBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & ROrderList.Address1.VBtoSQL
        SQL = SQL & "," & ROrderList.Address2.VBtoSQL
        SQL = SQL & "," & ROrderList.Address3.VBtoSQL
        SQL = SQL & "," & ROrderList.PostCode.VBtoSQL
        SQL = SQL & "," & ROrderList.Town.VBtoSQL
        SQL = SQL & "," & ROrderList.CountryLabel.VBtoSQL
        SQL = SQL & "," & ROrderList.EditionDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & ROrderList.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & ROrderList.CancelDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & ROrderList.CancelReasonLabel.VBtoSQL
        SQL = SQL & "," & ROrderList.ExternalRef.VBtoSQL
        SQL = SQL & "," & ROrderList.Comment.VBtoSQL
        SQL = SQL & "," & ROrderList.Amount.VBtoSQL
        SQL = SQL & ")"

        ' The flag is replaced by BeginTransaction's result only when GCommit is True. Otherwise
        ' it stays True and the INSERT runs at once.
        If GCommit = True Then AddNewGROrderList = GGlobal.MDB.BeginTransaction
        If AddNewGROrderList = True Then AddNewGROrderList = GGlobal.MDB.ExecuteQuery(SQL)
        If GCommit = True Then GGlobal.MDB.EndTransaction(CBool(AddNewGROrderList))

        If AddNewGROrderList = False Then
            GGlobal.GRCI.Error.Class = "GROrderList"
            GGlobal.GRCI.Error.Method = "AddNewGROrderList"
            ' Info joins the company, order and client codes with dashes; for example,
            ' "01-A17-C42".
            GGlobal.GRCI.Error.Info = ROrderList.CompanyCode.Value & "-" & ROrderList.OrderCode.Value & "-" & ROrderList.ClientCode.Value

        End If

    End Function

    ''' <summary>
    ''' Inserts one SOOrderList row, following the same transaction flow as the other inserts.
    ''' </summary>
    Function AddNewGRSOOrderList(ByVal RSOOrderList As GRSOOrderList, ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        AddNewGRSOOrderList = True

        ' Eleven columns pair with eleven values in order.
        SQL = "INSERT INTO SOOrderList(CompanyCode,InternalRef,OrderCode,TicketCode,"
        SQL = SQL & "TicketLabel,Quantity,TicketPrice,Amount,TaxRate,PriceGroupCode,"
        SQL = SQL & "StartValidityDate)"

        SQL = SQL & " VALUES (" & RSOOrderList.CompanyCode.VBtoSQL
        ' InternalRef and Quantity are joined by plain concatenation, not VBtoSQL.
        SQL = SQL & "," & RSOOrderList.InternalRef
        SQL = SQL & "," & RSOOrderList.OrderCode.VBtoSQL
        SQL = SQL & "," & RSOOrderList.TicketCode.VBtoSQL
        SQL = SQL & "," & RSOOrderList.TicketLabel.VBtoSQL
        SQL = SQL & "," & RSOOrderList.Quantity
        SQL = SQL & "," & RSOOrderList.TicketPrice.VBtoSQL
        SQL = SQL & "," & RSOOrderList.Amount.VBtoSQL
        SQL = SQL & "," & RSOOrderList.TaxRate.VBtoSQL
        SQL = SQL & "," & RSOOrderList.PriceGroupCode.VBtoSQL
        ' StartValidityDate is rendered for the current database type.
        SQL = SQL & "," & RSOOrderList.StartValidityDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & ")"

        If GCommit = True Then AddNewGRSOOrderList = GGlobal.MDB.BeginTransaction
        If AddNewGRSOOrderList = True Then AddNewGRSOOrderList = GGlobal.MDB.ExecuteQuery(SQL)
        ' No error class, method or info is set in this method, so a caller sees only the False
        ' return.
        If GCommit = True Then GGlobal.MDB.EndTransaction(AddNewGRSOOrderList)

    End Function

End Class
