Option Explicit On
Option Strict On

''' <summary>
''' Writes the ArticleBook report rows through GGlobal.RMDB rather than MDB.
''' </summary>
Public Class GMRArticleBook

    '**********************************************************************
    ' GMRArticleBook
    '
    ' Description:
    '   manager handling the objects GRArticleBook
    '
    '**********************************************************************

    '**********************************************************************
    ' AddNewRArticleBook
    '
    ' Description:
    '   adds a GRArticleBook object to the ArticleBook table
    '
    ' In:
    '   RArticleBook: GRArticleBook data object to add
    '   GCommit: commit changes
    '
    ' Out:
    '   AddNewRArticleBook: return value: true if success
    '
    '**********************************************************************

    Public Function AddNewRArticleBook(ByVal RArticleBook As GRArticleBook, ByVal GCommit As Boolean) As Boolean

        ' background
        Dim Success As Boolean
        Dim Query As String

        ' generate query
        Success = True
        ' generate order
        Query = "INSERT INTO ArticleBook ("
        Query += "Code,Label,StorageDate,TicketCode,StatusCode,ModelCode"
        Query += ",MarqueCode, SiteCode,Size, Price"
        Query += ",Col1,Col2,Col3,Col4)"
        ' Only part of the GArticle is stored: TicketMinUnit, SupplierCode, SoleLength and Comment
        ' have no column here. Values must follow the column list order.
        Query = Query & " VALUES (" & RArticleBook.Article.Code.VBtoSQL
        Query = Query & "," & RArticleBook.Article.Label.VBtoSQL
        ' Formatted with RMDB.BaseType, because this table lives on RMDB and not MDB.
        Query = Query & "," & RArticleBook.Article.StorageDate.DateVBtoSQL(GGlobal.RMDB.BaseType)
        Query = Query & "," & RArticleBook.Article.TicketCode.VBtoSQL
        Query = Query & "," & RArticleBook.Article.StatusCode.VBtoSQL
        Query = Query & "," & RArticleBook.Article.ModelCode.VBtoSQL
        Query = Query & "," & RArticleBook.Article.MarqueCode.VBtoSQL
        Query = Query & "," & RArticleBook.Article.SiteCode.VBtoSQL
        Query = Query & "," & RArticleBook.Article.Size.VBtoSQL
        Query = Query & "," & RArticleBook.Article.Price.VBtoSQL
        Query = Query & "," & RArticleBook.Col1.VBtoSQL
        Query = Query & "," & RArticleBook.Col2.VBtoSQL
        Query = Query & "," & RArticleBook.Col3.VBtoSQL
        Query = Query & "," & RArticleBook.Col4.VBtoSQL
        Query = Query & ")"

        ' begin transaction
        If GCommit = True Then Success = GGlobal.RMDB.BeginTransaction()

        If Success = True Then
            ' execute query
            Success = GGlobal.RMDB.ExecuteQuery(Query)

            ' commit transaction
            If GCommit = True Then GGlobal.RMDB.EndTransaction(Success)
        End If

        If Success = False Then
            ' On failure the class and method names are left in the shared GB error object for the
            ' caller to report.
            GBasicGBGlobal_definst.GB.Error.Class = "GMRArticleBook"
            GBasicGBGlobal_definst.GB.Error.Method = "AddNewRArticleBook"
        End If

        AddNewRArticleBook = Success

    End Function

    '**********************************************************************
    ' DeleteAllRArticleBook
    '
    ' Description:
    '   Deletes all lines in the table ArticleBook
    '
    ' In:
    '   GCommit: commit changes
    '
    ' Out:
    '   DeleteAllRArticleBook: return value: true if success
    '
    '**********************************************************************
    Public Function DeleteAllRArticleBook(ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        Dim Success As Boolean

        ' generate query
        Success = True
        ' No WHERE clause: this clears every row of the report table.
        Query = "DELETE FROM ArticleBook"

        ' begin transaction
        If GCommit = True Then Success = GGlobal.RMDB.BeginTransaction()

        If Success = True Then
            ' execute query
            Success = GGlobal.RMDB.ExecuteQuery(Query)

            ' commit transaction
            If GCommit = True Then GGlobal.RMDB.EndTransaction(Success)
        End If

        If Success = False Then
            GBasicGBGlobal_definst.GB.Error.Class = "GMRArticleBook"
            GBasicGBGlobal_definst.GB.Error.Method = "DeleteAllRArticleBook"
        End If

        DeleteAllRArticleBook = Success
    End Function


Public Sub New()
End Sub

End Class 'GMRArticleBook
