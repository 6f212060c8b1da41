' Reads and writes invoicing follow-up records for a contract customer, keyed by company code, the
' customer's company and code, and the invoice type. A link table holds a separate last invoice
' date for each group. Every statement is built as text from the GBasic value helpers and run
' through GGlobal.MDB. The write methods share one pattern: a transaction is opened only when
' GCommit is True, the query runs only if that succeeded, and the result is passed to
' EndTransaction. On failure each method fills GGlobal.GII.Error_Renamed and returns False, so
' callers check the Boolean and then read the error details.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("GMFollowUp_NET.GMFollowUp")> Public Class GMFollowUp

    Private Enum Error_Renamed
        EFindCCFollowUp
    End Enum

	''' <summary>
	''' Inserts a follow-up row. The caller must fill all four key fields and LastInvoiceDate first,
	''' since each is written into the VALUES list in the column order given.
	''' </summary>
	Public Function AddNewCCFollowup(ByRef CCFollowup As GCCFollowUp, ByRef GCommit As Boolean) As Boolean
		
		Dim GSQLString As String
		Dim GRes As Boolean
		
		GRes = True
		
		GSQLString = "INSERT INTO ContractCustomerFollowUp (CompanyCode,ContractCustomer_CompanyCode,ContractCustomer_Code,IType,LastInvoiceDate)"
        GSQLString = GSQLString & " VALUES (" & CCFollowup.CompanyCode.VBtoSQL
        GSQLString = GSQLString & "," & CCFollowup.ContractCustomerCompanyCode.VBtoSQL
        GSQLString = GSQLString & "," & CCFollowup.ContractCustomerCode.VBtoSQL
        ' IType is appended without quotes as its numeric value, so an invoice type with value 2
        ' adds ",2" to the list.
        GSQLString = GSQLString & "," & CCFollowup.IType
        ' The date text depends on MDB.BaseType, so the same date can be rendered differently for
        ' each database kind.
        GSQLString = GSQLString & "," & CCFollowup.LastInvoiceDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        GSQLString = GSQLString & ")"
		' With GCommit False no transaction is started or ended here, and the insert joins
		' whatever transaction the caller holds. With True, a failed BeginTransaction leaves GRes
		' False, the query is skipped, and EndTransaction(False) still runs.
		If GCommit Then GRes = GGlobal.MDB.BeginTransaction
		If GRes Then GRes = GGlobal.MDB.ExecuteQuery(GSQLString)
		If GCommit Then GGlobal.MDB.EndTransaction(GRes)
		
		' Only the class, method and info fields of the error are set here, unlike the Find
		' methods, which call Init with a message number.
		If Not GRes Then
			GGlobal.GII.Error_Renamed.Class = "GMCCFollowUp"
			GGlobal.GII.Error_Renamed.Method = "AddNewCCFollowUp"
			GGlobal.GII.Error_Renamed.Info = CCFollowup.CompanyCode.Value & " " & CCFollowup.ContractCustomerCode.Value
		End If
		
		AddNewCCFollowup = GRes
		
	End Function
	
	''' <summary>
	''' Changes only LastInvoiceDate; the four key fields select the row and must match an existing
	''' record.
	''' </summary>
	Public Function UpdateCCFollowup(ByRef CCFollowup As GCCFollowUp, ByRef GCommit As Boolean) As Boolean
		
		Dim GSQLString As String
		Dim GRes As Boolean
		
		GRes = True
		
        GSQLString = "UPDATE ContractCustomerFollowUp SET LastInvoiceDate = " & CCFollowup.LastInvoiceDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        ' VBtoSQLEgal supplies the comparison as well as the value, which is why no equals sign
        ' follows the column name, whereas the IType clause adds its own.
        GSQLString = GSQLString & " WHERE CompanyCode " & CCFollowup.CompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND ContractCustomer_CompanyCode " & CCFollowup.ContractCustomerCompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND ContractCustomer_Code " & CCFollowup.ContractCustomerCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND IType=" & CCFollowup.IType
		If GCommit Then GRes = GGlobal.MDB.BeginTransaction
		If GRes Then GRes = GGlobal.MDB.ExecuteQuery(GSQLString)
		If GCommit Then GGlobal.MDB.EndTransaction(GRes)
		
		If Not GRes Then
			GGlobal.GII.Error_Renamed.Class = "GMFollowUp"
			GGlobal.GII.Error_Renamed.Method = "UpdateCCFollowup"
            GGlobal.GII.Error_Renamed.Info = CCFollowup.CompanyCode.Value & " " & CCFollowup.ContractCustomerCompanyCode.Value & " " & CCFollowup.ContractCustomerCode.Value
		End If
		
		UpdateCCFollowup = GRes
		
	End Function
	
    ''' <summary>
    ''' Loads a follow-up into CCFollowup by its full key. Exactly one matching row counts as
    ''' success; zero or several rows raise message 3 in the error object and return False without
    ''' touching CCFollowup.
    ''' </summary>
    Public Function FindCCFollowup(ByRef CompanyCode As GBasic.GBString, ByRef CCCompanyCode As GBasic.GBString, ByRef CCCode As GBasic.GBString, ByRef InvType As GDeclaration.EInvoiceType, ByRef CCFollowup As GCCFollowUp) As Boolean

        Dim GSQLString As String
        Dim GRecord As GBasic.GMDBResultSet = Nothing
        Dim GRows As Integer
        Dim GRes As Boolean
		
		GRes = True
		
        GSQLString = "SELECT CompanyCode,ContractCustomer_CompanyCode,ContractCustomer_Code,IType,LastInvoiceDate "
		GSQLString = GSQLString & " FROM ContractCustomerFollowUp "
        GSQLString = GSQLString & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND ContractCustomer_CompanyCode " & CCCompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND ContractCustomer_Code " & CCCode.VBtoSQLEgal
		GSQLString = GSQLString & " AND IType=" & InvType
		
		' GRecord and GRows are filled by reference, and GRows is the number of rows the query
		' returned.
		GRes = GGlobal.MDB.ExecuteQueryWithResult(GSQLString, GRecord, GRows)
		
		If GRes Then
			If GRows <> 1 Then
                GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, 3, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMTicketCCFollowup", "FindCCFollowup", CompanyCode.Value & " " & CCCode.Value, "", 0, "")
				GRes = False
			Else
                CCFollowup.CompanyCode.SQLToVB(GRecord.rdoColumns("CompanyCode").Value)
                CCFollowup.ContractCustomerCompanyCode.SQLToVB(GRecord.rdoColumns("ContractCustomer_CompanyCode").Value)
                CCFollowup.ContractCustomerCode.SQLToVB(GRecord.rdoColumns("ContractCustomer_Code").Value)
                CCFollowup.LastInvoiceDate.SQLToVB(GRecord.rdoColumns("LastInvoiceDate").Value)
                ' IType is assigned straight from the column value, relying on Option Strict Off
                ' for the implicit conversion to the field's type.
                CCFollowup.IType = GRecord.rdoColumns("IType").Value
            End If
        End If
        ' The result set is closed on both the found and not-found paths.
        GRecord.Close()
		
        FindCCFollowup = GRes

    End Function
	
	''' <summary>
	''' Reads the per-group last invoice date for a follow-up into LDate. The row is matched on the
	''' follow-up's four key fields plus the group's company, type and code, and anything other than
	''' exactly one row is reported as an error with message 3.
	''' </summary>
	Public Function FindLastInvoiceDate(ByRef CCFollowup As GCCFollowUp, ByRef group As GData.GGroup, ByRef LDate As GBasic.GBDate) As Boolean
		
		Dim GSQLString As String
        Dim GRecord As GBasic.GMDBResultSet = Nothing
        Dim GRows As Integer
        Dim GRes As Boolean
		
		GRes = True
		
		GSQLString = "SELECT LastInvoiceDate FROM CCFollowUpGroup"
        GSQLString = GSQLString & " WHERE CCFollowUp_CompanyCode " & CCFollowup.CompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND CCFollowUp_CCCompanyCode " & CCFollowup.ContractCustomerCompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND CCFollowUp_CCCode " & CCFollowup.ContractCustomerCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND CCFollowUp_IType = " & CCFollowup.IType
        GSQLString = GSQLString & " AND Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND Group_Type " & group.GroupType_Code.VBtoSQLEgal
        GSQLString = GSQLString & " AND Group_Code " & group.Code.VBtoSQLEgal
		
		GRes = GGlobal.MDB.ExecuteQueryWithResult(GSQLString, GRecord, GRows)
		
		If GRes Then
			If GRows <> 1 Then
                GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, 3, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMCCFollowup", "FindLastInvoiceDate", " ", "", 0, "")
				GRes = False
			Else
                LDate.SQLToVB(GRecord.rdoColumns("LastInvoiceDate").Value)
            End If
        End If
        GRecord.Close()
		
		FindLastInvoiceDate = GRes
		
	End Function
	
	''' <summary>
	''' Creates the link row between a follow-up and a group, storing LDate as that group's own last
	''' invoice date. This date is separate from the LastInvoiceDate held on the follow-up row
	''' itself.
	''' </summary>
	Public Function LinkGroup(ByRef CCFollowup As GCCFollowUp, ByRef group As GData.GGroup, ByRef LDate As GBasic.GBDate, ByRef GCommit As Boolean) As Boolean
		
		Dim GSQLString As String
		Dim GRes As Boolean
		
		GRes = True
		
		GSQLString = "INSERT INTO CCFollowUpGroup (CCFollowUp_CompanyCode,CCFollowUp_CCCompanyCode,CCFollowUp_CCCode,CCFollowUp_IType,Group_CompanyCode,Group_Type,Group_Code,LastInvoiceDate)"
        GSQLString = GSQLString & " VALUES (" & CCFollowup.CompanyCode.VBtoSQL
        GSQLString = GSQLString & "," & CCFollowup.ContractCustomerCompanyCode.VBtoSQL
        GSQLString = GSQLString & "," & CCFollowup.ContractCustomerCode.VBtoSQL
        GSQLString = GSQLString & "," & CCFollowup.IType
        GSQLString = GSQLString & "," & group.CompanyCode.VBtoSQL
        GSQLString = GSQLString & "," & group.GroupType_Code.VBtoSQL
        GSQLString = GSQLString & "," & group.Code.VBtoSQL
        GSQLString = GSQLString & "," & LDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        GSQLString = GSQLString & ")"
		
		If GCommit Then GRes = GGlobal.MDB.BeginTransaction
		If GRes Then GRes = GGlobal.MDB.ExecuteQuery(GSQLString)
		If GCommit Then GGlobal.MDB.EndTransaction(GRes)
		
		If Not GRes Then
			GGlobal.GII.Error_Renamed.Class = "GMCCFollowUp"
			GGlobal.GII.Error_Renamed.Method = "LinkGroup"
			GGlobal.GII.Error_Renamed.Info = CCFollowup.CompanyCode.Value & " " & CCFollowup.ContractCustomerCode.Value
		End If
		
		LinkGroup = GRes
		
	End Function
	
	''' <summary>
	''' Sets the group-specific last invoice date on an existing link, matched on all seven key
	''' columns, and leaves the follow-up row's own date unchanged.
	''' </summary>
	Public Function UpdateLinkGroup(ByRef CCFollowup As GCCFollowUp, ByRef group As GData.GGroup, ByRef LDate As GBasic.GBDate, ByRef GCommit As Boolean) As Boolean
		
		Dim GSQLString As String
		Dim GRes As Boolean
		
		GRes = True
		
		GSQLString = "UPDATE CCFollowUpGroup SET LastInvoiceDate = " & LDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		GSQLString = GSQLString & " WHERE CCFollowUp_CompanyCode " & CCFollowup.CompanyCode.VBtoSQLEgal
		GSQLString = GSQLString & " AND CCFollowUp_CCCompanyCode " & CCFollowup.ContractCustomerCompanyCode.VBtoSQLEgal
		GSQLString = GSQLString & " AND CCFollowUp_CCCode " & CCFollowup.ContractCustomerCode.VBtoSQLEgal
		GSQLString = GSQLString & " AND CCFollowUp_IType =" & CCFollowup.IType
		GSQLString = GSQLString & " AND Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
		GSQLString = GSQLString & " AND Group_Type " & group.GroupType_Code.VBtoSQLEgal
		GSQLString = GSQLString & " AND Group_Code " & group.Code.VBtoSQLEgal
		
		If GCommit Then GRes = GGlobal.MDB.BeginTransaction
		If GRes Then GRes = GGlobal.MDB.ExecuteQuery(GSQLString)
		If GCommit Then GGlobal.MDB.EndTransaction(GRes)
		
		If Not GRes Then
			GGlobal.GII.Error_Renamed.Class = "GMFollowUp"
			GGlobal.GII.Error_Renamed.Method = "UpdateLinkGroup"
			GGlobal.GII.Error_Renamed.Info = CCFollowup.CompanyCode.Value & " " & CCFollowup.ContractCustomerCompanyCode.Value & " " & CCFollowup.ContractCustomerCode.Value
		End If
		
		UpdateLinkGroup = GRes
		
	End Function
	
    ''' <summary>
    ''' Removes the follow-up row by its four key fields. The statement touches only
    ''' ContractCustomerFollowUp, so any CCFollowUpGroup rows for the same follow-up stay in place;
    ''' UnLinkGroup is the method here that deletes those.
    ''' </summary>
    Public Function Delete(ByRef CCFollowup As GCCFollowUp, ByRef GCommit As Boolean) As Boolean

        Dim GSQLString As String
        Dim GRes As Boolean

        GRes = True

        GRes = True

        GSQLString = "DELETE FROM ContractCustomerFollowUp WHERE CompanyCode " & CCFollowup.CompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND ContractCustomer_CompanyCode " & CCFollowup.ContractCustomerCompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND ContractCustomer_Code " & CCFollowup.ContractCustomerCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND IType=" & CCFollowup.IType

        If GCommit Then GRes = GGlobal.MDB.BeginTransaction
        If GRes Then GRes = GGlobal.MDB.ExecuteQuery(GSQLString)
        If GCommit Then GGlobal.MDB.EndTransaction(GRes)

        If Not GRes Then
            GGlobal.GII.Error_Renamed.Class = "GMFollowUp"
            GGlobal.GII.Error_Renamed.Method = "DeleteCCFollowup"
            GGlobal.GII.Error_Renamed.Info = CCFollowup.CompanyCode.Value & " " & CCFollowup.ContractCustomerCompanyCode.Value & " " & CCFollowup.ContractCustomerCode.Value
        End If

        Delete = GRes

    End Function
	
	''' <summary>
	''' Deletes one follow-up-to-group link, selected by the follow-up's key and the group's
	''' company, type and code; the follow-up row itself stays.
	''' </summary>
	Public Function UnLinkGroup(ByRef CCFollowup As GCCFollowUp, ByRef group As GData.GGroup, ByRef GCommit As Boolean) As Boolean
        Dim GSQLString As String = ""
        Dim GRes As Boolean
					
		GRes = True
		
        GSQLString = "DELETE FROM CCFollowUpGroup WHERE CCFollowUp_CompanyCode " & CCFollowup.CompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND CCFollowUp_CCCompanyCode " & CCFollowup.ContractCustomerCompanyCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND CCFollowUp_CCCode " & CCFollowup.ContractCustomerCode.VBtoSQLEgal
        GSQLString = GSQLString & " AND CCFollowUp_IType = " & CCFollowup.IType
        GSQLString = GSQLString & " AND Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
		GSQLString = GSQLString & " AND Group_Type " & group.GroupType_Code.VBtoSQLEgal
        GSQLString = GSQLString & " AND Group_Code " & group.Code.VBtoSQLEgal
		
		' Same transaction handling as the other writes: the delete is skipped if opening the
		' transaction fails.
		If GCommit Then GRes = GGlobal.MDB.BeginTransaction
		If GRes Then GRes = GGlobal.MDB.ExecuteQuery(GSQLString)
		If GCommit Then GGlobal.MDB.EndTransaction(GRes)
		
        If Not GRes Then
            GGlobal.GII.Error_Renamed.Class = "GMFollowUp"
            GGlobal.GII.Error_Renamed.Method = "DeleteLinkGroup"
            GGlobal.GII.Error_Renamed.Info = CCFollowup.CompanyCode.Value & " " & CCFollowup.ContractCustomerCompanyCode.Value & " " & CCFollowup.ContractCustomerCode.Value
        End If

        UnLinkGroup = GRes

    End Function
	
End Class
