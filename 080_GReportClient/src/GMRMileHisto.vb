''' <summary>
''' Empties and fills the MileHisto table through a delete/insert pair that returns a success flag.
''' The flag starts True. When GCommit is True, it becomes BeginTransaction's result. ExecuteQuery's
''' result then replaces it only if it is still True, and EndTransaction finally receives it. On
''' failure, the class and method names, plus key values for inserts, are left on
''' GGlobal.GRCI.Error.
''' </summary>
Friend Class GMRMileHisto
	
	Function DeleteAllGRMileHisto(ByVal GCommit As Boolean) As Boolean
		
		DeleteAllGRMileHisto = True
		If GCommit = True Then DeleteAllGRMileHisto = GGlobal.MDB.BeginTransaction
		
		' Trace: with GCommit True and BeginTransaction returning False, the DELETE is skipped,
		' EndTransaction receives False, and the error fields below are set.
		If DeleteAllGRMileHisto = True Then DeleteAllGRMileHisto = GGlobal.MDB.ExecuteQuery("DELETE FROM MileHisto")
		If GCommit = True Then GGlobal.MDB.EndTransaction(DeleteAllGRMileHisto)
		If DeleteAllGRMileHisto = False Then
			GGlobal.GRCI.Error.Class = "GMRMileHisto"
			GGlobal.GRCI.Error.Method = "DeleteAllGRMileHisto"
		End If
		
	End Function
	
	Function AddNewGRMileHisto(ByVal RMileHisto As GRMileHisto, ByVal GCommit As Boolean) As Boolean
		
		Dim SQL As String
		AddNewGRMileHisto = True
		
		' The twenty column names must match the twenty appended values in count and order; a new
		' column needs its value at the same position.
		SQL = " INSERT INTO MileHisto (CompanyCode,Ticket,PriceGroupCode,Label,Quantity,"
		SQL = SQL & "Price,EuroPrice,Amount,EuroAmount,Valid,Col1,Col2,Col3,Col4,Col5,Col6,"
		SQL = SQL & "PeriodStartDate,PeriodEndDate,PeriodLabel,MilesQuantity)"
		
		SQL = SQL & " VALUES (" & RMileHisto.CompanyCode.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Ticket.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.PriceGroupCode.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Label.VBtoSQL
		
		' Quantity, Valid and MilesQuantity are joined by plain concatenation, while the other
		' fields go through VBtoSQL.
		SQL = SQL & "," & RMileHisto.Quantity
		
		SQL = SQL & "," & RMileHisto.Price.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.EuroPrice.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Amount.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.EuroAmount.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Valid
		
		SQL = SQL & "," & RMileHisto.Col1.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Col2.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Col3.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Col4.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Col5.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.Col6.VBtoSQL
		
		' Both period dates are rendered with GGlobal.MDB.BaseType passed in, so their SQL text
		' can differ with the database type.
		SQL = SQL & "," & RMileHisto.PeriodStartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		
		SQL = SQL & "," & RMileHisto.PeriodEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		
		SQL = SQL & "," & RMileHisto.PeriodLabel.VBtoSQL
		
		SQL = SQL & "," & RMileHisto.MilesQuantity
		
		SQL = SQL & ")"
		
		' The statement is fully built before any transaction is opened, so nothing is begun until
		' the text is ready.
		If GCommit = True Then AddNewGRMileHisto = GGlobal.MDB.BeginTransaction
		If AddNewGRMileHisto = True Then AddNewGRMileHisto = GGlobal.MDB.ExecuteQuery(SQL)
		If GCommit = True Then GGlobal.MDB.EndTransaction(AddNewGRMileHisto)
		
		If AddNewGRMileHisto = False Then
			GGlobal.GRCI.Error.Class = "GRMileHisto"
			GGlobal.GRCI.Error.Method = "AddNewGRMileHisto"
            ' Info joins the company, ticket and client values with dashes.
            GGlobal.GRCI.Error.Info = RMileHisto.CompanyCode.Value & "-" & RMileHisto.Ticket.Value & "-" & RMileHisto.Client.Value
		End If
		
	End Function
End Class
