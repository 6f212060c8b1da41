' Writes two customer account tables. CustomerAccountDetail rows carry an operation's date, code,
' type, amounts, comment, credit, external reference and section, and CustomerAccount rows carry
' invoice, payment, credit, balance, guarantee and sale amounts per customer. Each table has a
' delete method that removes every row and an add method that inserts one object. All four share
' the same sequence: an optional own transaction controlled by GCommit, a step that runs only if
' the previous one succeeded, and error fields set on failure. The CustomerAccount pair records
' GMCustomerAccount as the class name in those fields.
Option Strict Off
Option Explicit On
Friend Class GMCustomerAccountDetail
    Function DeleteAllCustomerAccountDetail(ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        DeleteAllCustomerAccountDetail = True
        If GCommit Then DeleteAllCustomerAccountDetail = MDB.BeginTransaction
        Query = "DELETE FROM CustomerAccountDetail"
        If DeleteAllCustomerAccountDetail Then DeleteAllCustomerAccountDetail = MDB.ExecuteQuery(Query)
        ' As in the other single-parenthesis calls, the flag is passed as a variable, so a ByRef
        ' parameter in EndTransaction could alter the returned value.
        If GCommit Then MDB.EndTransaction(DeleteAllCustomerAccountDetail)
        If Not DeleteAllCustomerAccountDetail Then
            GB.Error.Class = "GMCustomerAccountDetail"
            GB.Error.Method = "DeleteAllCustomerAccountDetail"
        End If
    End Function
    
    ''' <summary>
    ''' Builds an INSERT with twelve columns, filled in the order of the value lines below.
    ''' </summary>
    Function AddNewCustomerAccountDetail(ByVal CustomerAccountDetail As GInvoicing.GCustomerAccountDetail, ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        Dim OK As Boolean
        OK = True
        
        Query = "INSERT INTO CustomerAccountDetail (ContractCustomerCode,ContractCustomerName"
        Query = Query & ",OperationDate,OperationCode,OperationType,Amount,PaymentAmountRest"
        Query = Query & ",SaleAmount,Comment,Credit,ExternalRef, Section)"
        Query = Query & " VALUES ("
            Query = Query & CustomerAccountDetail.ContractCustomerCode.VBtoSQL & ","
            Query = Query & CustomerAccountDetail.ContractCustomerName.VBtoSQL & ","
            ' The operation date is rendered for MDB.BaseType, so the literal's form follows the
            ' database type.
            Query = Query & CustomerAccountDetail.OperationDate.DateVBtoSQL(MDB.BaseType) & ","
            Query = Query & CustomerAccountDetail.OperationCode.VBtoSQL & ","
            Query = Query & CStr(CustomerAccountDetail.OperationType) & ","
            Query = Query & CustomerAccountDetail.Amount.VBtoSQL & ","
            Query = Query & CustomerAccountDetail.PaymentAmountRest.VBtoSQL & ","
            Query = Query & CustomerAccountDetail.SaleAmount.VBtoSQL & ","
            Query = Query & CustomerAccountDetail.Comment.VBtoSQL & ","
            ' Unlike the other VBtoSQL calls here, Credit's VBtoSQL also takes MDB.BaseType, so
            ' its literal depends on the database type too.
            Query = Query & CustomerAccountDetail.Credit.VBtoSQL(MDB.BaseType) & ","
            ' Section is the last value and is appended through implicit conversion, with no
            ' VBtoSQL.
            Query = Query & CustomerAccountDetail.ExternalRef.VBtoSQL & "," & CustomerAccountDetail.Section
            Query = Query & ")"
        If GCommit Then OK = MDB.BeginTransaction
        If OK Then OK = MDB.ExecuteQuery(Query)
        If GCommit Then MDB.EndTransaction((OK))
        If Not OK Then
            GB.Error.Class = "GMCustomerAccountDetail"
            GB.Error.Method = "AddNewCustomerAccountDetail"
            GB.Error.Info = CustomerAccountDetail.ContractCustomerCode.Value & " " & CustomerAccountDetail.ContractCustomerName.Value
        End If
        AddNewCustomerAccountDetail = OK
    End Function
    
    ''' <summary>
    ''' Empties CustomerAccount with the same flag rules as DeleteAllCustomerAccountDetail.
    ''' </summary>
    Function DeleteAllCustomerAccount(ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        DeleteAllCustomerAccount = True
        If GCommit Then DeleteAllCustomerAccount = MDB.BeginTransaction
        Query = "DELETE FROM CustomerAccount"
        If DeleteAllCustomerAccount Then DeleteAllCustomerAccount = MDB.ExecuteQuery(Query)
        If GCommit Then MDB.EndTransaction(DeleteAllCustomerAccount)
        If Not DeleteAllCustomerAccount Then
            GB.Error.Class = "GMCustomerAccount"
            GB.Error.Method = "DeleteAllCustomerAccount"
        End If
    End Function
    
    ''' <summary>
    ''' Inserts one CustomerAccount row of eight columns. Every value goes through VBtoSQL, so none
    ''' relies on implicit conversion.
    ''' </summary>
    Function AddNewCustomerAccount(ByVal CustomerAccount As GInvoicing.GCustomerAccount, ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        Dim OK As Boolean
        OK = True
        
        Query = "INSERT INTO CustomerAccount (ContractCustomerCode,ContractCustomerName,"
        Query = Query & "InvoiceAmount,PaymentAmount,CreditAmount,Balance,Guarantee,SaleAmount)"
        Query = Query & " VALUES ("
            Query = Query & CustomerAccount.ContractCustomerCode.VBtoSQL & ","
            Query = Query & CustomerAccount.ContractCustomerName.VBtoSQL & ","
            Query = Query & CustomerAccount.InvoiceAmount.VBtoSQL & ","
            Query = Query & CustomerAccount.PaymentAmount.VBtoSQL & ","
            Query = Query & CustomerAccount.CreditAmount.VBtoSQL & ","
            Query = Query & CustomerAccount.Balance.VBtoSQL & ","
            Query = Query & CustomerAccount.Guarantee.VBtoSQL & ","
            Query = Query & CustomerAccount.SaleAmount.VBtoSQL
            Query = Query & ")"
        If GCommit Then OK = MDB.BeginTransaction
        If OK Then OK = MDB.ExecuteQuery(Query)
        ' For example, with GCommit True, a successful BeginTransaction and a failed ExecuteQuery,
        ' OK is False. EndTransaction then receives False, the error fields and Info are set, and
        ' the method returns False.
        If GCommit Then MDB.EndTransaction((OK))
        If Not OK Then
            GB.Error.Class = "GMCustomerAccount"
            GB.Error.Method = "AddNewCustomerAccount"
            GB.Error.Info = CustomerAccount.ContractCustomerCode.Value & " " & CustomerAccount.ContractCustomerName.Value
        End If
        AddNewCustomerAccount = OK
    End Function
    
End Class
