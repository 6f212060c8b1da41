' Turns GArticle objects into SQL text and runs it on the shared MDB connection to insert, delete,
' read back or update one row of the Article table, located by the pair CompanyCode and Code. Each
' value is rendered by its own field object (VBtoSQL, VBtoSQLEgal, DateVBtoSQL) and concatenated
' into the statement. The write methods share one pattern: when GCommit is True they open a
' transaction, run the statement only if it opened, and end it with the outcome; when False they
' leave transaction control to the caller. FindArticle copies columns by name back into a GArticle
' the caller supplies.
Option Explicit On
Option Strict On

Imports GBasic.GDeclaration
Imports GDeclaration

Public Class GMArticle

    '**********************************************************************
    ' GMArticle
    '
    ' Description: 
    '   manager handling the objects GArticle
    '
    '***********************************************************************

    '**********************************************************************
    ' AddNewArticle
    '
    ' Description: 
    '   adds a GArticle object to the Articles table
    '
    ' In:
    '   Article: GArticle data object to add
    '   GCommit: commit changes
    '
    ' Out:
    '   AddNewArticle: return value: true if success
    '
    '**********************************************************************
    Public Function AddNewArticle(ByVal Article As GArticle, ByVal GCommit As Boolean) As Boolean

        ' background
        Dim Success As Boolean
        Dim Query As String

        ' generate query
        Success = True

        ' generate order
        Query = "INSERT INTO Article (CompanyCode, Code, Label, StorageDate"
        ' The VALUES list below must keep the same order as these fifteen column names; a field
        ' added to one list must be added to the other at the same position.
        Query = Query & ", TicketCode, TicketMinUnit, StatusCode, ModelCode, MarqueCode"
        Query = Query & ", SiteCode, SupplierCode, Size, SoleLength, Price, Comment)"
        Query = Query & " VALUES (" & Article.CompanyCode.VBtoSQL
        Query = Query & "," & Article.Code.VBtoSQL
        Query = Query & "," & Article.Label.VBtoSQL
        ' Only the date is rendered with an argument, GGlobal.MDB.BaseType, so its SQL text
        ' depends on the database kind MDB reports; the other fields take none.
        Query = Query & "," & Article.StorageDate.DateVBtoSQL(GGlobal.MDB.BaseType)
        Query = Query & "," & Article.TicketCode.VBtoSQL
        Query = Query & "," & Article.TicketMinUnit.VBtoSQL
        Query = Query & "," & Article.StatusCode.VBtoSQL
        Query = Query & "," & Article.ModelCode.VBtoSQL
        Query = Query & "," & Article.MarqueCode.VBtoSQL
        Query = Query & "," & Article.SiteCode.VBtoSQL
        Query = Query & "," & Article.SupplierCode.VBtoSQL
        Query = Query & "," & Article.Size.VBtoSQL
        Query = Query & "," & Article.SoleLength.VBtoSQL
        Query = Query & "," & Article.Price.VBtoSQL
        Query = Query & "," & Article.Comment.VBtoSQL
        Query = Query & ")"

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            ' Success is still True here when GCommit is False, since no transaction was
            ' requested; a failed BeginTransaction skips the INSERT, yet EndTransaction below is
            ' still called, with False.
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        ' False means either the transaction could not be opened or the statement failed; no error
        ' details are recorded by this method.
        AddNewArticle = Success

    End Function


    '**********************************************************************
    ' DeleteArticle
    '
    ' Description: 
    '   deletes an Article object from the Articles table
    '
    '**********************************************************************
    Public Function DeleteArticle(ByVal CompanyCode As GBasic.GBString, _
            ByVal Code As GBasic.GBString, _
            ByVal GCommit As Boolean _
            ) As Boolean

        ' background
        Dim Success As Boolean
        Dim Query As String

        ' generate query
        Success = True

        ' generate order
        Query = "DELETE FROM Article WHERE Code" & Code.VBtoSQLEgal
        ' VBtoSQLEgal is appended straight after the column name with no operator written here, so
        ' it supplies the comparison together with the value; rows must match both Code and
        ' CompanyCode.
        Query = Query & " AND CompanyCode" & CompanyCode.VBtoSQLEgal

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            ' Here EndTransaction sits inside this block, so when BeginTransaction fails it is not
            ' called at all, unlike the add and update methods.
            Success = GGlobal.MDB.ExecuteQuery(Query)

            ' commit transaction
            If GCommit = True Then GGlobal.MDB.EndTransaction(Success)
        End If

        DeleteArticle = Success

    End Function


    '**********************************************************************
    ' FindArticle
    '
    ' Description: 
    '   find a Article
    '**********************************************************************
    Public Function FindArticle(ByVal CompanyCode As GBasic.GBString, _
            ByVal Code As GBasic.GBString, _
            ByRef Article As GArticle) _
            As Boolean

        ' background
        Dim Query As String
        ' Starts as Nothing and is filled by ExecuteQueryWithResult together with resultCounter;
        ' Close is called on it only after a successful query.
        Dim resultArticle As GBasic.GMDBResultSet = Nothing

        ' generate query
        Query = "SELECT CompanyCode, Code, Label, StorageDate"
        Query = Query & ", TicketCode, TicketMinUnit, StatusCode, ModelCode, MarqueCode"
        Query = Query & ", SiteCode, SupplierCode, Size, SoleLength, Price, Comment"
        Query = Query & " FROM Article"
        Query = Query & " WHERE Code" & Code.VBtoSQLEgal
        Query = Query & " AND CompanyCode" & CompanyCode.VBtoSQLEgal

        ' execute query
        Dim resultCounter As Integer
        ' If the query itself fails the method returns False at once, leaving Article untouched
        ' and skipping the Close below.
        If GGlobal.MDB.ExecuteQueryWithResult(Query, resultArticle, resultCounter) = False Then
            FindArticle = False
            Exit Function
        End If

        ' return result
        Dim ReturnValue As Boolean = resultCounter = 1

        ' Exactly one row is required: with resultCounter 0 (no such article) or 2 (duplicate key
        ' rows) ReturnValue is False and Article keeps the values it already had.
        If ReturnValue = True Then

            ' fill data
            Article.CompanyCode.SQLToVB(resultArticle.rdoColumns("CompanyCode").Value)
            Article.Code.SQLToVB(resultArticle.rdoColumns("Code").Value)
            Article.Label.SQLToVB(resultArticle.rdoColumns("Label").Value)
            ' StorageDate goes through CDate on the raw column value instead of SQLToVB, so the
            ' column must hold a value CDate accepts.
            Article.StorageDate.Value = CDate(resultArticle.rdoColumns("StorageDate").Value)
            Article.TicketCode.SQLToVB(resultArticle.rdoColumns("TicketCode").Value)
            Article.TicketMinUnit.SQLToVB(resultArticle.rdoColumns("TicketMinUnit").Value)
            Article.StatusCode.SQLToVB(resultArticle.rdoColumns("StatusCode").Value)
            Article.ModelCode.SQLToVB(resultArticle.rdoColumns("ModelCode").Value)
            Article.MarqueCode.SQLToVB(resultArticle.rdoColumns("MarqueCode").Value)
            Article.SiteCode.SQLToVB(resultArticle.rdoColumns("SiteCode").Value)
            Article.SupplierCode.SQLToVB(resultArticle.rdoColumns("SupplierCode").Value)
            Article.Size.SQLToVB(resultArticle.rdoColumns("Size").Value)
            Article.SoleLength.SQLToVB(resultArticle.rdoColumns("SoleLength").Value)
            Article.Price.SQLToVB(resultArticle.rdoColumns("Price").Value)
            Article.Comment.SQLToVB(resultArticle.rdoColumns("Comment").Value)
        End If

        ' close resultset
        resultArticle.Close()

        FindArticle = ReturnValue

    End Function

    '**********************************************************************
    ' UpdateArticle
    '
    ' Description: 
    '   updates an Article object in the Articles table
    '
    '**********************************************************************
    Public Function UpdateArticle(ByVal Article As GArticle, ByVal GCommit As Boolean) As Boolean

        ' background
        Dim Query As String
        Dim Success As Boolean
        ' Success starts True so that, with GCommit False, the update runs with no transaction
        ' call from this method.
        Success = True

        ' generate query
        Query = "UPDATE Article SET Label=" & Article.Label.VBtoSQL
        Query = Query & ", StorageDate=" & Article.StorageDate.DateVBtoSQL(GGlobal.MDB.BaseType)
        Query = Query & ", TicketCode=" & Article.TicketCode.VBtoSQL
        Query = Query & ", TicketMinUnit=" & Article.TicketMinUnit.VBtoSQL
        Query = Query & ", StatusCode=" & Article.StatusCode.VBtoSQL
        Query = Query & ", ModelCode=" & Article.ModelCode.VBtoSQL
        Query = Query & ", MarqueCode=" & Article.MarqueCode.VBtoSQL
        Query = Query & ", SiteCode=" & Article.SiteCode.VBtoSQL
        Query = Query & ", SupplierCode=" & Article.SupplierCode.VBtoSQL
        Query = Query & ", Size=" & Article.Size.VBtoSQL
        Query = Query & ", SoleLength=" & Article.SoleLength.VBtoSQL
        Query = Query & ", Price=" & Article.Price.VBtoSQL
        Query = Query & ", Comment=" & Article.Comment.VBtoSQL
        ' Code and CompanyCode appear only in the WHERE clause: they locate the row and are never
        ' changed here, while every other column is overwritten from Article, unchanged ones
        ' included.
        Query = Query & " WHERE Code" & Article.Code.VBtoSQLEgal
        Query = Query & " AND CompanyCode" & Article.CompanyCode.VBtoSQLEgal

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        ' Same outcome rule as AddNewArticle: False if the transaction could not be opened or the
        ' statement failed.
        UpdateArticle = Success
    End Function

End Class
