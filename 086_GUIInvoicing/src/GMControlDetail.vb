' Empties the ControlDetail table and inserts one ControlDetail row per call. GCommit decides
' whether the method begins and ends its own transaction, and each step runs only after the
' previous one succeeded. A failure stores the class and method names in GB.Error.
Option Strict Off
Option Explicit On
Friend Class GMControlDetail
    Function DeleteAllControlDetail(ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        DeleteAllControlDetail = True
        If GCommit Then DeleteAllControlDetail = MDB.BeginTransaction
        Query = "Delete From ControlDetail"
        If DeleteAllControlDetail Then DeleteAllControlDetail = MDB.ExecuteQuery(Query)
        ' The flag is passed with single parentheses, so if EndTransaction takes it ByRef it could
        ' change the returned result, unlike the doubled form in AddNewControlDetail.
        If GCommit Then MDB.EndTransaction(DeleteAllControlDetail)
        If Not DeleteAllControlDetail Then
            GB.Error.Class = "GMControlDetail"
            GB.Error.Method = "DeleteAllControlDetail"
        End If
    End Function
    
    ''' <summary>
    ''' Builds one INSERT with seventeen columns, and the value lines below must stay in the same
    ''' order as the column list.
    ''' </summary>
    Function AddNewControlDetail(ByVal ControlDetail As GInvoicing.GControlDetail, ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        Dim OK As Boolean
        OK = True
        
        Query = "Insert into ControlDetail (GroupCode,ContractCustomerCode,ContractCustomerName,"
        Query = Query & "Voucher,UserCode,CashDeskCode,CashDeskModelCode,TicketCode,TicketUsage,TicketLabel,PriceGroupCode,UnitPrice,Quantity,Amount,TermAmount,SaleAmount,OperationType)"
        Query = Query & " Values ("
        Query = Query & ControlDetail.GroupCode.VBtoSQL & ","
        Query = Query & ControlDetail.ContractCustomerCode.VBtoSQL & ","
        Query = Query & ControlDetail.ContractCustomerName.VBtoSQL & ","

        Query = Query & ControlDetail.Voucher.VBtoSQL & ","
        Query = Query & ControlDetail.UserCode.VBtoSQL & ","
        Query = Query & ControlDetail.CashDeskCode.VBtoSQL & ","
        Query = Query & ControlDetail.CashDeskModelCode.VBtoSQL & ","
        Query = Query & ControlDetail.TicketCode.VBtoSQL & ","
        ' TicketUsage and OperationType are written through CStr rather than VBtoSQL, so they go
        ' in as the bare text of their values.
        Query = Query & CStr(ControlDetail.TicketUsage) & ","
        Query = Query & ControlDetail.TicketLabel.VBtoSQL & ","
        Query = Query & ControlDetail.PriceGroupCode.VBtoSQL & ","
        Query = Query & ControlDetail.UnitPrice.VBtoSQL & ","
        ' Quantity is concatenated directly, relying on the implicit conversion to text that
        ' Option Strict Off allows.
        Query = Query & ControlDetail.Quantity & ","
        Query = Query & ControlDetail.Amount.VBtoSQL & ","
        Query = Query & ControlDetail.TermAmount.VBtoSQL & ","
        Query = Query & ControlDetail.SaleAmount.VBtoSQL & ","
        Query = Query & CStr(ControlDetail.OperationType)
        Query = Query & ")"
        ' The transaction, if requested, is begun only once the statement text is complete.
        If GCommit Then OK = MDB.BeginTransaction
        If OK Then OK = MDB.ExecuteQuery(Query)
        If GCommit Then MDB.EndTransaction((OK))
        If Not OK Then
            GB.Error.Class = "GMControlDetail"
            GB.Error.Method = "AddNewControlDetail"
            ' Info names the customer code and name of the row that failed.
            GB.Error.Info = ControlDetail.ContractCustomerCode.Value & " " & ControlDetail.ContractCustomerName.Value
        End If
        AddNewControlDetail = OK
    End Function
    
End Class
