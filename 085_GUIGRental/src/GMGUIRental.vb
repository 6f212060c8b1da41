' Persists report definitions and their criteria links in the Report and ReportCriteria tables
' through the shared GRent connection. Each SQL statement is built by string concatenation from
' the report's company code, type and code. Every write method takes a GCommit flag: when it is
' set, the method opens and ends its own transaction; otherwise the statement runs inside whatever
' transaction the caller manages. A failed write returns False and records the class, the method,
' and the company and code in the shared GD.Error object. The read methods fill a caller-supplied
' report or collection from a result set and close that result set before returning.
Option Explicit On
Imports GBasic
Imports DrariRia
Friend Class GMGUIRental
    ''' <summary>
    ''' Error numbers passed to GD.Error.Init; EFindReport is raised when the report lookup does not
    ''' yield exactly one row.
    ''' </summary>
    Private Enum Error_Renamed
        EFindReport
    End Enum
    ''' <summary>
    ''' Inserts one Report row from the report's fields. The key is CompanyCode, RType and Code, the
    ''' same three columns used in every WHERE clause below. Returns False if the transaction cannot
    ''' start or the insert fails.
    ''' </summary>
    Public Function AddNewReport(ByVal Report As GUIReport, ByVal GCommit As Boolean) As Boolean

        Dim GSQL As String
        Dim GResult As Boolean

        GResult = True

        GSQL = "INSERT INTO Report (CompanyCode,RType,Code,Label,Detail,"
        ' Check is written in brackets in the column list, as it is in every statement here that
        ' names it.
        GSQL = GSQL & "[Check],CumulType,CumulType2,CumulType3)"
        GSQL = GSQL & " VALUES (" & Report.CompanyCode.VBtoSQL
        GSQL = GSQL & "," & Report.RType
        GSQL = GSQL & "," & Report.Code.VBtoSQL
        GSQL = GSQL & "," & Report.Label.VBtoSQL
        ' Detail and Check are given the connection's BaseType, so the literal written for these
        ' flags can depend on the database type in use.
        GSQL = GSQL & "," & Report.detail.VBtoSQL(DrariRiaGRentGlobal_definst.GRent.BaseType)
        GSQL = GSQL & "," & Report.Check.VBtoSQL(DrariRiaGRentGlobal_definst.GRent.BaseType)
        GSQL = GSQL & "," & Report.CumulType
        GSQL = GSQL & "," & Report.CumulType2
        GSQL = GSQL & "," & Report.CumulType3
        GSQL = GSQL & ")"

        ' With GCommit set, a failed BeginTransaction leaves GResult False, so the insert is
        ' skipped while EndTransaction is still called with False. Without GCommit the statement
        ' joins the caller's transaction and nothing is ended here.
        If GCommit Then GResult = DrariRiaGRentGlobal_definst.GRent.BeginTransaction
        If GResult Then GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQuery(GSQL)
        If GCommit Then DrariRiaGRentGlobal_definst.GRent.EndTransaction(GResult)

        If Not GResult Then
            GDataGDGlobal_definst.GD.Error.Class = "GMGUIRental"
            GDataGDGlobal_definst.GD.Error.Method = "AddNewReport"
            ' Info joins company and code with a space; for example, company C1 and code R01 give
            ' "C1 R01".
            GDataGDGlobal_definst.GD.Error.Info = Report.CompanyCode.Value & " " & Report.Code.Value
        End If

        AddNewReport = GResult

    End Function

    ''' <summary>
    ''' Inserts one ReportCriteria row that ties a criterion to the report through its three key
    ''' fields. CType_Renamed goes into the Criteria column and CVALUE.Criteria into StatCode.
    ''' CriteriaType decides whether LoadCriteria or LoadStatCode will later read the row.
    ''' </summary>
    Friend Function AddLinkCriteria(ByVal Report As GUIReport, ByVal CType_Renamed As EReportCriteria, ByVal CVALUE As GCriteria, ByVal CriteriaType As ECriteriaType, ByVal GCommit As Boolean) As Boolean

        Dim GSQL As String
        Dim GResult As Boolean
        Dim GInternalRef As Double

        ' InternalRef is read once from the shared GB object before the statement is built, and is
        ' written into the row as a plain number.
        GInternalRef = GBasicGBGlobal_definst.GB.InternalRef
        GResult = True

        GSQL = "INSERT INTO ReportCriteria (Report_CompanyCode,Report_Type,Report_Code,"
        GSQL = GSQL & "InternalRef,Criteria,Egality,Comparaison,CValue,CriteriaType,StatCode)"
        GSQL = GSQL & " VALUES (" & Report.CompanyCode.VBtoSQL
        GSQL = GSQL & "," & Report.RType
        GSQL = GSQL & "," & Report.Code.VBtoSQL
        GSQL = GSQL & "," & GInternalRef
        GSQL = GSQL & "," & CType_Renamed
        GSQL = GSQL & "," & CVALUE.Egality.VBtoSQL(DrariRiaGRentGlobal_definst.GRent.BaseType)
        ' Comparaison is concatenated as a raw value, unlike Egality and Value, which go through
        ' VBtoSQL.
        GSQL = GSQL & "," & CVALUE.Comparaison
        GSQL = GSQL & "," & CVALUE.Value.VBtoSQL
        GSQL = GSQL & "," & CriteriaType
        GSQL = GSQL & "," & CVALUE.Criteria.VBtoSQL
        GSQL = GSQL & ")"

        If GCommit Then GResult = DrariRiaGRentGlobal_definst.GRent.BeginTransaction
        If GResult Then GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQuery(GSQL)
        If GCommit Then DrariRiaGRentGlobal_definst.GRent.EndTransaction(GResult)

        If Not GResult Then
            GDataGDGlobal_definst.GD.Error.Class = "GMGUIRental"
            GDataGDGlobal_definst.GD.Error.Method = "AddLinkCriteria"
            GDataGDGlobal_definst.GD.Error.Info = Report.CompanyCode.Value & " " & Report.Code.Value
        End If

        AddLinkCriteria = GResult

    End Function

    ''' <summary>
    ''' Rewrites the label, flags and cumulation types of the row matched by company, type and code.
    ''' The key columns appear only in the WHERE clause and are never set here.
    ''' </summary>
    Public Function UpdateReport(ByVal Report As GUIReport, ByVal GCommit As Boolean) As Boolean

        Dim GSQL As String
        Dim GResult As Boolean

        GResult = True

        GSQL = "UPDATE Report SET Label = " & Report.Label.VBtoSQL
        GSQL = GSQL & ", Detail = " & Report.detail.VBtoSQL(DrariRiaGRentGlobal_definst.GRent.BaseType)
        GSQL = GSQL & ", [Check] = " & Report.Check.VBtoSQL(DrariRiaGRentGlobal_definst.GRent.BaseType)
        GSQL = GSQL & ", CumulType = " & Report.CumulType
        GSQL = GSQL & ", CumulType2 = " & Report.CumulType2
        GSQL = GSQL & ", CumulType3 = " & Report.CumulType3

        ' VBtoSQLEgal must supply the comparison together with the literal, because no operator
        ' follows the column name here; RType, a plain value, gets an explicit "=".
        GSQL = GSQL & " WHERE CompanyCode" & Report.CompanyCode.VBtoSQLEgal
        GSQL = GSQL & " AND RType = " & Report.RType
        GSQL = GSQL & " AND Code" & Report.Code.VBtoSQLEgal

        If GCommit Then GResult = DrariRiaGRentGlobal_definst.GRent.BeginTransaction
        If GResult Then GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQuery(GSQL)
        If GCommit Then DrariRiaGRentGlobal_definst.GRent.EndTransaction(GResult)

        If Not GResult Then
            GDataGDGlobal_definst.GD.Error.Class = "GMGUIAccount"
            GDataGDGlobal_definst.GD.Error.Method = "UpdateReport"
            GDataGDGlobal_definst.GD.Error.Info = Report.CompanyCode.Value & " " & Report.Code.Value
        End If

        UpdateReport = GResult

    End Function

    ''' <summary>
    ''' Removes the report's criteria links first and then the report itself, both under one
    ''' transaction when GCommit is set.
    ''' </summary>
    Public Function DeleteReport(ByVal Report As GUIReport, ByVal GCommit As Boolean) As Boolean

        Dim GSQL As String
        Dim GResult As Boolean

        GResult = True

        ' The transaction is opened before both deletes, so the combined outcome of the two is
        ' passed to EndTransaction once.
        If GCommit Then GResult = DrariRiaGRentGlobal_definst.GRent.BeginTransaction

        '--- Suppression des liens de ce Report avec les postes comptables.

        GSQL = "DELETE FROM ReportCriteria"
        GSQL = GSQL & " WHERE Report_CompanyCode" & Report.CompanyCode.VBtoSQLEgal
        GSQL = GSQL & " AND Report_Type=" & Report.RType
        GSQL = GSQL & " AND Report_Code" & Report.Code.VBtoSQLEgal
        ' If the criteria delete fails, GResult becomes False and the report delete below is
        ' skipped, so the Report row stays.
        If GResult Then GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQuery(GSQL)

        '--- Suppression du Report.

        GSQL = "DELETE FROM Report"
        GSQL = GSQL & " WHERE CompanyCode" & Report.CompanyCode.VBtoSQLEgal
        GSQL = GSQL & " AND RType=" & Report.RType
        GSQL = GSQL & " AND Code" & Report.Code.VBtoSQLEgal
        If GResult Then GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQuery(GSQL)

        If GCommit Then DrariRiaGRentGlobal_definst.GRent.EndTransaction(GResult)

        If Not GResult Then
            GDataGDGlobal_definst.GD.Error.Class = "GMGUIRental"
            GDataGDGlobal_definst.GD.Error.Method = "DeleteReport"
            GDataGDGlobal_definst.GD.Error.Info = Report.CompanyCode.Value & " " & Report.Code.Value
        End If

        DeleteReport = GResult

    End Function
    ''' <summary>
    ''' Removes every ReportCriteria row of the report, general and statistic alike, and leaves the
    ''' Report row untouched.
    ''' </summary>
    Public Function DeleteAllCriteria(ByVal Report As GUIReport, ByVal GCommit As Boolean) As Boolean

        Dim GSQL As String
        Dim GResult As Boolean

        GResult = True

        If GCommit Then GResult = DrariRiaGRentGlobal_definst.GRent.BeginTransaction

        '--- Suppression des liens de ce Report avec les postes comptables.

        GSQL = "DELETE FROM ReportCriteria"
        GSQL = GSQL & " WHERE Report_CompanyCode" & Report.CompanyCode.VBtoSQLEgal
        GSQL = GSQL & " AND Report_Type=" & Report.RType
        GSQL = GSQL & " AND Report_Code" & Report.Code.VBtoSQLEgal
        If GResult Then GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQuery(GSQL)

        If GCommit Then DrariRiaGRentGlobal_definst.GRent.EndTransaction(GResult)

        If Not GResult Then
            GDataGDGlobal_definst.GD.Error.Class = "GMGUIRental"
            GDataGDGlobal_definst.GD.Error.Method = "DeleteReport"
            GDataGDGlobal_definst.GD.Error.Info = Report.CompanyCode.Value & " " & Report.Code.Value
        End If

        DeleteAllCriteria = GResult

    End Function

    ''' <summary>
    ''' Looks up one report by company, type and code and copies its columns into the caller's
    ''' Report object. That object must already exist, because only its members are assigned, never
    ''' the reference itself.
    ''' </summary>
    Public Function FindReport(ByVal CompanyCode As GBasic.GBString, ByVal RType As EReportType, ByVal Code As GBasic.GBString, ByRef Report As GUIReport) As Boolean
        Dim GSQL As String
        Dim GResult As Boolean
        Dim GRdoCursor As GMDBResultSet
        Dim nCount As Integer

        GResult = True

        'Initialisations
        GRdoCursor = Nothing


        GSQL = "SELECT CompanyCode,RType,Code,Label,Detail,[Check],"
        GSQL = GSQL & "CumulType,CumulType2,CumulType3"
        GSQL = GSQL & " FROM Report"
        GSQL = GSQL & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        GSQL = GSQL & " AND RType=" & RType
        GSQL = GSQL & " AND Code" & Code.VBtoSQLEgal

        GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQueryWithResult(GSQL, GRdoCursor, nCount)

        If GResult Then
            ' Exactly one row is required. Zero rows and more than one row both raise EFindReport
            ' at fatal level and return False, and in both cases Report is left unchanged.
            If nCount <> 1 Then
                GDataGDGlobal_definst.GD.Error.Init(GGlobal.MMessage, GDeclaration.EUIDataDomain.EUIADGMGUIRental, Error_Renamed.EFindReport, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMTicketReport", "FindReport", CompanyCode.Value & " " & Code.Value, "", 0, "")
                GResult = False
            Else
                Report.CompanyCode.SQLToVB(GRdoCursor.rdoColumns("CompanyCode").Value)
                Report.Code.SQLToVB(GRdoCursor.rdoColumns("Code").Value)
                Report.RType = GRdoCursor.rdoColumns("RType").Value
                Report.Label.SQLToVB(GRdoCursor.rdoColumns("Label").Value)
                ' Detail and Check are read by passing the column itself together with BaseType,
                ' matching how they were written by AddNewReport and UpdateReport.
                Report.detail.SQLToVB(GRdoCursor.rdoColumns("Detail"), DrariRiaGRentGlobal_definst.GRent.BaseType)
                Report.Check.SQLToVB(GRdoCursor.rdoColumns("Check"), DrariRiaGRentGlobal_definst.GRent.BaseType)
                Report.CumulType = GRdoCursor.rdoColumns("CumulType").Value
                Report.CumulType2 = GRdoCursor.rdoColumns("CumulType2").Value
                Report.CumulType3 = GRdoCursor.rdoColumns("CumulType3").Value
            End If
        End If

        GRdoCursor.Close()

        FindReport = GResult

    End Function

    ''' <summary>
    ''' Appends to CValues one GCriteria for each general-type row with the given Criteria value.
    ''' The collection is not cleared first, so entries already in it stay.
    ''' </summary>
    Public Function LoadCriteria(ByVal Report As GUIReport, ByVal CType_Renamed As EReportCriteria, ByVal CValues As GCollectionGCriteria) As Boolean

        Dim GSQL As String
        Dim GResult As Boolean
        Dim GRdoCursor As GMDBResultSet
        Dim nIdx As Short
        Dim nCount As Integer
        Dim CVal As GCriteria

        GResult = True

        'Initialisations
        GRdoCursor = Nothing


        GSQL = "SELECT CValue,Egality,Comparaison"
        GSQL = GSQL & " FROM ReportCriteria "
        GSQL = GSQL & " WHERE  Report_CompanyCode" & Report.CompanyCode.VBtoSQLEgal
        GSQL = GSQL & " AND Report_Type=" & Report.RType
        GSQL = GSQL & " AND Report_Code" & Report.Code.VBtoSQLEgal
        GSQL = GSQL & " AND Criteria=" & CType_Renamed
        GSQL = GSQL & " AND CriteriaType=" & ECriteriaType.ECTGeneral

        GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQueryWithResult(GSQL, GRdoCursor, nCount)

        If GResult Then
            ' The loop reads the current row and then calls MoveNext, nCount times. With nCount 3
            ' it reads the rows at indexes 0, 1 and 2. With nCount 0 nothing is added and the
            ' method still returns True.
            For nIdx = 0 To nCount - 1
                CVal = New GCriteria
                CVal.Value.SQLToVB(GRdoCursor.rdoColumns("CValue").Value)
                CVal.Egality.SQLToVB(GRdoCursor.rdoColumns("Egality"), DrariRiaGRentGlobal_definst.GRent.BaseType)
                CVal.Comparaison = GRdoCursor.rdoColumns("Comparaison").Value
                CValues.Add(CVal)
                GRdoCursor.MoveNext()
            Next nIdx
        End If

        GRdoCursor.Close()

        LoadCriteria = GResult

    End Function

    ''' <summary>
    ''' Reads every statistic-type row of the report, whatever its Criteria column holds, and
    ''' appends each one to CValues.
    ''' </summary>
    Public Function LoadStatCode(ByVal Report As GUIReport, ByRef CValues As Collection) As Boolean

        Dim GSQL As String
        Dim GResult As Boolean
        Dim GRdoCursor As GMDBResultSet
        Dim nIdx As Short
        Dim nCount As Integer
        Dim scriteria As GCriteria

        GResult = True

        'Initialisations
        GRdoCursor = Nothing


        GSQL = "SELECT CValue,Egality, criteriaType, statCode"
        GSQL = GSQL & " FROM ReportCriteria"
        GSQL = GSQL & " WHERE Report_CompanyCode" & Report.CompanyCode.VBtoSQLEgal
        GSQL = GSQL & " AND Report_Type=" & Report.RType
        GSQL = GSQL & " AND Report_Code" & Report.Code.VBtoSQLEgal
        GSQL = GSQL & " AND CriteriaType=" & ECriteriaType.ECTStatistic

        GResult = DrariRiaGRentGlobal_definst.GRent.ExecuteQueryWithResult(GSQL, GRdoCursor, nCount)

        If GResult Then
            For nIdx = 0 To nCount - 1
                scriteria = New GCriteria
                scriteria.Value.SQLToVB(GRdoCursor.rdoColumns("CValue").Value) 'montant
                scriteria.Egality.SQLToVB(GRdoCursor.rdoColumns("Egality"), DrariRiaGRentGlobal_definst.GRent.BaseType) '<=
                ' StatCode, which AddLinkCriteria fills from CVALUE.Criteria, comes back in
                ' Criteria.Value, so the stat code makes the round trip; Comparaison is not read
                ' for these rows.
                scriteria.Criteria.Value = GRdoCursor.rdoColumns("StatCode").Value 'code stat
                CValues.Add(scriteria)
                GRdoCursor.MoveNext()
            Next nIdx
        End If

        GRdoCursor.Close()

        LoadStatCode = GResult

    End Function
End Class
