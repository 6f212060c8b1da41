''' <summary>
''' Reads and writes the Config row of a company, keyed by CompanyCode and holding the
''' FlowReasonListCompanyCode and FlowReasonListCode columns. Find selects the columns named by
''' GetFieldList and, when exactly one row matches, copies it into the caller's GConfig through
''' InitWithResult. Update, AddNew and Delete build their SQL by concatenation and run it through
''' GGStock, with GCommit choosing between their own transaction and the caller's.
''' </summary>
Module MConfig

    Private result As GBasic.GMDBResultSet

    ''' <summary>
    ''' Succeeds only when the query runs and returns exactly one row; with zero or several matches
    ''' it returns False and Config is not filled. The comparison after CompanyCode, operator
    ''' included, comes from VBtoSQLEgal.
    ''' </summary>
    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByRef Config As GConfig) As Boolean
        Dim result As GBasic.GMDBResultSet
        Dim request As String
        Dim rowaffected As Integer

        result = Nothing
        request = "SELECT " & GetFieldList()
        request = request & " FROM Config"
        request = request & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal

        Find = GGStock.ExecuteQueryWithResult(request, result, rowaffected) And rowaffected = 1

        If Find Then Call InitWithResult(result, Config)

        ' The result set is closed whether or not a row was read, as long as the query handed one
        ' back.
        If Not result Is Nothing Then result.Close()

    End Function

    Public Function Update(ByVal Config As GConfig, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        Update = True
        ' With GCommit True the statement runs only if BeginTransaction succeeds, and
        ' EndTransaction then receives the outcome; with GCommit False the caller's transaction
        ' covers the change.
        If GCommit Then Update = GGStock.BeginTransaction()
        If Update Then
            request = "UPDATE Config SET FlowReasonListCompanyCode=" & Config.FlowReasonListCompanyCode.VBtoSQL
            request = request & ",FlowReasonListCode=" & Config.FlowReasonListCode.VBtoSQL
            request = request & " WHERE CompanyCode" & Config.CompanyCode.VBtoSQLEgal
            Update = GGStock.ExecuteQuery(request)
        End If
        If GCommit Then Call GGStock.EndTransaction(Update)

    End Function

    Public Function AddNew(ByVal Config As GConfig, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        AddNew = True
        If GCommit Then AddNew = GGStock.BeginTransaction()
        If AddNew Then

            request = "INSERT INTO Config(CompanyCode,FlowReasonListCompanyCode,FlowReasonListCode)"
            request = request & "VALUES (" & Config.CompanyCode.VBtoSQL
            request = request & "," & Config.FlowReasonListCompanyCode.VBtoSQL
            request = request & "," & Config.FlowReasonListCode.VBtoSQL
            request = request & ")"

            AddNew = GGStock.ExecuteQuery(request)

        End If

        If GCommit Then Call GGStock.EndTransaction(AddNew)

    End Function

    Public Function Delete(ByVal Config As GConfig, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        Delete = True
        If GCommit Then Delete = GGStock.BeginTransaction()
        If Delete Then
            request = "DELETE FROM Config"
            request = request & " WHERE CompanyCode" & Config.CompanyCode.VBtoSQLEgal
            Delete = GGStock.ExecuteQuery(request)
        End If

        If GCommit Then Call GGStock.EndTransaction(Delete)

    End Function

    Private Function GetFieldList() As String

        GetFieldList = "CompanyCode,FlowReasonListCompanyCode,FlowReasonListCode"

    End Function

    Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByVal Config As GConfig)

        ' Columns are read by name from the current row, so every name used here must appear in
        ' GetFieldList.
        Config.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
        Config.FlowReasonListCompanyCode.SQLToVB(result.rdoColumns("FlowReasonListCompanyCode").Value)
        Config.FlowReasonListCode.SQLToVB(result.rdoColumns("FlowReasonListCode").Value)

    End Sub

End Module
