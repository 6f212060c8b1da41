' Provides the application entry point and the shared helpers for the stock GUI. main activates
' the exception handler and refuses to start a second copy. It then initialises the UI object,
' requires an OK from the connect dialog, makes sure a stock configuration record exists for the
' company, and runs the main form. The report helpers fall into two groups. ClearReportFilter and
' MakeReportFilter fill TMP_ReportFilter with readable criteria text, and MakeQueryLimitWithNull
' and MakeQueryLimitNumeric turn the same criteria into SQL WHERE fragments. MakeColLabel, InitCol
' and Getlabel build and look up code-to-label maps keyed as level-code, and connectCR points a
' report document at the work data source.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports Torvozo.Internationalization

Module GGlobal

    ''' <summary>
    ''' Created in main before any form runs; the helpers below read the current company, cashier,
    ''' cash desk and configuration from it.
    ''' </summary>
    Public UI As GGUIStock
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication
    ''' <summary>
    ''' Module fields are initialised in declaration order, so these shortcuts must stay below the
    ''' definst fields they read from.
    ''' </summary>
    Friend GU As GUI.GGUI = GUIGUIGlobal_definst.GU
    Friend GB As GBasic.GGBasic = GBasicGBGlobal_definst.GB
    Friend GD As GData.GGData = GDataGDGlobal_definst.GD
    Public MMessage As New GBasic.GMMessage
    ''' <summary>
    ''' Work database object used by the report filter helpers and disposed by connectCR.
    ''' </summary>
    Public WMDB As New GBasic.GMDB
    Public MHelp As New GBasic.GMHelp
    ''' <summary>
    ''' Filled by LoadStockConfig after login; MakeColLabel reads its flow reason list codes.
    ''' </summary>
    Public StockConfig As New GStock.GConfig

    <STAThread()> _
    Public Sub main()
        GBasicCS.HandleException.ActivateExceptionHandler()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Try
            ' GetProcessesByName returns every running process with this executable's name, this
            ' one included. An upper bound above 0 means at least two are running, so the new copy
            ' exits.
            If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then Return

            UI = New GGUIStock()
            ' A failed Init, or any result other than OK from the connect dialog, ends main early;
            ' the Finally block still disposes the resource manager.
            If Not UI.Init() Then
                Return
            End If

            If (New frmConnect()).ShowDialog() <> DialogResult.OK Then Return

            ' Searches by UI.Company.Code, so it runs only after the connect dialog has returned
            ' OK.
            LoadStockConfig()
            Application.Run(frmMain.DefInstance)

        Finally
            ResourceFileManager.MyInstance.Dispose()
        End Try
    End Sub

    Private Function LoadStockConfig() As Boolean
        ' When Find returns False, a record holding only the company code is created with
        ' AddNew(True), and that call's result becomes the return value.
        LoadStockConfig = StockConfig.Find(UI.Company.Code)
        If Not LoadStockConfig Then
            StockConfig.CompanyCode.Value = UI.Company.Code.Value
            LoadStockConfig = StockConfig.AddNew(True)
        End If
    End Function

    Public Function ClearReportFilter() As Boolean
        Dim sSQL As String

        ' There is no WHERE clause, so every row is removed before MakeReportFilter adds the rows
        ' for the next report.
        sSQL = "DELETE FROM TMP_ReportFilter"

        ClearReportFilter = WMDB.ExecuteQuery(sSQL)

    End Function

    ''' <summary>
    ''' Writes one TMP_ReportFilter row, labelled filterLabel, for each criterion of the given type.
    ''' A Nothing report or an empty criteria list writes nothing and returns True.
    ''' </summary>
    Public Function MakeReportFilter(ByVal filterLabel As String, ByVal type As GStock.GDeclaration.EReportCriteriaType, _
                                                     ByVal report As GStock.GReport) As Boolean

        Dim sSQL As String
        Dim CritLabel As GBasic.GBString
        Dim CritValue As GBasic.GBString
        Dim RepCrit As GStock.GReportCriteria
        Dim comparisonType As String = Nothing
        Dim result As Boolean = True

        'ON AJOUTE LE PARAMETRE COMME CRITERE

        If Not report Is Nothing Then
            If report.criteriaList.Count > 0 Then
                For Each RepCrit In report.criteriaList
                    If RepCrit.Type = type Then
                        CritLabel = New GBasic.gBString(filterLabel)
                        ' Equality shows the value alone and inequality prefixes "[-] "; any other
                        ' comparison uses the text MMessage.FindMessage returns for 4 and that
                        ' comparison value.
                        Select Case RepCrit.Comparison
                            Case GStock.GDeclaration.EReportComparison.EEgal
                                comparisonType = ""
                            Case GStock.GDeclaration.EReportComparison.EDiff
                                comparisonType = "[-] "
                            Case Else
                                comparisonType = GStock.GGStock.MMessage.FindMessage(4, RepCrit.Comparison)
                        End Select
                        ' For example, name Color, comparison EDiff and value Blue give "Color
                        ' ([-] Blue)". The text is then cut to 200 characters.
                        CritValue = New GBasic.gBString(RepCrit.Name.Value & " (" & comparisonType & RepCrit.Val.Value & ")")
                        CritValue.Value = Left(CritValue.Value, 200)
                        sSQL = "INSERT INTO TMP_ReportFilter(FName, FValue)"
                        sSQL = sSQL & " VALUES (" & CritLabel.VBtoSQL
                        sSQL = sSQL & "," & CritValue.VBtoSQL
                        sSQL = sSQL & ")"

                        result = WMDB.ExecuteQuery(sSQL)
                        ' The first failed insert stops the loop and its False is returned; rows
                        ' already inserted are kept.
                        If Not result Then Exit For
                    End If
                Next
            End If
        End If

        MakeReportFilter = result

    End Function

    ''' <summary>
    ''' Builds a WHERE fragment that starts with AND. Consecutive equality criteria are joined with
    ''' OR inside one bracketed group, and each other comparison closes any open group and is ANDed
    ''' on its own. With no matching criteria it returns Nothing, which VB compares equal to an
    ''' empty string.
    ''' </summary>
    Friend Function MakeQueryLimitWithNull(ByVal report As GStock.GReport, ByVal type As GStock.GDeclaration.EReportCriteriaType, _
                                           ByVal Field As String) As String
        Dim Deb As Boolean
        Dim tmp As GBasic.gBString
        Dim cpt As Integer
        Dim Crit As GStock.GReportCriteria
        Dim Rest As String

        tmp = New GBasic.GBString
        For Each Crit In report.criteriaList
            If Crit.Type = type Then
                cpt = cpt + 1
                tmp.Value = Crit.Val.Value
                ' A value that contains a comma is passed on as it is; a single value goes through
                ' TranslateLikeCriteria(False) first.
                If InStr(tmp.Value, ",") = 0 Then ' Test sur la prise ne compte $% dans le cas où on a une seule valeur
                    tmp.Value = tmp.TranslateLikeCriteria(False) 'False car on veut LIKE (on accepte la sous-chaine)
                End If
                If Crit.Comparison = GStock.GDeclaration.EReportComparison.EEgal Then
                    If Deb Then
                        Rest = Rest & " OR "
                    Else
                        Rest = Rest & " AND ( "
                    End If
                    Deb = True
                    ' The NULL test uses the raw criterion value, ignoring case and surrounding
                    ' spaces, so "null" produces "Field IS NULL" instead of a text limitation.
                    If Trim(UCase(Crit.Val.Value)) = "NULL" Then
                        Rest = Rest & Field & " IS NULL "
                    Else
                        ' For example, on field Color, equality Blue, then equality NULL, then
                        ' EDiff Red give " AND ( " + limitation(Blue) + " OR Color IS NULL  ) AND
                        ' " + the negative limitation for Red.
                        Rest = Rest & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, Field, tmp.Value, False)
                    End If
                Else
                    If Deb Then
                        ' Resetting Deb means a later equality criterion opens a fresh " AND ( "
                        ' group instead of continuing the closed one.
                        Deb = False
                        Rest = Rest & " )"
                    End If
                    Rest = Rest & " AND "
                    Rest = Rest & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, Field, tmp.Value, False) 'Champ false car utilise bMakeQueryLimit
                End If
            End If
        Next Crit
        ' Closes a group still open after the last criterion, so the brackets always balance.
        If Deb Then
            Rest = Rest & " ) "
        End If
        MakeQueryLimitWithNull = Rest

    End Function

    ''' <summary>
    ''' Uses the same grouping as MakeQueryLimitWithNull, but every criterion, equality included,
    ''' goes through CreateSQLLimitationNumeric with its own comparison. There is no NULL or LIKE
    ''' handling.
    ''' </summary>
    Friend Function MakeQueryLimitNumeric(ByVal report As GStock.GReport, ByVal type As GStock.GDeclaration.EReportCriteriaType, _
                                          ByVal field As String) As String
        Dim deb As Boolean
        Dim tmp As GBasic.gBString
        Dim cpt As Integer
        Dim crit As GStock.GReportCriteria
        Dim rest As String

        tmp = New GBasic.GBString
        For Each crit In report.criteriaList
            If crit.Type = type Then
                cpt = cpt + 1
                tmp.Value = crit.Val.Value
                If crit.Comparison = GStock.GDeclaration.EReportComparison.EEgal Then
                    If deb Then
                        rest = rest & " OR "
                    Else
                        rest = rest & " AND ("
                    End If
                    deb = True
                Else
                    If deb Then
                        deb = False
                        rest = rest & ") "
                    End If
                    rest = rest & " AND "
                End If
                ' For example, field Qty with equality 5, equality 7, then EGreater 10 yields "
                ' AND (Qty=5 OR Qty=7)  AND Qty>10".
                rest = rest & CreateSQLLimitationNumeric(crit.Comparison, field, tmp.Value, False)  'Champ false car utilise bMakeQueryLimit

            End If
        Next crit
        If deb Then
            deb = False
            rest = rest & ") "
        End If
        MakeQueryLimitNumeric = rest

    End Function

    Friend Function CreateSQLLimitationNumeric(ByVal comparison As GStock.GDeclaration.EReportComparison, ByVal field As String, _
                                               ByVal Value As String, Optional ByRef NumValue As Boolean = False) As String
        Dim sSQL As String = String.Empty

        ' Any non-numeric value, an empty one included, becomes the literal NULL, so "abc" with
        ' equality yields "field=NULL".
        If Not IsNumeric(Value) Then Value = "NULL"

        If comparison = GStock.GDeclaration.EReportComparison.EEgal Then
            sSQL = field & "=" & Value
        Else
            ' A comparison not listed here leaves sSQL empty, and an empty string is returned.
            Select Case comparison
                Case GStock.GDeclaration.EReportComparison.EDiff
                    sSQL = sSQL & field & "<>" & Value
                Case GStock.GDeclaration.EReportComparison.EGreater
                    sSQL = sSQL & field & ">" & Value
                Case GStock.GDeclaration.EReportComparison.ELower
                    sSQL = sSQL & field & "<" & Value
                Case GStock.GDeclaration.EReportComparison.EGreaterEgal
                    sSQL = sSQL & field & ">=" & Value
                Case GStock.GDeclaration.EReportComparison.ELowerEgal
                    sSQL = sSQL & field & "<=" & Value
            End Select
        End If


        CreateSQLLimitationNumeric = sSQL

    End Function

    ''' <summary>
    ''' Loads the code and label pairs for one report level into colLabel. Each key is the level's
    ''' numeric value, a dash and the trimmed code, the same form Getlabel looks up.
    ''' </summary>
    Friend Sub MakeColLabel(ByVal grp As GStock.GDeclaration.EReportLevel, ByRef colLabel As GBasic.GCollectionGBString)
        '********************************************************************************************************
        ' But : Construit la collections des label d'une colonne par exemple la couleur (bleu vert) dans
        '   la collection
        ' Entree : L'indicateur du niveau
        '
        ' Hypothese : Les label on été ramené avec le niveau les un plus grossier (bleu vert)
        '*******************************************************************************************************
        Dim sSQL As String
        Dim Rs As GBasic.GMDBResultSet
        Dim Label As GBasic.GBString
        Dim Result As Boolean

        Rs = Nothing

        Select Case grp

            Case GStock.GDeclaration.EReportLevel.EArticle
                sSQL = "SELECT ltrim(rtrim(Code)) as [Key],Label"
                sSQL = sSQL & " FROM Article"
                sSQL = sSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GStock.GGStock.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.EOwnerCashDeskCode, GStock.GDeclaration.EReportLevel.EInsertCashDeskCode
                sSQL = "SELECT ltrim(rtrim(Code)) as Key,Label"
                sSQL = sSQL & " FROM CashDesk"
                sSQL = sSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.EOwnerCashDeskModelCode, GStock.GDeclaration.EReportLevel.EInsertCashDeskModelCode
                sSQL = "SELECT ltrim(rtrim(Code)) as Key,Label"
                sSQL = sSQL & " FROM CashDeskModel"
                sSQL = sSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            ' The Company table is read without a company filter, so every company is listed; all
            ' the other lookups are limited to the current company.
            Case GStock.GDeclaration.EReportLevel.EOwnerCompanyCode, GStock.GDeclaration.EReportLevel.EInsertCompanyCode
                sSQL = "SELECT ltrim(rtrim(Code)) as Key,Name As Label"
                sSQL = sSQL & " FROM Company"
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.EOwnerUserCode, GStock.GDeclaration.EReportLevel.EInsertUserCode
                sSQL = "SELECT ltrim(rtrim(Code)) as Key, Name as Label"
                sSQL = sSQL & " FROM Cashier"
                sSQL = sSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.EReasonCode
                ' With no reason list configured, no query runs and Result stays False, so
                ' colLabel is left unchanged.
                If GGlobal.StockConfig.FlowReasonListCode.Value <> "" Then
                    sSQL = "SELECT ltrim(rtrim(Code)) as Key,Label"
                    sSQL = sSQL & " FROM InfoListItem"
                    sSQL = sSQL & " WHERE CompanyCode" & GGlobal.StockConfig.FlowReasonListCompanyCode.VBtoSQLEgal
                    sSQL = sSQL & " AND InfoList_Code" & GGlobal.StockConfig.FlowReasonListCode.VBtoSQLEgal
                    Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)
                End If

            Case GStock.GDeclaration.EReportLevel.EB2B
                sSQL = "SELECT ltrim(rtrim(Code)) as Key,Name as Label"
                sSQL = sSQL & " FROM ContractCustomer"
                sSQL = sSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.ECalendar
                sSQL = "SELECT ltrim(rtrim(Code)) as Key, Label"
                sSQL = sSQL & " FROM Calendar"
                sSQL = sSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.EContingent
                sSQL = "SELECT ltrim(rtrim(Code)) as [Key], Label"
                sSQL = sSQL & " FROM Contingent"
                sSQL = sSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GStock.GGStock.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.EGroup
                sSQL = "SELECT ltrim(rtrim(Code)) as Key, Label"
                sSQL = sSQL & " FROM TGroup"
                sSQL = sSQL & " WHERE GroupType_Code = 'CNTGT' AND CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            Case GStock.GDeclaration.EReportLevel.EPeriod

                ' The key joins the calendar code and the period type code with #, the same shape
                ' InitCol builds for EPeriod rows.
                sSQL = "SELECT rtrim(Calendar_Code) + '#' + ltrim(rtrim(Code))  as Key, Label"
                sSQL = sSQL & " FROM PeriodType"
                sSQL = sSQL & " WHERE CalendarType = 6 AND CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
                Result = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sSQL, Rs)

            ' Levels with no lookup table, such as EFlowDate, add nothing here; InitCol derives
            ' their text directly.
            Case Else
                Result = False
        End Select

        If Result Then
            Do While Not Rs.EOF
                Label = New GBasic.GBString
                Label.SQLToVB(Rs.rdoColumns("Label").Value)
                'Key: Niveau + Code , Item: Label, Text: Label, Ajout en fin de collection
                colLabel.Add(Label, CStr(grp) & "-" & CStr(Rs.rdoColumns("Key").Value), Nothing, Nothing)  'Clé QUALIFIEE
                Rs.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Reads the column that belongs to grp from the current result row into level, then resolves
    ''' its label from colLabel. Unknown levels get an empty level and label.
    ''' </summary>
    Friend Sub InitCol(ByVal grp As GStock.GDeclaration.EReportLevel, ByVal result As GBasic.GMDBResultSet, ByVal colLabel As GBasic.GCollectionGBString, ByRef level As GBasic.GBString, ByRef label As GBasic.GBString)
        '**************************************************************************************************************
        ' But : Construire les level (code de niveau 1) et les label (niveau 2) de chaque col.
        ' Entree : grp -> Un indicateur de niveau de regroupement, result -> Les données du résultset, colLabel-> La collection qui contient les labels
        ' Sorite : level -> Le code de niveau 1, label -> Le label de niveau 1
        '
        ' Hypothese : Aucune
        '***************************************************************************************************************

        Select Case grp
            Case GStock.GDeclaration.EReportLevel.EArticle
                level.SQLToVB(result.rdoColumns("Article_Code").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EFlowDate
                Dim d As New GBasic.gBDate

                d.SQLToVB(result.rdoColumns("FlowDate").Value)
                ' No colLabel lookup is needed here: level takes the DateFormatStringRevDB form
                ' and label the DateFormatString form of the same date.
                level.Value = d.DateFormatStringRevDB
                label.Value = d.DateFormatString

            Case GStock.GDeclaration.EReportLevel.EOwnerCashDeskCode
                level.SQLToVB(result.rdoColumns("OwnerCashDeskCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EOwnerCashDeskModelCode
                level.SQLToVB(result.rdoColumns("OwnerCashDeskModelCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EOwnerCompanyCode
                level.SQLToVB(result.rdoColumns("OwnerCompanyCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EOwnerUserCode
                level.SQLToVB(result.rdoColumns("OwnerUserCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EReasonCode
                level.SQLToVB(result.rdoColumns("ReasonCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EInsertCashDeskCode
                level.SQLToVB(result.rdoColumns("InsertCashDeskCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EInsertCashDeskModelCode
                level.SQLToVB(result.rdoColumns("InsertCashDeskModelCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EInsertCompanyCode
                level.SQLToVB(result.rdoColumns("InsertCompanyCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EInsertUserCode
                level.SQLToVB(result.rdoColumns("InsertUserCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EContingent
                level.SQLToVB(result.rdoColumns("ContingentCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.ECalendar
                level.SQLToVB(result.rdoColumns("CalendarCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EPeriod
                ' Only rows whose CalendarType is non-null and equal to 6 get a period; any other
                ' row gets an empty level and label.
                If Not IsDBNull(result.rdoColumns("CalendarType").Value) Then
                    If CInt(result.rdoColumns("CalendarType").Value) = 6 Then
                        Dim calendarcode As String
                        level.SQLToVB(result.rdoColumns("CalendarCode").Value)
                        calendarcode = level.Value
                        level.SQLToVB(result.rdoColumns("PeriodTypeCode").Value)

                        ' level is reused to read both codes, so the calendar code is saved first.
                        ' For example, calendar CAL1 and period M01 give "CAL1#M01".
                        level.Value = calendarcode & "#" & level.Value
                        label.Value = Getlabel(grp, level.Value, colLabel)
                    Else
                        level.Value = ""
                        label.Value = ""
                    End If
                Else
                    level.Value = ""
                    label.Value = ""
                End If

            Case GStock.GDeclaration.EReportLevel.EGroup
                level.SQLToVB(result.rdoColumns("GroupCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case GStock.GDeclaration.EReportLevel.EB2B
                level.SQLToVB(result.rdoColumns("B2BCode").Value)
                label.Value = Getlabel(grp, level.Value, colLabel)

            Case Else
                level.Value = ""
                label.Value = ""
        End Select

    End Sub

    ''' <summary>
    ''' Returns the label stored under "grp-code". It returns an empty string when the code is
    ''' empty, when grp's value is 0, or when FindItem yields Nothing.
    ''' </summary>
    Private Function Getlabel(ByVal grp As GStock.GDeclaration.EReportLevel, ByVal code As String, ByVal colLabel As GBasic.GCollectionGBString) As String
        '**************************************************************************************************************
        ' Entree : code -> Le code de la cellule,l'indicateur de groupe, une collection(pour seulement retourner
        '           le label correspondant au code
        '
        ' Sorite : Le label de la cellule
        '
        ' Hypothese : Aucune
        '***************************************************************************************************************
        Dim result As GBasic.GBString

        result = Nothing
        If code <> "" And grp <> 0 Then
            result = colLabel.FindItem(CStr(grp) & "-" & code)
        End If

        If result Is Nothing Then
            Getlabel = ""
        Else
            Getlabel = result.Value
        End If

    End Function

    Friend Sub connectCR(ByVal cr As GUI.GReportDoc)
        ' The connection string names WDSN as the data source and takes the user name and password
        ' held by GB.
        cr.Connect = "DSN=" & UI.Config.WDSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        ' The shared WMDB is disposed before UI.InitWorkDB is called; keep that order if either
        ' call moves.
        WMDB.Dispose()

        UI.InitWorkDB()
    End Sub

End Module
