' Writes and reads report models in the ReportModel table and their criteria in
' ReportModelCriteria, all on the shared MDB connection. A model is keyed by CompanyCode, RType
' and Code; each criteria row repeats that key in its ReportModel_ columns plus a Criteria kind,
' so LoadCriteria, DeleteAllCriteria and DeleteReport select criteria through the same three
' values. Write methods open and end their own transaction only when GCommit is True, otherwise
' they run inside the caller's. On failure they record the class, method and the model's company
' and code on an error object for the caller to read.
Option Explicit On
Option Strict On

Imports GBasic.GDeclaration

Friend Class GMRModel
    '**********************************************************************
    ' GMRModel
    '
    ' Description: 
    '   manager handling the object GRModel
    '
    '***********************************************************************

    '**********************************************************************
    ' AddNewReportModel
    '
    ' Description: 
    '   adds a GRModel object to the ReportModel table
    '
    ' In:
    '   RModel: GRModel data object to add
    '
    ' Out:
    '   AddNewReportModel: return value: true if success
    '
    '***********************************************************************
    Public Function AddNewReportModel(ByVal RModel As GRModel, ByVal GCommit As Boolean) As Boolean

        ' background
        Dim Success As Boolean
        Dim Query As String

        ' generate query
        Success = True

        ' generate order
        Query = "INSERT INTO ReportModel (CompanyCode,RType,Code,Label,Detail,"
        ' RType, CumulType1 and CumulType2 are inserted through CStr without quotes, so they go in
        ' as numeric literals, while the text fields use VBtoSQL.
        Query += "CumulType1,CumulType2)"
        Query = Query & " VALUES (" & RModel.CompanyCode.VBtoSQL
        Query = Query & "," & CStr(RModel.RType)
        Query = Query & "," & RModel.Code.VBtoSQL
        Query = Query & "," & RModel.Label.VBtoSQL
        ' detail is given GGlobal.MDB.BaseType, the same argument the date conversions use, so its
        ' SQL text may depend on the database kind.
        Query = Query & "," & RModel.detail.VBtoSQL(GGlobal.MDB.BaseType)
        Query = Query & "," & CStr(RModel.CumulType1)
        Query = Query & "," & CStr(RModel.CumulType2)
        Query = Query & ")"

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            ' Runs with Success still True when GCommit is False; a failed BeginTransaction skips
            ' the INSERT but EndTransaction below is still called with False.
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        If Success = False Then
            ' This method records its error on GGlobal.GARTI.Error, whereas the other methods of
            ' this class use GDataGDGlobal_definst.GD.Error, so a caller must read the matching
            ' object.
            GGlobal.GARTI.Error.Class = "GMRModel"
            GGlobal.GARTI.Error.Method = "AddNewReportModel"
            ' Info joins company code and model code with a space, for example company 01 and code
            ' SALES give "01 SALES".
            GGlobal.GARTI.Error.Info = RModel.CompanyCode.Value & " " & RModel.Code.Value
        End If
        AddNewReportModel = Success

    End Function


    '************************************************************************************
    'AddLinkCriteria
    '
    'DESCRIPTION:   Ajout du criteres de compatibilite
    '
    '**************************************************************************************

    Friend Function AddLinkCriteria(ByVal RModel As GRModel, _
            ByVal [CType] As GDeclaration.EReportCriteria, _
            ByVal CValue As GRModelCriteria, _
            ByVal GCommit As Boolean) As Boolean

        Dim Query As String
        Dim Success As Boolean
        Dim InternalRef As Double
        ' The value returned by GBasicGBGlobal_definst.GB.InternalRef() is written, through CStr,
        ' into the InternalRef column of the new row.
        InternalRef = GBasicGBGlobal_definst.GB.InternalRef()

        Success = True

        ' The parent model's CompanyCode, RType and Code are stored under ReportModel_ names,
        ' which is how LoadCriteria and both delete methods find these rows again.
        Query = "INSERT INTO ReportModelCriteria (ReportModel_CompanyCode"
        Query += ",ReportModel_RType, ReportModel_Code,"
        Query += "InternalRef,Criteria,Egality,CValue)"
        Query = Query & " VALUES (" & RModel.CompanyCode.VBtoSQL
        Query = Query & "," & CStr(RModel.RType)
        Query = Query & "," & RModel.Code.VBtoSQL
        Query = Query & "," & CStr(InternalRef)
        ' CType is bracketed because it is a Visual Basic keyword; CStr writes the enum as its
        ' number into the Criteria column that LoadCriteria later filters on.
        Query = Query & "," & CStr([CType])
        ' Egality, like detail, is rendered with GGlobal.MDB.BaseType; CValue uses the plain
        ' VBtoSQL.
        Query = Query & "," & CValue.Egality.VBtoSQL(GGlobal.MDB.BaseType)
        Query = Query & "," & CValue.Value.VBtoSQL
        Query = Query & ")"

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        If Success = False Then
            GDataGDGlobal_definst.GD.Error.Class = "GMRModel"
            GDataGDGlobal_definst.GD.Error.Method = "AddLinkCriteria"
            GDataGDGlobal_definst.GD.Error.Info = RModel.CompanyCode.Value & " " & RModel.Code.Value
        End If
        AddLinkCriteria = Success

    End Function

    '**********************************************************************
    ' UpdateReportModel
    '
    ' Description: 
    '   update report model
    '
    ' In:
    '   RModel: reportmodel to update
    '
    ' Out:
    '   UpdateReportModel: return value: true if success
    '
    '***********************************************************************
    Public Function UpdateReportModel(ByVal RModel As GRModel, ByVal GCommit As Boolean) As Boolean
        Dim Success As Boolean
        Dim Query As String

        ' generate query
        Success = True
        Query = "UPDATE ReportModel SET Label = " & RModel.Label.VBtoSQL
        Query = Query & ", Detail = " & RModel.detail.VBtoSQL(GGlobal.MDB.BaseType)
        Query = Query & ", CumulType1 = " & CStr(RModel.CumulType1)
        Query = Query & ", CumulType2 = " & CStr(RModel.CumulType2)
        ' The three key columns only select the row; Label, Detail, CumulType1 and CumulType2 are
        ' the only columns rewritten, and criteria rows are left as they are.
        Query = Query & " WHERE CompanyCode" & RModel.CompanyCode.VBtoSQLEgal
        Query = Query & " AND RType = " & CStr(RModel.RType)
        Query = Query & " AND Code" & RModel.Code.VBtoSQLEgal

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        If Success = False Then
            GDataGDGlobal_definst.GD.Error.Class = "GMRModel"
            GDataGDGlobal_definst.GD.Error.Method = "UpdateReportModel"
            GDataGDGlobal_definst.GD.Error.Info = RModel.CompanyCode.Value & " " & RModel.Code.Value
        End If
        UpdateReportModel = Success
    End Function

    '**********************************************************************
    ' DeleteReport
    '
    ' Description: 
    '   delete a report model
    '
    ' Out:
    '   DeleteReport: return value: true if success
    '
    '***********************************************************************
    Public Function DeleteReport(ByVal RModel As GRModel, ByVal GCommit As Boolean) As Boolean
        ' Initialized because Query is assigned only inside the Success checks below; if
        ' BeginTransaction fails, both ExecuteQuery calls are skipped and the empty string is
        ' never run.
        Dim Query As String = String.Empty
        Dim Success As Boolean
        Success = True

        ' With GCommit True both DELETE statements run inside this one transaction, and
        ' EndTransaction receives False if either failed, so the two deletes end under one
        ' outcome.
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' delete all Criteria
        If Success = True Then
            ' Criteria rows go first, before the model row, so no ReportModelCriteria row is left
            ' carrying the key of a deleted model; a failure here skips the second delete.
            Query = "DELETE FROM ReportModelCriteria"
            Query = Query & " WHERE ReportModel_CompanyCode" & RModel.CompanyCode.VBtoSQLEgal
            Query = Query & " AND ReportModel_RType=" & CStr(RModel.RType)
            Query = Query & " AND ReportModel_Code" & RModel.Code.VBtoSQLEgal
        End If

        ' execute query
        If Success = True Then
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' generate order
        If Success = True Then
            Query = "DELETE FROM ReportModel WHERE CompanyCode" & RModel.CompanyCode.VBtoSQLEgal
            Query = Query & " AND RType=" & CStr(RModel.RType)
            Query = Query & " AND Code" & RModel.Code.VBtoSQLEgal
        End If

        ' execute query
        If Success = True Then
            ' Reached only if the criteria delete succeeded.
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        If Success = False Then
            GDataGDGlobal_definst.GD.Error.Class = "GMRModel"
            GDataGDGlobal_definst.GD.Error.Method = "DeleteReport"
            GDataGDGlobal_definst.GD.Error.Info = RModel.CompanyCode.Value & " " & RModel.Code.Value
        End If

        DeleteReport = Success
    End Function

    '**********************************************************************
    ' DeleteAllCriteria
    '
    ' Description: 
    '   Delete criterias on a model
    '
    ' In:
    '   RModel: reportmodel concerned
    '   GCommit: commit changes
    '
    ' Out:
    '   true if success
    '
    '***********************************************************************
    Public Function DeleteAllCriteria(ByVal RModel As GRModel, ByVal GCommit As Boolean) As Boolean
        Dim Success As Boolean
        Dim Query As String = String.Empty
        Success = True
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' generate query
        If Success = True Then
            ' Same WHERE as in DeleteReport with no Criteria filter, so rows of every criteria
            ' kind for this model are removed while the ReportModel row stays.
            Query = "DELETE FROM ReportModelCriteria"
            Query = Query & " WHERE ReportModel_CompanyCode" & RModel.CompanyCode.VBtoSQLEgal
            Query = Query & " AND ReportModel_RType=" & CStr(RModel.RType)
            Query = Query & " AND ReportModel_Code" & RModel.Code.VBtoSQLEgal
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        If Success = False Then
            GDataGDGlobal_definst.GD.Error.Class = "GMRModel"
            GDataGDGlobal_definst.GD.Error.Method = "DeleteAllCriteria"
            GDataGDGlobal_definst.GD.Error.Info = RModel.CompanyCode.Value & " " & RModel.Code.Value
        End If
        DeleteAllCriteria = Success
    End Function

    '**********************************************************************
    ' FindReportModel
    '
    ' Description: 
    '   find a report model
    '
    ' Out:
    '   FindReportModel: return value: true if report model found
    '   RModel: returns the reportmodel
    '
    '***********************************************************************
    Public Function FindReportModel( _
            ByVal CompanyCode As GBasic.GBString, _
            ByVal RType As GDeclaration.EReportType, _
            ByVal Code As GBasic.GBString, _
            ByRef RModel As GRModel _
            ) As Boolean

        ' background
        Dim Query As String
        Dim resultReportModel As GBasic.GMDBResultSet = Nothing
        Dim Success As Boolean
        Dim resultCounter As Integer
        Success = True

        ' generate query
        Query = "SELECT CompanyCode,RType,Code,Label,Detail,"
        Query += "CumulType1,CumulType2"
        Query += " FROM ReportModel"
        Query = Query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        Query = Query & " AND RType=" & CStr(RType)
        Query = Query & " AND Code" & Code.VBtoSQLEgal

        ' execute query
        Success = GGlobal.MDB.ExecuteQueryWithResult(Query, resultReportModel, resultCounter)

        If Success = True Then
            ' Any count other than one, for example 0 for an unknown code or 2 for duplicate key
            ' rows, gives False and leaves RModel untouched.
            If resultCounter <> 1 Then
                Success = False
            Else
                RModel.CompanyCode.SQLToVB(resultReportModel.rdoColumns("CompanyCode").Value)
                RModel.Code.SQLToVB(resultReportModel.rdoColumns("Code").Value)
                ' RType comes back through CType into the enum, and Detail and the two CumulType
                ' columns through CBool and CByte, so those columns must hold values these
                ' conversions accept.
                RModel.RType = CType(resultReportModel.rdoColumns("RType").Value, GDeclaration.EReportType)
                RModel.Label.SQLToVB(resultReportModel.rdoColumns("Label").Value)
                RModel.detail.Value = CBool(resultReportModel.rdoColumns("Detail").Value)
                RModel.CumulType1 = CByte(resultReportModel.rdoColumns("CumulType1").Value)
                RModel.CumulType2 = CByte(resultReportModel.rdoColumns("CumulType2").Value)
            End If
        End If


        ' close resultSet
        resultReportModel.Close()

        FindReportModel = Success

    End Function

    '****************************************************************************
    'LoadCriteria
    '
    'DESCRIPTION:   Chargement des criteres
    '
    '******************************************************************************
    Public Function LoadCriteria(ByVal RModel As GRModel, ByVal [CType] As GDeclaration.EReportCriteria, ByRef CValues As GCollectionGRModelCriteria) As Boolean
        Dim Query As String
        Dim Cv As GRModelCriteria
        Dim Success As Boolean
        Dim Count As Integer
        Dim Si As Short
        Dim resultCV As GBasic.GMDBResultSet = Nothing

        ' background
        Success = True

        ' Only CValue and Egality are selected; the model key and the Criteria kind come from the
        ' arguments, so each loaded GRModelCriteria carries just these two values.
        Query = "SELECT CValue,Egality FROM ReportModelCriteria"
        Query = Query & " WHERE ReportModel_CompanyCode" & RModel.CompanyCode.VBtoSQLEgal
        Query = Query & " AND ReportModel_RType=" & CStr(RModel.RType)
        Query = Query & " AND ReportModel_Code" & RModel.Code.VBtoSQLEgal
        Query = Query & " AND Criteria=" & CStr([CType])

        ' Count receives the row total, which drives the loop below instead of an EOF test.
        Success = GGlobal.MDB.ExecuteQueryWithResult(Query, resultCV, Count)

        If Success = True Then
            ' With Count 0 the range is 0 To -1 and the body never runs; CShort raises an
            ' OverflowException if Count - 1 exceeds 32767. Each pass reads the current row, then
            ' MoveNext advances, so criteria are added in the order the result set yields them.
            For Si = 0 To CShort(Count - 1)
                Cv = New GRModelCriteria
                Cv.Value.SQLToVB((resultCV.rdoColumns("CValue").Value))
                Cv.Egality.Value = CBool(resultCV.rdoColumns("Egality").Value)
                ' CValues is not cleared by this method, so calling it twice with the same
                ' collection passes the rows to Add a second time.
                CValues.Add(Cv)
                resultCV.MoveNext()
            Next
        End If
        resultCV.Close()

        LoadCriteria = Success
    End Function

End Class
