' Reads and writes Article rows through GGStock, building SQL text from the object's GBString
' fields. Find fills a GArticle supplied by the caller. The write functions open their own
' transaction only when GCommit is True. ResetAll removes a company's ticket links before its
' articles.
Option Strict On
Option Explicit On
Option Compare Binary
Imports GBasic.GDeclaration

Module MArticle
    'Find Article base on code and companyCode
    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal Code As GBasic.GBString, ByRef Article As GArticle) As Boolean
        Dim req As String
        Dim rdoResult As GBasic.GMDBResultSet = Nothing
        Dim nbr As Integer

        'building the request
        req = "SELECT " & GetFieldList()
        req = req & " FROM Article as A"
        ' CompanyCode and Code together identify the row, and VBtoSQLEgal supplies the comparison
        ' text for each.
        req = req & " WHERE A.CompanyCode" & CompanyCode.VBtoSQLEgal()
        req = req & " AND A.Code" & Code.VBtoSQLEgal()

        ' Succeeds only when the query runs and returns exactly one row; zero or several matches
        ' leave Article untouched and return False.
        Find = GGStock.ExecuteQueryWithResult(req, rdoResult, nbr) And nbr = 1
        If Find Then InitWithResult(rdoResult, Article)
        ' The result set is closed on every path, including a failed or ambiguous lookup.
        If Not rdoResult Is Nothing Then
            rdoResult.Close()
        End If
    End Function

    'Update an article
    Public Function Update(ByVal Article As GArticle, ByVal GCommit As Boolean) As Boolean
        ' Only Label is written; CompanyCode and Code serve as the key and cannot be changed
        ' through Update.
        Dim req As String

        ' With GCommit False the statement runs inside the caller's transaction. With True, a
        ' failed BeginTransaction skips the statement and returns False, and EndTransaction
        ' receives the outcome; AddNew and Delete follow the same pattern.
        Update = True
        'Transaction
        If GCommit Then Update = GGStock.BeginTransaction()
        'Update
        If Update Then
            req = "UPDATE " & "Article SET Label=" & Article.Label.VBtoSQL
            req = req & " WHERE CompanyCode" & Article.CompanyCode.VBtoSQLEgal()
            req = req & " AND Code" & Article.Code.VBtoSQLEgal()
            Update = GGStock.ExecuteQuery(req)
        End If
        'Transaction
        If GCommit Then GGStock.EndTransaction(Update)
    End Function

    'Add news article into the Database
    Public Function AddNew(ByVal Article As GArticle, ByVal GCommit As Boolean) As Boolean
        Dim req As String

        AddNew = True
        'Transaction
        If GCommit Then AddNew = GGStock.BeginTransaction()
        'Add
        If AddNew Then
            req = "INSERT INTO Article(CompanyCode,Code,Label)"
            req = req & "VALUES (" & Article.CompanyCode.VBtoSQL
            req = req & "," & Article.Code.VBtoSQL
            req = req & "," & Article.Label.VBtoSQL
            req = req & ")"
            AddNew = GGStock.ExecuteQuery(req)
        End If
        'Transaction
        If GCommit Then GGStock.EndTransaction(AddNew)
    End Function

    'Delete an object from the database
    Public Function Delete(ByVal Article As GArticle, ByVal GCommit As Boolean) As Boolean
        Dim req As String

        Delete = True
        'Transaction
        If GCommit Then Delete = GGStock.BeginTransaction
        'Delete
        If Delete Then
            req = "DELETE FROM Article"
            req = req & " WHERE CompanyCode" & Article.CompanyCode.VBtoSQLEgal
            req = req & " AND Code" & Article.Code.VBtoSQLEgal
            Delete = GGStock.ExecuteQuery(req)
        End If
        'Transaction
        If GCommit Then GGStock.EndTransaction(Delete)
    End Function

    'Build the field list
    Private Function GetFieldList() As String
        GetFieldList = "A.CompanyCode,A.Code,A.Label"
    End Function

    'Init an object with a result set
    Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByVal Article As GArticle)
        ' Column names here must match those selected by GetFieldList under the A alias.
        Article.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
        Article.Code.SQLToVB(result.rdoColumns("Code").Value)
        Article.Label.SQLToVB(result.rdoColumns("Label").Value)
    End Sub

    Public Function ResetAll(ByVal CompanyCode As String, ByVal GCommit As Boolean) As Boolean
        Dim ret As Boolean = True
        Dim Query As String

        If (GCommit) Then
            ret = GGStock.BeginTransaction()
        End If

        If (ret) Then
            ' Tickets go first, in the same transaction, and a failure there skips the article
            ' delete.
            ret = MArticleTicket.ResetAll(CompanyCode, False)
        End If

        If (ret) Then
            Query = "DELETE FROM Article WHERE CompanyCode" & New GBasic.GBString(CompanyCode).VBtoSQLEgal
            ret = GGStock.ExecuteQuery(Query)
        End If

        If (GCommit) Then
            GGStock.EndTransaction(ret)
        End If

        Return ret
    End Function

End Module
