' Stores and reads payment rows and their links to invoices, keeping two running balances in step:
' Invoice.PaymentAmountRest and Payment.AmountRest. Every query is built as SQL text and run
' through GGlobal.MDB. For the Access driver the code uses a multi-table UPDATE list; for other
' drivers it uses UPDATE ... FROM. Each writing method takes GCommit: when True it opens its own
' transaction and ends it by passing the final result to EndTransaction, and when False it runs
' inside the caller's transaction. On failure a method fills the context of
' GGlobal.GII.Error_Renamed and returns False instead of raising.
Option Strict Off
Option Explicit On
Public Class GMPayment
	Private Enum Error_Renamed
		EFindPayment
		EFindRefund
	End Enum
    ''' <summary>
    ''' Adds up Amount over payment and refund rows of one contract customer. Amount is zeroed
    ''' first, so a failed query or a customer with no rows reads as 0.
    ''' </summary>
    Public Function GetPaymentTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef Amount As GBasic.GBDouble) As Boolean
        Dim SelectQuery As String
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Amount.Value = 0

        SelectQuery = "SELECT Sum(Amount) AS SAmount"
        SelectQuery = SelectQuery & " FROM Payment"
        ' No '=' is written into the text here, so VBtoSQLEgal must supply both the comparison and
        ' the value.
        SelectQuery = SelectQuery & " WHERE ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SelectQuery = SelectQuery & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal

        ' Guarantee rows are left out of this total; GetGuaranteeTotal sums them on their own.
        SelectQuery = SelectQuery & " AND PType IN (" & EPaymentType.EPTPayment & "," & EPaymentType.EPTRefund & ")"

        Dim ICount As Integer
        Dim IResult As Boolean
        IResult = GGlobal.MDB.ExecuteQueryWithResult(SelectQuery, MyResult, ICount)
        If IResult Then
            If ICount > 0 Then
                ' SUM over no matching rows still returns one row holding NULL, so this check
                ' keeps Amount at 0 instead of assigning DBNull.
                If Not IsDBNull(MyResult.rdoColumns("SAmount").Value) Then
                    Amount.Value = MyResult.rdoColumns("SAmount").Value
                End If
            End If
            Call MyResult.Close()
        End If

        GetPaymentTotal = IResult
    End Function
    ''' <summary>
    ''' Same shape as GetPaymentTotal but limited to guarantee rows, so the two totals never count
    ''' the same row.
    ''' </summary>
    Public Function GetGuaranteeTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef Guarantee As GBasic.GBDouble) As Boolean
        Dim SelectQuery As String
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Guarantee.Value = 0

        SelectQuery = "SELECT Sum(Amount) AS SAmount"
        SelectQuery = SelectQuery & " FROM Payment"
        SelectQuery = SelectQuery & " WHERE ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SelectQuery = SelectQuery & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal

        SelectQuery = SelectQuery & " AND PType=" & EPaymentType.EPTGuarantee

        Dim ICount As Integer
        Dim IResult As Boolean
        IResult = GGlobal.MDB.ExecuteQueryWithResult(SelectQuery, MyResult, ICount)
        If IResult Then
            If ICount > 0 Then
                If Not IsDBNull(MyResult.rdoColumns("SAmount").Value) Then
                    Guarantee.Value = MyResult.rdoColumns("SAmount").Value
                End If
            End If
        End If

        GetGuaranteeTotal = IResult
    End Function
	''' <summary>
	''' Reads the latest PaymentDate among plain payments only; refunds and guarantees are excluded.
	''' If the query succeeds but does not yield exactly one row, the function returns False and
	''' PaymentDate is left untouched.
	''' </summary>
	Public Function GetLastPaymentDate(ByRef ContractCustomer As GData.GContractCustomer, ByRef PaymentDate As GBasic.GBDate) As Boolean
		Dim SelectQuery As String
		Dim MyResult As GBasic.GMDBResultSet
		Dim ICount As Integer
		
		Dim IResult As Boolean
		
		MyResult = Nothing
		
		SelectQuery = "SELECT Max(PaymentDate) AS MaxDate"
		SelectQuery = SelectQuery & " FROM Payment"
		SelectQuery = SelectQuery & " WHERE ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
		SelectQuery = SelectQuery & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal
		SelectQuery = SelectQuery & " AND PType=" & EPaymentType.EPTPayment
		
		IResult = GGlobal.MDB.ExecuteQueryWithResult(SelectQuery, MyResult, ICount)
		If IResult = True Then
			If ICount = 1 Then
				' An aggregate returns one row even when no payment matches, so this is the usual
				' branch, and the value handed to SQLToVB may then be NULL.
				Call PaymentDate.SQLToVB(MyResult.rdoColumns("MaxDate").Value)
			Else
				GetLastPaymentDate = False
				Exit Function
			End If
		End If
		
		GetLastPaymentDate = IResult
	End Function
	''' <summary>
	''' Inserts a new payment, takes its Code from a configuration counter and advances that counter
	''' after the insert. With GCommit True, the insert and the counter save share one transaction.
	''' </summary>
	Public Function AddNewPayment(ByRef Payment As GPayment, ByRef GCommit As Boolean) As Boolean
		Dim InsertQuery As String
		Dim IResult As Boolean
		Dim KFieldName As GBasic.GBString
		
		KFieldName = New GBasic.GBString
		
		' Guarantee payments take their Code from ICreditCode and all other types take it from
		' IPaymentCode. The chosen counter is advanced below only after the insert succeeds.
		IResult = True
		' Set Code
		Payment.Code.Value = IIf(Payment.PType = EPaymentType.EPTGuarantee, GGlobal.GII.IConfig.ICreditCode.Value, GGlobal.GII.IConfig.IPaymentCode.Value)
		
		' Amounts are rounded before they are written, so the stored values are what RoundAmount
		' produces and not the raw input.
		Payment.RoundAmount()
		
		' InsertDate is stamped from the local clock here, whatever the caller put in it.
		Payment.InsertDate.Value = Now

		' The column order in this list must match the VALUES order built below. PType and Status
		' go in as bare numbers through CStr.
		InsertQuery = "INSERT INTO Payment (CompanyCode,Code,PType,PaymentDate,Status,PayCurrencyCode,PayAmount,CurrencyCode,Difference,Amount,AmountRest,ExternalRef,"
        InsertQuery = InsertQuery & " Comment,ContractCustomer_CompanyCode,ContractCustomer_Code,PaymentType_Code,InsertDate)"
		InsertQuery = InsertQuery & " VALUES (" & Payment.CompanyCode.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.Code.VBtoSQL
		InsertQuery = InsertQuery & "," & CStr(Payment.pType)
		InsertQuery = InsertQuery & "," & Payment.PaymentDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		InsertQuery = InsertQuery & "," & CStr(Payment.Status)
		InsertQuery = InsertQuery & "," & Payment.PayCurrencyCode.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.PayAmount.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.CurrencyCode.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.Difference.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.Amount.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.AmountRest.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.ExternalRef.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.Comment.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.ContractCustomer_CompanyCode.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.ContractCustomer_Code.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.PaymentType_Code.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.InsertDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		
		InsertQuery = InsertQuery & ")"
		
		' With GCommit False no transaction is opened or ended here, so the insert and the counter
		' update join whatever transaction the caller holds.
		If GCommit Then
			IResult = GGlobal.MDB.BeginTransaction
		End If
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQuery(InsertQuery)
		End If
		
		If IResult Then
			Dim INumberInt As Double
			Dim KId As String
			' The Code is read as a two-character prefix followed by a number. For example, PY41
			' gives prefix PY and number 41, and the counter becomes PY42. Str puts a leading
			' space before a positive number, hence the Trim.
			INumberInt = CDbl(Mid(Payment.Code.Value, 3))
			KId = Mid(Payment.Code.Value, 1, 2)
			INumberInt = INumberInt + 1
			If Payment.PType = EPaymentType.EPTGuarantee Then
				GGlobal.GII.IConfig.ICreditCode.Value = KId & Trim(Str(INumberInt))
			Else
				GGlobal.GII.IConfig.IPaymentCode.Value = KId & Trim(Str(INumberInt))
			End If
			' The counter is saved only after the insert succeeded, and a failed save makes the
			' whole call return False.
			IResult = GGlobal.GII.IConfig.Update(False)
		End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(IResult)
		End If
		' Only the context fields are filled here, using company code and payment code as the key.
		If Not IResult Then
			GGlobal.GII.Error_Renamed.Class = "GMPayment"
			GGlobal.GII.Error_Renamed.Method = "AddNewPayment"
			GGlobal.GII.Error_Renamed.Info = Payment.CompanyCode.Value & " " & Payment.Code.Value
		End If
		
		AddNewPayment = IResult
	End Function
	
	''' <summary>
	''' Rewrites every editable column of the payment matched by CompanyCode and Code. The two key
	''' columns, InsertDate and the invoice links are left as they are. Amounts are rounded first,
	''' as in AddNewPayment.
	''' </summary>
	Public Function UpdatePayment(ByRef Payment As GPayment, ByRef GCommit As Boolean) As Boolean
		Dim UpdateQuery As String
		Dim IResult As Boolean
		
		IResult = True
		
		Payment.RoundAmount()
		
		UpdateQuery = "UPDATE Payment SET Comment = " & Payment.Comment.VBtoSQL
		UpdateQuery = UpdateQuery & ", ExternalRef=" & Payment.ExternalRef.VBtoSQL
		UpdateQuery = UpdateQuery & ", PType=" & CStr(Payment.pType)
		UpdateQuery = UpdateQuery & ", PaymentDate=" & Payment.PaymentDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		UpdateQuery = UpdateQuery & ", Status=" & CStr(Payment.Status)
		UpdateQuery = UpdateQuery & ", PayCurrencyCode=" & Payment.PayCurrencyCode.VBtoSQL
		UpdateQuery = UpdateQuery & ", PayAmount=" & Payment.PayAmount.VBtoSQL
		UpdateQuery = UpdateQuery & ", CurrencyCode=" & Payment.CurrencyCode.VBtoSQL
		UpdateQuery = UpdateQuery & ", Difference=" & Payment.Difference.VBtoSQL
		UpdateQuery = UpdateQuery & ", Amount=" & Payment.Amount.VBtoSQL
		UpdateQuery = UpdateQuery & ", AmountRest=" & Payment.AmountRest.VBtoSQL

        UpdateQuery = UpdateQuery & ", ContractCustomer_CompanyCode=" & Payment.ContractCustomer_CompanyCode.VBtoSQL
        UpdateQuery = UpdateQuery & ", ContractCustomer_Code=" & Payment.ContractCustomer_Code.VBtoSQL
        UpdateQuery = UpdateQuery & ", PaymentType_Code=" & Payment.PaymentType_Code.VBtoSQL

        UpdateQuery = UpdateQuery & " WHERE CompanyCode " & Payment.CompanyCode.VBtoSQLEgal
        UpdateQuery = UpdateQuery & " AND Code " & Payment.Code.VBtoSQLEgal

        If GCommit Then
            IResult = GGlobal.MDB.BeginTransaction
        End If
        If IResult Then
            IResult = GGlobal.MDB.ExecuteQuery(UpdateQuery)
        End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(IResult)
		End If
		If Not IResult Then
			GGlobal.GII.Error_Renamed.Class = "GMPayment"
			GGlobal.GII.Error_Renamed.Method = "UpdatePayment"
			GGlobal.GII.Error_Renamed.Info = Payment.CompanyCode.Value & " " & Payment.Code.Value
		End If
		
		UpdatePayment = IResult
	End Function
	
	''' <summary>
	''' Removes a payment in three steps that must run in this order. First each linked invoice gets
	''' its allocated amount added back to PaymentAmountRest, then the PaymentInvoice links are
	''' deleted, then the payment row. The first UPDATE joins through PaymentInvoice, so deleting
	''' the links earlier would leave the invoice balances short. Each step runs only if the
	''' previous one succeeded.
	''' </summary>
	Public Function DeletePayment(ByRef Payment As GPayment, ByRef GCommit As Boolean) As Boolean
		Dim DeleteQuery As String
		Dim IResult As Boolean
		
		DeleteQuery = ""
		
		IResult = True
		If GCommit Then
			IResult = GGlobal.MDB.BeginTransaction
		End If
		If IResult Then
			' Access takes a multi-table UPDATE list and other drivers need UPDATE ... FROM; the
			' WHERE join below serves both forms. Example: an invoice with PaymentAmountRest 70
			' and a linked share of 30 goes back to 100.
			Select Case GGlobal.MDB.BaseType
				Case GBasic.GDeclaration.EDBDriverType.EAccess
					DeleteQuery = "UPDATE Invoice,PaymentInvoice set Invoice.PaymentAmountRest=Invoice.PaymentAmountRest+PaymentInvoice.Amount "
				Case Else
					DeleteQuery = "UPDATE Invoice set Invoice.PaymentAmountRest=Invoice.PaymentAmountRest+PaymentInvoice.Amount FROM PaymentInvoice "
			End Select
			
			DeleteQuery = DeleteQuery & "  WHERE Invoice.CompanyCode = PaymentInvoice.CompanyCode "
			DeleteQuery = DeleteQuery & " AND Invoice.Code = PaymentInvoice.Invoice_Code "
			DeleteQuery = DeleteQuery & " AND PaymentInvoice.CompanyCode " & Payment.CompanyCode.VBtoSQLEgal
			DeleteQuery = DeleteQuery & " AND PaymentInvoice.Payment_Code " & Payment.Code.VBtoSQLEgal
		End If
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQuery(DeleteQuery)
		End If
		
		If IResult Then
			' The links are removed only after their amounts have been given back above.
			DeleteQuery = "DELETE FROM PaymentInvoice "
			DeleteQuery = DeleteQuery & " WHERE CompanyCode " & Payment.CompanyCode.VBtoSQLEgal
			DeleteQuery = DeleteQuery & " AND Payment_Code " & Payment.Code.VBtoSQLEgal
		End If
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQuery(DeleteQuery)
		End If
		
		If IResult Then
			DeleteQuery = "DELETE FROM Payment"
			DeleteQuery = DeleteQuery & " WHERE CompanyCode " & Payment.CompanyCode.VBtoSQLEgal
			DeleteQuery = DeleteQuery & " AND Code " & Payment.Code.VBtoSQLEgal
		End If
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQuery(DeleteQuery)
		End If
		
		If GCommit Then
			GGlobal.MDB.EndTransaction(IResult)
		End If
		If Not IResult Then
			GGlobal.GII.Error_Renamed.Class = "GMPayment"
			GGlobal.GII.Error_Renamed.Method = "DeletePayment"
			GGlobal.GII.Error_Renamed.Info = Payment.CompanyCode.Value & " " & Payment.Code.Value
		End If
		
		DeletePayment = IResult
	End Function
	''' <summary>
	''' Loads one payment by its key into the caller's Payment object. Any count other than exactly
	''' one matching row is reported as ENotFound and leaves Payment as it was.
	''' </summary>
	Public Function FindPayment(ByRef CompanyCode As GBasic.GBString, ByRef Code As GBasic.GBString, ByRef Payment As GPayment) As Boolean
		Dim SelectQuery As String
		Dim IResult As Boolean
		Dim MyResult As GBasic.GMDBResultSet
		Dim ICount As Integer
		
		MyResult = Nothing
		
		IResult = True
		
		SelectQuery = "SELECT CompanyCode,Code,PType,PaymentDate,Status,PayCurrencyCode,PayAmount,CurrencyCode,Difference,Amount,AmountRest,ExternalRef,"
        SelectQuery = SelectQuery & " Comment,ContractCustomer_CompanyCode,ContractCustomer_Code,PaymentType_Code,InsertDate"
		SelectQuery = SelectQuery & " FROM Payment "
		
		SelectQuery = SelectQuery & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
		SelectQuery = SelectQuery & " AND Code " & Code.VBtoSQLEgal
		
		IResult = GGlobal.MDB.ExecuteQueryWithResult(SelectQuery, MyResult, ICount)
		If IResult Then
			If ICount <> 1 Then
				Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GGlobal.EError.ENotFound, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMTicketPayment", "FindPayment", CompanyCode.Value & " " & Code.Value, "", 0, "")
				IResult = False
			Else
				Call InitPayment(MyResult, Payment)
			End If
		End If
		' The result set is closed on every path that returned one, including the not-found path.
		If MyResult IsNot Nothing Then MyResult.Close()
		
		FindPayment = IResult
	End Function
	
	''' <summary>
	''' Copies one result row into Payment field by field. String fields go through SQLToVB, while
	''' amounts, dates and the PType and Status enums are assigned straight from the column value.
	''' </summary>
	Private Sub InitPayment(ByRef MyResult As GBasic.GMDBResultSet, ByRef Payment As GPayment)
		
		Call Payment.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
		Call Payment.Code.SQLToVB(MyResult.rdoColumns("Code").Value)
		Payment.pType = MyResult.rdoColumns("PType").Value
		Call Payment.Comment.SQLToVB(MyResult.rdoColumns("Comment").Value)
		Call Payment.ExternalRef.SQLToVB(MyResult.rdoColumns("ExternalRef").Value)
		
		Payment.PaymentDate.Value = MyResult.rdoColumns("PaymentDate").Value
		Payment.Status = MyResult.rdoColumns("Status").Value
		
		Call Payment.ContractCustomer_CompanyCode.SQLToVB(MyResult.rdoColumns("ContractCustomer_CompanyCode").Value)
		Call Payment.ContractCustomer_Code.SQLToVB(MyResult.rdoColumns("ContractCustomer_Code").Value)
		
		Call Payment.PaymentType_Code.SQLToVB(MyResult.rdoColumns("PaymentType_Code").Value)
		
		Call Payment.PayCurrencyCode.SQLToVB(MyResult.rdoColumns("PayCurrencyCode").Value)
		Payment.PayAmount.Value = MyResult.rdoColumns("PayAmount").Value
		Call Payment.CurrencyCode.SQLToVB(MyResult.rdoColumns("CurrencyCode").Value)
		Payment.Difference.Value = MyResult.rdoColumns("Difference").Value
		Payment.Amount.Value = MyResult.rdoColumns("Amount").Value
		Payment.AmountRest.Value = MyResult.rdoColumns("AmountRest").Value
		
		Payment.InsertDate.Value = MyResult.rdoColumns("InsertDate").Value
	End Sub
	''' <summary>
	''' Allocates Amount of the payment to one invoice. A PaymentInvoice row records the share, and
	''' the invoice's PaymentAmountRest drops by the same amount; Payment.AmountRest is not touched.
	''' Example: an invoice with 100 left and a 30 link ends at 70.
	''' </summary>
	Public Function LinkInvoice(ByRef Payment As GPayment, ByRef Invoice As GInvoice, ByRef Amount As GBasic.GBDouble, ByRef GCommit As Boolean) As Boolean
		Dim InsertQuery As String
		Dim IResult As Boolean
		Dim KFieldName As GBasic.GBString
		
		KFieldName = New GBasic.GBString
		IResult = True
		' The transaction is opened before the SQL text is built; if opening it fails, neither
		' statement runs.
		If GCommit Then
			IResult = GGlobal.MDB.BeginTransaction
		End If
		InsertQuery = "INSERT INTO PaymentInvoice(CompanyCode,Invoice_Code,Payment_Code,Amount)"
		InsertQuery = InsertQuery & " values (" & Payment.CompanyCode.VBtoSQL
		InsertQuery = InsertQuery & "," & Invoice.Code.VBtoSQL
		InsertQuery = InsertQuery & "," & Payment.Code.VBtoSQL
		InsertQuery = InsertQuery & "," & Amount.VBtoSQL
		InsertQuery = InsertQuery & ")"
		
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQuery(InsertQuery)
		End If
		' What is allocated comes off the invoice's rest to pay (DeleteAllLinkInvoice gives it back).
		If IResult Then IResult = GGlobal.MDB.ExecuteParameterQuery("UPDATE Invoice SET PaymentAmountRest = PaymentAmountRest - ? WHERE CompanyCode = ? AND Code = ?", Amount.Value, Invoice.CompanyCode.Value, Invoice.Code.Value)
		
		If GCommit Then
            GGlobal.MDB.EndTransaction(IResult)
        End If
		If Not IResult Then
			GGlobal.GII.Error_Renamed.Class = "GMPayment"
			GGlobal.GII.Error_Renamed.Method = "LinkInvoice"
			GGlobal.GII.Error_Renamed.Info = Payment.CompanyCode.Value & " " & Payment.Code.Value
		End If
		
		LinkInvoice = IResult
	End Function
	''' <summary>
	''' Detaches a payment from all its invoices but keeps the payment row. Each linked invoice gets
	''' its share added back to PaymentAmountRest, and then the links are removed. This reverses
	''' LinkInvoice and repeats the first two steps of DeletePayment, in the same required order.
	''' </summary>
	Public Function DeleteAllLinkInvoice(ByRef Payment As GPayment, ByRef GCommit As Boolean) As Boolean
		Dim DeleteQuery As String
		Dim KFieldName As GBasic.GBString
		Dim IResult As Boolean
		
		DeleteQuery = ""
		KFieldName = New GBasic.GBString
		IResult = True
		
		If GCommit Then
            IResult = GGlobal.MDB.BeginTransaction
		End If
		If IResult Then
			Select Case GGlobal.MDB.BaseType
				Case GBasic.GDeclaration.EDBDriverType.EAccess
					DeleteQuery = "UPDATE Invoice,PaymentInvoice SET Invoice.PaymentAmountRest=Invoice.PaymentAmountRest+PaymentInvoice.Amount "
				Case Else
					DeleteQuery = "UPDATE Invoice SET Invoice.PaymentAmountRest=Invoice.PaymentAmountRest+PaymentInvoice.Amount FROM PaymentInvoice"
			End Select
			DeleteQuery = DeleteQuery & " WHERE Invoice.CompanyCode = PaymentInvoice.CompanyCode "
			DeleteQuery = DeleteQuery & " AND Invoice.Code = PaymentInvoice.Invoice_Code "
			DeleteQuery = DeleteQuery & " AND  PaymentInvoice.CompanyCode " & Payment.CompanyCode.VBtoSQLEgal
			DeleteQuery = DeleteQuery & " AND  PaymentInvoice.Payment_Code " & Payment.Code.VBtoSQLEgal
		End If
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQuery(DeleteQuery)
		End If
		
		If IResult Then
			DeleteQuery = "DELETE FROM PaymentInvoice"
			DeleteQuery = DeleteQuery & " WHERE CompanyCode " & Payment.CompanyCode.VBtoSQLEgal
			DeleteQuery = DeleteQuery & " AND Payment_Code " & Payment.Code.VBtoSQLEgal
		End If
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQuery(DeleteQuery)
		End If
		
		If GCommit Then
			GGlobal.MDB.EndTransaction(IResult)
		End If
		If Not IResult Then
			GGlobal.GII.Error_Renamed.Class = "GMPayment"
			GGlobal.GII.Error_Renamed.Method = "DeleteAllLinkInvoice"
			GGlobal.GII.Error_Renamed.Info = Payment.CompanyCode.Value & " " & Payment.Code.Value
		End If
		
		DeleteAllLinkInvoice = IResult
	End Function
	''' <summary>
	''' Removes all payment links of one invoice and credits each linked payment's AmountRest with
	''' its share. It refuses with EHaveChild when a refund is linked to the invoice. For an invoice
	''' with a negative InvoiceAmount it also refuses when any payment at all is linked. The
	''' invoice's own PaymentAmountRest is not changed here.
	''' </summary>
	Public Function UnInvoicingPayment(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
		Dim UpdateQuery As String
		Dim KFieldName As GBasic.GBString
		Dim MyResult As GBasic.GMDBResultSet
		Dim ICount As Integer
		Dim IResult As Boolean
		
		UpdateQuery = ""
		KFieldName = New GBasic.GBString
		MyResult = Nothing
		
		IResult = True
		If GCommit Then
			IResult = GGlobal.MDB.BeginTransaction
		End If
		
		If IResult Then
			UpdateQuery = "SELECT count(*) as Nbr"
			UpdateQuery = UpdateQuery & " FROM Payment,PaymentInvoice"
			UpdateQuery = UpdateQuery & " WHERE Payment.CompanyCode=PaymentInvoice.CompanyCode "
			UpdateQuery = UpdateQuery & " AND Payment.Code=PaymentInvoice.Payment_Code "
			UpdateQuery = UpdateQuery & " AND Payment.PType=" & EPaymentType.EPTRefund
			UpdateQuery = UpdateQuery & " AND PaymentInvoice.CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
			UpdateQuery = UpdateQuery & " AND PaymentInvoice.Invoice_Code " & Invoice.Code.VBtoSQLEgal
		End If
		If IResult Then
			IResult = GGlobal.MDB.ExecuteQueryWithResult(UpdateQuery, MyResult, ICount)
		End If
		
		' A count query returns a single row, so ICount is normally 1 and the Nbr value decides.
		If ICount <> 0 Then
			If MyResult.rdoColumns("Nbr").Value <> 0 Then
				Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GGlobal.EError.EHaveChild, 1, GBasic.GDeclaration.EErrorLevel.EError, "GMPayment", "UnInvoicingPayment", Invoice.CompanyCode.Value & " " & Invoice.Code.Value, "", 0, "")
				IResult = False
			End If
		End If
		
		' A negative invoice amount gets the stricter check: a linked payment of any type blocks
		' the operation.
		If IResult And Invoice.InvoiceAmount.Value < 0 Then
			If IResult Then
				UpdateQuery = "SELECT count(*) as Nbr"
				UpdateQuery = UpdateQuery & " FROM Payment,PaymentInvoice"
				UpdateQuery = UpdateQuery & " WHERE Payment.CompanyCode=PaymentInvoice.CompanyCode "
				UpdateQuery = UpdateQuery & " AND Payment.Code=PaymentInvoice.Payment_Code "
				UpdateQuery = UpdateQuery & " AND PaymentInvoice.CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
				UpdateQuery = UpdateQuery & " AND PaymentInvoice.Invoice_Code" & Invoice.Code.VBtoSQLEgal
			End If
			If IResult Then
				IResult = GGlobal.MDB.ExecuteQueryWithResult(UpdateQuery, MyResult, ICount)
			End If
			
			If ICount <> 0 Then
				If MyResult.rdoColumns("Nbr").Value <> 0 Then
					Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GGlobal.EError.EHaveChild, 1, GBasic.GDeclaration.EErrorLevel.EError, "GMPayment", "UnInvoicingPayment", Invoice.CompanyCode.Value & " " & Invoice.Code.Value, "", 0, "")
					IResult = False
				End If
			End If
		End If
		
		If IResult Then
			' Here the balance goes back to the payments, which mirrors DeletePayment giving it
			' back to the invoices. Example: a payment with AmountRest 20 and a 50 link to this
			' invoice ends at 70.
			Select Case GGlobal.MDB.BaseType
				Case GBasic.GDeclaration.EDBDriverType.EAccess
					UpdateQuery = "UPDATE PaymentInvoice,Payment set Payment.AmountRest=Payment.AmountRest+PaymentInvoice.Amount "
				Case GBasic.GDeclaration.EDBDriverType.ESQLServer
                    UpdateQuery = "UPDATE Payment SET Payment.AmountRest = Payment.AmountRest + PaymentInvoice.Amount"
                    UpdateQuery = UpdateQuery & " FROM PaymentInvoice"
            End Select
            UpdateQuery = UpdateQuery & " WHERE Payment.CompanyCode=PaymentInvoice.CompanyCode "
            UpdateQuery = UpdateQuery & " AND Payment.Code=PaymentInvoice.Payment_Code "
            UpdateQuery = UpdateQuery & " AND PaymentInvoice.CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            UpdateQuery = UpdateQuery & " AND PaymentInvoice.Invoice_Code " & Invoice.Code.VBtoSQLEgal
        End If

        If IResult Then
            IResult = GGlobal.MDB.ExecuteQuery(UpdateQuery)
        End If

        If IResult Then

            ' The links are deleted last because the UPDATE above reads their Amount.
            UpdateQuery = "DELETE FROM PaymentInvoice "
            UpdateQuery = UpdateQuery & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            UpdateQuery = UpdateQuery & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
        End If
        If IResult Then
            IResult = GGlobal.MDB.ExecuteQuery(UpdateQuery)
        End If

        ' A refusal from the checks above still reaches EndTransaction, with IResult False.
        If GCommit Then
            GGlobal.MDB.EndTransaction(IResult)
        End If
        If Not IResult Then
            GGlobal.GII.Error_Renamed.Class = "GMPayment"
            GGlobal.GII.Error_Renamed.Method = "UnInvoicingPayment"
            GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
        End If

        UnInvoicingPayment = IResult
    End Function
End Class
