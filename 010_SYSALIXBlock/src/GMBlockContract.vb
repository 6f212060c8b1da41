' Reads and writes contract records and their link tables (sale price groups, invoicing price
' groups and per-currency discounts) by building SQL text and running it through the shared
' connection GGlobal.MDB. Each write method takes GCommit. When it is True the method wraps its
' own statements in a transaction; when it is False the statements run inside whatever transaction
' the caller already opened, so several calls can be committed together. On failure the write
' methods fill GGlobal.GDCBI.Error_Renamed with class, method and key text and return False.
' Discounts are read one row at a time: FindFirstLinkDiscount opens a result set kept in a field,
' and FindNextLinkDiscount advances it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class GMBlockContract
	''' <summary>
	''' Open cursor shared by FindFirstLinkDiscount and FindNextLinkDiscount. It holds the discount
	''' rows between calls, so only one discount walk per instance can be in progress at a time.
	''' </summary>
	Private LinkDiscountResult As GBasic.GMDBResultSet
    ''' <summary>
    ''' Message numbers within message group 4, used by PrintContractList for the report title and
    ''' column captions. The value 2 is not used here, so the numbers are not contiguous.
    ''' </summary>
    Private Enum EBlockContractList
        ERTitle = 0
        EREdit = 1
        EPGRCode = 3
        EPGRLabel = 4
        EPGRContractCustomer = 5
        EPGRPriceGroup = 6
        EPGRCurrency = 7
        EPGRDiscount = 8
        EPGRMaximumPrice = 9
        EPGRRate = 10
        ECalendar = 11
        ETGroup = 12
        EPriceGroup = 13
        EFHRSale = 14
    End Enum

	''' <summary>
	''' Error numbers passed to Error_Renamed.Init. FindContract reports EFindContract when its
	''' lookup does not return exactly one row.
	''' </summary>
	Private Enum Error_Renamed
		EFindContract = 0
	End Enum
	
	
	'contract is already stored
	Public Function AddNewContract(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		
		' Both dates are written from the contract object as given, so the caller must have set
		' InsertDate and UpdateDate. Each value becomes SQL literal text through VBtoSQL and is
		' appended in the same order as the column list.
		request = "INSERT INTO Contract"
		request = request & " (CompanyCode,Code,Label,InsertDate,UpdateDate,"
		request = request & "Calendar_CompanyCode,Calendar_Type,Calendar_Code,"
		request = request & "Group_CompanyCode,Group_Type,Group_Code,"
		request = request & "PriceGroup_CompanyCode,PrivilegedPriceGroup)"
		request = request & " VALUES (" & contract.CompanyCode.VBtoSQL
		request = request & "," & contract.Code.VBtoSQL
		request = request & "," & contract.Label.VBtoSQL
		request = request & "," & contract.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		request = request & "," & contract.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		request = request & "," & contract.Calendar_CompanyCode.VBtoSQL
		request = request & "," & contract.Calendar_Type.VBtoSQL
		request = request & "," & contract.Calendar_Code.VBtoSQL
		request = request & "," & contract.Group_CompanyCode.VBtoSQL
		request = request & "," & contract.Group_Type.VBtoSQL
		request = request & "," & contract.Group_Code.VBtoSQL
		request = request & "," & contract.PriceGroup_CompanyCode.VBtoSQL
		request = request & "," & contract.PrivilegedPriceGroup.VBtoSQL
		request = request & ")"
		
		' With GCommit True this call owns the transaction: it opens one, and EndTransaction is
		' handed Result so the close reflects whether the insert succeeded. With GCommit False the
		' statement joins the caller's open transaction and nothing is ended here. A failed
		' BeginTransaction skips the insert entirely.
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		' Error details are set only on failure, so callers read them from GGlobal.GDCBI after a
		' False return.
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "AddNewContract"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		AddNewContract = Result
	End Function
	
	'contract is already stored
	Public Function UpdateContract(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		' UpdateDate is stamped with the current time here, and contract.UpdateDate is ignored.
		' InsertDate is never touched by an update.
		Dim Date_Renamed As New GBasic.GBDate
        Date_Renamed.Value = Now
		
		request = "UPDATE Contract SET Label=" & contract.Label.VBtoSQL
        request = request & ", UpdateDate=" & Date_Renamed.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		request = request & ", Calendar_CompanyCode=" & contract.Calendar_CompanyCode.VBtoSQL
		request = request & ", Calendar_Type=" & contract.Calendar_Type.VBtoSQL
		request = request & ", Calendar_Code=" & contract.Calendar_Code.VBtoSQL
		request = request & ", Group_CompanyCode=" & contract.Group_CompanyCode.VBtoSQL
		request = request & ", Group_Type=" & contract.Group_Type.VBtoSQL
		request = request & ", Group_code=" & contract.Group_Code.VBtoSQL
		request = request & ", PriceGroup_CompanyCode=" & contract.PriceGroup_CompanyCode.VBtoSQL
		request = request & ", PrivilegedPriceGroup=" & contract.PrivilegedPriceGroup.VBtoSQL
		' CompanyCode and Code appear only in the WHERE clause, so an update cannot change a
		' contract's key. VBtoSQLEgal supplies the comparison as well as the value, since no
		' operator precedes it.
		request = request & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
		request = request & " AND Code" & contract.Code.VBtoSQLEgal
		
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "UpdateContract"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		UpdateContract = Result
	End Function
	
	''' <summary>
	''' Removes a contract together with its rows in ContractPriceGroup, ContractPGInvoicing and
	''' ContractDiscount. It covers in one call what DeleteAllPG, DeleteAllPGI and DeleteAllDiscount
	''' do separately.
	''' </summary>
	Public Function DeleteContract(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		' Each delete runs only if every earlier step succeeded, so the first failure stops the
		' chain. The link tables are cleared before the Contract row they refer to. With GCommit
		' True all four deletes share one transaction.
		If Result Then
			request = "DELETE FROM ContractPriceGroup WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
			request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If Result Then
			request = "DELETE FROM ContractPGInvoicing WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
			request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If Result Then
			request = "DELETE FROM ContractDiscount WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
			request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If Result Then
			request = "DELETE FROM Contract WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
			request = request & " AND Code" & contract.Code.VBtoSQLEgal
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "DeleteContractCustomer"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		DeleteContract = Result
	End Function
	
	
	'return all contract
	Public Function FindAllContracts(ByVal Company As GData.GCompany, ByRef List As GData.GCollectionGAbstractGContract) As Boolean
		Dim myresult As GBasic.GMDBResultSet = Nothing
		Dim request As String
		Dim Result As Boolean = True
		Dim contract As GContract
		Dim nbr As Integer
		
		List = New GData.GCollectionGAbstractGContract
		request = "SELECT CompanyCode,Code, Label,"
		request = request & "InsertDate,UpdateDate,"
		request = request & "Calendar_CompanyCode,Calendar_Code,Calendar_Type,"
		request = request & "Group_CompanyCode,Group_Code,Group_Type,PriceGroup_CompanyCode,PrivilegedPriceGroup"
		request = request & " FROM Contract"
		' ConfigCodeToSQLEgal(True) builds the company condition, including its comparison
		' operator, from the company object.
		request = request & " WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True)
		Result = GGlobal.MDB.ExecuteQueryWithResult(request, myresult, nbr)
		If Result Then
			' Each row gets its own GContract, filled by initWithResult. The result set is closed
			' after the last row is read.
			Do While Not myresult.EOF
                contract = New GContract
				initWithResult(myresult, contract)
                List.Add(contract, Nothing, Nothing, Nothing)
				myresult.MoveNext()
			Loop 
			myresult.Close()
		End If
		FindAllContracts = Result
	End Function
	
	
	'contract is already stored
	Public Function FindContract(ByVal CompanyCode As GBasic.GBString, ByVal Code As GBasic.GBString, ByRef contract As GContract) As Boolean
		Dim myresult As GBasic.GMDBResultSet = Nothing
		Dim request As String
		Dim Result As Boolean = True
		Dim nbr As Integer
		
		request = "SELECT CompanyCode,Code, Label,InsertDate,UpdateDate,"
		request = request & "Calendar_CompanyCode,Calendar_Code,Calendar_Type,"
		request = request & "Group_CompanyCode,Group_Code,Group_Type,PriceGroup_CompanyCode,PrivilegedPriceGroup"
		request = request & " FROM Contract"
		request = request & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		request = request & " AND Code" & Code.VBtoSQLEgal
		Result = GGlobal.MDB.ExecuteQueryWithResult(request, myresult, nbr)
		If Result Then
			' Exactly one row is required. For example, no matching row gives nbr 0 and two rows
			' give 2; both record EFindContract with level ENone and return False, while contract
			' keeps whatever it held before.
			If nbr <> 1 Then
                GGlobal.GDCBI.Error_Renamed.Init(GGlobal.MMessage, 1, Error_Renamed.EFindContract, GBasic.GDeclaration.EErrorLevel.ENone, "GMContract", "FindContract", CompanyCode.Value & " " & Code.Value, "", 0, "")
				Result = False
			Else
                ' A fresh GContract is created, so the caller's ByRef variable ends up pointing at
                ' a new object rather than at an updated old one.
                contract = New GContract
				initWithResult(myresult, contract)
			End If
		End If
		myresult.Close()
		FindContract = Result
	End Function
	
	''' <summary>
	''' Copies one result row into contract by column name, so the column order of the SELECT does
	''' not matter. FindAllContracts and FindContract must both select every column read here. The
	''' two dates are assigned raw through .Value, while the other fields go through SQLtoVB.
	''' </summary>
	Private Sub initWithResult(ByVal myresult As GBasic.GMDBResultSet, ByRef contract As GContract)
		contract.CompanyCode.SQLtoVB(myresult.rdoColumns("CompanyCode"))
		contract.Code.SQLtoVB(myresult.rdoColumns("Code"))
		contract.Label.SQLtoVB(myresult.rdoColumns("Label"))
		contract.InsertDate.Value = myresult.rdoColumns("InsertDate").Value
		contract.UpdateDate.Value = myresult.rdoColumns("UpdateDate").Value
		contract.Calendar_CompanyCode.SQLtoVB(myresult.rdoColumns("Calendar_CompanyCode"))
		contract.Calendar_Type.SQLtoVB(myresult.rdoColumns("Calendar_Type"))
		contract.Calendar_Code.SQLtoVB(myresult.rdoColumns("Calendar_Code"))
		contract.Group_CompanyCode.SQLtoVB(myresult.rdoColumns("Group_CompanyCode"))
		contract.Group_Type.SQLtoVB(myresult.rdoColumns("Group_Type"))
		contract.Group_Code.SQLtoVB(myresult.rdoColumns("Group_Code"))
		contract.PriceGroup_CompanyCode.SQLtoVB(myresult.rdoColumns("PriceGroup_CompanyCode"))
		contract.PrivilegedPriceGroup.SQLtoVB(myresult.rdoColumns("PrivilegedPriceGroup"))
    End Sub

    Public Function FindContractWithCustomer(ByRef CompanyCode As GBasic.GBString, ByRef CustomerCode As GBasic.GBString, ByRef contract As GContract) As Boolean
		
	End Function
	
	'return a list of couples (pricegroupCode,pricegroupCompany) corresponding to the contract price groups
	Public Function GetSalePriceGroupeList(ByVal contract As GContract, ByRef PGList As GBasic.GCollectionGCodeAndCompany) As Boolean
		Dim Result As Boolean
		Dim request As String
		Dim myresult As GBasic.GMDBResultSet = Nothing
		Dim nbr As Integer
		Dim Str As New GBasic.GBString
		Dim PG As GBasic.GCodeAndCompany
		
		Result = True
		' PGList is always a new collection. With no ContractPriceGroup rows it comes back empty
		' and the function still returns True.
		PGList = New GBasic.GCollectionGCodeAndCompany
		
		request = "SELECT PriceGroup_Code, PriceGroup_CompanyCode"
		request = request & " FROM ContractPriceGroup"
		request = request & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
		request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
        Result = GGlobal.MDB.ExecuteQueryWithResult(request, myresult, nbr)
		
		If Result Then
			Do While Not myresult.EOF
                PG = New GBasic.GCodeAndCompany
				' Str is a scratch GBString reused for both columns of each row. The plain value
				' is read out right after each SQLtoVB, before the next conversion overwrites it.
				Str.SQLtoVB(myresult.rdoColumns("PriceGroup_Code").Value)
				PG.Code = Str.Value
				Str.SQLtoVB(myresult.rdoColumns("PriceGroup_CompanyCode").Value)
				PG.CompanyCode = Str.Value
                PGList.Add(PG, Nothing, Nothing, Nothing)
				myresult.MoveNext()
			Loop 
			myresult.Close()
		End If
		
		GetSalePriceGroupeList = Result
	End Function
	
	'pricegroup already stored
	Public Function AddLinkPG(ByVal contract As GContract, ByVal PriceGroupCompany As GBasic.GBString, ByVal PriceGroupCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		
		request = "INSERT INTO ContractPriceGroup (CompanyCode,Contract_Code,PriceGroup_CompanyCode,PriceGroup_Code)"
		request = request & " VALUES (" & contract.CompanyCode.VBtoSQL
		request = request & "," & contract.Code.VBtoSQL
		request = request & "," & PriceGroupCompany.VBtoSQL
		request = request & "," & PriceGroupCode.VBtoSQL
		request = request & ")"
		
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "AddLinkPG"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		AddLinkPG = Result
	End Function
	
	'pricegroup already stored
	Public Function AddLinkPGI(ByVal contract As GContract, ByVal PriceGroupCompany As GBasic.GBString, ByVal PriceGroupCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		
		request = "INSERT INTO ContractPGInvoicing (CompanyCode,Contract_Code,PriceGroup_CompanyCode,PriceGroup_Code)"
		request = request & " VALUES (" & contract.CompanyCode.VBtoSQL
		request = request & "," & contract.Code.VBtoSQL
		request = request & "," & PriceGroupCompany.VBtoSQL
		request = request & "," & PriceGroupCode.VBtoSQL
		request = request & ")"
		
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "AddLinkPGI"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		AddLinkPGI = Result
	End Function
	
	''' <summary>
	''' Clears every sale price-group link of the contract and leaves the Contract row and its other
	''' links untouched. Passing GCommit False lets a caller clear the links and re-add them with
	''' AddLinkPG inside one transaction it controls.
	''' </summary>
	Public Function DeleteAllPG(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
			request = "DELETE FROM ContractPriceGroup"
			request = request & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
			request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "DeleteAllPG"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		DeleteAllPG = Result
	End Function
	
	''' <summary>
	''' Counterpart of DeleteAllPG for ContractPGInvoicing; the contract's ContractPriceGroup rows
	''' are left as they are.
	''' </summary>
	Public Function DeleteAllPGI(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
			request = "DELETE FROM ContractPGInvoicing"
			request = request & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
			request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "DeleteAllPGI"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		DeleteAllPGI = Result
	End Function
	
	''' <summary>
	''' Deletes all discount rows of the contract across every currency, not just one.
	''' </summary>
	Public Function DeleteAllDiscount(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
			request = "DELETE FROM ContractDiscount WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
			request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "DeleteAllDiscount"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		DeleteAllDiscount = Result
	End Function
	
	'contract stored
	Public Function AddNewDiscount(ByVal contract As GContract, ByVal Label As GBasic.GBString, ByVal TCurrency_CompanyCode As GBasic.GBString, ByVal TCurrencyCode As GBasic.GBString, ByVal MaximumPrice As GBasic.GBDouble, ByVal Rate_Renamed As GBasic.GBDouble, ByVal GCommit As Boolean) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		Dim InternalRef As Double
		
        ' InternalRef is taken from the shared GB object and concatenated as a bare number,
        ' without VBtoSQL, to become the row's InternalRef column.
        InternalRef = UpgradeSupport.GBasicGBGlobal_definst.GB.InternalRef
		' Contract_Code comes last in the column list, so the VALUES below end with contract.Code
		' to keep the positions matched.
		request = "INSERT INTO ContractDiscount (CompanyCode,InternalRef,Label,TCurrency_CompanyCode,TCurrencyCode,MaximumPrice,Rate,Contract_Code)"
		request = request & " VALUES (" & contract.CompanyCode.VBtoSQL
		request = request & "," & InternalRef
		request = request & "," & Label.VBtoSQL
		request = request & "," & TCurrency_CompanyCode.VBtoSQL
		request = request & "," & TCurrencyCode.VBtoSQL
		request = request & "," & MaximumPrice.VBtoSQL
		request = request & "," & Rate_Renamed.VBtoSQL
		request = request & "," & contract.Code.VBtoSQL
		request = request & ")"
		
		If GCommit Then
            Result = GGlobal.MDB.BeginTransaction()
		End If
		If Result Then
            Result = GGlobal.MDB.ExecuteQuery(request)
		End If
		If GCommit Then
            GGlobal.MDB.EndTransaction(Result)
		End If
		If Not Result Then
            GGlobal.GDCBI.Error_Renamed.Class = "GMContract"
            GGlobal.GDCBI.Error_Renamed.Method = "AddNewDiscount"
            GGlobal.GDCBI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
		End If
		AddNewDiscount = Result
	End Function
	
	''' <summary>
	''' Starts a walk over the contract's discounts for one currency and returns the first row's
	''' Label, MaximumPrice and Rate through the ByRef arguments. The result set stays open in
	''' LinkDiscountResult for FindNextLinkDiscount. With no matching row it is closed here and
	''' False is returned.
	''' </summary>
	Public Function FindFirstLinkDiscount(ByVal MainCurrency_CompanyCode As GBasic.GBString, ByVal MainCurrencyCode As GBasic.GBString, ByVal contract As GContract, ByRef Label As GBasic.GBString, ByRef MaximumPrice As GBasic.GBDouble, ByRef Rate_Renamed As GBasic.GBDouble) As Boolean
		Dim request As String
		Dim Result As Boolean = True
		Dim nbr As Integer
		
		request = "SELECT CompanyCode,InternalRef,Label,MaximumPrice,Rate,Contract_Code"
		request = request & " FROM ContractDiscount "
		request = request & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
		request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
		request = request & " AND TCurrency_CompanyCode" & MainCurrency_CompanyCode.VBtoSQLEgal
		request = request & " AND TCurrencyCode" & MainCurrencyCode.VBtoSQLEgal
        Result = GGlobal.MDB.ExecuteQueryWithResult(request, LinkDiscountResult, nbr)
		' Result is overwritten only when nbr is 0. For example, 3 matching rows give nbr 3: the
		' first row is read here and the other two come from FindNextLinkDiscount.
		If nbr = 0 Then
			LinkDiscountResult.Close()
			Result = False
		Else
			InitLinkDiscount(Label, MaximumPrice, Rate_Renamed, LinkDiscountResult)
		End If
		FindFirstLinkDiscount = Result
	End Function
	
	''' <summary>
	''' Must follow a FindFirstLinkDiscount call that returned True, because it advances the cursor
	''' left in LinkDiscountResult. With 3 rows, the first two calls return rows 2 and 3, and the
	''' third call closes the set and returns False.
	''' </summary>
	Public Function FindNextLinkDiscount(ByVal contract As GContract, ByRef Label As GBasic.GBString, ByRef MaximumPrice As GBasic.GBDouble, ByRef Rate_Renamed As GBasic.GBDouble) As Boolean
		Dim Result As Boolean
		
		Result = True
		LinkDiscountResult.MoveNext()
		If LinkDiscountResult.EOF Then
			LinkDiscountResult.Close()
			Result = False
		End If
		
		If Result Then
			InitLinkDiscount(Label, MaximumPrice, Rate_Renamed, LinkDiscountResult)
		End If
		FindNextLinkDiscount = Result
	End Function
	
	''' <summary>
	''' Reads only the current row. The parameter shadows the field of the same name, so callers
	''' pass the field in. Label goes through SQLtoVB, while the two numbers are assigned raw.
	''' </summary>
	Private Sub InitLinkDiscount(ByRef Label As GBasic.GBString, ByRef MaximumPrice As GBasic.GBDouble, ByRef Rate_Renamed As GBasic.GBDouble, ByVal LinkDiscountResult As GBasic.GMDBResultSet)
		Label.SQLtoVB(LinkDiscountResult.rdoColumns("Label").Value)
		MaximumPrice.Value = LinkDiscountResult.rdoColumns("MaximumPrice").Value
		Rate_Renamed.Value = LinkDiscountResult.rdoColumns("Rate").Value
	End Sub
	
	''' <summary>
	''' PGIs is not created here: rows are appended to the collection the caller passes, so it must
	''' already exist, and anything it already holds stays in front of the new entries.
	''' </summary>
	Public Function FindAllPGInvoicing(ByVal contract As GContract, ByRef PGIs As GBasic.GCollectionGCodeAndCompany) As Boolean
		Dim request As String
		Dim Result As Boolean
		Dim myresult As GBasic.GMDBResultSet = Nothing
		Dim Str As New GBasic.GBString
		
		request = "SELECT PriceGroup_CompanyCode,PriceGroup_Code"
		request = request & " FROM ContractPGInvoicing"
		request = request & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
		request = request & " AND Contract_Code" & contract.Code.VBtoSQLEgal
        ' The NoNbr variant is used because only the rows are needed, not their count.
        Result = GGlobal.MDB.ExecuteQueryWithResultNoNbr(request, myresult)
		If Result Then
            Dim PG As GBasic.GCodeAndCompany
			Do While Not myresult.EOF
                PG = New GBasic.GCodeAndCompany
				Str.SQLtoVB(myresult.rdoColumns("PriceGroup_Code").Value)
				PG.Code = Str.Value
				Str.SQLtoVB(myresult.rdoColumns("PriceGroup_CompanyCode").Value)
				PG.CompanyCode = Str.Value
                PGIs.Add(PG, Nothing, Nothing, Nothing)
				myresult.MoveNext()
			Loop 
			myresult.Close()
		End If
		FindAllPGInvoicing = Result
	End Function
	
	''' <summary>
	''' Builds and shows the contract list report. The report file, selection, titles, caption
	''' formulas, a subreport formula, the connection and the parameters are all set before Action
	''' starts the report.
	''' </summary>
	Private Sub PrintContractList(ByVal Company As GData.GCompany, ByVal ContractFilter As String, ByVal ReportSort As String, ByVal destination As GUI.GReportViewer.DestinationEnum)
		Dim FileName As String = ""
		Dim Res As Boolean
		Dim ReportDoc As New GUI.GReportDoc
		Dim SelectionFormula As String
		Dim Str As String
		Dim ContractFilterGB As GBasic.GBString

		ReportDoc.Reset()

        ' The report file name comes from the Report/ContractList configuration entry, falling
        ' back to the default path given, and is joined to G7Path with a backslash.
        Res = GGlobal.Config.ReadString("Report", "ContractList", "DesignReport\BlockContractList.rpt", FileName, False)
        ReportDoc.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & FileName


		ReportDoc.WindowState = System.Windows.Forms.FormWindowState.Maximized

        ReportDoc.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow

		'selection formula
		SelectionFormula = "{Contract.CompanyCode} " & Company.ConfigCodeToSQLEgal(True)
		If ContractFilter <> "*" Then
			ContractFilterGB = New GBasic.GBString
			ContractFilterGB.Value = ContractFilter
			SelectionFormula = SelectionFormula & " AND {Contract.Code} like " & ContractFilterGB.TranslateLikeCriteria(True)
		End If
		ReportDoc.SelectionFormula = SelectionFormula
		
		'titles
		Str = GGlobal.MMessage.FindMessage(4, EBlockContractList.ERTitle)
		If ContractFilter <> "*" Then
			Str = Str & " " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EFiltre)))
		End If
		ReportDoc.WindowTitle = Str
		ReportDoc.ReportTitle = Str
		
		'formulas
        ReportDoc.FFormulas(0) = "FRHNow='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EREdit)) & " " & Now & " - " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
		ReportDoc.FFormulas(1) = "FHRCode='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRCode)) & "'"
		ReportDoc.FFormulas(2) = "FHRLabel='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRLabel)) & "'"
		ReportDoc.FFormulas(3) = "FPFCopyRight='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GGPLApplication_definst.GetCopyright) & "'"
		ReportDoc.FFormulas(4) = "FHRContractCustomer='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRContractCustomer)) & "'"
		ReportDoc.FFormulas(5) = "FHRPriceGroup='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRPriceGroup)) & "'"
		ReportDoc.FFormulas(6) = "FHRCurrency='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRCurrency)) & "'"
		ReportDoc.FFormulas(7) = "FHRDiscount='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRDiscount)) & "'"
		ReportDoc.FFormulas(8) = "FHRMaximumPrice='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRMaximumPrice)) & "'"
		ReportDoc.FFormulas(9) = "FHRRate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPGRRate)) & "'"
		ReportDoc.FFormulas(10) = "FHRCalendar='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.ECalendar)) & "'"
		ReportDoc.FFormulas(11) = "FHRGroup='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.ETGroup)) & "'"
        ReportDoc.FFormulas(12) = "FHPriceGroup='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EPriceGroup)) & "'"
		ReportDoc.FFormulas(13) = "FHRSale='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, EBlockContractList.EFHRSale)) & "'"
		
		
		'Initialize CurrencyCode Formula in subreport
		ReportDoc.SubreportToChange = "Discount"
        ReportDoc.FFormulas(0) = "FCurCode='" & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR() & "'"
        ReportDoc.SubreportToChange = String.Empty

        ' The report opens its own ODBC connection, using the DSN from GGlobal.GDCBI and the
        ' current user's credentials.
        ReportDoc.Connect = "DSN=" & GGlobal.GDCBI.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"


        ' Each parameter is written as name;value;TRUE, with semicolons between the parts.
        ReportDoc.ParameterFields(0) = "PCompanyCode;" & Company.Code.Value & ";TRUE"
        ReportDoc.ParameterFields(1) = "PIsOtherConfigSuppliers;" & Company.IsOtherConfigSuppliers.ToString & ";TRUE"
        ReportDoc.ParameterFields(2) = "PCompanyName;" & Company.Name.VBtoCR & ";TRUE"

		' Set last, after every property above, to run the report.
		ReportDoc.Action = 1

	End Sub

	''' <summary>
	''' Shows the report on screen by passing the company and filter to PrintContractList with the
	''' window destination.
	''' </summary>
	Public Sub PrintReport(ByVal Company As GData.GCompany, ByVal ContractCodes As GBasic.GCollectionGCodeAndCompany, ByVal ContractFilter As String, ByVal ReportSort As String)
		PrintContractList(Company, ContractFilter, ReportSort, GUI.GReportViewer.DestinationEnum.crptToWindow)
	End Sub
	
End Class
