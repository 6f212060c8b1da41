' Clears and refills the ContractFollowUp and ContractFollowUpDetail tables, one SQL statement per
' call. Every method follows the same path: a Boolean result starts True, a transaction is begun
' only when GCommit is set, the statement runs only if the previous step succeeded, the outcome is
' handed to MDB.EndTransaction, and on failure the class and method names are written to GB.Error.
' With GCommit False no transaction call is made here, so grouping a full delete with the inserts
' that follow is left to the caller. The delete methods have no filter and empty the whole table.
Option Strict Off
Option Explicit On
Friend Class GMContractFollowUp

    ''' <summary>
    ''' Deletes every ContractFollowUp row and returns True on success. With GCommit False the
    ''' result stays True until ExecuteQuery reports. With GCommit True and a failing
    ''' BeginTransaction, the DELETE is skipped, False goes to EndTransaction and the error fields
    ''' are set.
    ''' </summary>
    Function DeleteAllContractFollowUp(ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        DeleteAllContractFollowUp = True
        If GCommit Then DeleteAllContractFollowUp = MDB.BeginTransaction
        Query = "DELETE FROM ContractFollowUp"
        If DeleteAllContractFollowUp Then DeleteAllContractFollowUp = MDB.ExecuteQuery(Query)
        ' The doubled parentheses pass the flag as an expression, so EndTransaction cannot change
        ' the returned result even if its parameter is ByRef. It is called whenever a transaction
        ' was requested, including after a failed start.
        If GCommit Then MDB.EndTransaction((DeleteAllContractFollowUp))
        If Not DeleteAllContractFollowUp Then
            GB.Error.Class = "GMContractFollowUp"
            GB.Error.Method = "DeleteAllContractFollowUp"
            End If
    End Function
    
    ''' <summary>
    ''' Builds one INSERT from the follow-up object, and the value order must match the column list.
    ''' SalePayment fills SaleAmount, TermPayment fills TermAmount, and InvoiceRest and
    ''' InvoiceRestEUR fill InvoiceAmount and InvoiceAmountEURO.
    ''' </summary>
    Function AddNewContractFollowUp(ByVal ContractFollowUp As GContractFollowup, ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        AddNewContractFollowUp = True
        Query = "INSERT INTO ContractFollowUp (ContractCustomerCode,ContractCustomerLabel,"
        Query = Query & "TurnOver,SaleAmount,TermAmount,InvoiceAmount,InvoiceAmountEURO)"
        Query = Query & " VALUES ("
            ' Each value is rendered by its own VBtoSQL and joined with commas.
            Query = Query & ContractFollowUp.ContractCustomer.Code.VBtoSQL & ","
            Query = Query & ContractFollowUp.ContractCustomer.Name.VBtoSQL & ","
            Query = Query & ContractFollowUp.TurnOver.VBtoSQL & ","
            Query = Query & ContractFollowUp.SalePayment.VBtoSQL & ","
            Query = Query & ContractFollowUp.TermPayment.VBtoSQL & ","
            Query = Query & ContractFollowUp.InvoiceRest.VBtoSQL & ","
            Query = Query & ContractFollowUp.InvoiceRestEUR.VBtoSQL
            Query = Query & ")"
        If GCommit Then AddNewContractFollowUp = MDB.BeginTransaction
        If AddNewContractFollowUp Then
            AddNewContractFollowUp = MDB.ExecuteQuery(Query)
        End If
        If GCommit Then MDB.EndTransaction((AddNewContractFollowUp))
        If Not AddNewContractFollowUp Then
            GB.Error.Class = "GMContractFollowUp"
            GB.Error.Method = "AddNewContractFollowUp"
            ' The customer code and name identify which row failed to insert.
            GB.Error.Info = ContractFollowUp.ContractCustomer.Code.Value & " " & ContractFollowUp.ContractCustomer.Name.Value
            End If
    End Function
    
    Function DeleteAllContractFollowUpDetail(ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        DeleteAllContractFollowUpDetail = True
        If GCommit Then DeleteAllContractFollowUpDetail = MDB.BeginTransaction
        Query = "DELETE FROM ContractFollowUpDetail"
        If DeleteAllContractFollowUpDetail Then DeleteAllContractFollowUpDetail = MDB.ExecuteQuery(Query)
        If GCommit Then MDB.EndTransaction((DeleteAllContractFollowUpDetail))

        If Not DeleteAllContractFollowUpDetail Then
            GB.Error.Class = "GMContractFollowUp"
            GB.Error.Method = "DeleteAllContractFollowUpDetail"
            End If
    End Function
    
    ''' <summary>
    ''' Unlike the methods above, this one works on a local OK flag and copies it to the result only
    ''' at the end.
    ''' </summary>
    Function AddNewContractFollowUpDetail(ByVal ContractFollowUpDetail As GContractFollowUpDetail, ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        Dim OK As Boolean
        Dim cDateRev As New GBasic.GBString
        OK = True
        
        ' The reversed-date text from DateFormatStringRevDB is wrapped in a GBString so it can be
        ' rendered through VBtoSQL. It fills DateRev alongside the plain AccountingDate.
        cDateRev.Value = ContractFollowUpDetail.AccountingDate.DateFormatStringRevDB
        
        Query = "INSERT INTO ContractFollowUpDetail (ContractCustomer, AccountingDate,"
        Query = Query & "DateRev, Quantity, Group_Code, Amount, AmountInvoice"
        Query = Query & ") VALUES ("
            Query = Query & ContractFollowUpDetail.ContractCustomer.VBtoSQL & ","
            ' The date literal is produced with MDB.BaseType, so its form follows the database
            ' type in use.
            Query = Query & ContractFollowUpDetail.AccountingDate.DateVBtoSQL(MDB.BaseType) & ","
            Query = Query & cDateRev.VBtoSQL & ","
            ' Quantity is appended without VBtoSQL. Option Strict Off lets it convert to text
            ' implicitly.
            Query = Query & ContractFollowUpDetail.Quantity & ","
            Query = Query & ContractFollowUpDetail.Group_Code.VBtoSQL & ","
            Query = Query & ContractFollowUpDetail.Amount.VBtoSQL & "," & ContractFollowUpDetail.AmountInvoice.VBtoSQL

            Query = Query & ")"
            If GCommit Then
                OK = MDB.BeginTransaction
            End If
        If OK Then OK = MDB.ExecuteQuery(Query)
        If GCommit Then MDB.EndTransaction((OK))
        If Not OK Then
            GB.Error.Class = "GMContractFollowUp"
            GB.Error.Method = "AddNewContractFollowUpDetail"
            End If
        AddNewContractFollowUpDetail = OK
    End Function
End Class
