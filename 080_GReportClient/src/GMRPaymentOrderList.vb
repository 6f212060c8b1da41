''' <summary>
''' Empties and fills the PaymentOrderList table, returning True on success. Both methods start a
''' flag at True and open a transaction of their own only when GCommit is True. The statement runs
''' only while the flag holds, and EndTransaction then receives the result. On failure, the class
''' and method names and, for inserts, key codes are left on GGlobal.GRCI.Error.
''' </summary>
Friend Class GMRPaymentOrderList
	
	Function DeleteAllGRPaymentOrderList(ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        DeleteAllGRPaymentOrderList = True
		If GCommit = True Then DeleteAllGRPaymentOrderList = GGlobal.MDB.BeginTransaction
		
		SQL = "DELETE FROM PaymentOrderList"
		' A failed BeginTransaction leaves the flag False, so the DELETE is skipped.
		If DeleteAllGRPaymentOrderList = True Then DeleteAllGRPaymentOrderList = GGlobal.MDB.ExecuteQuery(SQL)
		
		If GCommit = True Then GGlobal.MDB.EndTransaction(DeleteAllGRPaymentOrderList)
        ' Error details are set only when the method is about to return False.
        If DeleteAllGRPaymentOrderList = False Then
            GGlobal.GRCI.Error.Class = "GMRPaymentOrderList"
            GGlobal.GRCI.Error.Method = "DeleteAllGRPaymentOrderList"
        End If

	End Function
	
	Function AddNewGRPaymentOrderList(ByVal RPaymentOrderList As GRPaymentOrderList, ByVal GCommit As Boolean) As Boolean
		Dim SQL As String
		AddNewGRPaymentOrderList = True

        ' Seventeen columns pair with seventeen values in order.
        SQL = " INSERT INTO PaymentOrderList (CompanyCode,PaymentCode,PaymentDate,"

        SQL = SQL & "ClientCode,ClientName,PaymentType,MainCurrency,Amount,CurrencyLabel,"

        SQL = SQL & "CurrencyAmount,EndValidityDate,InsertDate,EncashDate,CancelDate,"

        SQL = SQL & "CancelReasonLabel,ExternalRef,Comment)"

		
		' Every value here goes through VBtoSQL or DateTimeVBtoSQL.
		SQL = SQL & " VALUES (" & RPaymentOrderList.CompanyCode.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.PaymentCode.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.PaymentDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RPaymentOrderList.ClientCode.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.ClientName.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.PaymentType.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.MainCurrency.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.Amount.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.CurrencyLabel.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.CurrencyAmount.VBtoSQL

        ' EndValidityDate, InsertDate, EncashDate and CancelDate are rendered with
        ' GGlobal.MDB.BaseType, as PaymentDate is above.
        SQL = SQL & "," & RPaymentOrderList.EndValidityDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RPaymentOrderList.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RPaymentOrderList.EncashDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RPaymentOrderList.CancelDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RPaymentOrderList.CancelReasonLabel.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.ExternalRef.VBtoSQL
        SQL = SQL & "," & RPaymentOrderList.Comment.VBtoSQL
        SQL = SQL & ")"

        ' With GCommit False, the flag stays True and the INSERT runs within whatever the caller
        ' has set up.
        If GCommit = True Then AddNewGRPaymentOrderList = GGlobal.MDB.BeginTransaction
        If AddNewGRPaymentOrderList = True Then AddNewGRPaymentOrderList = GGlobal.MDB.ExecuteQuery(SQL)
        ' EndTransaction receives the final outcome.
        If GCommit = True Then GGlobal.MDB.EndTransaction(CBool(AddNewGRPaymentOrderList))

        If AddNewGRPaymentOrderList = False Then
            GGlobal.GRCI.Error.Class = "GRPaymentOrderList"
            GGlobal.GRCI.Error.Method = "AddNewGRPaymentOrderList"
            ' Info joins the company, payment and client codes with dashes; for example,
            ' "01-P9-C42".
            GGlobal.GRCI.Error.Info = RPaymentOrderList.CompanyCode.Value & "-" & RPaymentOrderList.PaymentCode.Value & "-" & RPaymentOrderList.ClientCode.Value
        End If

    End Function
End Class
