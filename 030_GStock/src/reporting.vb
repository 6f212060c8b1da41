' Stores and queries rows of the Stock table, and holds the owner and report classes used with
' them. MStock builds SQL text from GStock fields, runs it through GGStock, and copies result
' columns back into GStock objects with InitWithResult, whose column names match the list from
' GetFieldList. Update and AddNew first pass Mandatory, which checks the owner fields in pairs and
' checks owner uniqueness. Every write takes its own transaction when GCommit is True, and joins
' the caller's transaction otherwise. The linked-stock lookup keeps an open result set in module
' state between FindFirstStockLinked and FindNextStockLinked calls, and GReport saves and deletes
' itself together with its criteria through MReport.
Imports GStock.MFlow
Imports GBasic
Imports GData

Friend Module MStock
    ''' <summary>
    ''' Cursor shared by FindFirstStockLinked and FindNextStockLinked, so only one linked-stock
    ''' enumeration can run at a time; starting a new one closes the previous one.
    ''' </summary>
    Private resultLinked As GMDBResultSet

    ''' <summary>
    ''' Returns True only when the owner fields are consistent and no other stock has the same owner
    ''' for a shared ticket. The checks run in order and stop at the first failure, which is
    ''' recorded through GB.Error. For example, OwnerCashDeskCode "C1" with an empty
    ''' OwnerCashDeskCompanyCode fails the first branch with "OwnerCashDeskCompanyCode missing".
    ''' Field problems are logged at level ENone, and the uniqueness failure at EError.
    ''' </summary>
    Private Function Mandatory(ByVal stock As GStock) As Boolean
        Const myself = True

        If stock.OwnerCashDeskCode.Value <> "" And stock.OwnerCashDeskCompanyCode.Value = "" Then
            GBasicGBGlobal_definst.GB.Error.InitWithString("OwnerCashDeskCompanyCode missing", GBasic.GDeclaration.EErrorLevel.ENone, "GMStock", Reflection.MethodBase.GetCurrentMethod.Name, stock.Code.Value, "", 0, "")
            Mandatory = False
        ElseIf stock.OwnerCashDeskCompanyCode.Value <> "" And stock.OwnerCashDeskCode.Value = "" Then
            GBasicGBGlobal_definst.GB.Error.InitWithString("OwnerCashDeskCode missing", GBasic.GDeclaration.EErrorLevel.ENone, "GMStock", Reflection.MethodBase.GetCurrentMethod.Name, stock.Code.Value, "", 0, "")
            Mandatory = False
        ElseIf stock.OwnerCashDeskModelCode.Value <> "" And stock.OwnerCashDeskModelCompanyCode.Value = "" Then
            GBasicGBGlobal_definst.GB.Error.InitWithString("OwnerCashDeskModelCompanyCode missing", GBasic.GDeclaration.EErrorLevel.ENone, "GMStock", Reflection.MethodBase.GetCurrentMethod.Name, stock.Code.Value, "", 0, "")
            Mandatory = False
        ElseIf stock.OwnerCashDeskModelCompanyCode.Value <> "" And stock.OwnerCashDeskModelCode.Value = "" Then
            GBasicGBGlobal_definst.GB.Error.InitWithString("OwnerCashDeskModelCode missing", GBasic.GDeclaration.EErrorLevel.ENone, "GMStock", Reflection.MethodBase.GetCurrentMethod.Name, stock.Code.Value, "", 0, "")
            Mandatory = False
        ElseIf stock.OwnerCashDeskCode.Value = "" And stock.OwnerCashDeskModelCode.Value = "" And stock.OwnerUserCode.Value = "" And stock.OwnerCompanyCode.Value = "" Then
            GBasicGBGlobal_definst.GB.Error.InitWithString("Missing Owner", GBasic.GDeclaration.EErrorLevel.ENone, "GMStock", Reflection.MethodBase.GetCurrentMethod.Name, stock.Code.Value, "", 0, "")
            Mandatory = False
        ElseIf Not IsOwnerUnique(stock) Then
            GBasicGBGlobal_definst.GB.Error.InitWithString(GGlobal.GetGlobalError(GDeclaration.EGlobalError.EStockOwnerNotUnique), GBasic.GDeclaration.EErrorLevel.EError, "GMStock", Reflection.MethodBase.GetCurrentMethod.Name, "", "", 0, "")
            Mandatory = False
        Else
            Mandatory = myself
        End If

    End Function

    ''' <summary>
    ''' Looks for another stock in the same company with identical owner columns whose article
    ''' shares at least one ticket with this stock's article. Tickets count as shared only when
    ''' company code, code and minimum unit are all the same. Returns True only when the query runs
    ''' and finds no such row.
    ''' </summary>
    Private Function IsOwnerUnique(ByVal stock As GStock) As Boolean
        Dim sql As String
        Dim result As GMDBResultSet = Nothing
        Dim nbr As Integer

        '+ => Recup tickets Liés à l'article
        Dim article As New GArticle
        Dim ticketList As New GGenericCollection(Of GArticleTicket)

        '** Note : Articles n'ont aucun tickets s'ils sont inactifs
        IsOwnerUnique = article.Find(stock.Article_CompanyCode, stock.Article_Code)
        ' When the article is not found, the result stays False and no query is built, so
        ' Mandatory treats the stock as not unique.
        If IsOwnerUnique Then
            article.GetTicketList(ticketList)
        End If

        '+ => Recherche si Une ligne dans Stock existe avec mêmes Owner
        If IsOwnerUnique Then
            sql = "SELECT " & GetFieldList()
            sql = sql & " FROM Stock as S, ArticleTicket as AT"

            sql = sql & " WHERE S.CompanyCode" & stock.CompanyCode.VBtoSQLEgal()
            ' Code uses the Diff comparison while the other columns use Egal, so the stock's own
            ' row cannot count as a duplicate of itself.
            sql = sql & " AND S.Code" & stock.Code.VBtoSQLDiff()

            ' All six owner columns must be equal, so two stocks that differ in even one owner
            ' column never conflict.
            sql = sql & " AND S.OwnerUserCode" & stock.OwnerUserCode.VBtoSQLEgal()
            sql = sql & " AND S.OwnerCashDeskCode" & stock.OwnerCashDeskCode.VBtoSQLEgal()
            sql = sql & " AND S.OwnerCashDeskCompanyCode" & stock.OwnerCashDeskCompanyCode.VBtoSQLEgal()
            sql = sql & " AND S.OwnerCashDeskModelCode" & stock.OwnerCashDeskModelCode.VBtoSQLEgal()
            sql = sql & " AND S.OwnerCashDeskModelCompanyCode" & stock.OwnerCashDeskModelCompanyCode.VBtoSQLEgal()
            sql = sql & " AND S.OwnerCompanyCode" & stock.OwnerCompanyCode.VBtoSQLEgal()

            '+ => Articles
            sql = sql & " AND S.Article_CompanyCode=AT.Article_CompanyCode"
            sql = sql & " AND S.Article_Code=AT.Article_Code"

            '+ => Tickets
            sql = sql & " AND ("
            Dim i As Integer = 1
            ' Each ticket becomes one parenthesised term, and i counts the terms so that OR goes
            ' only between them; two tickets give "AND ((…) OR (…))".
            For Each ticket As GArticleTicket In ticketList
                If i > 1 Then
                    sql = sql & " OR "
                End If
                sql = sql & "(" & "AT.TicketCompanyCode" & "" & ticket.TicketCompanyCode.VBtoSQLEgal()
                sql = sql & " AND " & "AT.TicketCode" & "" & ticket.TicketCode.VBtoSQLEgal()
                ' TicketMinUnit is appended without VBtoSQL conversion, so it is compared as a
                ' plain number.
                sql = sql & " AND " & "AT.TicketMinUnit" & "=" & ticket.TicketMinUnit
                sql = sql & ")"
                i = i + 1
            Next
            ' With no tickets, the group becomes "AND (1=0)", which matches no row, so the stock
            ' counts as unique instead of producing an empty "AND ()" that would not parse.
            If i = 1 Then sql = sql & "1=0"
            sql = sql & ")"
            IsOwnerUnique = GGStock.ExecuteQueryWithResult(sql, result, nbr)
            ' Once the query succeeds, uniqueness is decided by the row count: zero matching stocks
            ' means the owner is unique.
            IsOwnerUnique = IsOwnerUnique And nbr = 0
        End If

        ' result stays Nothing when the article lookup failed, hence the check before closing.
        If result IsNot Nothing Then result.Close()
    End Function

    ''' <summary>
    ''' Fills the caller's Stock only when exactly one row matches; zero or several rows return
    ''' False and leave Stock untouched. InitWithResult writes into the existing object, so the
    ''' caller must pass an instance, not Nothing.
    ''' </summary>
    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal Code As GBasic.GBString, ByRef Stock As GStock) As Boolean

        Dim sql As String
        Dim result As GMDBResultSet = Nothing
        Dim nbr As Integer

        sql = "SELECT " & GetFieldList()
        sql = sql & " FROM Stock as S"
        sql = sql & " WHERE S.CompanyCode" & CompanyCode.VBtoSQLEgal()
        sql = sql & " AND S.Code" & Code.VBtoSQLEgal()
        Find = GGStock.ExecuteQueryWithResult(sql, result, nbr) And nbr = 1
        If Find Then InitWithResult(result, Stock)
        If Not result Is Nothing Then result.Close()
    End Function

    ''' <summary>
    ''' Starts an enumeration of the distinct stocks named as LinkedStock in Flow rows that belong
    ''' to the given stock. On success the first match is loaded into a new StockLinked, and
    ''' resultLinked stays open on that row for FindNextStockLinked. When the query returns zero
    ''' rows, the cursor is closed and the function returns False.
    ''' </summary>
    Public Function FindFirstStockLinked(ByVal CompanyCode As GBasic.GBString, ByVal Code As GBasic.GBString, ByRef StockLinked As GStock) As Boolean
        Dim sql As String
        Dim nbr As Integer

        sql = "SELECT DISTINCT " & GetFieldList()
        sql = sql + " FROM Stock as S, Flow as F"
        sql = sql + " WHERE F.Stock_Code" & Code.VBtoSQLEgal()
        sql = sql + " AND F.Stock_CompanyCode" & CompanyCode.VBtoSQLEgal()
        sql = sql + " AND F.LinkedStock_Code=S.Code"
        sql = sql + " AND F.LinkedStock_CompanyCode= S.CompanyCode"

        ' Closes an enumeration that was left unfinished, so that its result set is released
        ' before resultLinked is reused.
        If resultLinked IsNot Nothing Then resultLinked.Close()
        resultLinked = Nothing
        FindFirstStockLinked = GGStock.ExecuteQueryWithResult(sql, resultLinked, nbr)
        If FindFirstStockLinked Then
            If nbr = 0 Then
                resultLinked.Close()
                resultLinked = Nothing
                FindFirstStockLinked = False
            Else
                StockLinked = New GStock
                InitWithResult(resultLinked, StockLinked)
            End If
        End If
    End Function

    ''' <summary>
    ''' Valid only after FindFirstStockLinked returned True and before this function has returned
    ''' False. When the rows run out, FindNextStockInResult closes the set and this function clears
    ''' the shared reference, so a new pass needs FindFirstStockLinked again. The object passed in
    ''' is overwritten field by field, not replaced.
    ''' </summary>
    Public Function FindNextStockLinked(ByRef StockLinked As GStock) As Boolean
        FindNextStockLinked = FindNextStockInResult(resultLinked, StockLinked)
        If Not FindNextStockLinked Then resultLinked = Nothing
    End Function

    ''' <summary>
    ''' Moves forward before reading, because the current row was already loaded by the previous
    ''' call. The result set is closed on reaching EOF, and stock is left unchanged.
    ''' </summary>
    Private Function FindNextStockInResult(ByVal result As GMDBResultSet, ByRef stock As GStock) As Boolean
        Const myself = True

        FindNextStockInResult = myself

        result.MoveNext()
        If result.EOF Then
            result.Close()
            FindNextStockInResult = False
        End If
        If FindNextStockInResult Then InitWithResult(result, stock)
    End Function

    ''' <summary>
    ''' Rewrites every non-key column of the row identified by CompanyCode and Code. The key columns
    ''' themselves cannot be changed through this method.
    ''' </summary>
    Public Function Update(ByVal Stock As GStock, ByVal GCommit As Boolean) As Boolean
        Dim sql As String
        Const myself = True

        Update = myself

        '+=== Mandatory
        If Update Then Update = Mandatory(Stock)

        ' The And operator in VB evaluates both sides, so BeginTransaction still runs when
        ' Mandatory failed. This keeps it paired with the EndTransaction(False) call at the end.
        If GCommit Then Update = Update And GGStock.BeginTransaction()

        If Update Then
            sql = "UPDATE Stock SET " _
            & "Label" & "=" & Stock.Label.VBtoSQL() _
            & ",Article_CompanyCode" & "=" & Stock.Article_CompanyCode.VBtoSQL() _
            & ",Article_Code" & "=" & Stock.Article_Code.VBtoSQL() _
            & ",OwnerUserCode" & "=" & Stock.OwnerUserCode.VBtoSQL() _
            & ",OwnerCashDeskCompanyCode" & "=" & Stock.OwnerCashDeskCompanyCode.VBtoSQL() _
            & ",OwnerCashDeskCode" & "=" & Stock.OwnerCashDeskCode.VBtoSQL() _
            & ",OwnerCashDeskModelCompanyCode" & "=" & Stock.OwnerCashDeskModelCompanyCode.VBtoSQL() _
            & ",OwnerCashDeskModelCode" & "=" & Stock.OwnerCashDeskModelCode.VBtoSQL() _
            & ",OwnerCompanyCode" & "=" & Stock.OwnerCompanyCode.VBtoSQL()
            sql = sql & " WHERE CompanyCode" & Stock.CompanyCode.VBtoSQLEgal()
            sql = sql & " AND Code" & Stock.Code.VBtoSQLEgal()
            Update = GGStock.ExecuteQuery(sql)
        End If

        ' EndTransaction receives the overall outcome. When GCommit is False, no transaction is
        ' opened here and the caller owns it.
        If GCommit Then GGStock.EndTransaction(Update)
    End Function

    ''' <summary>
    ''' Uses the same validation and transaction pattern as Update and inserts all eleven columns.
    ''' The column list and the VALUES list below must stay in the same order.
    ''' </summary>
    Public Function AddNew(ByVal Stock As GStock, ByVal GCommit As Boolean) As Boolean
        Dim sql As String
        Const myself = True

        AddNew = myself

        '+=== Mandatory
        If AddNew Then AddNew = Mandatory(Stock)

        If GCommit Then AddNew = AddNew And GGStock.BeginTransaction()

        If AddNew Then
            sql = "INSERT INTO Stock(CompanyCode,Code,Label,Article_CompanyCode,Article_Code,OwnerUserCode,OwnerCashDeskCompanyCode,OwnerCashDeskCode,OwnerCashDeskModelCompanyCode,OwnerCashDeskModelCode,OwnerCompanyCode)"
            sql = sql & "VALUES (" & Stock.CompanyCode.VBtoSQL()
            sql = sql & "," & Stock.Code.VBtoSQL()
            sql = sql & "," & Stock.Label.VBtoSQL()
            sql = sql & "," & Stock.Article_CompanyCode.VBtoSQL()
            sql = sql & "," & Stock.Article_Code.VBtoSQL()
            sql = sql & "," & Stock.OwnerUserCode.VBtoSQL()
            sql = sql & "," & Stock.OwnerCashDeskCompanyCode.VBtoSQL()
            sql = sql & "," & Stock.OwnerCashDeskCode.VBtoSQL()
            sql = sql & "," & Stock.OwnerCashDeskModelCompanyCode.VBtoSQL()
            sql = sql & "," & Stock.OwnerCashDeskModelCode.VBtoSQL()
            sql = sql & "," & Stock.OwnerCompanyCode.VBtoSQL()
            sql = sql & ")"
            AddNew = GGStock.ExecuteQuery(sql)
        End If

        If GCommit Then GGStock.EndTransaction(AddNew)
    End Function

    ''' <summary>
    ''' Removes the row by its key without calling Mandatory, so it runs no owner or uniqueness
    ''' checks.
    ''' </summary>
    Public Function Delete(ByVal Stock As GStock, ByVal GCommit As Boolean) As Boolean
        Dim sql As String
        Const myself = True

        Delete = myself

        If GCommit Then Delete = GGStock.BeginTransaction()

        If Delete Then
            sql = "DELETE FROM Stock"
            sql = sql & " WHERE CompanyCode" & Stock.CompanyCode.VBtoSQLEgal()
            sql = sql & " AND Code" & Stock.Code.VBtoSQLEgal()
            Delete = GGStock.ExecuteQuery(sql)
        End If

        If GCommit Then GGStock.EndTransaction(Delete)
    End Function

    ''' <summary>
    ''' Column list shared by every SELECT in this module. Each query must alias Stock as S, and
    ''' these names must match the ones InitWithResult reads.
    ''' </summary>
    Private Function GetFieldList() As String
        Dim fieldList As String
        fieldList = "S.CompanyCode,S.Code,S.Label,S.Article_CompanyCode,S.Article_Code,S.OwnerUserCode,S.OwnerCashDeskCompanyCode,S.OwnerCashDeskCode,S.OwnerCashDeskModelCompanyCode,S.OwnerCashDeskModelCode,S.OwnerCompanyCode"
        GetFieldList = fieldList
    End Function

    ''' <summary>
    ''' Reads the current row by column name into an existing GStock, so the caller must make sure
    ''' the result is not at EOF.
    ''' </summary>
    Private Sub InitWithResult(ByVal result As GMDBResultSet, ByVal Stock As GStock)
        Stock.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
        Stock.Code.SQLToVB(result.rdoColumns("Code").Value)
        Stock.Label.SQLToVB(result.rdoColumns("Label").Value)
        Stock.Article_CompanyCode.SQLToVB(result.rdoColumns("Article_CompanyCode").Value)
        Stock.Article_Code.SQLToVB(result.rdoColumns("Article_Code").Value)
        Stock.OwnerUserCode.SQLToVB(result.rdoColumns("OwnerUserCode").Value)
        Stock.OwnerCashDeskCompanyCode.SQLToVB(result.rdoColumns("OwnerCashDeskCompanyCode").Value)
        Stock.OwnerCashDeskCode.SQLToVB(result.rdoColumns("OwnerCashDeskCode").Value)
        Stock.OwnerCashDeskModelCompanyCode.SQLToVB(result.rdoColumns("OwnerCashDeskModelCompanyCode").Value)
        Stock.OwnerCashDeskModelCode.SQLToVB(result.rdoColumns("OwnerCashDeskModelCode").Value)
        Stock.OwnerCompanyCode.SQLToVB(result.rdoColumns("OwnerCompanyCode").Value)
    End Sub

    ''' <summary>
    ''' Builds one preferred stock per ticket for an owner. Rows arrive most specific owner first,
    ''' and each stock's ticket key is added only the first time it is seen, so a more specific
    ''' stock wins a ticket over a general one. The key is TicketCode followed by TicketMinUnit:
    ''' code "T1" with unit 5 gives "T15". Both output lists are recreated and filled with the same
    ''' keys, so each key maps to its ticket in one list and to its stock in the other.
    ''' </summary>
    Public Function GetPreferedSaleStockList(ByVal owner As GOwner, ByRef articleTicketList As GGenericCollection(Of GArticleTicket), ByRef stockList As GCollectionGStock) As Boolean
        Dim sql As String
        Dim result As GMDBResultSet = Nothing
        Dim stock As GStock
        Dim allValues As New GBasic.GBString

        stockList = New GCollectionGStock
        articleTicketList = New GGenericCollection(Of GArticleTicket)
        sql = "SELECT " & GetFieldList()
        sql = sql & " FROM Stock as S"

        sql = sql & " WHERE S.CompanyCode" & owner.CompanyCode.VBtoSQLEgal()

        '      seules les régles sur le OwnerCompanyCode n'ont pas la possibilité (*) de ne pas spécifier les valeurs de type allValues
        sql = sql & " AND (S.OwnerUserCode" & owner.UserCode.VBtoSQLEgal() & " OR S.OwnerUserCode" & allValues.VBtoSQLEgal() & ")"

        ' Cash desk code and cash desk company code must both match the owner, or must both equal
        ' the allValues value; a row that mixes the two forms matches neither branch.
        sql = sql & " AND ((S.OwnerCashDeskCode" & owner.CashDeskCode.VBtoSQLEgal() & "AND S.OwnerCashDeskCompanyCode" & owner.CashDeskCompanyCode.VBtoSQLEgal() & ")"
        sql = sql & "   OR (S.OwnerCashDeskCode" & allValues.VBtoSQLEgal() & " AND S.OwnerCashDeskCompanyCode" & allValues.VBtoSQLEgal() & "))"

        sql = sql & " AND ((S.OwnerCashDeskModelCode" & owner.CashDeskModelCode.VBtoSQLEgal() & " AND S.OwnerCashDeskModelCompanyCode" & owner.CashDeskModelCompanyCode.VBtoSQLEgal() & ")"
        sql = sql & "   OR (S.OwnerCashDeskModelCode" & allValues.VBtoSQLEgal() & " AND S.OwnerCashDeskModelCompanyCode" & allValues.VBtoSQLEgal() & "))"

        ' owner.CompanyCode filters both the stock's CompanyCode and its OwnerCompanyCode.
        sql = sql & " AND (S.OwnerCompanyCode" & owner.CompanyCode.VBtoSQLEgal() & " OR S.OwnerCompanyCode" & allValues.VBtoSQLEgal() & ")"

        '   (Permet de trier par préférence : Owner la + spécifique à la + généraliste)
        sql = sql & " ORDER BY S.OwnerUserCode DESC, S.OwnerCashDeskCode DESC, S.OwnerCashDeskModelCode DESC, S.OwnerCompanyCode DESC"

        ' The NoNbr variant returns no row count, so the loop below ends only on EOF.
        GetPreferedSaleStockList = GGStock.ExecuteQueryWithResultNoNbr(sql, result)
        If GetPreferedSaleStockList Then
            Dim ticket As GArticleTicket
            Dim ticketList As GGenericCollection(Of GArticleTicket)
            Dim key As String

            '+ => Generate
            Do While Not result.EOF
                stock = New GStock
                InitWithResult(result, stock)

                ' Cleared before each call so that GetTicketList fills a fresh list for every
                ' stock.
                ticketList = Nothing
                stock.GetTicketList(ticketList)

                For Each ticket In ticketList
                    key = ticket.TicketCode.Value & CType(ticket.TicketMinUnit, String)

                    ' Only stockList is checked, because both lists always receive the same key
                    ' together.
                    If Not stockList.ExistItem(key) Then
                        articleTicketList.Add(ticket, key, Nothing, Nothing)
                        stockList.Add(stock, key, Nothing, Nothing)
                    End If
                Next

                result.MoveNext()
            Loop
        End If

        If result IsNot Nothing Then result.Close()
    End Function

    ''' <summary>
    ''' Uses the same owner filter and ordering as GetPreferedSaleStockList, limited to one article
    ''' and joined with Article, so a stock matches only when its article row exists. Only the first
    ''' row, which has the most specific owner, is kept. The function returns True whenever the
    ''' query runs, even with no match, in which case preferedStock stays Nothing, so callers must
    ''' test both.
    ''' </summary>
    Public Function GetPreferedStock(ByVal owner As GOwner, ByVal articleCompanyCode As GBString, ByVal articleCode As GBString, ByRef preferedStock As GStock) As Boolean
        Dim sql As String
        Dim result As GMDBResultSet = Nothing
        Dim allValues As New GBasic.GBString

        preferedStock = Nothing

        sql = "SELECT " & GetFieldList()
        sql = sql & " FROM Stock as S, Article as A"

        sql = sql & " WHERE S.CompanyCode" & owner.CompanyCode.VBtoSQLEgal()

        sql = sql & " AND S.Article_CompanyCode" & articleCompanyCode.VBtoSQLEgal()
        sql = sql & " AND S.Article_Code" & articleCode.VBtoSQLEgal()
        sql = sql & " AND S.Article_CompanyCode=A.CompanyCode"
        sql = sql & " AND S.Article_Code=A.Code"

        '      seules les régles sur le OwnerCompanyCode n'ont pas la possibilité (*) de ne pas spécifier les valeurs de type allValues
        sql = sql & " AND (S.OwnerUserCode" & owner.UserCode.VBtoSQLEgal() & " OR S.OwnerUserCode" & allValues.VBtoSQLEgal() & ")"

        sql = sql & " AND ((S.OwnerCashDeskCode" & owner.CashDeskCode.VBtoSQLEgal() & "AND S.OwnerCashDeskCompanyCode" & owner.CashDeskCompanyCode.VBtoSQLEgal() & ")"
        sql = sql & "   OR (S.OwnerCashDeskCode" & allValues.VBtoSQLEgal() & " AND S.OwnerCashDeskCompanyCode" & allValues.VBtoSQLEgal() & "))"

        sql = sql & " AND ((S.OwnerCashDeskModelCode" & owner.CashDeskModelCode.VBtoSQLEgal() & " AND S.OwnerCashDeskModelCompanyCode" & owner.CashDeskModelCompanyCode.VBtoSQLEgal() & ")"
        sql = sql & "   OR (S.OwnerCashDeskModelCode" & allValues.VBtoSQLEgal() & " AND S.OwnerCashDeskModelCompanyCode" & allValues.VBtoSQLEgal() & "))"

        sql = sql & " AND (S.OwnerCompanyCode" & owner.CompanyCode.VBtoSQLEgal() & " OR S.OwnerCompanyCode" & allValues.VBtoSQLEgal() & ")"

        '   (Permet de trier par préférence : Owner la + spécifique à la + généraliste)
        sql = sql & " ORDER BY S.OwnerUserCode DESC, S.OwnerCashDeskCode DESC, S.OwnerCashDeskModelCode DESC, S.OwnerCompanyCode DESC"

        GetPreferedStock = GGStock.ExecuteQueryWithResultNoNbr(sql, result)
        If GetPreferedStock AndAlso Not result.EOF Then
            preferedStock = New GStock
            InitWithResult(result, preferedStock)
        End If

        If result IsNot Nothing Then result.Close()
    End Function

    ''' <summary>
    ''' Clears all flows and then all stocks of a company, inside one transaction when GCommit is
    ''' True.
    ''' </summary>
    Public Function ResetAll(ByVal CompanyCode As String, ByVal GCommit As Boolean) As Boolean
        Dim sql As String

        Const myself = True

        ResetAll = myself
        If GCommit Then ResetAll = GGStock.BeginTransaction()

        If ResetAll Then
            ' Called with GCommit False so that it joins this transaction. Flows, which name
            ' stocks through their Stock_Code and LinkedStock_Code columns, are reset before the
            ' stocks they refer to.
            ResetAll = MFlow.ResetAll(CompanyCode, GDeclaration.EFlowType.ENone, False)
        End If

        If ResetAll Then
            '=== Delete Stock
            sql = "DELETE FROM Stock" & " WHERE CompanyCode" & New GBString(CompanyCode).VBtoSQLEgal
            ResetAll = GGStock.ExecuteQuery(sql)
        End If
        If GCommit Then GGStock.EndTransaction(ResetAll)
    End Function
End Module


'---- START OF REPORTING DEVELOPMENT ----

Public Class GOwner

    ''' <summary>
    ''' Copies the Value of each argument into the owner's own GBString, so later changes to the
    ''' arguments do not reach the owner. Callers must follow the parameter order (company, model
    ''' company, model, desk company, desk, user), which differs from the order of assignment.
    ''' </summary>
    Public Sub New(ByVal CompanyCode As GBasic.GBString, ByVal CashDeskModelCompanyCode As GBasic.GBString, ByVal CashDeskModelCode As GBasic.GBString, ByVal CashDeskCompanyCode As GBasic.GBString, ByVal CashDeskCode As GBasic.GBString, ByVal UserCode As GBasic.GBString)

        Me.UserCode.Value = UserCode.Value
        Me.CashDeskCompanyCode.Value = CashDeskCompanyCode.Value
        Me.CashDeskCode.Value = CashDeskCode.Value
        Me.CashDeskModelCompanyCode.Value = CashDeskModelCompanyCode.Value
        Me.CashDeskModelCode.Value = CashDeskModelCode.Value
        Me.CompanyCode.Value = CompanyCode.Value

    End Sub

    ''' <summary>
    ''' Each property of this class returns the held GBString instance itself, while its setter
    ''' copies only Value. An assignment therefore never replaces the backing object.
    ''' </summary>
    Private mvarUserCode As New GBasic.GBString
    Public Property UserCode() As GBasic.GBString
        Get
            UserCode = mvarUserCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarUserCode.Value = Value.Value
        End Set
    End Property

    Private mvarCashDeskCompanyCode As New GBasic.GBString
    Public Property CashDeskCompanyCode() As GBasic.GBString
        Get
            CashDeskCompanyCode = mvarCashDeskCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCashDeskCompanyCode.Value = Value.Value
        End Set
    End Property

    Private mvarCashDeskCode As New GBasic.GBString

    Public Property CashDeskCode() As GBasic.GBString
        Get
            CashDeskCode = mvarCashDeskCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCashDeskCode.Value = Value.Value
        End Set
    End Property

    Private mvarCashDeskModelCompanyCode As New GBasic.GBString

    Public Property CashDeskModelCompanyCode() As GBasic.GBString
        Get
            CashDeskModelCompanyCode = mvarCashDeskModelCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCashDeskModelCompanyCode.Value = Value.Value
        End Set
    End Property

    Private mvarCashDeskModelCode As New GBasic.GBString

    Public Property CashDeskModelCode() As GBasic.GBString
        Get
            CashDeskModelCode = mvarCashDeskModelCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCashDeskModelCode.Value = Value.Value
        End Set
    End Property

    Private mvarCompanyCode As New GBasic.GBString

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode.Value = Value.Value
        End Set
    End Property
End Class

''' <summary>
''' Report header that carries a criteria list and a date range. It loads, saves and deletes itself
''' through MReport.
''' </summary>
Public Class GReport
    Private mvarCompanyCode As New GBasic.GBString
    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode.Value = Value.Value
        End Set
    End Property

    Private mvarType As GDeclaration.EReportType
    Public Property Type() As GDeclaration.EReportType
        Get
            Type = mvarType
        End Get
        Set(ByVal Value As GDeclaration.EReportType)
            mvarType = Value
        End Set
    End Property

    Private mvarCode As New GBasic.GBString
    Public Property Code() As GBasic.GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCode.Value = Value.Value
        End Set
    End Property

    Private mvarLabel As New GBasic.GBString
    Public Property Label() As GBasic.GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarLabel.Value = Value.Value
        End Set
    End Property

    Private mvarWithDetail As New GBasic.GBBoolean
    Public Property WithDetail() As GBasic.GBBoolean
        Get
            WithDetail = mvarWithDetail
        End Get
        Set(ByVal Value As GBasic.GBBoolean)
            mvarWithDetail.Value = Value.Value
        End Set
    End Property

    Private mvarLevel1 As GDeclaration.EReportLevel
    Public Property Level1() As GDeclaration.EReportLevel
        Get
            Level1 = mvarLevel1
        End Get
        Set(ByVal Value As GDeclaration.EReportLevel)
            mvarLevel1 = Value
        End Set
    End Property

    Private mvarLevel2 As GDeclaration.EReportLevel
    Public Property Level2() As GDeclaration.EReportLevel
        Get
            Level2 = mvarLevel2
        End Get
        Set(ByVal Value As GDeclaration.EReportLevel)
            mvarLevel2 = Value
        End Set
    End Property


    ''' <summary>
    ''' Filled by Find from the stored criteria and written out, one entry at a time, by AddNew.
    ''' </summary>
    Public criteriaList As New GCollectionGReportCriteria

    Public startDate As New GBasic.GBDate
    Public endDate As New GBasic.GBDate

    ''' <summary>
    ''' Loads the header first and reads the criteria only when the header was found.
    ''' </summary>
    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal Type As GDeclaration.EReportType, ByVal Code As GBasic.GBString) As Boolean
        Const myself = True

        Find = myself
        If Find Then Find = MReport.Find(CompanyCode, Type, Code, Me)
        If Find Then Find = MReport.GetCriteriaList(Me, criteriaList)
    End Function

    ''' <summary>
    ''' Inserts the header and then each criterion, all with GCommit False so that they share one
    ''' transaction. The loop stops at the first failure, which is then passed on to EndTransaction.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        Const myself = True

        AddNew = myself

        If GCommit Then AddNew = GGStock.BeginTransaction()

        '+ => Création Report
        If AddNew Then AddNew = MReport.AddNew(Me, False)

        '+ => création des Criteria
        If AddNew Then
            Dim criteria As GReportCriteria
            For Each criteria In criteriaList
                AddNew = MReport.AddNew(Me, criteria, False)
                If Not AddNew Then Exit For
            Next
        End If

        If GCommit Then GGStock.EndTransaction(AddNew)
    End Function

    ''' <summary>
    ''' Deletes the criteria before the report header, and the header is deleted only when the
    ''' criteria deletion succeeded.
    ''' </summary>
    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Const myself = True

        Delete = myself

        If GCommit Then Delete = GGStock.BeginTransaction()

        '=== Delete All Criteria
        If Delete Then Delete = MReport.DeleteAllCriteria(Me, False)

        '=== Delete Report
        If Delete Then Delete = MReport.Delete(Me, False)

        If GCommit Then GGStock.EndTransaction(Delete)
    End Function
End Class




''' <summary>
''' Unlike GOwner and GReport, the GBString setters here replace the stored reference instead of
''' copying Value. An assigned GBString is therefore shared with the caller afterwards.
''' </summary>
Public Class GReportCriteria

    Private mvarReport_CompanyCode As New GBasic.GBString
    Public Property Report_CompanyCode() As GBasic.GBString
        Get
            Report_CompanyCode = mvarReport_CompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarReport_CompanyCode = Value
        End Set
    End Property

    Private mvarReport_Type As GDeclaration.EReportType
    Public Property Report_Type() As GDeclaration.EReportType
        Get
            Report_Type = mvarReport_Type
        End Get
        Set(ByVal Value As GDeclaration.EReportType)
            mvarReport_Type = Value
        End Set
    End Property

    Private mvarReport_Code As New GBasic.GBString
    Public Property Report_Code() As GBasic.GBString
        Get
            Report_Code = mvarReport_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarReport_Code = Value
        End Set
    End Property

    Private mvarType As GDeclaration.EReportCriteriaType
    Public Property Type() As GDeclaration.EReportCriteriaType
        Get
            Type = mvarType
        End Get
        Set(ByVal Value As GDeclaration.EReportCriteriaType)
            mvarType = Value
        End Set
    End Property

    Private mvarComparison As GDeclaration.EReportComparison
    Public Property Comparison() As GDeclaration.EReportComparison
        Get
            Comparison = mvarComparison
        End Get
        Set(ByVal Value As GDeclaration.EReportComparison)
            mvarComparison = Value
        End Set
    End Property

    Private mvarVal As New GBasic.GBString
    Public Property Val() As GBasic.GBString
        Get
            Val = mvarVal
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarVal = Value
        End Set
    End Property

    Private mvarName As New GBasic.GBString
    Public Property Name() As GBasic.GBString
        Get
            Name = mvarName
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarName = Value
        End Set
    End Property

End Class

'---- END OF REPORTING DEVELOPMENT ----
