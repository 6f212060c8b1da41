''' <summary>
''' Clears and fills the ClientFollowup table, with one DELETE or one INSERT per call, and each call
''' returns True on success. Both methods follow the same flow. A flag starts True, and
''' BeginTransaction replaces it only when GCommit is True. The statement runs only while the flag
''' is still True, and EndTransaction then receives the flag. On failure, the class and method names
''' are written to GGlobal.GRCI.Error for the caller to read.
''' </summary>
Friend Class GMRClientFollowup
	Function DeleteAllGRClientFollowup(ByVal GCommit As Boolean) As Boolean
		
		Dim SQL As String
		DeleteAllGRClientFollowup = True
		' With GCommit False, no transaction is begun or ended here, so the DELETE runs inside
		' whatever the caller has already set up on GGlobal.MDB.
		If GCommit = True Then DeleteAllGRClientFollowup = GGlobal.MDB.BeginTransaction
		
		SQL = "DELETE FROM ClientFollowup"
		If DeleteAllGRClientFollowup = True Then DeleteAllGRClientFollowup = GGlobal.MDB.ExecuteQuery(SQL)
		
		' EndTransaction receives the final flag, so a failed DELETE hands it False.
		If GCommit = True Then GGlobal.MDB.EndTransaction(DeleteAllGRClientFollowup)
		
		If DeleteAllGRClientFollowup = False Then
			GGlobal.GRCI.Error.Class = "GMRClientFollowup"
			GGlobal.GRCI.Error.Method = "DeleteAllGRClientFollowup"
		End If
		
	End Function
	
	Function AddNewGRClientFollowup(ByVal RClientFollowup As GRClientFollowup, ByVal GCommit As Boolean) As Boolean
		
		Dim SQL As String
		AddNewGRClientFollowup = True
		
		SQL = " INSERT INTO ClientFollowup"
		SQL = SQL & " (CompanyCode,Code,ClientCode,ClientName,"
		SQL = SQL & "ODate,Amount,Comment,ExternalRef,Status,OType)"
		
		' Column names and appended values pair up by position: ten columns and ten values, in the
		' same order.
		SQL = SQL & " VALUES (" & RClientFollowup.CompanyCode.VBtoSQL
		
		SQL = SQL & "," & RClientFollowup.Code.VBtoSQL
		
		SQL = SQL & "," & RClientFollowup.ClientCode.VBtoSQL
		
		SQL = SQL & "," & RClientFollowup.ClientName.VBtoSQL
		
		SQL = SQL & "," & RClientFollowup.ODate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		
		SQL = SQL & "," & RClientFollowup.Amount.VBtoSQL
		
		SQL = SQL & "," & RClientFollowup.Comment.VBtoSQL
		
		SQL = SQL & "," & RClientFollowup.ExternalRef.VBtoSQL
		
		' Status and OType are joined by plain VB concatenation rather than VBtoSQL, so their text
		' enters the statement unchanged.
		SQL = SQL & "," & RClientFollowup.Status
		
		SQL = SQL & "," & RClientFollowup.OType
		
		SQL = SQL & ")"
		
		If GCommit = True Then AddNewGRClientFollowup = GGlobal.MDB.BeginTransaction
		If AddNewGRClientFollowup = True Then AddNewGRClientFollowup = GGlobal.MDB.ExecuteQuery(SQL)
		If GCommit = True Then GGlobal.MDB.EndTransaction(CBool(AddNewGRClientFollowup))
		
		If AddNewGRClientFollowup = False Then
			GGlobal.GRCI.Error.Class = "GRClientFollowup"
			GGlobal.GRCI.Error.Method = "AddNewGRClientFollowup"
            ' Info joins the company and client codes with a dash; for example, company 01 and
            ' client C42 give "01-C42".
            GGlobal.GRCI.Error.Info = RClientFollowup.CompanyCode.Value & "-" & RClientFollowup.ClientCode.Value
		End If
		
	End Function
End Class
