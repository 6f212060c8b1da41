''' <summary>
''' Reads and writes report definitions in the Report table and their criteria in the ReportCriteria
''' table, keyed by company code, report type and report code, by building SQL text and running it
''' through the GGStock query helpers. Each read function builds a SELECT, runs
''' ExecuteQueryWithResult, fills objects through the InitWithResult overload that matches the
''' target type, then closes the result set. The write functions share one pattern: when GCommit is
''' True the function opens its own transaction, runs its statement only if that succeeded, and
''' passes the outcome to EndTransaction; when False, transaction handling is left to the caller so
''' several calls can be grouped. A criteria value longer than 255 characters is split at commas
''' across several ReportCriteria rows, so one criteria can come back from GetCriteriaList as
''' several items. ResetAll clears both tables for a company, criteria rows first.
''' </summary>
Module MReport

  '+++VERSION [START]+++

  'Module Version [18.0.0.0]

  '+++VERSION [END]+++

#Region "READ"
  'PUBLIC _______________________________________________________

  Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal Type As GDeclaration.EReportType, ByVal Code As GBasic.GBString, ByRef Report As GReport) As Boolean

    Dim SQL As String
    Dim Rs As GBasic.GMDBResultSet

    Dim RowCount As Integer

    Rs = Nothing

    SQL = "SELECT " & GetReportFieldList()
    SQL = SQL & " FROM Report"

    ' VBtoSQLEgal supplies the comparison together with the literal, which is why no "=" follows
    ' the column name here, unlike the numeric Type test.
    SQL = SQL & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal()
    SQL = SQL & " AND Type=" & Type
    SQL = SQL & " AND Code" & Code.VBtoSQLEgal()

    ' Succeeds only if the query ran and matched exactly one row; zero or several matches give
    ' False and leave Report untouched.
    Find = GGStock.ExecuteQueryWithResult(SQL, Rs, RowCount) And RowCount = 1

    If Find = True Then
      'A Record found
      InitWithResult(Rs, Report)
    End If

    ' Rs is set to Nothing beforehand, so it is closed whenever the query produced a result set,
    ' whether or not a record was loaded.
    If Rs IsNot Nothing Then Rs.Close()

  End Function

  Public Function GetAllReports(ByVal CompanyCode As GBasic.GBString, ByVal Type As GDeclaration.EReportType, ByRef ReportList As List(Of GReport)) As Boolean

    Dim SQL As String
    Dim Rs As GBasic.GMDBResultSet
    Dim Report As GReport
    Dim RowCount As Integer

    Rs = Nothing

    ' The list is replaced before querying, so the caller gets an empty list when the query fails
    ' or matches nothing.
    ReportList = New List(Of GReport)
    
    SQL = "SELECT " & GetReportFieldList()
    SQL = SQL & " FROM Report"
    
    SQL = SQL & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal()
    SQL = SQL & " AND Type=" & Type

    ' The return value reflects only whether the query ran; zero matching rows still returns True
    ' with an empty list.
    GetAllReports = GGStock.ExecuteQueryWithResult(SQL, Rs, RowCount)

    If GetAllReports = True Then
      'A Record found
      While Rs.EOF = False
        'Add Object to the collection
        Report = New GReport
        InitWithResult(Rs, Report)
        ReportList.Add(Report)
        Rs.MoveNext()
      End While
    End If

    If Rs IsNot Nothing Then Rs.Close()

  End Function

#End Region

#Region "WRITE"

  'PUBLIC _______________________________________________________

  Public Function Update(ByVal Report As GReport, ByVal GCommit As Boolean) As Boolean
    Dim SQL As String

    'Default return value
    Update = True

    ' With GCommit False the statement joins whatever transaction the caller already has open.
    If GCommit = True Then
      Update = BeginTransaction()
    End If

    If Update = True Then
      ' Only Label, WithDetail, Level1 and Level2 change; the three key columns select the row and
      ' are never rewritten.
      SQL = "UPDATE Report SET Label=" & Report.Label.VBtoSQL()
      SQL = SQL & ",WithDetail=" & Report.WithDetail.VBtoSQL(BaseType)
      SQL = SQL & ",Level1=" & Report.Level1
      SQL = SQL & ",Level2=" & Report.Level2
      SQL = SQL & " WHERE CompanyCode" & Report.CompanyCode.VBtoSQLEgal()
      SQL = SQL & " AND Type=" & Report.Type
      SQL = SQL & " AND Code" & Report.Code.VBtoSQLEgal()

      Update = ExecuteQuery(SQL)
    End If

    If GCommit = True Then
      ' The success flag is handed on, so EndTransaction receives False whenever BeginTransaction
      ' or the UPDATE failed.
      Call EndTransaction(Update)
    End If

  End Function

  Public Function AddNew(ByVal Report As GReport, ByVal GCommit As Boolean) As Boolean
    Dim SQL As String

    'Default return value
    AddNew = True

    If GCommit = True Then
      AddNew = GGStock.BeginTransaction()
    End If

    If AddNew = True Then
      ' The column order here must match the order of the values appended below.
      SQL = "INSERT INTO Report(CompanyCode,Type,Code,Label,WithDetail,Level1,Level2)"

      SQL = SQL & "VALUES (" & Report.CompanyCode.VBtoSQL()
      SQL = SQL & "," & Report.Type
      SQL = SQL & "," & Report.Code.VBtoSQL()
      SQL = SQL & "," & Report.Label.VBtoSQL()
      ' WithDetail is converted with BaseType both here and when read back in InitWithResult.
      SQL = SQL & "," & Report.WithDetail.VBtoSQL(BaseType)
      SQL = SQL & "," & Report.Level1
      SQL = SQL & "," & Report.Level2
      SQL = SQL & ")"

      AddNew = ExecuteQuery(SQL)
    End If

    If GCommit = True Then
      Call EndTransaction(AddNew)
    End If

  End Function

  Public Function Delete(ByVal Report As GReport, ByVal GCommit As Boolean) As Boolean
    Dim SQL As String

    'Default return value
    Delete = True

    If GCommit = True Then
      Delete = BeginTransaction()
    End If

    If Delete = True Then
      ' Only the Report row is removed; its ReportCriteria rows live in a separate table and are
      ' removed by DeleteAllCriteria.
      SQL = "DELETE FROM Report"
      SQL = SQL & " WHERE CompanyCode" & Report.CompanyCode.VBtoSQLEgal()
      SQL = SQL & " AND Type=" & Report.Type
      SQL = SQL & " AND Code" & Report.Code.VBtoSQLEgal()

      Delete = ExecuteQuery(SQL)
    End If

    If GCommit = True Then
      Call EndTransaction(Delete)
    End If

  End Function

#End Region

#Region "PRIVATE"
  'PRIVATE ______________________________________________________

  Private Function GetReportFieldList() As String

    ' Shared by Find and GetAllReports, so the selected columns always include every name
    ' InitWithResult reads.
    GetReportFieldList = "CompanyCode,Type,Code,Label,WithDetail,Level1,Level2"

  End Function


  ''' <summary>
  ''' The fields are filled in place through their SQLToVB methods, so Report and its string members
  ''' must already exist.
  ''' </summary>
  Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByRef Report As GReport)

    Report.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
    Report.Type = result.rdoColumns("Type").Value
    Report.Code.SQLToVB(result.rdoColumns("Code").Value)
    Report.Label.SQLToVB(result.rdoColumns("Label").Value)
    Report.WithDetail.SQLToVB(result.rdoColumns("WithDetail").Value, BaseType)
    Report.Level1 = result.rdoColumns("Level1").Value
    Report.Level2 = result.rdoColumns("Level2").Value

  End Sub

  Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByRef ReportCriteria As GReportCriteria)

    ReportCriteria.Report_CompanyCode.SQLToVB(result.rdoColumns("Report_CompanyCode").Value)
    ReportCriteria.Report_Type = result.rdoColumns("Report_Type").Value
    ReportCriteria.Report_Code.SQLToVB(result.rdoColumns("Report_Code").Value)
    ReportCriteria.Type = result.rdoColumns("Type").Value
    ReportCriteria.Comparison = result.rdoColumns("Comparison").Value
    ReportCriteria.Val.SQLToVB(result.rdoColumns("Val").Value)
    ' The Label column maps to Name, matching the INSERT in the criteria AddNew, which writes Name
    ' into Label.
    ReportCriteria.Name.SQLToVB(result.rdoColumns("Label").Value)

  End Sub

#End Region

#Region "REPORTCRITERIA"
  'PUBLIC _______________________________________________________
  ' ************************************************************************************************
  ' GET REPORT CRITERIA
  ' ************************************************************************************************
  Public Function GetCriteriaList(ByVal Report As GReport, ByRef list As GCollectionGReportCriteria) As Boolean
    Dim SQL As String
    Dim Rs As GBasic.GMDBResultSet
    Dim ReportRubric As GReportCriteria
    Dim RowCount As Integer

    Rs = Nothing

    list = New GCollectionGReportCriteria

    SQL = "SELECT Report_CompanyCode,Report_Type,Report_Code,Type,Comparison,Val,Label"
    SQL = SQL & " FROM ReportCriteria"

    SQL = SQL & " WHERE Report_CompanyCode" & Report.CompanyCode.VBtoSQLEgal()
    SQL = SQL & " AND Report_Code" & Report.Code.VBtoSQLEgal()
    SQL = SQL & " AND Report_Type=" & Report.Type

    ' ASC applies to Comparison only; Type sorts ascending by default anyway. Rows that the
    ' criteria AddNew split from one value come back as separate items.
    SQL = SQL & " ORDER BY Type, Comparison ASC"

    GetCriteriaList = GGStock.ExecuteQueryWithResult(SQL, Rs, RowCount)

    If GetCriteriaList = True Then
      'A Record found
      While Rs.EOF = False
        'Add Object to the collection
        ReportRubric = New GReportCriteria
        InitWithResult(Rs, ReportRubric)
        list.Add(ReportRubric)
        Rs.MoveNext()
      End While

    End If

    If Rs IsNot Nothing Then Rs.Close()

  End Function

  Public Function DeleteAllCriteria(ByVal Report As GReport, ByVal GCommit As Boolean) As Boolean
    Dim SQL As String

    'Default return value
    DeleteAllCriteria = True

    If GCommit = True Then
      DeleteAllCriteria = BeginTransaction()
    End If

    If DeleteAllCriteria = True Then
      SQL = "DELETE FROM ReportCriteria"
      SQL = SQL & " WHERE Report_CompanyCode" & Report.CompanyCode.VBtoSQLEgal()
      ' Every stored row of a split criteria value matches this filter, so all its pieces are
      ' deleted together.
      SQL = SQL & " AND Report_Code" & Report.Code.VBtoSQLEgal()
      SQL = SQL & " AND Report_Type=" & Report.Type

      DeleteAllCriteria = ExecuteQuery(SQL)
    End If

    If GCommit = True Then
      Call EndTransaction(DeleteAllCriteria)
    End If

  End Function

  ''' <summary>
  ''' ReportCriteria.Val is overwritten on each pass, so after return it holds the last piece stored
  ''' rather than the caller's full value. With GCommit True, each row gets its own transaction.
  ''' </summary>
  Public Function AddNew(ByVal report As GReport, ByVal ReportCriteria As GReportCriteria, ByVal GCommit As Boolean) As Boolean
    Dim SQL As String

    'Default return value
    AddNew = True

    ' GCriteria holds the pieces not yet stored; it shrinks only when a piece is accepted into the
    ' current run.
    Dim GCriteria As New GBasic.GBString

    Dim BeginCriteria As String = ""
    Dim EndCriteria As String = ""
    Dim SubCriteria As String = ""

    '+++VERSION [START]+++

    'Module Version [18.0.0.0]
    ' Save Criteria (VAL) as a concatenation of PICK Vals (DIMCODE) if num characters > 255
    GCriteria.Value = ReportCriteria.Val.Value

    ' Each pass appends the next comma-separated piece. Val takes the run while it fits in
    ' 255 characters, or when a single piece alone is longer, and only then is the piece removed from GCriteria. A piece that would
    ' overflow stays in GCriteria and starts the next row. For example, with 100-character pieces,
    ' "p1,p2" is 201 characters and fits, but adding p3 makes 302. So the row stores p1,p2 and p3
    ' begins the next row.
    Do
      ' Splits GCriteria at a comma into the next piece, BeginCriteria, and the remainder,
      ' EndCriteria.
      GCriteria.Separate(",", BeginCriteria, EndCriteria, CompareMethod.Binary)
      SubCriteria = SubCriteria & IIf(SubCriteria = "", "", ",") & BeginCriteria

      ' Down Len(SubCriteria) <= 255 to take in account the comma
      If Len(SubCriteria) <= 255 Or SubCriteria = BeginCriteria Then
        ReportCriteria.Val.Value = SubCriteria
        GCriteria.Value = EndCriteria
      End If

      ' On overflow, Val still holds the previous run, because the overflowing piece was not
      ' accepted and remains at the front of GCriteria.
      If EndCriteria = "" Or Len(SubCriteria) > 255 Then
        ' No more Pick Val : save ReportCriteria, and if AddNew succeed, ReportCriteria.Val may by updated by another pick Val
        SubCriteria = ""
        If GCommit = True Then
          AddNew = GGStock.BeginTransaction()
        End If

        If AddNew = True Then
          SQL = "INSERT INTO ReportCriteria(Report_CompanyCode,Report_Type,Report_Code,Type,Comparison,Val,Label,InternalRef)"

          SQL = SQL & "VALUES (" & report.CompanyCode.VBtoSQL()
          ' The parent report's key columns come from report, not from the Report_ fields of
          ' ReportCriteria.
          SQL = SQL & "," & report.Type
          SQL = SQL & "," & report.Code.VBtoSQL()

          SQL = SQL & "," & ReportCriteria.Type
          SQL = SQL & "," & ReportCriteria.Comparison
          SQL = SQL & "," & ReportCriteria.Val.VBtoSQL()
          SQL = SQL & "," & ReportCriteria.Name.VBtoSQL()
          SQL = SQL & "," & GB.InternalRef()

          SQL = SQL & ")"

          AddNew = ExecuteQuery(SQL)
        End If

        If GCommit = True Then
          Call EndTransaction(AddNew)
        End If

        ' Exit LOOP if no more Pick Vals
        ' Exit LOOP if AddNew failed, to raise error and undo previously done AddNew
        If GCriteria.Value = "" Or AddNew = False Then Exit Do
      End If
    Loop

    '+++VERSION [END]+++

  End Function

#End Region

  ''' <summary>
  ''' CompanyCode arrives as a plain String and is wrapped in a GBString to use the same SQL
  ''' formatting as the other functions.
  ''' </summary>
  Public Function ResetAll(ByVal CompanyCode As String, ByVal GCommit As Boolean) As Boolean
    Dim SQL As String

    'Default return value
    ResetAll = True

    If GCommit = True Then
      ResetAll = BeginTransaction()
    End If

    ' The criteria rows are deleted before the Report rows, and the second delete runs only if the
    ' first succeeded.
    If ResetAll = True Then
      SQL = "DELETE FROM ReportCriteria WHERE Report_CompanyCode" & New GBasic.GBString(CompanyCode).VBtoSQLEgal()

      ResetAll = ExecuteQuery(SQL)
    End If

    If ResetAll = True Then
      SQL = "DELETE FROM Report WHERE CompanyCode" & New GBasic.GBString(CompanyCode).VBtoSQLEgal()

      ResetAll = ExecuteQuery(SQL)
    End If

    If GCommit = True Then
      Call EndTransaction(ResetAll)
    End If

  End Function

End Module
