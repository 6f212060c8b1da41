' Stores and reads commercial contracts and their two child tables, price-group links
' (ContractPriceGroup) and per-period commission rates (ContractComm), by building SQL text from
' the contract's typed fields and running it through the shared MDB connection. Each write method
' takes a GCommit flag: when true it opens and closes its own transaction around its statements;
' when false it opens none, so a caller can group several calls in one transaction of its own.
' Failures return False and record class, method and key on the shared GDCCI.Error_Renamed object
' rather than throwing. Readers fill GContract objects through initWithResult, and a report
' routine prints the company's contract list.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Public Class GMCommContract
    Dim LinkDiscountResult As GBasic.GMDBResultSet

    ''' <summary>
    ''' Inserts one Contract row. InsertDate and UpdateDate are taken from the passed contract as
    ''' they are, unlike UpdateContract, which stamps the current time.
    ''' </summary>
    Public Function AddNewContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim SQLTxt As String
        Dim RetVal As Boolean
        ' RetVal starts True so that, when GCommit is false and no transaction is begun, the query
        ' still runs on the next steps.
        RetVal = True

        SQLTxt = "INSERT INTO Contract (CompanyCode,Code,Label,InsertDate,"
        SQLTxt = SQLTxt & "UpdateDate,StartCommDate,Turnover,Currency_CompanyCode,CurrencyCode,Discount,"
        SQLTxt = SQLTxt & "Calendar_CompanyCode,Calendar_Code,SGroupTicket_CompanyCode,SGroupTicket_Code,"
        SQLTxt = SQLTxt & "IGroupTicket_CompanyCode,IGroupTicket_Code,PriceGroup_CompanyCode,PrivilegedPriceGroup)"
        ' The VALUES list must follow the column list above one to one; adding a column means
        ' adding it in both places in the same position.
        SQLTxt = SQLTxt & " VALUES (" & Contract.CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.Code.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.Label.VBtoSQL
        ' Date fields are formatted for the current database type (MDB.BaseType); InsertDate and
        ' UpdateDate keep their time, while StartCommDate is written as a date only.
        SQLTxt = SQLTxt & "," & Contract.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
        SQLTxt = SQLTxt & "," & Contract.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
        SQLTxt = SQLTxt & "," & Contract.StartCommDate.DateVBtoSQL(MDB.BaseType)
        SQLTxt = SQLTxt & "," & Contract.Turnover.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.Currency_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.CurrencyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.Discount.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.Calendar_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.Calendar_Code.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.SGroupTicket_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.SGroupTicket_Code.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.IGroupTicket_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.IGroupTicket_Code.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.PriceGroup_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & Contract.PrivilegedPriceGroup.VBtoSQL
        SQLTxt = SQLTxt & ")"

        ' The query runs only if the transaction began (or none was needed), and EndTransaction
        ' receives the outcome, so a failed insert is closed with False.
        If GCommit Then RetVal = MDB.BeginTransaction
        If RetVal Then RetVal = MDB.ExecuteQuery(SQLTxt)
        If GCommit Then MDB.EndTransaction(RetVal)

        ' The Info text is the key as "company code, space, contract code", for example "C1 K01",
        ' so the failing row can be identified from the error.
        If Not RetVal Then
            GDCCI.Error_Renamed.Class = "GMContract"
            GDCCI.Error_Renamed.Method = "AddNewContract"
            GDCCI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If

        AddNewContract = RetVal
    End Function

    ''' <summary>
    ''' Rewrites every non-key column of the row matching CompanyCode and Code. InsertDate is left
    ''' alone and UpdateDate is set to the current time, not to the contract's own UpdateDate, which
    ''' this method does not change.
    ''' </summary>
    Public Function UpdateContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim SQLTxt As String
        Dim Updat As GBasic.GBDate
        Dim RetVal As Boolean
        Updat = New GBasic.GBDate
        RetVal = True
        ' Local clock time at the moment of the call becomes the stored UpdateDate.
        Updat.Value = VB.Now()

        SQLTxt = "UPDATE Contract SET Label=" & Contract.Label.VBtoSQL
        SQLTxt = SQLTxt & ", UpdateDate=" & Updat.DateTimeVBtoSQL(MDB.BaseType)
        SQLTxt = SQLTxt & ", StartCommDate=" & Contract.StartCommDate.DateVBtoSQL(MDB.BaseType)
        SQLTxt = SQLTxt & ", Turnover=" & Contract.Turnover.VBtoSQL
        SQLTxt = SQLTxt & ", Currency_CompanyCode=" & Contract.Currency_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & ", CurrencyCode=" & Contract.CurrencyCode.VBtoSQL
        SQLTxt = SQLTxt & ", Discount=" & Contract.Discount.VBtoSQL
        SQLTxt = SQLTxt & ", Calendar_CompanyCode=" & Contract.Calendar_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & ", Calendar_Code=" & Contract.Calendar_Code.VBtoSQL
        SQLTxt = SQLTxt & ", SGroupTicket_CompanyCode=" & Contract.SGroupTicket_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & ", SGroupTicket_Code=" & Contract.SGroupTicket_Code.VBtoSQL
        SQLTxt = SQLTxt & ", IGroupTicket_CompanyCode=" & Contract.IGroupTicket_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & ", IGroupTicket_code=" & Contract.IGroupTicket_Code.VBtoSQL
        SQLTxt = SQLTxt & ", PriceGroup_CompanyCode=" & Contract.PriceGroup_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & ", PrivilegedPriceGroup=" & Contract.PrivilegedPriceGroup.VBtoSQL
        ' VBtoSQLEgal supplies both the comparison operator and the literal, which is why no "="
        ' is written after the column name here and in the other WHERE clauses.
        SQLTxt = SQLTxt & " WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        SQLTxt = SQLTxt & " AND Code" & Contract.Code.VBtoSQLEgal

        If GCommit Then RetVal = MDB.BeginTransaction
        If RetVal Then RetVal = MDB.ExecuteQuery(SQLTxt)
        If GCommit Then MDB.EndTransaction(RetVal)

        If Not RetVal Then
            GDCCI.Error_Renamed.Class = "GMContract"
            GDCCI.Error_Renamed.Method = "UpdateContract"
            GDCCI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If

        UpdateContract = RetVal
    End Function

    ''' <summary>
    ''' Removes a contract together with its child rows: price-group links first, then commission
    ''' rates, then the Contract row itself, so no child row is left pointing at a removed contract.
    ''' Each step runs only if the previous one succeeded, so the first failure stops the chain.
    ''' </summary>
    Public Function DeleteContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim RetVal As Boolean
        Dim SQLTxt As String
        RetVal = True

        ' With GCommit false, a failure in a later step leaves the earlier deletes pending in the
        ' caller's transaction; the caller decides whether they are kept.
        If GCommit Then RetVal = MDB.BeginTransaction
        If RetVal Then
            SQLTxt = "DELETE FROM ContractPriceGroup WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            SQLTxt = SQLTxt & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
            RetVal = MDB.ExecuteQuery(SQLTxt)
        End If

        If RetVal Then
            SQLTxt = "DELETE FROM ContractComm WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            SQLTxt = SQLTxt & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
            RetVal = MDB.ExecuteQuery(SQLTxt)
        End If

        If RetVal Then
            SQLTxt = "DELETE FROM Contract WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            SQLTxt = SQLTxt & " AND Code" & Contract.Code.VBtoSQLEgal
            RetVal = MDB.ExecuteQuery(SQLTxt)
        End If

        ' With GCommit true, all three deletes are committed or ended together according to the
        ' final RetVal.
        If GCommit Then MDB.EndTransaction(RetVal)

        If Not RetVal Then
            GDCCI.Error_Renamed.Class = "GMCommContract"
            GDCCI.Error_Renamed.Method = "DeleteContract"
            GDCCI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If

        DeleteContract = RetVal
    End Function

    ''' <summary>
    ''' Returns the price groups linked to a contract for one PGType as code and company pairs. An
    ''' empty result gives an empty list and True; a failed query gives an empty list and False
    ''' without setting error info here.
    ''' </summary>
    Public Function GetPriceGroupeList(ByVal contract As GContract, _
                                       ByVal PGType As GDeclaration.ECPGType, _
                                       ByRef PGList As GBasic.GCollectionGCodeAndCompany) _
                                       As Boolean
        Dim PGSet As GBasic.GMDBResultSet
        Dim SQLTxt As String
        Dim Result As Integer
        Dim NewPriceGroup As GBasic.GCodeAndCompany
        Dim temp As GBasic.GBString = New GBasic.GBString()
        Dim RetVal As Boolean

        PGSet = Nothing
        RetVal = True
        ' The list is replaced before the query, so whatever the caller passed in is discarded
        ' even when the query fails.
        PGList = New GBasic.GCollectionGCodeAndCompany

        SQLTxt = "SELECT PriceGroup_CompanyCode,PriceGroup_Code FROM ContractPriceGroup"
        SQLTxt = SQLTxt & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
        SQLTxt = SQLTxt & " AND Contract_Code" & contract.Code.VBtoSQLEgal
        ' The enum value is concatenated as its numeric value, matching how AddLinkPG stores
        ' PGType.
        SQLTxt = SQLTxt & " AND PGType=" & PGType
        RetVal = MDB.ExecuteQueryWithResult(SQLTxt, PGSet, Result)

        If RetVal Then
            Do Until PGSet.EOF
                NewPriceGroup = New GBasic.GCodeAndCompany
                ' A single GBString is reused to convert both columns of every row; each converted
                ' Value is copied into NewPriceGroup before the next SQLToVB call overwrites it.
                temp.SQLToVB(PGSet.rdoColumns("PriceGroup_Code").Value)
                NewPriceGroup.Code = temp.Value
                temp.SQLToVB(PGSet.rdoColumns("PriceGroup_CompanyCode").Value)
                NewPriceGroup.CompanyCode = temp.Value
                PGList.Add(NewPriceGroup)
                PGSet.MoveNext()
            Loop
            ' The result set is closed only when the query succeeded.
            PGSet.Close()
        End If

        GetPriceGroupeList = RetVal
    End Function

    ''' <summary>
    ''' Loads every contract of the company into a new list, one GContract per row. The company
    ''' filter comes from Company.ConfigCodeToSQLEgal(True) rather than a single code comparison; no
    ''' ORDER BY is given, so row order is whatever the database returns.
    ''' </summary>
    Public Function FindAllContracts(ByVal Company As GData.GCompany, ByRef List As GData.GCollectionGAbstractGContract) As Boolean
        Dim ContractSet As GBasic.GMDBResultSet
        Dim Contract As GContract
        Dim SQLTxt As String
        Dim Result As Integer
        Dim RetVal As Boolean

        ContractSet = Nothing
        List = New GData.GCollectionGAbstractGContract

        RetVal = True
        ' The selected column names must include every column initWithResult reads by name.
        SQLTxt = "SELECT CompanyCode,Code, Label,InsertDate,UpdateDate,StartCommDate,Turnover,Currency_CompanyCode,CurrencyCode,"
        SQLTxt = SQLTxt & "Discount,Calendar_CompanyCode,Calendar_Code,SGroupTicket_CompanyCode,SGroupTicket_Code,"
        SQLTxt = SQLTxt & "IGroupTicket_CompanyCode,IGroupTicket_Code,PriceGroup_CompanyCode,PrivilegedPriceGroup"
        SQLTxt = SQLTxt & " FROM Contract WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True)

        RetVal = MDB.ExecuteQueryWithResult(SQLTxt, ContractSet, Result)
        If RetVal Then
            Do Until ContractSet.EOF
                Contract = New GContract
                initWithResult(ContractSet, Contract)
                List.Add(Contract)
                ContractSet.MoveNext()
            Loop

            ContractSet.Close()
        End If

        FindAllContracts = RetVal
    End Function

    ''' <summary>
    ''' Loads the single contract with the given company code and code. Exactly one row is required:
    ''' if the row count in Result is 0 (or anything other than 1), error EFindContract is recorded,
    ''' False is returned and Contract keeps what the caller passed.
    ''' </summary>
    Public Function FindContract(ByVal CompanyCode As GBasic.GBString, ByVal Code As GBasic.GBString, ByRef Contract As GContract) As Boolean
        Dim ContractSet As GBasic.GMDBResultSet
        Dim SQLTxt As String
        Dim Result As Integer
        Dim RetVal As Boolean

        ContractSet = Nothing

        RetVal = True

        SQLTxt = "SELECT CompanyCode,Code, Label,InsertDate,UpdateDate,StartCommDate,Turnover,Currency_CompanyCode,CurrencyCode,"
        SQLTxt = SQLTxt & "Discount,Calendar_CompanyCode,Calendar_Code,SGroupTicket_CompanyCode,SGroupTicket_Code,"
        SQLTxt = SQLTxt & "IGroupTicket_CompanyCode,IGroupTicket_Code,PriceGroup_CompanyCode,PrivilegedPriceGroup"
        SQLTxt = SQLTxt & " FROM Contract WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        SQLTxt = SQLTxt & " AND Code" & Code.VBtoSQLEgal
        RetVal = MDB.ExecuteQueryWithResult(SQLTxt, ContractSet, Result)

        If RetVal Then
            If Result <> 1 Then
                'errors
                GDCCI.Error_Renamed.Init(MMessage, 1, Error_Renamed.EFindContract, GBasic.GDeclaration.EErrorLevel.EError, "GMContract", "FindContract", CompanyCode.Value & " " & Code.Value, "", 0, "")
                RetVal = False
            Else
                ' On success Contract is replaced by a new instance rather than filling the
                ' caller's object.
                Contract = New GContract
                initWithResult(ContractSet, Contract)
            End If
        End If
        ' The result set is closed both when the count check fails and when the contract was read.
        ContractSet.Close()

        FindContract = RetVal
    End Function

    ''' <summary>
    ''' Copies the current row of the result set into the contract's fields by column name, without
    ''' moving to another row. The contract's field objects must already exist, since their methods
    ''' are called directly; a New GContract is passed by both callers.
    ''' </summary>
    Private Sub initWithResult(ByVal myresult As GBasic.GMDBResultSet, ByRef contract As GContract)
        contract.CompanyCode.SQLToVB(myresult.rdoColumns("CompanyCode"))
        contract.Code.SQLToVB(myresult.rdoColumns("Code"))
        contract.Label.SQLToVB(myresult.rdoColumns("Label"))
        ' The two timestamps take the raw column value directly instead of going through SQLToVB
        ' as the other fields do.
        contract.InsertDate.Value = myresult.rdoColumns("InsertDate").Value()
        contract.UpdateDate.Value = myresult.rdoColumns("UpdateDate").Value()
        contract.StartCommDate.SQLToVB(myresult.rdoColumns("StartCommDate"))
        contract.Turnover.SQLToVB(myresult.rdoColumns("Turnover"))
        contract.Currency_CompanyCode.SQLToVB(myresult.rdoColumns("Currency_CompanyCode"))
        contract.CurrencyCode.SQLToVB(myresult.rdoColumns("CurrencyCode"))
        contract.Discount.SQLToVB(myresult.rdoColumns("Discount"))
        contract.Calendar_CompanyCode.SQLToVB(myresult.rdoColumns("Calendar_CompanyCode"))
        contract.Calendar_Code.SQLToVB(myresult.rdoColumns("Calendar_Code"))
        contract.SGroupTicket_CompanyCode.SQLToVB(myresult.rdoColumns("SGroupTicket_CompanyCode"))
        contract.SGroupTicket_Code.SQLToVB(myresult.rdoColumns("SGroupTicket_Code"))
        contract.IGroupTicket_CompanyCode.SQLToVB(myresult.rdoColumns("IGroupTicket_CompanyCode"))
        contract.IGroupTicket_Code.SQLToVB(myresult.rdoColumns("IGroupTicket_Code"))
        contract.PriceGroup_CompanyCode.SQLToVB(myresult.rdoColumns("PriceGroup_CompanyCode"))
        contract.PrivilegedPriceGroup.SQLToVB(myresult.rdoColumns("PrivilegedPriceGroup"))
    End Sub

    ''' <summary>
    ''' Inserts one link between a contract and a price group of a given PGType, keyed by a fresh
    ''' InternalRef from GB.InternalRef(). No existing link is checked, so calling twice with the
    ''' same price group stores two rows and GetPriceGroupeList returns it twice.
    ''' </summary>
    Public Function AddLinkPG(ByVal Contract As GContract, _
         ByVal PriceGroup_CompanyCode As GBasic.GBString, _
         ByVal PriceGroupCode As GBasic.GBString, _
         ByVal PGType As GDeclaration.ECPGType, _
         ByVal GCommit As Boolean) _
         As Boolean

        Dim RetVal As Boolean
        Dim SQLTxt As String
        Dim OKInternRef As Double

        RetVal = True

        OKInternRef = GBasicGBGlobal_definst.GB.InternalRef()

        SQLTxt = "INSERT INTO ContractPriceGroup (CompanyCode,InternalRef,Contract_Code,PriceGroup_CompanyCode,PriceGroup_Code,PGType)"
        SQLTxt = SQLTxt & " VALUES (" & Contract.CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & OKInternRef
        SQLTxt = SQLTxt & "," & Contract.Code.VBtoSQL
        SQLTxt = SQLTxt & "," & PriceGroup_CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & PriceGroupCode.VBtoSQL
        SQLTxt = SQLTxt & "," & PGType
        SQLTxt = SQLTxt & ")"

        If GCommit Then RetVal = MDB.BeginTransaction
        If RetVal Then RetVal = MDB.ExecuteQuery(SQLTxt)
        If GCommit Then MDB.EndTransaction(RetVal)

        If Not RetVal Then
            GDCCI.Error_Renamed.Class = "GMContract"
            GDCCI.Error_Renamed.Method = "AddLinkPG"
            GDCCI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If
        AddLinkPG = RetVal
    End Function

    ''' <summary>
    ''' Inserts one commission rate for a period type, with its own InternalRef. No existing rate
    ''' for that period is checked; FindTaxInPeriod needs exactly one matching row, so two
    ''' AddNewComm calls for the same period make that lookup fail.
    ''' </summary>
    Public Function AddNewComm(ByVal Contract As GContract, ByVal PeriodType_Code As GBasic.GBString, ByVal DiscountRate As GBasic.GBDouble, ByVal GCommit As Boolean) As Boolean
        Dim RetVal As Boolean
        Dim SQLTxt As String
        Dim OKInternRef As Double
        RetVal = True

        OKInternRef = GBasicGBGlobal_definst.GB.InternalRef()

        SQLTxt = "INSERT INTO ContractComm (CompanyCode,InternalRef,Contract_Code,PeriodType_Code,DiscountRate)"
        SQLTxt = SQLTxt & " VALUES (" & Contract.CompanyCode.VBtoSQL
        SQLTxt = SQLTxt & "," & OKInternRef
        SQLTxt = SQLTxt & "," & Contract.Code.VBtoSQL
        SQLTxt = SQLTxt & "," & PeriodType_Code.VBtoSQL
        SQLTxt = SQLTxt & "," & DiscountRate.VBtoSQL
        SQLTxt = SQLTxt & ")"

        If GCommit Then RetVal = MDB.BeginTransaction
        If RetVal Then RetVal = MDB.ExecuteQuery(SQLTxt)
        If GCommit Then MDB.EndTransaction(RetVal)

        If Not RetVal Then
            GDCCI.Error_Renamed.Class = "GMCommContract"
            GDCCI.Error_Renamed.Method = "AddNewComm"
            GDCCI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If
        AddNewComm = RetVal
    End Function

    ''' <summary>
    ''' Removes every commission row of the contract, whatever the period. With GCommit false, a
    ''' caller can run it and then AddNewComm for each period inside one transaction, so the set is
    ''' replaced as a whole.
    ''' </summary>
    Public Function DeleteAllComm(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim RetVal As Boolean
        Dim SQLTxt As String
        RetVal = True

        If GCommit Then RetVal = MDB.BeginTransaction
        If RetVal Then
            SQLTxt = "DELETE FROM ContractComm WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            SQLTxt = SQLTxt & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
            RetVal = MDB.ExecuteQuery(SQLTxt)
        End If

        If GCommit Then MDB.EndTransaction(RetVal)

        If Not RetVal Then
            GDCCI.Error_Renamed.Class = "GMCommContract"
            GDCCI.Error_Renamed.Method = "DeleteAllComm"
            GDCCI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If

        DeleteAllComm = RetVal
    End Function

    ''' <summary>
    ''' Removes every price-group link of the contract for all PGType values, not just one type.
    ''' </summary>
    Public Function DeleteAllPG(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim RetVal As Boolean
        Dim SQLTxt As String
        RetVal = True

        If GCommit Then RetVal = MDB.BeginTransaction
        If RetVal Then
            SQLTxt = "DELETE FROM ContractPriceGroup WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            SQLTxt = SQLTxt & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
            RetVal = MDB.ExecuteQuery(SQLTxt)
        End If

        If GCommit Then MDB.EndTransaction(RetVal)

        If Not RetVal Then
            GDCCI.Error_Renamed.Class = "GMCommContract"
            GDCCI.Error_Renamed.Method = "DeleteAllPG"
            GDCCI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If

        DeleteAllPG = RetVal
    End Function

    ''' <summary>
    ''' Reads the discount rate a contract gives for one period type. The join with Contract means
    ''' the contract row must also exist. Exactly one match is required: zero or several rows record
    ''' error EFindTaxInPeriod, return False and leave DiscountRate unchanged.
    ''' </summary>
    Public Function FindTaxInPeriod(ByVal CompanyCode As GBasic.GBString, ByVal ContractCode As GBasic.GBString, ByVal PeriodTypeCode As GBasic.GBString, ByRef DiscountRate As GBasic.GBDouble) As Boolean
        Dim SQLTxt As String
        Dim ContractSet As GBasic.GMDBResultSet
        Dim Result As Integer
        Dim RetVal As Boolean

        ContractSet = Nothing
        RetVal = True

        SQLTxt = " SELECT CC.DiscountRate FROM ContractComm AS CC,Contract AS C"
        SQLTxt = SQLTxt & " WHERE C.CompanyCode" & CompanyCode.VBtoSQLEgal
        SQLTxt = SQLTxt & " AND C.Code" & ContractCode.VBtoSQLEgal
        SQLTxt = SQLTxt & " AND CC.PeriodType_Code" & PeriodTypeCode.VBtoSQLEgal
        SQLTxt = SQLTxt & " AND CC.CompanyCode=C.CompanyCode"
        SQLTxt = SQLTxt & " AND CC.Contract_Code=C.Code"
        RetVal = MDB.ExecuteQueryWithResult(SQLTxt, ContractSet, Result)

        If RetVal Then
            If Result <> 1 Then
                'errors
                GDCCI.Error_Renamed.Init(MMessage, 1, Error_Renamed.EFindTaxInPeriod, GBasic.GDeclaration.EErrorLevel.EError, "GMContract", "FindTaxInPeriod", CompanyCode.Value & " " & ContractCode.Value & " " & PeriodTypeCode.Value, "", 0, "")
                RetVal = False
            Else
                ' DiscountRate must be an existing object, since only its Value is set.
                DiscountRate.Value = ContractSet.rdoColumns("DiscountRate").Value()
            End If
        End If
        ContractSet.Close()

        FindTaxInPeriod = RetVal
    End Function

    ''' <summary>
    ''' Prepares and runs the contract list report for a company: the report file path from
    ''' configuration, the connection from the DSN and the current user's credentials, a selection
    ''' formula on company and optional code pattern, a translated title, and header texts passed as
    ''' report formulas.
    ''' </summary>
    Private Sub PrintContractList(ByVal Company As GData.GCompany, ByVal ContractFilter As String, ByVal ReportSort As String, ByVal destination As GUI.GReportViewer.DestinationEnum)
        Dim ReportName As String = ""
        Dim RetVal As Boolean
        Dim SelectFormula As String
        Dim ContractList As GContract

        ContractList = New GContract
        Dim Report As GUI.GReportDoc = New GUI.GReportDoc

        Report.Reset()
        Report.Destination = destination
        Report.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ' When the configuration has no Report/ContractList entry, the default relative path is
        ' used; either way the name is appended to G7Path after a backslash.
        RetVal = Config.ReadString("Report", "ContractList", _
                                   "DesignReport\CommContractList.rpt", ReportName)

        Report.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportName
        Report.Connect = "DSN=" & GDCCI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"


        ' The company restriction reuses the same ConfigCodeToSQLEgal(True) text as
        ' FindAllContracts, so the report covers the same contracts that method would list.
        SelectFormula = "{Contract.CompanyCode} " & Company.ConfigCodeToSQLEgal(True)
        ' A filter of "*" means no code restriction; any other value is turned into a LIKE
        ' criterion on Contract.Code by TranslateLikeCriteria.
        If (ContractFilter <> "*") Then
            Dim temp As GBasic.GBString
            temp = New GBasic.GBString()
            temp.Value = ContractFilter
            SelectFormula = SelectFormula & " AND {Contract.Code} like " & temp.TranslateLikeCriteria(True)
        End If

        Report.SelectionFormula = SelectFormula

        Dim Message As String
        Message = MMessage.FindMessage(4, ECommContractList.ERTitle)
        ' The translated "filter" message is appended to the title only when a code filter is in
        ' use, so a filtered printout is marked as such.
        If (ContractFilter <> "*") Then
            Message = Message & " " & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EFiltre)))
        End If
        Report.WindowTitle = Message
        Report.ReportTitle = Message

        ' Each entry has the form Name='text'; texts pass through VBtoCR before being wrapped in
        ' single quotes. Message numbers 3 to 14 in group 4 are the same values as the
        ' ECommContractList header members, and message 1 prefixes the print time and active
        ' season.
        Report.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 1)) & " " & VB.Now() & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
        Report.FFormulas(1) = "FHRCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 3)) & "'"
        Report.FFormulas(2) = "FHRLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 4)) & "'"
        Report.FFormulas(3) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright()) & "'"
        Report.FFormulas(4) = "FHRSale='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 5)) & "'"
        Report.FFormulas(5) = "FHRPriceGroup='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 6)) & "'"
        Report.FFormulas(6) = "FHRInvoice='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 7)) & "'"
        Report.FFormulas(7) = "FHRDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 8)) & "'"
        Report.FFormulas(8) = "FHRCommMonth='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 9)) & "'"
        Report.FFormulas(9) = "FHRGroupTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 10)) & "'"
        Report.FFormulas(10) = "FHRCalendar='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 11)) & "'"
        Report.FFormulas(11) = "FHRCommComp='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 12)) & "'"
        Report.FFormulas(12) = "FHRTurnover='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 13)) & "'"
        Report.FFormulas(13) = "FHRDiscount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(4, 14)) & "'"
        Report.FFormulas(14) = "FHRCompanyName='" & GBasicGBGlobal_definst.GB.VBtoCR(Company.Name.Value) & "'"
        ' This formula uses the name's own VBtoCR and adds the company code as it is, in
        ' parentheses, for example "Name (C1)".
        Report.FFormulas(15) = "FHRCompany='" & Company.Name.VBtoCR() & " (" & Company.Code.Value & ")'"
        ' A parameter entry is "name;value;TRUE"; the value is the Boolean's ToString, "True" or
        ' "False".
        Report.ParameterFields(0) = "PIsOtherConfigSuppliers;" & Company.IsOtherConfigSuppliers().ToString & ";TRUE"

        ' Action is set last, after every property and formula the report needs has been filled
        ' in.
        Report.Action = 1
    End Sub

    ''' <summary>
    ''' Prints the contract list to a window, passing company, filter and sort on to
    ''' PrintContractList.
    ''' </summary>
    Public Sub PrintReport(ByVal Company As GData.GCompany, ByVal ContractCodes As GBasic.GCollectionGCodeAndCompany, ByVal ContractFilter As String, ByVal ReportSort As String)
        PrintContractList(Company, ContractFilter, ReportSort, GUI.GReportViewer.DestinationEnum.crptToWindow)
    End Sub

    ''' <summary>
    ''' Message numbers within message group 4 for the contract list report's title and column
    ''' headers; only ERTitle is referenced by name, the headers are read with the matching literal
    ''' numbers.
    ''' </summary>
    Private Enum ECommContractList
        ERTitle = 0
        EREdit = 1
        ERCCCode = 3
        ERCCLabel = 4
        ERCCSale = 5
        ERCCPriceGroup = 6
        ERCCInvoice = 7
        ERCCDate = 8
        ERCCCommMonth = 9
        ERCCGroupTicket = 10
        ERCCCalendar = 11
        ERCCCommComp = 12
        ERCCTurnover = 13
        ERCCDiscount = 14
    End Enum

    ''' <summary>
    ''' Error identifiers passed to Error_Renamed.Init when FindContract or FindTaxInPeriod does not
    ''' find exactly one row.
    ''' </summary>
    Private Enum Error_Renamed
        EFindContract = 0
        EFindTaxInPeriod = 1
    End Enum
End Class
