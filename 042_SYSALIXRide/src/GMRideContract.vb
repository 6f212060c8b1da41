' Reads and writes contract records and their price-group tables by building SQL text from the
' contract's typed fields, and it also sets up the printed contract list. Every write follows the
' same pattern: build the statement, wrap it in a transaction only when GCommit is True, and on
' failure store the class, method and key codes in the shared error holder on GDCRI. Every read
' runs a SELECT, walks the result set forward, and fills objects through InitWithResult or
' InitContractPriceGroupLink. Those two methods rely on the column names the SELECTs request.
' Passing GCommit False lets a caller group several of these writes inside a transaction it
' manages itself.
Imports GBasic
Imports GData

Friend Class GMRideContract
    Private Enum Error_Renamed
        EFindContract
    End Enum

    'Les contrats
    Public Function AddNewContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        ' Builds one INSERT whose eight columns follow the same order as GetFieldList, each value
        ' rendered by its field's VBtoSQL or DateVBtoSQL. InvoiceMode is written as its integer
        ' value, so an enum member whose value is 2 becomes the literal 2.
        Dim mySql As String
        Dim myReturn As Boolean = True
        mySql = "INSERT INTO Contract(CompanyCode,Code,Label,InsertDate,UpdateDate"
        mySql = mySql & ",PrivPG_CompanyCode,PrivilegedPriceGroup,InvoiceMode)"
        mySql = mySql & "VALUES (" & Contract.CompanyCode.VBtoSQL
        mySql = mySql & "," & Contract.Code.VBtoSQL
        mySql = mySql & "," & Contract.Label.VBtoSQL
        ' Dates are rendered for MDB.BaseType, so the date literal syntax follows the database
        ' type in use.
        mySql = mySql & "," & Contract.InsertDate.DateVBtoSQL(MDB.BaseType)
        mySql = mySql & "," & Contract.UpdateDate.DateVBtoSQL(MDB.BaseType)
        mySql = mySql & "," & Contract.PriceGroup_CompanyCode.VBtoSQL
        mySql = mySql & "," & Contract.PrivilegedPriceGroup.VBtoSQL
        mySql = mySql & "," & CStr(CInt(Contract.InvoiceMode))
        mySql = mySql & ")"

        ' With GCommit True the insert gets its own transaction, and EndTransaction receives the
        ' success flag. If BeginTransaction fails, the query is skipped and False reaches the
        ' error branch. With GCommit False no transaction is begun or ended here.
        If GCommit Then myReturn = MDB.BeginTransaction()
        If myReturn Then myReturn = MDB.ExecuteQuery(mySql)
        If GCommit Then Call MDB.EndTransaction(myReturn)
        ' On failure the error holder records this class and method and identifies the record,
        ' e.g. company C1 and contract K7 give Info "C1 K7". The Boolean result is the only value
        ' returned to the caller.
        If Not myReturn Then
            GDCRI.Error_Renamed.Class = "GMRideContract"
            GDCRI.Error_Renamed.Method = "AddNewContract"
            GDCRI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If
        AddNewContract = myReturn
    End Function
    ''' <summary>
    ''' Rewrites every non-key column of the contract row matched by CompanyCode and Code. The key
    ''' columns are only used in the WHERE clause and are not changed.
    ''' </summary>
    Public Function UpdateContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim myReturn As Boolean
        Dim mySql As String
        Dim myDate As New GBDate

        myReturn = True
        myDate.Value = Now
        ' Both InsertDate and UpdateDate are written exactly as the object holds them, so the
        ' caller must set UpdateDate before calling; the local myDate does not feed the statement.
        mySql = "UPDATE Contract SET Label=" & Contract.Label.VBtoSQL
        mySql = mySql & ",InsertDate=" & Contract.InsertDate.DateVBtoSQL(MDB.BaseType)
        mySql = mySql & ",UpdateDate=" & Contract.UpdateDate.DateVBtoSQL(MDB.BaseType)
        mySql = mySql & ",PrivPG_CompanyCode=" & Contract.PriceGroup_CompanyCode.VBtoSQL
        mySql = mySql & ",PrivilegedPriceGroup=" & Contract.PrivilegedPriceGroup.VBtoSQL
        mySql = mySql & ",InvoiceMode=" & CStr(CInt(Contract.InvoiceMode))
        ' Each column name is followed directly by VBtoSQLEgal with no operator in between, so
        ' that call supplies the comparison as well as the value.
        mySql = mySql & " WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Code" & Contract.Code.VBtoSQLEgal

        If GCommit Then myReturn = MDB.BeginTransaction()
        If myReturn Then myReturn = MDB.ExecuteQuery(mySql)
        If GCommit Then Call MDB.EndTransaction(myReturn)
        If Not myReturn Then
            GDCRI.Error_Renamed.Class = "GMRideContract"
            GDCRI.Error_Renamed.Method = "UpdateContract"
            GDCRI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If
        UpdateContract = myReturn
    End Function
    ''' <summary>
    ''' Removes a contract dependents-first: price-group links, then sale price groups, then the
    ''' contract row. Each step runs only if the previous one succeeded, so one failure stops the
    ''' chain. With GCommit True all three deletes share one transaction, which is closed with the
    ''' final flag.
    ''' </summary>
    Public Function DeleteContract(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim myReturn As Boolean
        Dim mySql As String

        myReturn = True
        ' myReturn starts True so that, when GCommit is False, the first delete runs without a
        ' transaction being begun here.
        If GCommit Then myReturn = MDB.BeginTransaction()
        If myReturn Then
            mySql = "DELETE FROM ContractPriceGroupLink WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            mySql = mySql & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
            myReturn = MDB.ExecuteQuery(mySql)
        End If
        If myReturn Then
            mySql = "DELETE FROM ContractPriceGroup WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            mySql = mySql & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
            myReturn = MDB.ExecuteQuery(mySql)
        End If
        If myReturn Then
            mySql = "DELETE FROM Contract WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
            mySql = mySql & " AND Code" & Contract.Code.VBtoSQLEgal
            myReturn = MDB.ExecuteQuery(mySql)
        End If
        If GCommit Then Call MDB.EndTransaction(myReturn)
        If Not myReturn Then
            GDCRI.Error_Renamed.Class = "GMRideContract"
            GDCRI.Error_Renamed.Method = "DeleteContract"
            GDCRI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If
        DeleteContract = myReturn
    End Function
    ''' <summary>
    ''' Replaces List with a fresh collection before querying. If the query fails the loop is
    ''' skipped, and the caller gets an empty list along with False.
    ''' </summary>
    Public Function FindAllContracts(ByVal Company As GCompany, ByRef List As GCollectionGAbstractGContract) As Boolean
        Dim myReturn As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim mySql As String
        Dim newContract As GContract
        Dim myRecordCount As Integer

        List = New GCollectionGAbstractGContract
        myReturn = True
        mySql = "SELECT " & GetFieldList()
        ' The company condition, operator included, comes from the company object's
        ' ConfigCodeToSQLEgal(True) rather than from a single code field.
        mySql = mySql & " FROM Contract WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True)
        myReturn = MDB.ExecuteQueryWithResult(mySql, myResult, myRecordCount)
        If myReturn Then
            ' Each row gets a new GContract before InitWithResult fills it, so list entries stay
            ' distinct objects. MoveNext at the end of the body advances to the next row until
            ' EOF.
            Do While Not myResult.EOF
                newContract = New GContract
                Call InitWithResult(myResult, newContract)
                List.Add(newContract)
                myResult.MoveNext()
            Loop

            myResult.Close()
        End If
        FindAllContracts = myReturn
    End Function
    ''' <summary>
    ''' Looks up one contract by company and code and requires exactly one matching row. Zero rows
    ''' or several rows both set a fatal-level error through Error_Renamed.Init and return False.
    ''' </summary>
    Public Function FindContract(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Contract As GContract) As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim myReturn As Boolean
        Dim mySql As String
        Dim myRowCount As Integer

        myReturn = True
        mySql = "SELECT " & GetFieldList()
        mySql = mySql & " FROM Contract WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Code" & Code.VBtoSQLEgal
        myReturn = MDB.ExecuteQueryWithResult(mySql, myResult, myRowCount)
        If myReturn Then
            If myRowCount <> 1 Then
                GDCRI.Error_Renamed.Init(MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMRideContract", "FindContract", CompanyCode.Value & " " & Code.Value)
                myReturn = False
                ' The jump skips building Contract and goes straight to closing the result set, so
                ' on a miss the caller's Contract keeps whatever it held before.
                GoTo FindContract_End
            End If
            ' A new GContract is created only after exactly one row is confirmed, and it replaces
            ' the caller's reference through ByRef.
            Contract = New GContract
            Call InitWithResult(myResult, Contract)
        End If
FindContract_End:
        ' On Error Resume Next means an exception from Close, such as myResult being Nothing, does
        ' not stop the function, and the computed result is still returned.
        On Error Resume Next
        myResult.Close()
        FindContract = myReturn
    End Function
    ''' <summary>
    ''' Applies the same exactly-one-row rule as FindContract, but matches on ContractCustomer_Code.
    ''' Unlike FindContract it fills the Contract passed in instead of creating one, so the caller
    ''' must supply an instance.
    ''' </summary>
    Public Function FindContractWithCustomer(ByVal CompanyCode As GBString, ByVal CustomerCode As GBString, ByRef Contract As GContract) As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim myReturn As Boolean
        Dim mySql As String
        Dim myRowCount As Integer

        myReturn = True
        mySql = "SELECT " & GetFieldList()
        mySql = mySql & " FROM Contract WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND ContractCustomer_Code" & CustomerCode.VBtoSQLEgal
        myReturn = MDB.ExecuteQueryWithResult(mySql, myResult, myRowCount)
        If myReturn Then
            If myRowCount <> 1 Then
                GDCRI.Error_Renamed.Init(MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMRideContract", "FindContract", CompanyCode.Value & " " & CustomerCode.Value)
                myReturn = False
                GoTo FindContract_End
            End If
            Call InitWithResult(myResult, Contract)
        End If
FindContract_End:
        ' Close is guarded by a Nothing check here rather than by On Error Resume Next.
        If myResult IsNot Nothing Then myResult.Close()
        FindContractWithCustomer = myReturn
    End Function
    ''' <summary>
    ''' Copies the current row into Contract by column name and does not advance the cursor, so
    ''' callers must call MoveNext themselves. The column names must match those requested by
    ''' GetFieldList. InvoiceMode is assigned straight from the column value instead of going
    ''' through SQLToVB.
    ''' </summary>
    Private Sub InitWithResult(ByVal result As GMDBResultSet, ByRef Contract As GContract)
        Contract.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode"))
        Contract.Code.SQLToVB(result.rdoColumns("Code"))
        Contract.Label.SQLToVB(result.rdoColumns("Label"))
        Contract.InsertDate.SQLToVB(result.rdoColumns("InsertDate"))
        Contract.UpdateDate.SQLToVB(result.rdoColumns("UpdateDate"))
        Contract.PriceGroup_CompanyCode.SQLToVB(result.rdoColumns("PrivPG_CompanyCode"))
        Contract.PrivilegedPriceGroup.SQLToVB(result.rdoColumns("PrivilegedPriceGroup"))
        Contract.InvoiceMode = result.rdoColumns("InvoiceMode").Value
    End Sub
    ''' <summary>
    ''' Lists the sale price groups attached to a contract in ContractPriceGroup as code-and-company
    ''' pairs. Items come in the order the database returns them, and duplicates are not removed.
    ''' </summary>
    Public Function GetSalePriceGroupeList(ByVal contract As GContract, ByRef PGList As GCollectionGCodeAndCompany) As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim myReturn As Boolean
        Dim mySql As String
        Dim myRowCount As Integer
        Dim Code As New GBString
        Dim newPG As GCodeAndCompany

        myReturn = True
        ' PGList is replaced before the query, so it is empty rather than stale when the query
        ' fails or finds no rows.
        PGList = New GCollectionGCodeAndCompany
        mySql = "SELECT PriceGroup_CompanyCode,PriceGroup_Code FROM ContractPriceGroup"
        mySql = mySql & " WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Contract_Code" & contract.Code.VBtoSQLEgal
        myReturn = MDB.ExecuteQueryWithResult(mySql, myResult, myRowCount)
        If myReturn Then
            Do While Not myResult.EOF
                newPG = New GCodeAndCompany
                ' One GBString is reused as a converter: each SQLToVB overwrites it, so its Value
                ' must be copied out before the next column is converted.
                Call Code.SQLToVB(myResult.rdoColumns("PriceGroup_Code").Value)
                newPG.Code = Code.Value
                Call Code.SQLToVB(myResult.rdoColumns("PriceGroup_CompanyCode").Value)
                newPG.CompanyCode = Code.Value
                PGList.Add(newPG)
                myResult.MoveNext()
            Loop
            myResult.Close()
        End If
        GetSalePriceGroupeList = myReturn
    End Function
    ''' <summary>
    ''' Shared column list for every SELECT that feeds InitWithResult. That method reads exactly
    ''' these eight names, so the two must be changed together.
    ''' </summary>
    Private Function GetFieldList() As String
        GetFieldList = "CompanyCode,Code,Label,InsertDate,UpdateDate,PrivPG_CompanyCode,PrivilegedPriceGroup,InvoiceMode"
    End Function
    ''' <summary>
    ''' Attaches one sale price group to a contract by inserting a ContractPriceGroup row. The row
    ''' holds the contract's company and code plus the group's company and code, and no existing row
    ''' is checked first.
    ''' </summary>
    Public Function AddLinkPG(ByVal Contract As GContract, ByVal PriceGroupCompany As GBString, ByVal PriceGroupCode As GBString, ByVal GCommit As Boolean) As Boolean
        Dim myReturn As Boolean
        Dim mySql As String

        myReturn = True
        mySql = "INSERT INTO ContractPriceGroup (CompanyCode,Contract_Code,PriceGroup_CompanyCode,PriceGroup_Code)"
        mySql = mySql & " VALUES (" & Contract.CompanyCode.VBtoSQL
        mySql = mySql & "," & Contract.Code.VBtoSQL
        mySql = mySql & "," & PriceGroupCompany.VBtoSQL
        mySql = mySql & "," & PriceGroupCode.VBtoSQL
        mySql = mySql & ")"
        ' Uses the same optional-transaction pattern as the other writers, so with GCommit False
        ' several links can be added under one transaction owned by the caller.
        If GCommit Then myReturn = MDB.BeginTransaction()
        If myReturn Then myReturn = MDB.ExecuteQuery(mySql)
        If GCommit Then Call MDB.EndTransaction(myReturn)
        If Not myReturn Then
            GDCRI.Error_Renamed.Class = "GMRideContract"
            GDCRI.Error_Renamed.Method = "AddLinkPG"
            GDCRI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If

        AddLinkPG = myReturn
    End Function
    ''' <summary>
    ''' Clears both price-group tables for a contract, ContractPriceGroup first and then
    ''' ContractPriceGroupLink. The second delete runs only if the first succeeded. The Contract row
    ''' itself is left in place.
    ''' </summary>
    Public Function DeleteAllPG(ByVal Contract As GContract, ByVal GCommit As Boolean) As Boolean
        Dim myReturn As Boolean
        Dim mySql As String

        myReturn = True
        ' The statement text is built whether or not BeginTransaction succeeded; only execution
        ' depends on myReturn.
        If GCommit Then myReturn = MDB.BeginTransaction()
        mySql = "DELETE FROM ContractPriceGroup"
        mySql = mySql & " WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
        If myReturn Then myReturn = MDB.ExecuteQuery(mySql)
        mySql = "DELETE FROM ContractPriceGroupLink"
        mySql = mySql & " WHERE CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
        If myReturn Then myReturn = MDB.ExecuteQuery(mySql)
        If GCommit Then Call MDB.EndTransaction(myReturn)
        If Not myReturn Then
            GDCRI.Error_Renamed.Class = "GMRideContract"
            GDCRI.Error_Renamed.Method = "DeleteAllPG"
            GDCRI.Error_Renamed.Info = Contract.CompanyCode.Value & " " & Contract.Code.Value
        End If

        DeleteAllPG = myReturn
    End Function

    ''' <summary>
    ''' Message numbers for report captions. ETitle is 0 and is used for the title; the literals 1
    ''' to 6 used in the header formulas below equal the values of the EFRH members with the
    ''' matching names.
    ''' </summary>
    Private Enum EReportContractList
        ETitle
        EFRHCustomerCode
        EFRHFactPG
        EFRHValPG
        EFRHSale
        EFRHInvoicing
        EFRHSalePG
    End Enum
    ''' <summary>
    ''' Configures a report document: report file from configuration, two connections, a record
    ''' selection formula, translated captions as formulas, and one parameter. Setting Action to 1
    ''' comes last, after every property has been set.
    ''' </summary>
    Private Sub PrintContractList(ByVal Company As GCompany, ByVal ContractFilter As String, ByVal ReportSort As String, ByVal destination As GUI.GReportViewer.DestinationEnum)
        Dim defaultReportFileName As String = ""
        Dim Result As Boolean
        Dim Contract As New GContract
        Dim myMsg As String
        Dim mySelectionFormula As String
        Dim MyCodeBdateCrit As GBString
        Dim mySup As Boolean
        Dim myReport As New GUI.GReportDoc


        myReport.Reset()
        myReport.Destination = destination
        myReport.WindowState = System.Windows.Forms.FormWindowState.Maximized

        ' The file name read from the Report/ContractList setting is placed in
        ' defaultReportFileName and then joined to G7Path with a backslash.
        Result = GGlobal.Config.ReadString("Report", "ContractList", "DesignReport\RideContractList.rpt", defaultReportFileName)
        myReport.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & defaultReportFileName

        ' Connect is set twice, each time after SubreportToChange names a target: first CUSTOMER
        ' with the DSN from GD, then the empty name with the DSN from GDCRI. Both use the global
        ' user name and password.
        myReport.SubreportToChange = "CUSTOMER"
        myReport.Connect = "DSN=" & UpgradeSupport.GDataGDGlobal_definst.GD.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"

        myReport.SubreportToChange = ""
        myReport.Connect = "DSN=" & GDCRI.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
        mySelectionFormula = "{Contract.CompanyCode} " & Company.ConfigCodeToSQLEgal(True)
        ' A filter of exactly "*" adds no code condition. Any other filter, e.g. "A*", appends AND
        ' {Contract.Code} like followed by the pattern TranslateLikeCriteria(True) builds from it.
        If ContractFilter <> "*" Then
            MyCodeBdateCrit = New GBString
            MyCodeBdateCrit.Value = ContractFilter
            mySelectionFormula = mySelectionFormula & " AND {Contract.Code} like " & MyCodeBdateCrit.TranslateLikeCriteria(True)
        End If
        myReport.SelectionFormula = mySelectionFormula

        ' The title is message ETitle of group 4. When a filter is active, the translated global
        ' message eDeSelection is appended after a space, and the result is used for both the
        ' window title and the report title.
        myMsg = GGlobal.MMessage.FindMessage(4, EReportContractList.ETitle)
        If ContractFilter <> "*" Then
            myMsg = myMsg & " " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.eDeSelection)))
        End If
        myReport.WindowTitle = myMsg
        myReport.ReportTitle = myMsg
        ' Each formula is written as Name='text', and every caption passes through VBtoCR before
        ' it goes between the quotes. FRHNow joins a translated label, the current time and the
        ' active season label.
        myReport.FFormulas(0) = "FRHNow='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNow))) & " : " & Now() & " - " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
        myReport.FFormulas(1) = "FPFCopyRight='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GGPLApplication_definst.GetCopyright()) & "'"

        myReport.FFormulas(2) = "FRHCompany='" & Company.Name.VBtoCR & " (" & Company.Code.Value & ")'"
        myReport.FFormulas(3) = "FRHCode='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode))) & "'"
        myReport.FFormulas(4) = "FRHLabel='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel))) & "'"
        ' The message numbers 1, 6, 2, 3, 4 and 5 equal EFRHCustomerCode, EFRHSalePG, EFRHFactPG,
        ' EFRHValPG, EFRHSale and EFRHInvoicing. The Sale and Invoicing captions are upper-cased.
        myReport.FFormulas(5) = "FRHCustomerCode='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, 1)) & "'"
        myReport.FFormulas(6) = "FRHSalePG='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, 6)) & "'"
        myReport.FFormulas(7) = "FRHFactPG='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, 2)) & "'"
        myReport.FFormulas(8) = "FRHValPG='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, 3)) & "'"
        myReport.FFormulas(9) = "FRHSale='" & UCase(UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, 4))) & "'"
        myReport.FFormulas(10) = "FRHInvoicing='" & UCase(UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(4, 5))) & "'"

        mySup = Company.IsOtherConfigSuppliers
        ' The parameter is one semicolon-separated string of name, value and TRUE.
        ' mySup.ToString() yields True or False.
        myReport.ParameterFields(0) = "PIsOtherConfigSuppliers;" & mySup.ToString() & ";TRUE"
        myReport.Action = 1
    End Sub
    ''' <summary>
    ''' Sends the contract list to the window destination by passing the company, filter and sort on
    ''' to PrintContractList.
    ''' </summary>
    Public Sub PrintReport(ByVal Company As GCompany, ByVal ContractCodes As GCollectionGCodeAndCompany, ByVal ContractFilter As String, ByVal ReportSort As String)
        Call PrintContractList(Company, ContractFilter, ReportSort, GUI.GReportViewer.DestinationEnum.crptToWindow)
    End Sub

    ''' <summary>
    ''' Inserts one ContractPriceGroupLink row that pairs an IPriceGroup company and code with an
    ''' RPriceGroup company and code for a contract, using the same optional-transaction pattern.
    ''' </summary>
    Public Function AddNewContractPriceGroupLink(ByVal ContractPriceGroupLink As GContractPriceGroupLink, _
                                         ByVal GCommit As Boolean _
                                         ) As Boolean
        Dim mySql As String
        Dim Result As Boolean

        Result = True
        mySql = "INSERT INTO ContractPriceGroupLink(CompanyCode,Contract_Code"
        mySql = mySql & ",IPriceGroup_CompanyCode,IPriceGroup_Code"
        mySql = mySql & ",RPriceGroup_CompanyCode,RPriceGroup_Code)"
        mySql = mySql & " VALUES (" & ContractPriceGroupLink.CompanyCode.VBtoSQL
        mySql = mySql & "," & ContractPriceGroupLink.ContractCode.VBtoSQL
        mySql = mySql & "," & ContractPriceGroupLink.IPriceGroup_CompanyCode.VBtoSQL
        mySql = mySql & "," & ContractPriceGroupLink.IPriceGroup_Code.VBtoSQL
        mySql = mySql & "," & ContractPriceGroupLink.RPriceGroup_CompanyCode.VBtoSQL
        mySql = mySql & "," & ContractPriceGroupLink.RPriceGroup_Code.VBtoSQL
        mySql = mySql & ")"
        If GCommit Then Result = MDB.BeginTransaction()
        If Result Then Result = MDB.ExecuteQuery(mySql)
        If GCommit Then Call MDB.EndTransaction(Result)
        If Not Result Then
            ' Unlike the other writers, the class and method names here come from reflection, so
            ' renaming either changes the recorded error text.
            GGlobal.GDCRI.Error_Renamed.Class = Me.GetType().Name
            GGlobal.GDCRI.Error_Renamed.Method = System.Reflection.MethodBase.GetCurrentMethod().Name
            GGlobal.GDCRI.Error_Renamed.Info = ContractPriceGroupLink.CompanyCode.Value & " " & ContractPriceGroupLink.ContractCode.Value & " " & ContractPriceGroupLink.IPriceGroup_Code.Value & " " & ContractPriceGroupLink.RPriceGroup_Code.Value
        End If

        AddNewContractPriceGroupLink = Result
    End Function
    '
    Public Function FindContractPriceGroupLink(ByVal CompanyCode As GBString, ByVal ContractCode As GBString, _
                                              ByVal IPG_CompanyCode As GBString, ByVal IPG_Code As GBString, _
                                              ByRef ContractPGLink As GContractPriceGroupLink) As Boolean

        ' Finds the link for one contract and IPriceGroup pair. If several rows match, only the
        ' current row is read. Zero rows or a failed query return False and leave ContractPGLink
        ' untouched, and no error is recorded. The caller must pass an existing instance, because
        ' it is filled in place.
        Dim myResult As GMDBResultSet = Nothing
        Dim Result As Boolean
        Dim mySql As String
        Dim myRowCount As Integer

        Result = True
        mySql = "SELECT CompanyCode,Contract_Code,IPriceGroup_CompanyCode,IPriceGroup_Code,RPriceGroup_CompanyCode,RPriceGroup_Code"
        mySql = mySql & " FROM ContractPriceGroupLink WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Contract_Code" & ContractCode.VBtoSQLEgal
        mySql = mySql & " AND IPriceGroup_CompanyCode" & IPG_CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND IPriceGroup_Code" & IPG_Code.VBtoSQLEgal
        Result = MDB.ExecuteQueryWithResult(mySql, myResult, myRowCount)
        If Result AndAlso myRowCount > 0 Then
            Call InitContractPriceGroupLink(ContractPGLink, myResult)
            FindContractPriceGroupLink = True
        Else
            FindContractPriceGroupLink = False
        End If
        ' The result set is closed after the return value is set, whichever branch ran.
        If myResult IsNot Nothing Then myResult.Close()
    End Function
    ''' <summary>
    ''' Fills an existing link object from the current row by column name, passing each column's
    ''' Value to SQLToVB. InitWithResult, by contrast, passes the column itself.
    ''' </summary>
    Public Sub InitContractPriceGroupLink(ByRef ContractPGLink As GContractPriceGroupLink, ByVal myResult As GMDBResultSet)

        ContractPGLink.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
        ContractPGLink.ContractCode.SQLToVB(myResult.rdoColumns("Contract_Code").Value)
        ContractPGLink.IPriceGroup_CompanyCode.SQLToVB(myResult.rdoColumns("IPriceGroup_CompanyCode").Value)
        ContractPGLink.IPriceGroup_Code.SQLToVB(myResult.rdoColumns("IPriceGroup_Code").Value)
        ContractPGLink.RPriceGroup_CompanyCode.SQLToVB(myResult.rdoColumns("RPriceGroup_CompanyCode").Value)
        ContractPGLink.RPriceGroup_Code.SQLToVB(myResult.rdoColumns("RPriceGroup_Code").Value)
    End Sub
    '
    Public Function DeleteContractPriceGroupLink(ByVal CompanyCode As GBString, ByVal ContractCode As GBString, _
                                          ByVal IPG_CompanyCode As GBString, ByVal IPG_Code As GBString, _
                                          ByVal GCommit As Boolean) As Boolean
        ' Deletes every ContractPriceGroupLink row matching the company, contract and IPriceGroup
        ' pair. The error Info records company, contract and IPG_Code, but not IPG_CompanyCode.
        Dim mySql As String
        Dim Result As Boolean

        Result = True
        mySql = "DELETE FROM ContractPriceGroupLink WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Contract_Code" & ContractCode.VBtoSQLEgal
        mySql = mySql & " AND IPriceGroup_CompanyCode" & IPG_CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND IPriceGroup_Code" & IPG_Code.VBtoSQLEgal
        If GCommit Then Result = MDB.BeginTransaction()
        If Result Then Result = MDB.ExecuteQuery(mySql)
        If GCommit Then Call MDB.EndTransaction(Result)
        If Not Result Then
            GGlobal.GDCRI.Error_Renamed.Class = Me.GetType().Name
            GGlobal.GDCRI.Error_Renamed.Method = System.Reflection.MethodBase.GetCurrentMethod().Name
            GGlobal.GDCRI.Error_Renamed.Info = CompanyCode.Value & " " & ContractCode.Value & " " & IPG_Code.Value
        End If

        DeleteContractPriceGroupLink = Result
    End Function
    '
    Public Function GetInvoicePriceGroupeList(ByVal contract As GContract, ByRef List As GCollectionGContractPriceGroupLink) As Boolean
        ' Loads every link row of a contract into a fresh list. Each item is keyed by its trimmed
        ' IPriceGroup company and code, e.g. " A " and "PG1 " give key "A-PG1".
        Dim myResult As GMDBResultSet = Nothing
        Dim Result As Boolean
        Dim mySql As String
        Dim myRowCount As Integer
        Dim newPG As GContractPriceGroupLink

        Result = True
        List = New GCollectionGContractPriceGroupLink
        mySql = "SELECT CompanyCode,Contract_Code,IPriceGroup_CompanyCode,IPriceGroup_Code,RPriceGroup_CompanyCode,RPriceGroup_Code"
        mySql = mySql & " FROM ContractPriceGroupLink WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Contract_Code" & contract.Code.VBtoSQLEgal
        Result = MDB.ExecuteQueryWithResult(mySql, myResult, myRowCount)
        If Result Then
            Do While Not myResult.EOF
                newPG = New GContractPriceGroupLink
                Call InitContractPriceGroupLink(newPG, myResult)
                List.Add(newPG, Trim(newPG.IPriceGroup_CompanyCode.Value) & "-" & Trim(newPG.IPriceGroup_Code.Value))
                myResult.MoveNext()
            Loop
            myResult.Close()
        End If
        GetInvoicePriceGroupeList = Result
    End Function
    ''' <summary>
    ''' Collects the distinct RPriceGroup pairs used by a contract's links, so several links
    ''' pointing at the same group yield one item.
    ''' </summary>
    Public Function GetValPriceGroup(ByVal contract As GContract, ByRef List As GCollectionGCodeAndCompany) As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim Result As Boolean
        Dim mySql As String
        Dim myRowCount As Integer
        Dim newPG As GCodeAndCompany
        Dim Code As New GBString

        Result = True
        List = New GCollectionGCodeAndCompany
        mySql = "SELECT RPriceGroup_CompanyCode,RPriceGroup_Code"
        mySql = mySql & " FROM ContractPriceGroupLink WHERE CompanyCode" & contract.CompanyCode.VBtoSQLEgal
        mySql = mySql & " AND Contract_Code" & contract.Code.VBtoSQLEgal
        Result = MDB.ExecuteQueryWithResult(mySql, myResult, myRowCount)
        If Result Then
            Do While Not myResult.EOF
                newPG = New GCodeAndCompany
                Call Code.SQLToVB(myResult.rdoColumns("RPriceGroup_CompanyCode").Value)
                newPG.CompanyCode = Code.Value
                Call Code.SQLToVB(myResult.rdoColumns("RPriceGroup_Code").Value)
                newPG.Code = Code.Value
                ' The key is checked before Add, using the same trimmed "company-code" form. Rows
                ' (C1, R9) and ("C1 ", R9) share key "C1-R9", so only the first one is added.
                If Not List.ExistItem(Trim(newPG.CompanyCode) & "-" & Trim(newPG.Code)) Then
                    List.Add(newPG, Trim(newPG.CompanyCode) & "-" & Trim(newPG.Code))
                End If
                myResult.MoveNext()
            Loop
            myResult.Close()
        End If
        GetValPriceGroup = Result
    End Function
End Class
