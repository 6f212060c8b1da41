' Stores an article's ticket links in the ArticleTicket table, keyed by the article's company code
' and code. GetArticleTicketList reads them into a fresh collection. DeleteAllTicketsFromArticle
' and AddNew write with an optional transaction of their own. ResetAll clears every link of a
' company, which MArticle.ResetAll calls before it deletes articles.
Option Strict On
Option Explicit On
Option Compare Binary
Imports GBasic.GDeclaration

Module MArticleTicket
    Public Function GetArticleTicketList(ByVal articleCompanyCode As GBasic.GBString, ByVal articleCode As GBasic.GBString, ByRef list As GBasic.GGenericCollection(Of GArticleTicket)) As Boolean
        Dim req As String
        Dim rdoResult As GBasic.GMDBResultSet = Nothing

        ' The list is replaced before the query runs, so the caller gets an empty collection when
        ' the query fails or finds no rows.
        list = New GBasic.GGenericCollection(Of GArticleTicket)
        req = "SELECT " & GetFieldList()
        req = req & " FROM ArticleTicket"
        req = req & " WHERE Article_CompanyCode" & articleCompanyCode.VBtoSQLEgal()
        req = req & " AND Article_Code" & articleCode.VBtoSQLEgal()

        GetArticleTicketList = GGStock.ExecuteQueryWithResultNoNbr(req, rdoResult)
        If (GetArticleTicketList) Then
            ' Each row becomes a new GArticleTicket, added in query order; the result set is
            ' closed afterwards whether or not the query succeeded.
            While Not rdoResult.EOF
                Dim item As GArticleTicket = New GArticleTicket
                InitWithResult(rdoResult, item)
                list.Add(item, Nothing, Nothing, Nothing)
                rdoResult.MoveNext()
            End While
        End If
        If Not rdoResult Is Nothing Then rdoResult.Close()
    End Function

    ''' <summary>
    ''' Removes every ticket row of one article; GCommit decides, as in AddNew, whether the delete
    ''' gets a transaction of its own.
    ''' </summary>
    Public Function DeleteAllTicketsFromArticle(ByVal articleCompanyCode As GBasic.GBString, ByVal articleCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Dim req As String

        DeleteAllTicketsFromArticle = True
        'Transaction
        If GCommit Then DeleteAllTicketsFromArticle = GGStock.BeginTransaction()
        'Delete
        If DeleteAllTicketsFromArticle Then
            req = "DELETE FROM ArticleTicket"
            req = req & " WHERE Article_CompanyCode" & articleCompanyCode.VBtoSQLEgal()
            req = req & " AND Article_Code" & articleCode.VBtoSQLEgal()
            DeleteAllTicketsFromArticle = GGStock.ExecuteQuery(req)
        End If
        'Transaction
        If GCommit Then GGStock.EndTransaction(DeleteAllTicketsFromArticle)

    End Function


    ''' <summary>
    ''' TicketMinUnit and SaleFlowType are appended as bare numbers, with SaleFlowType as its
    ''' integer enum value, so InitWithResult reads them back with CInt and CType.
    ''' </summary>
    Public Function AddNew(ByVal ArticleTicket As GArticleTicket, ByVal GCommit As Boolean) As Boolean
        Dim req As String

        ' With GCommit True the insert runs in its own transaction, is skipped when
        ' BeginTransaction fails, and EndTransaction receives its outcome; with False the caller's
        ' transaction applies.
        AddNew = True
        'Transaction
        If GCommit Then AddNew = GGStock.BeginTransaction()
        'Add
        If AddNew Then
            req = "INSERT INTO ArticleTicket(Article_CompanyCode,Article_Code,TicketCompanyCode,TicketCode,TicketMinUnit,SaleFlowType)"
            req = req & "VALUES (" & ArticleTicket.Article_CompanyCode.VBtoSQL
            req = req & "," & ArticleTicket.Article_Code.VBtoSQL
            req = req & "," & ArticleTicket.TicketCompanyCode.VBtoSQL
            req = req & "," & ArticleTicket.TicketCode.VBtoSQL
            req = req & "," & ArticleTicket.TicketMinUnit
            req = req & "," & CInt(ArticleTicket.SaleFlowType)
            req = req & ")"
            AddNew = GGStock.ExecuteQuery(req)
        End If
        'Transaction
        If GCommit Then GGStock.EndTransaction(AddNew)
        Return AddNew
    End Function

    'Get list champs de la table ArticleTicket
    Private Function GetFieldList() As String
        ' Names must match the columns read by InitWithResult.
        GetFieldList = "Article_CompanyCode,Article_Code,TicketCompanyCode,TicketCode,TicketMinUnit,SaleFlowType"
    End Function

    'Initialise l'objet depuis le GMDBResultSet
    Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByVal ArticleTicket As GArticleTicket)
        ArticleTicket.Article_CompanyCode.SQLToVB(result.rdoColumns("Article_CompanyCode").Value)
        ArticleTicket.Article_Code.SQLToVB(result.rdoColumns("Article_Code").Value)
        ArticleTicket.TicketCompanyCode.SQLToVB(result.rdoColumns("TicketCompanyCode").Value)
        ArticleTicket.TicketCode.SQLToVB(result.rdoColumns("TicketCode").Value)
        ArticleTicket.TicketMinUnit = CInt(result.rdoColumns("TicketMinUnit").Value)
        ArticleTicket.SaleFlowType = CType(result.rdoColumns("SaleFlowType").Value, ESaleFlowType)
    End Sub

    Public Function ResetAll(ByVal CompanyCode As String, ByVal GCommit As Boolean) As Boolean
        Dim ret As Boolean = True
        Dim Query As String

        If (GCommit) Then
            ret = GGStock.BeginTransaction()
        End If

        If (ret) Then
            ' Matches on Article_CompanyCode only, so the links of every article of the company
            ' are removed, inside the caller's transaction when GCommit is False.
            Query = "DELETE FROM ArticleTicket WHERE Article_CompanyCode" & New GBasic.GBString(CompanyCode).VBtoSQLEgal
            ret = GGStock.ExecuteQuery(Query)
        End If

        If (GCommit) Then
            GGStock.EndTransaction(ret)
        End If

        Return ret
    End Function
End Module
