' Writes GContract objects to the Contract table as SQL text and reads them back. FIELDS fixes the
' column list for the insert and both selects, and InitWithResult maps a row back by those column
' names. All writes go through Execute, which wraps the query in a transaction only with GCommit.
' On a failure it records the class, method and key in the error. Reads close their result set
' only when the query succeeded. The two enums are stored as their integer values in CType and
' DurationUnit.
Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' Reads and writes the reservation contracts in the Contract table, keyed by company code plus
''' contract code. With GCommit a write runs in its own transaction, else in the caller's. On a
''' failure GDCGRI.Error_Renamed names the method and the contract.
''' </summary>
Friend Class GMRallaVelContract

    ''' <summary>
    ''' The INSERT's values must follow this order; InitWithResult reads by name, so order only
    ''' matters there.
    ''' </summary>
    Private Const FIELDS As String = "CompanyCode,Code,Label,InsertDate,UpdateDate,CType,PriceGroup_CompanyCode,PriceGroup_Code," &
        "IPriceGroup_CompanyCode,IPriceGroup_Code,Price,Tax_CompanyCode,TaxCode,Duration,DurationUnit"

    ''' <summary>
    ''' EFindContract is the error number handed to Error_Renamed.Init with message domain 1.
    ''' </summary>
    Private Enum Error_Renamed
        EFindContract = 0
    End Enum

    Public Function AddNewContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim Request As String
        Request = "INSERT INTO Contract (" & FIELDS & ") VALUES (" & Contract.CompanyCode.VBtoSQL
        Request = Request & "," & Contract.Code.VBtoSQL
        Request = Request & "," & Contract.Label.VBtoSQL
        ' Dates are formatted for MDB.BaseType so the literal fits the database in use.
        Request = Request & "," & Contract.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
        Request = Request & "," & Contract.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
        ' An enum is written as its number, e.g. ECTGroupNumber as 1.
        Request = Request & "," & CStr(CInt(Contract.CTYPE_Renamed))
        Request = Request & "," & Contract.PriceGroup_CompanyCode.VBtoSQL
        Request = Request & "," & Contract.PriceGroup_Code.VBtoSQL
        Request = Request & "," & Contract.IPriceGroup_CompanyCode.VBtoSQL
        Request = Request & "," & Contract.IPriceGroup_Code.VBtoSQL
        Request = Request & "," & Contract.Price.VBtoSQL
        Request = Request & "," & Contract.Tax_CompanyCode.VBtoSQL
        Request = Request & "," & Contract.TaxCode.VBtoSQL
        Request = Request & "," & Contract.Duration.VBtoSQL
        Request = Request & "," & CStr(CInt(Contract.DurationUnit)) & ")"
        AddNewContract = Execute(Request, GCommit, "AddNewContract", Contract)
    End Function

    ''' <summary>UpdateDate is stamped with the current time; the key (company and code) stays.</summary>
    Public Function UpdateContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim Request As String
        ' A fresh time is written, so the Contract object's own UpdateDate keeps its old value.
        Dim Updated As New GBDate
        Updated.Value = Now
        ' InsertDate and the key columns are left out of SET, so an update never changes them.
        Request = "UPDATE Contract SET Label=" & Contract.Label.VBtoSQL
        Request = Request & ", UpdateDate=" & Updated.DateTimeVBtoSQL(MDB.BaseType)
        Request = Request & ", CType=" & CStr(CInt(Contract.CTYPE_Renamed))
        Request = Request & ", PriceGroup_CompanyCode=" & Contract.PriceGroup_CompanyCode.VBtoSQL
        Request = Request & ", PriceGroup_Code=" & Contract.PriceGroup_Code.VBtoSQL
        Request = Request & ", IPriceGroup_CompanyCode=" & Contract.IPriceGroup_CompanyCode.VBtoSQL
        Request = Request & ", IPriceGroup_Code=" & Contract.IPriceGroup_Code.VBtoSQL
        Request = Request & ", Price=" & Contract.Price.VBtoSQL
        Request = Request & ", Tax_CompanyCode=" & Contract.Tax_CompanyCode.VBtoSQL
        Request = Request & ", TaxCode=" & Contract.TaxCode.VBtoSQL
        Request = Request & ", Duration=" & Contract.Duration.VBtoSQL
        Request = Request & ", DurationUnit=" & CStr(CInt(Contract.DurationUnit))
        Request = Request & " WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        Request = Request & " AND Code" & Contract.Code.VBtoSQLEgal
        UpdateContract = Execute(Request, GCommit, "UpdateContract", Contract)
    End Function

    Public Function DeleteContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        ' Only the key is used, so no other field of Contract needs to be filled in.
        DeleteContract = Execute("DELETE FROM Contract WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal & " AND Code" & Contract.Code.VBtoSQLEgal, GCommit, "DeleteContract", Contract)
    End Function

    ''' <summary>The contracts of the company and of its configuration suppliers; List is replaced even on failure.</summary>
    Public Function FindAllContracts(ByVal Company As GData.GCompany, ByRef List As GData.GCollectionGAbstractGContract) As Boolean
        Dim Result As GMDBResultSet = Nothing
        Dim Contract As GContract
        Dim Nbr As Integer
        List = New GData.GCollectionGAbstractGContract
        ' Rows come back ordered by Code, and each row becomes its own new GContract.
        FindAllContracts = MDB.ExecuteQueryWithResult("SELECT " & FIELDS & " FROM Contract WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True) & " ORDER BY Code", Result, Nbr)
        If FindAllContracts Then
            Do While Not Result.EOF
                Contract = New GContract
                InitWithResult(Result, Contract)
                List.Add(Contract)
                Result.MoveNext()
            Loop
            ' The result set exists only when the query succeeded, so it is closed only then.
            Result.Close()
        End If
    End Function

    ''' <summary>Exactly one row must match, else EFindContract; Contract is then left as it was.</summary>
    Public Function FindContract(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Contract As GContract) As Boolean
        Dim Result As GMDBResultSet = Nothing
        Dim Nbr As Integer
        FindContract = MDB.ExecuteQueryWithResult("SELECT " & FIELDS & " FROM Contract WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND Code" & Code.VBtoSQLEgal, Result, Nbr)
        If FindContract Then
            ' Nbr is the row count, so both zero and duplicate matches count as failure.
            If Nbr <> 1 Then
                ' Info joins company and code with a space, e.g. "C1 K7" for company C1 and code
                ' K7.
                GDCGRI.Error_Renamed.Init(MMessage, 1, Error_Renamed.EFindContract, GBasic.GDeclaration.EErrorLevel.EError, "GMRallaVelContract", "FindContract", CompanyCode.Value & " " & Code.Value)
                FindContract = False
            Else
                ' A new object replaces whatever Contract referred to, so earlier field values
                ' don't carry over.
                Contract = New GContract
                InitWithResult(Result, Contract)
            End If
            Result.Close()
        End If
    End Function

    Private Sub InitWithResult(ByVal Result As GMDBResultSet, ByVal Contract As GContract)
        Contract.CompanyCode.SQLToVB(Result.rdoColumns("CompanyCode"))
        Contract.Code.SQLToVB(Result.rdoColumns("Code"))
        Contract.Label.SQLToVB(Result.rdoColumns("Label"))
        Contract.InsertDate.SQLToVB(Result.rdoColumns("InsertDate"))
        Contract.UpdateDate.SQLToVB(Result.rdoColumns("UpdateDate"))
        ' With Option Strict Off the stored integer converts straight to EContractType.
        Contract.CTYPE_Renamed = CInt(Result.rdoColumns("CType").Value)
        Contract.PriceGroup_CompanyCode.SQLToVB(Result.rdoColumns("PriceGroup_CompanyCode"))
        Contract.PriceGroup_Code.SQLToVB(Result.rdoColumns("PriceGroup_Code"))
        Contract.IPriceGroup_CompanyCode.SQLToVB(Result.rdoColumns("IPriceGroup_CompanyCode"))
        Contract.IPriceGroup_Code.SQLToVB(Result.rdoColumns("IPriceGroup_Code"))
        Contract.Price.SQLToVB(Result.rdoColumns("Price"))
        Contract.Tax_CompanyCode.SQLToVB(Result.rdoColumns("Tax_CompanyCode"))
        Contract.TaxCode.SQLToVB(Result.rdoColumns("TaxCode"))
        Contract.Duration.SQLToVB(Result.rdoColumns("Duration"))
        Contract.DurationUnit = CInt(Result.rdoColumns("DurationUnit").Value)
    End Sub

    Private Function Execute(ByVal Request As String, ByVal GCommit As Boolean, ByVal Method As String, ByVal Contract As GContract) As Boolean
        ' Starting True lets the query run directly when GCommit is False.
        Execute = True
        ' If the transaction cannot begin, the query is skipped and the method reports failure.
        If GCommit Then Execute = MDB.BeginTransaction()
        If Execute Then Execute = MDB.ExecuteQuery(Request)
        ' The query's outcome is passed in, so the transaction ends according to whether the query
        ' succeeded.
        If GCommit Then MDB.EndTransaction(Execute)
        ' Only Class, Method and Info are set here. The error's other fields are not touched.
        If Not Execute Then
            GDCGRI.Error_Renamed.Class = "GMRallaVelContract"
            GDCGRI.Error_Renamed.Method = Method
            GDCGRI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If
    End Function

End Class
