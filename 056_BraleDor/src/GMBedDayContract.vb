' Keeps rows of the Contract table in step with GContract objects and prints contract reports.
' AddNewContract, UpdateContract and DeleteContract each build one SQL statement from the
' contract's fields and run it through the shared MDB connection, optionally inside a transaction
' they open themselves. On failure they leave context in GDCBDI.Error_Renamed for the caller. The
' Find methods run a SELECT through MDB and turn the rows into GContract objects or single values.
' PrintReport asks the user for a report kind and destination, then calls PrintContractList, or
' FindContract and PrintContractReport for each selected code.
Imports GData
Imports GUI
Imports GBasic

Friend Class GMBedDayContract
    Private Enum Error_Renamed
        EFindContract
    End Enum

    Private Enum EReportContractList
        ETitle

    End Enum


    ''' <summary>
    ''' Members are passed as the index to MMessage.FindMessage(6, ...) in PrintContractReport, so
    ''' each must keep its number to fetch the right caption.
    ''' </summary>
    Private Enum EReportContract
        ERBDCTitle = 0

        ERBDCEdit = 1
        ERBDCCustomer = 4
        ERBDCSaleTitle = 6
        ERBDCPriceGroup = 7
        ERBDCInvoicingTitle = 8
        ERBDCNbOfDayLabel = 9
        ERBDCTicketLabel = 10
        ERBDCSixDaysLabel = 11

    End Enum

    ''' <summary>
    ''' Inserts one contract row from every GContract field. When GCommit is True, the insert runs
    ''' in a transaction this method begins and ends itself. When it is False, the insert runs
    ''' inside whatever transaction the caller holds, and the caller must end it. Returns True only
    ''' when the begin (if asked for) and the insert both succeeded.
    ''' </summary>
    Public Function AddNewContract(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean

        Dim Result As Boolean
        Dim StrSQL As String
        Result = True


        StrSQL = "INSERT INTO Contract (CompanyCode,Code,Label"
        StrSQL = StrSQL + ", InsertDate, UpdateDate"
        StrSQL = StrSQL + ", PriceGroup_CompanyCode, PriceGroup_Code, NumberOfDay"
        StrSQL = StrSQL + ", Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit"
        StrSQL = StrSQL + ", SixDays"

        ' Each value is rendered by its own field's VBtoSQL. The column list above and this value
        ' list must stay in the same order.
        StrSQL = StrSQL + ") VALUES (" + contract.CompanyCode.VBtoSQL
        StrSQL = StrSQL + "," + contract.Code.VBtoSQL
        StrSQL = StrSQL + "," + contract.Label.VBtoSQL
        ' Dates are rendered for MDB.BaseType, so the literal's format follows the connected
        ' database kind. InsertDate and UpdateDate are written exactly as the caller set them.
        StrSQL = StrSQL + "," + contract.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
        StrSQL = StrSQL + "," + contract.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
        StrSQL = StrSQL + "," + contract.PriceGroup_CompanyCode.VBtoSQL
        StrSQL = StrSQL + "," + contract.PriceGroup_Code.VBtoSQL
        ' NumberOfDay is joined with & rather than rendered by VBtoSQL, so its text goes in
        ' unquoted; for example, 6 adds ",6".
        StrSQL = StrSQL + "," & contract.NumberOfDay
        StrSQL = StrSQL + "," + contract.Ticket_CompanyCode.VBtoSQL
        StrSQL = StrSQL + "," + contract.Ticket_Code.VBtoSQL
        StrSQL = StrSQL + "," + contract.Ticket_minunit.VBtoSQL
        StrSQL = StrSQL + "," + contract.SixDays.VBtoSQL(MDB.BaseType)

        StrSQL = StrSQL + ")"

        ' If BeginTransaction fails, the insert is skipped, but EndTransaction below still
        ' receives False as the outcome.
        If GCommit Then
            Result = MDB.BeginTransaction()
        End If

        If Result Then
            Result = MDB.ExecuteQuery(StrSQL)
        End If

        If GCommit Then
            MDB.EndTransaction(Result)
        End If

        ' Example: a failed insert for company "01" and code "C1" leaves Info as "01 C1" with
        ' Method "AddNewContract".
        If Not Result Then
            GDCBDI.Error_Renamed.Class = "GMContract"
            GDCBDI.Error_Renamed.Method = "AddNewContract"
            GDCBDI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
        End If

        AddNewContract = Result

    End Function

    ''' <summary>
    ''' Rewrites every non-key column of the contract identified by CompanyCode and Code; InsertDate
    ''' is left untouched. It follows the same GCommit transaction rule as AddNewContract.
    ''' </summary>
    Public Function UpdateContract(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean

        Dim Result As Boolean
        Dim StrSQL As String
        Dim tempDate As GBDate
        tempDate = New GBDate
        Result = True
        ' UpdateDate is stamped with the current time here rather than taken from the contract, so
        ' contract.UpdateDate in memory is not changed by this call.
        tempDate.Value = Now


        StrSQL = "UPDATE Contract SET Label=" + contract.Label.VBtoSQL
        StrSQL = StrSQL + ", UpdateDate=" + tempDate.DateTimeVBtoSQL(MDB.BaseType)
        StrSQL = StrSQL + ", PriceGroup_CompanyCode=" + contract.PriceGroup_CompanyCode.VBtoSQL
        StrSQL = StrSQL + ", PriceGroup_Code=" + contract.PriceGroup_Code.VBtoSQL
        StrSQL = StrSQL + ", NumberOfDay=" & contract.NumberOfDay
        StrSQL = StrSQL + ", Ticket_CompanyCode=" + contract.Ticket_CompanyCode.VBtoSQL
        StrSQL = StrSQL + ", Ticket_Code=" + contract.Ticket_Code.VBtoSQL
        StrSQL = StrSQL + ", Ticket_MinUnit=" + contract.Ticket_minunit.VBtoSQL
        StrSQL = StrSQL + ", SixDays=" + contract.SixDays.VBtoSQL(MDB.BaseType)

        ' No "=" is written after the column name, so VBtoSQLEgal's text has to carry the
        ' comparison as well as the value.
        StrSQL = StrSQL + " WHERE CompanyCode  " + contract.CompanyCode.VBtoSQLEgal
        StrSQL = StrSQL + " AND Code " + contract.Code.VBtoSQLEgal

        If GCommit Then
            Result = MDB.BeginTransaction()
        End If

        If Result Then
            Result = MDB.ExecuteQuery(StrSQL)
        End If

        If GCommit Then
            MDB.EndTransaction(Result)
        End If

        If Not Result Then
            GDCBDI.Error_Renamed.Class = "GMContract"
            GDCBDI.Error_Renamed.Method = "UpdateContract"
            GDCBDI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
        End If

        UpdateContract = Result

    End Function

    ''' <summary>
    ''' Deletes the contract row matching CompanyCode and Code, with the same GCommit transaction
    ''' rule. The SQL is only built and run once the transaction, if one was asked for, has begun.
    ''' </summary>
    Public Function DeleteContract(ByVal contract As GContract, ByVal GCommit As Boolean) As Boolean

        Dim StrSQL As String
        Dim Result As Boolean
        Result = True

        If GCommit Then
            Result = MDB.BeginTransaction()
        End If

        If Result Then
            StrSQL = "DELETE FROM Contract"
            StrSQL = StrSQL + " WHERE CompanyCode " + contract.CompanyCode.VBtoSQLEgal
            StrSQL = StrSQL + " AND Code " + contract.Code.VBtoSQLEgal

            Result = MDB.ExecuteQuery(StrSQL)
        End If

        If GCommit Then
            MDB.EndTransaction(Result)
        End If

        If Not Result Then
            GDCBDI.Error_Renamed.Class = "GMBedDayContract"
            GDCBDI.Error_Renamed.Method = "DeleteContract"
            GDCBDI.Error_Renamed.Info = contract.CompanyCode.Value & " " & contract.Code.Value
        End If

        DeleteContract = Result

    End Function

    ''' <summary>
    ''' Loads into List every contract whose CompanyCode matches Company.ConfigCodeToSQLEgal(True).
    ''' List is replaced with a new collection first, so the caller gets an empty list, not its old
    ''' contents, when the query fails or matches nothing.
    ''' </summary>
    Public Function FindAllContracts(ByVal Company As GCompany, ByRef List As GCollectionGAbstractGContract) As Boolean

        Dim rdoResult As GMDBResultSet = Nothing
        Dim StrSQL As String
        Dim NumRows As Integer
        Dim Result As Boolean
        List = New GCollectionGAbstractGContract
        Result = True

        Dim contract As GContract

        StrSQL = "SELECT CompanyCode,Code,Label,InsertDate,UpdateDate,"
        StrSQL = StrSQL + "PriceGroup_CompanyCode,PriceGroup_Code,NumberOfDay,"
        StrSQL = StrSQL + "Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, SixDays"
        StrSQL = StrSQL + " FROM Contract"
        StrSQL = StrSQL & " WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True)

        ' NumRows is not consulted here; rows are read until EOF instead.
        Result = MDB.ExecuteQueryWithResult(StrSQL, rdoResult, NumRows)

        If Result Then
            While Not rdoResult.EOF
                ' Each row gets its own GContract, so the list entries are distinct objects.
                contract = New GContract
                initWithResult(rdoResult, contract)
                List.Add(contract)
                rdoResult.MoveNext()
            End While
            rdoResult.Close()
        End If

        FindAllContracts = Result

    End Function

    ''' <summary>
    ''' Loads the one contract with the given CompanyCode and code into contract. Exactly one
    ''' matching row is required. Zero rows and several rows both fill GDCBDI.Error_Renamed through
    ''' Init with "CompanyCode code" as the info, return False and leave contract as the caller
    ''' passed it.
    ''' </summary>
    Public Function FindContract(ByVal CompanyCode As GBString, ByVal code As GBString, ByRef contract As GContract) As Boolean

        Dim rdoResult As GMDBResultSet = Nothing
        Dim StrSQL As String
        Dim NumRows As Integer
        Dim Result As Boolean
        Result = True

        StrSQL = "SELECT CompanyCode,Code,Label,InsertDate,UpdateDate,"
        StrSQL = StrSQL + "PriceGroup_CompanyCode,PriceGroup_Code,NumberOfDay,"
        StrSQL = StrSQL + "Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, SixDays"
        StrSQL = StrSQL + " FROM Contract "
        StrSQL = StrSQL & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        StrSQL = StrSQL & " AND Code  " & code.VBtoSQLEgal

        Result = MDB.ExecuteQueryWithResult(StrSQL, rdoResult, NumRows)

        If Result Then
            Select Case NumRows
                Case 1
                    contract = New GContract
                    initWithResult(rdoResult, contract)
                Case Else
                    GDCBDI.Error_Renamed.Init(MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMBedDayContract", "FindContract", CompanyCode.Value & " " & code.Value, "", 0, "")
                    Result = False
            End Select
        End If


        rdoResult.Close()

        FindContract = Result

    End Function


    ''' <summary>
    ''' Copies one result row into contract, matching columns by name, so every SELECT that uses it
    ''' must list these twelve columns. FindContractWithCustomer repeats the same mapping inline, so
    ''' a column added here must be added there too. The dates, NumberOfDay and SixDays take the raw
    ''' column Value; the other fields go through their own SQLToVB.
    ''' </summary>
    Private Sub initWithResult(ByRef result As GMDBResultSet, ByRef contract As GContract)
        contract.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode"))
        contract.Code.SQLToVB(result.rdoColumns("Code"))
        contract.Label.SQLToVB(result.rdoColumns("Label"))
        contract.InsertDate.Value = result.rdoColumns("InsertDate").Value
        contract.UpdateDate.Value = result.rdoColumns("UpdateDate").Value
        contract.PriceGroup_CompanyCode.SQLToVB(result.rdoColumns("PriceGroup_CompanyCode"))
        contract.PriceGroup_Code.SQLToVB(result.rdoColumns("PriceGroup_Code"))
        contract.NumberOfDay = result.rdoColumns("NumberOfDay").Value
        contract.Ticket_CompanyCode.SQLToVB(result.rdoColumns("Ticket_CompanyCode"))
        contract.Ticket_Code.SQLToVB(result.rdoColumns("Ticket_Code"))
        contract.Ticket_minunit.SQLToVB(result.rdoColumns("Ticket_MinUnit"))
        contract.SixDays.Value = result.rdoColumns("SixDays").Value
    End Sub

    ''' <summary>
    ''' Reads only the ticket code and minimum unit of one contract, without building a GContract.
    ''' Ticket_Code must be an existing GBString, because its SQLToVB fills it in place.
    ''' Ticket_minunit receives the raw column value as a Short. On zero or several rows, both
    ''' outputs stay as passed and False is returned.
    ''' </summary>
    Public Function FindContractTicketCode(ByVal CompanyCode As GBString, ByVal code As GBString, ByRef Ticket_Code As GBString, ByRef Ticket_minunit As Short) As Boolean
        'T2452
        Dim rdoResult As GMDBResultSet = Nothing
        Dim StrSQL As String
        Dim NumRows As Integer
        Dim Result As Boolean
        Result = True

        StrSQL = "SELECT Ticket_Code, Ticket_MinUnit"
        StrSQL = StrSQL + " FROM Contract "
        StrSQL = StrSQL & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal()
        StrSQL = StrSQL & " AND Code " & code.VBtoSQLEgal()

        Result = MDB.ExecuteQueryWithResult(StrSQL, rdoResult, NumRows)

        If Result Then
            Select Case NumRows
                Case 1
                    Ticket_Code.SQLToVB(rdoResult.rdoColumns("Ticket_Code"))
                    Ticket_minunit = rdoResult.rdoColumns("Ticket_MinUnit").Value
                Case Else
                    GDCBDI.Error_Renamed.Init(MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMBedDayContract", "FindContractTicketCode", CompanyCode.Value & " " & code.Value, "", 0, "")
                    Result = False
            End Select
        End If

        rdoResult.Close()
        FindContractTicketCode = Result

    End Function

    ''' <summary>
    ''' Finds the contract in the company whose ContractCustomer_Code equals CustomerCode. That
    ''' column is only used in the filter and is never read back into the contract. A customer
    ''' linked to two contracts gives NumRows 2, which is treated as an error just like no match.
    ''' </summary>
    Public Function FindContractWithCustomer(ByVal CompanyCode As GBString, ByVal CustomerCode As GBString, ByRef contract As GContract) As Boolean

        Dim rdoResult As GMDBResultSet = Nothing
        Dim StrSQL As String
        Dim NumRows As Integer
        Dim Result As Boolean
        Result = True

        StrSQL = "SELECT CompanyCode,Code,Label,InsertDate,UpdateDate,"
        StrSQL = StrSQL + "PriceGroup_CompanyCode,PriceGroup_Code,NumberOfDay,"
        StrSQL = StrSQL + "Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, SixDays"
        StrSQL = StrSQL + " FROM Contract"

        StrSQL = StrSQL & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        StrSQL = StrSQL & " AND ContractCustomer_Code " & CustomerCode.VBtoSQLEgal

        Result = MDB.ExecuteQueryWithResult(StrSQL, rdoResult, NumRows)

        If Result Then
            Select Case NumRows
                Case 1
                    contract = New GContract
                    contract.CompanyCode.SQLToVB(rdoResult.rdoColumns("CompanyCode"))
                    contract.Code.SQLToVB(rdoResult.rdoColumns("Code"))
                    contract.Label.SQLToVB(rdoResult.rdoColumns("Label"))
                    contract.InsertDate.Value = rdoResult.rdoColumns("InsertDate").Value
                    contract.UpdateDate.Value = rdoResult.rdoColumns("UpdateDate").Value
                    contract.PriceGroup_CompanyCode.SQLToVB(rdoResult.rdoColumns("PriceGroup_CompanyCode"))
                    contract.PriceGroup_Code.SQLToVB(rdoResult.rdoColumns("PriceGroup_Code"))
                    contract.NumberOfDay = rdoResult.rdoColumns("NumberOfDay").Value
                    contract.Ticket_CompanyCode.SQLToVB(rdoResult.rdoColumns("Ticket_CompanyCode"))
                    contract.Ticket_Code.SQLToVB(rdoResult.rdoColumns("Ticket_Code"))
                    contract.Ticket_minunit.SQLToVB(rdoResult.rdoColumns("Ticket_MinUnit"))
                    contract.SixDays.Value = rdoResult.rdoColumns("SixDays").Value

                Case Else
                    GDCBDI.Error_Renamed.Init(MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMBedDayContract", "FindContractWithCustomer", CompanyCode.Value & " " & CustomerCode.Value, "", 0, "")
                    Result = False
            End Select
        End If


        rdoResult.Close()
        FindContractWithCustomer = Result

    End Function

    ''' <summary>
    ''' Lets the user choose what to print and where, then prints it. The choices offered are the
    ''' messages that FindFirstMessage and FindNextMessage return for 4. ShowPrintList sets Choice
    ''' and the destination en_tmp, which is passed unchanged to every report printed.
    ''' </summary>
    Public Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)

        Dim Result As Boolean
        Dim MessageList As GCollectionGMessage
        MessageList = New GCollectionGMessage
        Dim message As GMessage
        message = New GMessage
        Dim Choice As String
        Choice = ""

        Dim en_tmp As GReportViewer.DestinationEnum

        Dim Index As Short
        Dim contract As GContract
        contract = New GContract

        Result = MMessage.FindFirstMessage(4, message)
        While Result
            MessageList.Add(message)
            ' A fresh GMessage is made after each Add, so each list entry is its own object and
            ' the next read fills a new one.
            message = New GMessage
            Result = MMessage.FindNextMessage(message)
        End While

        GUIGUIGlobal_definst.GU.ShowPrintList(MessageList, en_tmp, Choice, True, "")

        ' "0" prints the filtered list, and "1" prints one detail report for each entry in
        ' ContractCodes. Any other Choice prints nothing.
        Select Case Choice
            Case "0"
                PrintContractList(Company, ContractFilter, ReportSort, en_tmp)
            Case "1"
                Dim code As GBString, CompanyCode As GBString
                code = New GBString
                CompanyCode = New GBString

                ' ContractCodes is read from index 1 to Count. The same code and CompanyCode
                ' objects are refilled on each pass. A code that FindContract cannot resolve to
                ' exactly one row is skipped, and the loop goes on with the next one.
                For Index = 1 To ContractCodes.Count
                    code.Value = ContractCodes.Item(Index).Code
                    CompanyCode.Value = ContractCodes.Item(Index).CompanyCode
                    Result = FindContract(CompanyCode, code, contract)
                    If Result Then
                        PrintContractReport(Company, contract, en_tmp)
                    End If
                Next Index
            Case Else
                'Do nothing
        End Select

    End Sub


    ''' <summary>
    ''' Prints the list report. Its file name comes from the Report/ContractList config key, falling
    ''' back to the given default, and is taken relative to G7Path. Rows are limited to the
    ''' company's contracts and, unless ContractFilter is "*", to codes matching the filter as a
    ''' LIKE pattern.
    ''' </summary>
    Private Sub PrintContractList(ByRef Company As GCompany, ByRef ContractFilter As String, ByRef ReportSort As String, ByRef destination As GReportViewer.DestinationEnum)

        Dim Report As String
        Report = ""

        Dim resultat As Boolean
        Dim contract As GContract
        contract = New GContract

        Dim reportdoc As GReportDoc
        reportdoc = New GReportDoc

        Dim Title As String
        Dim Formule As String

        reportdoc.Reset()
        reportdoc.Destination = destination
        reportdoc.WindowState = System.Windows.Forms.FormWindowState.Maximized

        resultat = Config.ReadString("Report", "ContractList", "DesignReport\BedDayContractList.rpt", Report, False)
        reportdoc.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & Report

        ' The base title is message ETitle of set 5.
        Title = MMessage.FindMessage(5, EReportContractList.ETitle)


        ' A filtered list gets the translated filter word appended to its title, so the printout
        ' shows that a filter was applied.
        If ContractFilter <> "*" Then
            Title = Title & " " & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EFiltre)))
        End If

        reportdoc.WindowTitle = Title
        reportdoc.ReportTitle = Title

        ' Connection string for the report, built from GDCBDI.DSN and the current user's name and
        ' password.
        reportdoc.Connect = "DSN=" + GDCBDI.DSN + ";UID=" + GBasicGBGlobal_definst.GB.UserName + ";PWD=" + GBasicGBGlobal_definst.GB.Password + ";"

        ' The selection formula uses Crystal Reports field syntax. With a filter other than "*",
        ' an AND {Contract.Code} like clause built by TranslateLikeCriteria is added.
        Formule = "{Contract.CompanyCode} " & Company.ConfigCodeToSQLEgal(True)

        If ContractFilter <> "*" Then
            Dim StrContractCode As New GBString
            StrContractCode.Value = ContractFilter
            Formule = Formule & " AND {Contract.Code} like " & StrContractCode.TranslateLikeCriteria(True)
        End If

        reportdoc.SelectionFormula = Formule

        Formule = Formule & " ORDER BY " & ReportSort & ", Contract.Code ASC"

        reportdoc.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNow))) & " : " & Now & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"

        reportdoc.FFormulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright) & "'"


        reportdoc.FFormulas(2) = "FRHCompany='" & Company.Name.VBtoCR & " (" & Company.Code.Value & ")'"
        reportdoc.FFormulas(3) = "FRHCode='" & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode))) & "'"
        reportdoc.FFormulas(4) = "FRHLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel))) & "'"

        ' ParameterFields entries take the form "name;value;TRUE". This one passes whether the
        ' company uses other configuration suppliers.
        reportdoc.ParameterFields(0) = "PIsOtherConfigSuppliers;" + Company.IsOtherConfigSuppliers().ToString & ";TRUE"

        ' Action is set last, once every property, formula and parameter is in place.
        reportdoc.Action = 1

    End Sub

    ''' <summary>
    ''' Prints the detail report of one contract. The report file comes from the
    ''' Report/ContractReport config key, falling back to the given default, and is taken relative
    ''' to G7Path.
    ''' </summary>
    Private Sub PrintContractReport(ByRef Company As GCompany, ByRef contract As GContract, ByRef destination As GReportViewer.DestinationEnum)

        Dim Report As String
        Report = ""

        Dim resultat As Boolean
        Dim ContractName As String

        Dim reportdoc As GReportDoc
        reportdoc = New GReportDoc
        reportdoc.Reset()
        reportdoc.Destination = destination
        reportdoc.WindowState = System.Windows.Forms.FormWindowState.Maximized

        resultat = Config.ReadString("Report", "ContractReport", "DesignReport\BedDayContract.rpt", Report, False)
        reportdoc.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & Report

        ' SubreportToChange picks which report the following Connect applies to. The CUSTOMER
        ' subreport is pointed at GD.DSN, then the name is cleared so the main report gets
        ' GDCBDI.DSN. Swapping this order would connect the wrong report.
        reportdoc.SubreportToChange = "CUSTOMER"
        reportdoc.Connect = "DSN=" + GDataGDGlobal_definst.GD.DSN + ";UID=" + GBasicGBGlobal_definst.GB.UserName + ";PWD=" + GBasicGBGlobal_definst.GB.Password + ";"

        reportdoc.SubreportToChange = ""
        reportdoc.Connect = "DSN=" + GDCBDI.DSN + ";UID=" + GBasicGBGlobal_definst.GB.UserName + ";PWD=" + GBasicGBGlobal_definst.GB.Password + ";"
        ' The contract code is trimmed before it is passed; the company code is not.
        reportdoc.ParameterFields(0) = "PContractCompanyCode;" & contract.CompanyCode.Value & ";TRUE"
        reportdoc.ParameterFields(1) = "PContractCode;" & Trim(contract.Code.Value) & ";TRUE"
        reportdoc.ParameterFields(2) = "PIsOtherConfigSuppliers;" + Company.IsOtherConfigSuppliers().ToString & ";TRUE"

        'TTP Linked to configuration suppliers
        If Company.IsOtherConfigSuppliers() Then
            ' Example: code "C1", company "01" and label "Winter" give "C1 - 01  Winter" when the
            ' company uses other config suppliers, and "C1  Winter" otherwise.
            ContractName = contract.Code.Value & " - " & contract.CompanyCode.Value & "  " & contract.Label.Value
        Else
            ContractName = contract.Code.Value & "  " & contract.Label.Value
        End If

        ' The title is the ERBDCTitle message of set 6 followed by the contract name; ReportTitle
        ' reuses the same text.
        reportdoc.WindowTitle = MMessage.FindMessage(6, EReportContract.ERBDCTitle) & "  " & ContractName
        reportdoc.ReportTitle = reportdoc.WindowTitle

        reportdoc.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNow))) & " : " & Now & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"

        reportdoc.FFormulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright) & "'"

        reportdoc.FFormulas(2) = "FRHCompany='" & Company.Name.VBtoCR & " (" & Company.Code.Value & ")'"

        reportdoc.FFormulas(4) = "FRHCode='" & GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)) & "'"
        reportdoc.FFormulas(5) = "FRHLabel='" & GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)) & "'"

        ' The captions in formulas 6 to 12 come from message set 6, indexed by the EReportContract
        ' members.
        reportdoc.FFormulas(6) = "FRHCustomer='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(6, EReportContract.ERBDCCustomer)) & "'"

        reportdoc.FFormulas(7) = "FRHInvoicingTitle='" & MMessage.FindMessage(6, EReportContract.ERBDCInvoicingTitle) & "'"
        reportdoc.FFormulas(8) = "FRHPriceGroup='" & MMessage.FindMessage(6, EReportContract.ERBDCPriceGroup) & "'"

        reportdoc.FFormulas(9) = "FRHSaleTitle='" & MMessage.FindMessage(6, EReportContract.ERBDCSaleTitle) & "'"
        reportdoc.FFormulas(10) = "FRHNbOfDayLabel='" & MMessage.FindMessage(6, EReportContract.ERBDCNbOfDayLabel) & "'"
        reportdoc.FFormulas(11) = "FRHTicketLabel='" & MMessage.FindMessage(6, EReportContract.ERBDCTicketLabel) & "'"
        reportdoc.FFormulas(12) = "FRHSixDaysLabel='" & MMessage.FindMessage(6, EReportContract.ERBDCSixDaysLabel) & "'"

        ' FYes and FNo pass the translated yes and no words to the report.
        reportdoc.FFormulas(13) = "FYes='" & GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalYes)) & "'"
        reportdoc.FFormulas(14) = "FNo='" & GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNo)) & "'"

        ' Action is set last, after both connections, the parameters and all formulas have been
        ' assigned.
        reportdoc.Action = 1

    End Sub


End Class
