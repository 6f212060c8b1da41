' Keeps card system records and the card types attached to them in the database, per company, and
' holds an in-memory cache of the card systems a company may use. CreateAllCardSystems seeds a
' fixed set of systems and card types, each through a find-then-insert step so that repeated runs
' add no duplicate rows. LoadCardSystemList fills the cache once, and GetCardSystemComponent and
' MakeCardSystemFilteredList read from it, so the load must succeed before those lookups are used.
' Inserts and updates can open and close their own transaction through a flag, and on failure they
' fill the shared GGCSI.Error context. PrintCard builds a single confirmed print request for the
' current cashier and returns its waiting status.
Imports GBasic.GDeclaration
Imports GDevice.GDeclaration
Imports GData.GDeclaration
Imports System.Runtime.InteropServices

Friend Class GMCardSystem

    ''' <summary>
    ''' Cache of GCardSystem objects keyed by the decimal text of their code, for example "3" for
    ''' code 3. It is Nothing until LoadCardSystemList succeeds, is reset to Nothing after a failed
    ''' load query, and is released in Class_Terminate_Renamed.
    ''' </summary>
    Private AllowedCardSystemList As Collection

    ''' <summary>
    ''' Seeds four card systems for the company: the mag card system gets five card types, the key
    ''' card system four, the barcode loyalty system one and the keycard loyalty system three. No
    ''' call's result is checked, so a failure in one step does not stop the later ones.
    ''' </summary>
    Public Sub CreateAllCardSystems(ByRef CompanyCode As GBasic.GBString)

        ' The label is written only when the row is created. CreateCardSystem does not update an
        ' existing row, so a system that already exists keeps its stored label.
        Call CreateCardSystem(CompanyCode, ECardSystem.ECSG7MagCard, GGlobal.MMessage.FindMessage(1, 1))

        ' Each card type row is inserted only if no matching CardSystemCardType row is found. Its
        ' DefaultMMCode and PrintingFormatCode start as NULL.
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7MagCard, ECardType.ECardTypeFreeCard)
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7MagCard, ECardType.ECardTypeSpecialPass)

        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7MagCard, ECardType.ECardTypeIdentification)
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7MagCard, ECardType.ECardTypePrepayment)
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7MagCard, ECardType.ECardTypeSubscription)

        Call CreateCardSystem(CompanyCode, ECardSystem.ECSG7KeyCard, GGlobal.MMessage.FindMessage(1, 2))
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7KeyCard, ECardType.ECardTypeSpecialPass)
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7KeyCard, ECardType.ECardTypeIdentification)

        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7KeyCard, ECardType.ECardTypeFreeCard)
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSG7KeyCard, ECardType.ECardTypePrepayment)

        Call CreateCardSystem(CompanyCode, ECardSystem.ECSLoyaltyG7Barcode, GGlobal.MMessage.FindMessage(1, 3))
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSLoyaltyG7Barcode, ECardType.ECardTypeCustomerLoyalty)

        Call CreateCardSystem(CompanyCode, ECardSystem.ECSLoyaltyG7Keycard, GGlobal.MMessage.FindMessage(1, 4))
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSLoyaltyG7Keycard, ECardType.ECardTypeCustomerLoyalty)
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSLoyaltyG7Keycard, ECardType.ECardTypeCustomerBadge)
        Call AddNewCardSystemCardType(CompanyCode, ECardSystem.ECSLoyaltyG7Keycard, ECardType.ECardTypeCustomerPrepayment)
    End Sub

    ''' <summary>
    ''' Returns the cached object for a code and never queries the database, so
    ''' AllowedCardSystemList must already have been loaded. A code is missing when its row does not
    ''' exist or when IsCompanyAllowed rejected it during the load.
    ''' </summary>
    Public Function GetCardSystemComponent(ByRef CardSystemCode As ECardSystem, ByRef CardSystem As Object) As Boolean

        Dim myKey As String

        ' Str puts a leading space before positive numbers: code 3 gives " 3", and Trim turns it
        ' into "3". This matches the CStr(Code) key used when the cache was filled.
        myKey = Trim(Str(CardSystemCode))
        If Not AllowedCardSystemList.Contains(myKey) Then
            ' On a miss the error is recorded and the caller gets False and a Nothing object.
            Call GGCSI.Error.InitWithString _
            ("CardSystem not found", EErrorLevel.EError, _
                "GMCardSystem", "GetCardSystemComponent", CardSystemCode, "", 0, "")
            CardSystem = Nothing
            GetCardSystemComponent = False
        Else
            CardSystem = AllowedCardSystemList.Item(myKey)
            GetCardSystemComponent = True
        End If
    End Function

    ''' <summary>
    ''' Returns False when FindCompany fails, because the function result is then never assigned. In
    ''' that case the cache is left as it was.
    ''' </summary>
    Public Function LoadCardSystemList(ByRef Cashier As GData.GCashier) As Boolean

        Dim Ok As Boolean
        Dim NewCardSystem As GCardSystem
        Dim Company As New GData.GCompany
        Dim strSQL As String
        Dim Result As GBasic.GMDBResultSet
        Dim rowcount As Integer

        Ok = GDataGDGlobal_definst.GD.FindCompany(Cashier.CompanyCode, Company)
        If Ok Then
            Ok = True
            ' The list is loaded only on the first successful call. Later calls return True without
            ' reloading, even for another cashier's company.
            If AllowedCardSystemList Is Nothing Then
                AllowedCardSystemList = New Collection
                'get record
                strSQL = "SELECT " & GetFieldList()
                strSQL = strSQL & " FROM CardSystem as CS"
                ' VBtoSQLEgal is appended straight after the column name, so it supplies both the
                ' comparison operator and the literal. That is why no "=" is written here or in
                ' the other CompanyCode filters.
                strSQL = strSQL & " WHERE CompanyCode" & Cashier.CompanyCode.VBtoSQLEgal
                ' Ordering by Code makes the cache hold the systems in ascending code order, which
                ' is the order a Collection keeps them in.
                strSQL = strSQL & " ORDER BY Code"
                Ok = MDB.ExecuteQueryWithResult(strSQL, Result, rowcount)
                If Ok Then
                    Do While Not Result.EOF
                        NewCardSystem = New GCardSystem
                        Call InitWithResult(Result, NewCardSystem)
                        'test if allowed for company
                        If NewCardSystem.IsCompanyAllowed(Company) Then
                            ' Only systems that the company's settings allow are cached. Rejected
                            ' rows are skipped silently, and GetCardSystemComponent later reports
                            ' them as not found.
                            AllowedCardSystemList.Add(NewCardSystem, CStr(NewCardSystem.Code))
                        End If
                        Result.MoveNext()
                    Loop
                    Call Result.Close()
                Else
                    ' Setting the cache back to Nothing means the next call runs the query again
                    ' instead of treating an empty list as already loaded.
                    AllowedCardSystemList = Nothing
                End If
            End If
            LoadCardSystemList = Ok
        End If
    End Function

    Private Function AddNewCardSystem(ByRef CardSystem As GCardSystem, ByRef GCommit As Boolean) As Boolean

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'cette fonction ajoute un card system dans la table CardSystem. En entrée un 
        'card system est passé. On a la possibilité de vouloir commiter via le 2ième param
        'le résultat est True si tout a marché, False sinon
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        '-------------------------------------------------------------------
        'variables            
        '------------------------------------------------------------------- 
        Dim Ok As Boolean
        Dim strSQL As String

        'initializations
        Ok = True

        ' The column list and the VALUES list must stay in the same order. Code and
        ' DefaultCardType are enum values written as bare numbers.
        strSQL = "INSERT INTO CardSystem (CompanyCode,Code,Label"
        strSQL = strSQL & ",PrintingFormatCode,ViewSupportCode,DefaultCardType, DefaultEndValidity, WriteClientId)"
        strSQL = strSQL & " VALUES ( " & CardSystem.CompanyCode.VBtoSQL
        strSQL = strSQL & "," & CardSystem.Code
        strSQL = strSQL & "," & CardSystem.Label.VBtoSQL
        strSQL = strSQL & "," & CardSystem.PrintingFormatCode.VBtoSQL
        strSQL = strSQL & "," & CardSystem.ViewSupportCode.VBtoSQL
        strSQL = strSQL & "," & CardSystem.DefaultCardType
        ' The date and boolean literals depend on MDB.BaseType, so the same record is formatted
        ' differently for each database type.
        strSQL = strSQL & "," & CardSystem.DefaultEndValidity.DateVBtoSQL(GGlobal.MDB.BaseType)
        strSQL = strSQL & "," & CardSystem.WriteClientId.VBtoSQL(GGlobal.MDB.BaseType)
        strSQL = strSQL & ")"
        'if needed, begins commit
        If GCommit Then
            ' When GCommit is False no transaction is opened or closed here, so the insert runs in
            ' whatever transaction the caller already holds.
            Ok = MDB.BeginTransaction
        End If
        'if no error, saves in base 
        If Ok Then
            Ok = MDB.ExecuteQuery(strSQL)
        End If
        If GCommit Then
            ' EndTransaction receives the outcome of the insert, so the transaction is closed
            ' according to whether the insert succeeded.
            Call MDB.EndTransaction(Ok)
        End If
        'if an error occured 
        If Not Ok Then
            ' Only the class, method and info fields of the shared error object are filled here.
            GGCSI.Error.Class = "GMCardSystem"
            GGCSI.Error.Method = "AddNewCardSystem"
            GGCSI.Error.Info = CardSystem.Code
        End If

        'returns function
        AddNewCardSystem = Ok

    End Function

    ''' <summary>
    ''' Rewrites every editable column of the row found by Code and CompanyCode. Those two key
    ''' values are never changed by this method.
    ''' </summary>
    Public Function UpdateCardSystem(ByRef CardSystem As GCardSystem, ByRef GCommit As Boolean) As Boolean

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'cette fonction va mettre à jour le card system passée en param.
        'On a la possibilité de vouloir commiter via le 2ième param.
        'le résultat est True si tout a marché, False sinon
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        '-------------------------------------------------------------------
        'variables            
        '------------------------------------------------------------------- 
        Dim Ok As Boolean
        Dim strSQL As String

        'initializations
        Ok = True

        ' The SET list mirrors the INSERT in AddNewCardSystem. Dates and booleans again use
        ' MDB.BaseType, so they keep the same format as when the row was written.
        strSQL = "UPDATE CardSystem SET Label=" & CardSystem.Label.VBtoSQL
        strSQL = strSQL & ", ViewSupportCode=" & CardSystem.ViewSupportCode.VBtoSQL
        strSQL = strSQL & ", PrintingFormatCode=" & CardSystem.PrintingFormatCode.VBtoSQL
        strSQL = strSQL & ", DefaultCardType=" & CardSystem.DefaultCardType
        strSQL = strSQL & ", DefaultEndValidity=" & CardSystem.DefaultEndValidity.DateVBtoSQL(GGlobal.MDB.BaseType)
        strSQL = strSQL & ", WriteClientId=" & CardSystem.WriteClientId.VBtoSQL(GGlobal.MDB.BaseType)
        strSQL = strSQL & " WHERE Code=" & CardSystem.Code
        strSQL = strSQL & " AND CompanyCode" & CardSystem.CompanyCode.VBtoSQLEgal
        'if needed, begins commit
        If GCommit Then
            Ok = MDB.BeginTransaction()
        End If
        'if no error, saves in base 
        If Ok Then
            Ok = GGlobal.MDB.ExecuteQuery(strSQL)
        End If
        If GCommit Then
            Call MDB.EndTransaction(Ok)
        End If
        'if an error occured 
        If Not Ok Then
            GGCSI.Error.Class = "GMCardSystem"
            GGCSI.Error.Method = "UpdateCardSystem"
            GGCSI.Error.Info = CardSystem.Code
        End If

        'returns function
        UpdateCardSystem = Ok

    End Function

    ''' <summary>
    ''' A single column list with the CS alias, shared by both SELECTs. Its column names must match
    ''' the ones InitWithResult reads.
    ''' </summary>
    Private Function GetFieldList() As String
        Dim strSQL As String

        strSQL = "CS.CompanyCode,CS.Code,CS.Label,CS.PrintingFormatCode,CS.ViewSupportCode, CS.DefaultCardType, CS.DefaultEndValidity, CS.WriteClientId"
        GetFieldList = strSQL

    End Function

    ''' <summary>
    ''' Copies the current row of the result into the object and does not advance the cursor. The
    ''' loop in LoadCardSystemList moves to the next row itself.
    ''' </summary>
    Private Sub InitWithResult(ByRef result As GBasic.GMDBResultSet, ByRef CardSystem As GCardSystem)

        With result
            CardSystem.CompanyCode.SQLToVB(.rdoColumns("CompanyCode"))
            CardSystem.Code = .rdoColumns("Code").Value
            CardSystem.Label.SQLToVB(.rdoColumns("Label"))
            CardSystem.ViewSupportCode.SQLToVB(.rdoColumns("ViewSupportCode"))
            CardSystem.PrintingFormatCode.SQLToVB(.rdoColumns("PrintingFormatCode"))
            CardSystem.DefaultCardType = .rdoColumns("DefaultCardType").Value
            CardSystem.DefaultEndValidity.SQLToVB(.rdoColumns("DefaultEndValidity"))
            ' WriteClientId is read with the same BaseType that was used to write it, so the
            ' boolean is decoded correctly for each database type.
            CardSystem.WriteClientId.SQLToVB(.rdoColumns("WriteClientId"), GGlobal.MDB.BaseType)
        End With

    End Sub

    ''' <summary>
    ''' Succeeds only when exactly one row matches. Only then is CardSystem filled; otherwise it is
    ''' left as the caller passed it.
    ''' </summary>
    Public Function FindCardSystem(ByRef CompanyCode As GBasic.GBString, ByRef Code As ECardSystem, ByRef CardSystem As GCardSystem) As Boolean

        '-------------------------------------------------------------------
        'variables        
        '-------------------------------------------------------------------
        Dim Ok As Boolean
        Dim Result As GBasic.GMDBResultSet
        Dim rowcount As Integer
        Dim strSQL As String

        'firstly, retrieves the record 
        strSQL = "SELECT " & GetFieldList()
        strSQL = strSQL & " FROM CardSystem as CS"
        strSQL = strSQL & " WHERE Code=" & Code
        strSQL = strSQL & " AND CompanyCode" & CompanyCode.VBtoSQLEgal

        Ok = MDB.ExecuteQueryWithResult(strSQL, Result, rowcount)
        ' If the query succeeds but two rows match, rowcount = 2 and the result is False. No rows
        ' also gives False.
        Ok = Ok And rowcount = 1
        If Ok = True Then
            Call InitWithResult(Result, CardSystem)
        End If

        ' The result set is closed whenever one was returned, even when the row count check
        ' failed.
        If Not Result Is Nothing Then
            Call Result.Close()
        End If

        FindCardSystem = Ok


    End Function

    ''' <summary>
    ''' Creates the card system with default values only when it does not already exist. If a row is
    ''' found the method returns True and changes nothing. CardSystem2 only receives the lookup
    ''' result and is otherwise unused.
    ''' </summary>
    Private Function CreateCardSystem(ByRef CompanyCode As GBasic.GBString, ByRef Code As ECardSystem, ByRef Label As String) As Boolean

        '-------------------------------------------------------------------
        'variables        
        '-------------------------------------------------------------------
        Dim CardSystem As New GCardSystem
        Dim CardSystem2 As New GCardSystem
        Dim Ok As Boolean

        'initializations
        With CardSystem
            .CompanyCode.Value = CompanyCode.Value
            .Code = Code
            .Label.Value = Label
            ' Defaults for a new system: no view support or printing format, FreeCard as the
            ' default card type, a null end validity, and WriteClientId set to False.
            .ViewSupportCode.Value = ""
            .PrintingFormatCode.Value = ""
            .DefaultCardType = ECardType.ECardTypeFreeCard
            .DefaultEndValidity.SetDateNull()
            .WriteClientId.Value = False
        End With
        'Test if existing
        'if the record does not exist, creates it
        If FindCardSystem(CompanyCode, Code, CardSystem2) Then
            Ok = True
        Else
            ' A new system is inserted inside its own transaction, because GCommit is True.
            Ok = AddNewCardSystem(CardSystem, True)
        End If
        CreateCardSystem = Ok

    End Function

    ''' <summary>
    ''' Inserts a CardSystemCardType row unless one already exists. It takes no commit flag, so it
    ''' runs in whatever transaction context MDB is in.
    ''' </summary>
    Private Function AddNewCardSystemCardType(ByVal CompanyCode As GBasic.GBString, ByVal CardSystemCode As ECardSystem, _
                                ByVal CardType As ECardType) As Boolean

        '-------------------------------------------------------------------
        'variables            
        '------------------------------------------------------------------- 
        Dim strSQL As String
        Dim Ok As Boolean
        Dim DefaultMMCode As GBasic.GBString
        Dim CTPrintingFormatCode As GBasic.GBString
        Dim Exist As Boolean

        'initializations
        DefaultMMCode = New GBasic.GBString
        CTPrintingFormatCode = New GBasic.GBString
        ' FindCardTypeInfos only ever sets Exist to True and never resets it, so it must start at
        ' False for a miss to be detected.
        Exist = False
        'firstly, checks that the record does not exist
        If FindCardTypeInfos(CardSystemCode, CompanyCode, CardType, DefaultMMCode, CTPrintingFormatCode, Exist) AndAlso Exist Then
            Ok = True
        Else
            strSQL = "INSERT INTO CardSystemCardType (CompanyCode,CardSystem_Code,"
            strSQL = strSQL & "CardType,DefaultMMCode,PrintingFormatCode"
            strSQL = strSQL & " ) VALUES ( " & CompanyCode.VBtoSQL
            strSQL = strSQL & "," & CardSystemCode
            strSQL = strSQL & "," & CardType
            ' The default MM code and printing format start as NULL. UpdateCardTypeInfos is what
            ' sets them later.
            strSQL = strSQL & ",NULL,NULL)"
            Ok = MDB.ExecuteQuery(strSQL)
            If Not Ok Then
                GGCSI.Error.Class = "GMCardSystem"
                GGCSI.Error.Method = "AddNewCardSystemCardType"
                GGCSI.Error.Info = CardSystemCode
            End If
        End If
        AddNewCardSystemCardType = Ok


    End Function

    ''' <summary>
    ''' Sets the default MM code and printing format of one card type inside one system, matched by
    ''' system code, company and card type. The transaction handling works the same way as in
    ''' UpdateCardSystem.
    ''' </summary>
    Public Overloads Function UpdateCardTypeInfos(ByVal CardSystem As GCardSystem, ByVal CardType As GData.GDeclaration.ECardType, _
           ByVal DefaultMMCode As GBasic.GBString, ByVal CTPrintingFormatCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'cette fonction va mettre à jour le DefaultMMCode du cardsystem 
        'cardtype passé en parametre
        'On a la possiblité de vouloir commiter via le 5ième param.
        'le résultat est True si tout a marché, False sinon
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        '-------------------------------------------------------------------
        'variables            
        '------------------------------------------------------------------- 
        Dim Ok As Boolean
        Dim strSQL As String

        'initializations
        Ok = True

        strSQL = "UPDATE CardSystemCardType SET DefaultMMCode=" & DefaultMMCode.VBtoSQL
        strSQL = strSQL & ", PrintingFormatCode=" & CTPrintingFormatCode.VBtoSQL
        strSQL = strSQL & " WHERE CardSystem_Code=" & CardSystem.Code
        strSQL = strSQL & " AND CompanyCode" & CardSystem.CompanyCode.VBtoSQLEgal
        strSQL = strSQL & " AND CardType=" & CardType

        'if needed, begins commit
        If GCommit Then
            Ok = MDB.BeginTransaction()
        End If
        'if no error, saves in base 
        If Ok Then
            Ok = GGlobal.MDB.ExecuteQuery(strSQL)
        End If
        If GCommit Then
            Call MDB.EndTransaction(Ok)
        End If
        'if an error occured 
        If Not Ok Then
            GGCSI.Error.Class = "GMCardSystem"
            GGCSI.Error.Method = "UpdateDefaultMMCode"
            ' The info text joins the company code, the system code and the card type, separated
            ' by spaces.
            GGCSI.Error.Info = CardSystem.CompanyCode.Value & " " & CardSystem.Code & " " & CardType
        End If

        'returns function
        UpdateCardTypeInfos = Ok

    End Function

    ''' <summary>
    ''' Public form that takes a GCardSystem and passes on its code and company. It does not expose
    ''' the exist flag, so a row that is missing comes back as True with empty strings, the same as
    ''' a row whose values are empty.
    ''' </summary>
    Public Function FindCardTypeInfos(ByVal CardSystem As GCardSystem, ByVal CardType As GData.GDeclaration.ECardType, _
                                ByRef DefaultMMCode As GBasic.GBString, ByRef CTPrintingFormatCode As GBasic.GBString) As Boolean

        FindCardTypeInfos = FindCardTypeInfos(CardSystem.Code, CardSystem.CompanyCode, CardType, DefaultMMCode, CTPrintingFormatCode)

    End Function

    ''' <summary>
    ''' The return value reports only whether the query ran. Whether a row was found is reported
    ''' through exist.
    ''' </summary>
    Private Function FindCardTypeInfos(ByVal CardSystem_Code As GDeclaration.ECardSystem, _
                                ByVal CardSystem_CompanyCode As GBasic.GBString, _
                                ByVal CardType As ECardType, _
                                ByRef DefaultMMCode As GBasic.GBString, ByRef CTPrintingFormatCode As GBasic.GBString, _
                                Optional ByRef exist As Boolean = False) As Boolean

        '-------------------------------------------------------------------
        'variables        
        '-------------------------------------------------------------------
        Dim Ok As Boolean
        Dim Result As GBasic.GMDBResultSet
        Dim rowcount As Integer
        Dim strSQL As String

        'firstly, retrieves the record 
        strSQL = "SELECT CSCT.DefaultMMCode, CSCT.PrintingFormatCode"
        ' The join ties the card type row to a card system of the same company, so a card type row
        ' without a parent system is never found.
        strSQL = strSQL & " FROM CardSystem as CS, CardSystemCardType as CSCT"
        strSQL = strSQL & " WHERE CS.Code=" & CardSystem_Code
        strSQL = strSQL & " AND CS.CompanyCode" & CardSystem_CompanyCode.VBtoSQLEgal
        strSQL = strSQL & " AND CS.CompanyCode=CSCT.CompanyCode"
        strSQL = strSQL & " AND CS.Code=CSCT.CardSystem_Code"
        strSQL = strSQL & " AND CSCT.CardType=" & CardType

        Ok = GGlobal.MDB.ExecuteQueryWithResult(strSQL, Result, rowcount)
        ' When several rows match, only the current row of the result is read.
        If Ok And rowcount > 0 Then
            Call DefaultMMCode.SQLToVB(Result.rdoColumns("DefaultMMCode"))
            Call CTPrintingFormatCode.SQLToVB(Result.rdoColumns("PrintingFormatCode"))
            exist = True
        Else
            ' On a miss the outputs are cleared, so callers never keep values from an earlier
            ' lookup.
            DefaultMMCode.Value = ""
            CTPrintingFormatCode.Value = ""
        End If
        If Not Result Is Nothing Then
            Call Result.Close()
        End If

        FindCardTypeInfos = Ok

    End Function
    ''' <summary>
    ''' Builds a new list of cached card systems for the company. Each filter is applied only when
    ''' it is not Nothing: the card type filter in SQL through EXISTS, and the job and reader
    ''' filters in memory on the cached object. The result is the success of the query, and the list
    ''' is empty when the query fails.
    ''' </summary>
    Public Function MakeCardSystemFilteredList(ByVal CompanyCode As GBasic.GBString, _
                                        ByVal FilterCardType As GBasic.GBInteger, _
                                        ByVal FilterJob As GBasic.GBInteger, _
                                        ByVal FilterWithReader As GBasic.GBBoolean, _
                                        ByRef list As GCollectionGCardSystem) As Boolean

        '-----------------------------------------------------------------------
        'variables
        '-----------------------------------------------------------------------
        Dim Ok As Boolean
        Dim strSQL As String
        Dim Ok2 As Boolean
        Dim rowcount As Integer
        Dim result As GBasic.GMDBResultSet

        Dim newCardSystem As GCardSystem
        Dim ThisSystemCode As ECardSystem
        Dim Found As Boolean
        Dim Work As Boolean

        'Initializations
        list = New GCollectionGCardSystem
        Ok = True

        'gets the component
        strSQL = "SELECT CS.Code"
        strSQL = strSQL & " FROM CardSystem as CS"
        strSQL = strSQL & " WHERE CS.CompanyCode" & CompanyCode.VBtoSQLEgal
        If Not FilterCardType Is Nothing Then
            strSQL = strSQL & " AND EXISTS ("
            strSQL = strSQL & " SELECT CSCT.CardSystem_Code"
            strSQL = strSQL & " FROM CardSystemCardType as CSCT"
            strSQL = strSQL & " WHERE CSCT.CompanyCode=CS.CompanyCode"
            strSQL = strSQL & " AND CSCT.CardSystem_Code=CS.Code"
            ' The card type value is written as a bare number inside the EXISTS subquery, so a
            ' system matches only if it has a row for that card type.
            strSQL = strSQL & " AND CSCT.CardType=" & FilterCardType.Value
            strSQL = strSQL & ")"
        End If
        Ok2 = GGlobal.MDB.ExecuteQueryWithResult(strSQL, result, rowcount)
        If Ok2 Then
            Do While Not result.EOF
                ThisSystemCode = CInt(result.rdoColumns("Code").Value)
                ' The lookup goes through the cache. A code that is stored in the database but is
                ' absent from the cache is left out of the list, and GetCardSystemComponent
                ' records an error for it.
                Found = Me.GetCardSystemComponent(ThisSystemCode, newCardSystem)
                Work = Found
                If Work And Not FilterJob Is Nothing Then
                    Work = (newCardSystem.GetJob = FilterJob.Value)
                End If
                If Work And Not FilterWithReader Is Nothing Then
                    ' Only a True value narrows the list to systems with a reader available. A
                    ' False value leaves the list unchanged, the same as Nothing.
                    If (FilterWithReader.Value = True) Then
                        Work = newCardSystem.IsReaderAvailable
                    End If
                End If
                If Work Then
                    list.Add(newCardSystem)
                End If
                Call result.MoveNext()
            Loop
            Call result.Close()
        End If
        MakeCardSystemFilteredList = Ok2

    End Function
    ''' <summary>
    ''' Drops the reference to the cached list. A later call to LoadCardSystemList would then load
    ''' it again.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        'empty the list
        AllowedCardSystemList = Nothing
    End Sub

    ''' <summary>
    ''' Prints one card on the given printer. It uses the current cashier as both user and company,
    ''' and takes its settings from the printing format looked up for that cashier's company. The
    ''' result is whatever WaitingStatus returns for the request.
    ''' </summary>
    Public Function PrintCard(ByVal Printer As GDevice.GPrinter, ByVal PrintingFormatCode As GBasic.GBString, _
                         ByVal PaperSource As EPaperSource, ByVal SupportCode As GBasic.GBString) As Boolean
        '--------------------------------------------------------------------------
        'variables
        '--------------------------------------------------------------------------
        Dim Request As GDevice.GRequest
        Dim DBCurrent As GData.GPrintingFormat
        Dim CardSupportLabel As GBasic.GBString
        Dim CardSupport As GData.GSupport

        'initializations
        Request = New GDevice.GRequest
        DBCurrent = New GData.GPrintingFormat
        ' The edit context in GD is set to the cashier before the request is prepared.
        GDataGDGlobal_definst.GD.FindPrintingFormat(GGlobal.Cashier.CompanyCode, PrintingFormatCode, DBCurrent)
        GDataGDGlobal_definst.GD.UserToEdit.Value = GGlobal.Cashier.Code.Value
        GDataGDGlobal_definst.GD.CompanyToEdit.Value = GGlobal.Cashier.CompanyCode.Value

        '[1]
        Request.UserCode.Value = GGlobal.Cashier.Code.Value
        '[2]
        Request.Code.Value = GBasicGBGlobal_definst.GB.InternalRef()
        '[3]
        Request.CompanyCode.Value = GGlobal.Cashier.CompanyCode.Value
        '[4]
        Request.PrintingFormatCode.Value = PrintingFormatCode.Value
        '[5]
        Request.Quantity = 1
        '[6]
        Request.LocalPrinterCode = Printer.LocalPrinterCode
        '[7]
        Request.DistantPrinterCode = Printer.DistantPrinterCode
        '[8]
        Request.TicketCode.Value = ""
        '[9]
        Request.RequestType = ERequestType.GConfirmedRequest
        '[10]
        Request.PaperSource = PaperSource
        '[12]
        Request.Support = New GBasic.GCodeAndCompany(SupportCode.Value, GGlobal.Cashier.CompanyCode.Value)
        '[14]
        Request.IsSpecimen = False
        '[15]
        Request.StartValidityDate.Value = Now
        '[16]
        Request.StopValidityDate.Value = Now
        '[17]
        Request.SerialNumber.Value = ""
        '[18]
        Request.Status = ERequestStatus.GRequestUnvalued
        ' The status is set to unvalued before DeleteInProcess(False) and to Waiting after it.
        ' PrepareToEdit then runs on a request that is already marked Waiting.
        Request.DeleteInProcess(False)
        Request.Status = ERequestStatus.Waiting

        DBCurrent.PrepareToEdit(Request, False)

        CardSupportLabel = New GBasic.GBString
        ' If no support is found for the code, the label passed to WaitingStatus stays an empty
        ' string.
        CardSupport = GData.GDataProxy.GetSupport(GGlobal.Cashier.CompanyCode, SupportCode)
        If Not CardSupport Is Nothing Then
            CardSupportLabel.Value = CardSupport.Label.Value
        End If

        PrintCard = Request.WaitingStatus(CardSupportLabel.Value, Printer.PrinterName, Printer.LocalPrinterCode)

    End Function
End Class
