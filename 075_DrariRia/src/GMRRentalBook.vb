' Removes and inserts rows of the RentalBook table in the report database held by
' GGlobal.MDBReport. Both methods follow the same pattern: optionally open a transaction, run one
' SQL statement only if the earlier step succeeded, close the transaction with the final outcome,
' and on failure record the class and method name in GGlobal.GRentI.Error before returning False.
Imports GBasic
Imports System.Runtime.InteropServices

<ProgId("GMRRentalBook_NET.GMRRentalBook")> _
Public Class GMRRentalBook
    ''' <summary>
    ''' Empties the whole RentalBook table. When GCommit is False, no transaction is opened here, so
    ''' the caller owns the transaction around this delete.
    ''' </summary>
    Public Function DeleteAllGRRentalBook(ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery As String
        Dim Result As Boolean
        Result = True

        ' If BeginTransaction returns False, Result stays False, so the DELETE is skipped and the
        ' failure is reported.
        If GCommit = True Then
            Result = GGlobal.MDBReport.BeginTransaction
        End If

        SQLQuery = "DELETE FROM RentalBook"
        If Result Then
            Result = GGlobal.MDBReport.ExecuteQuery(SQLQuery)
        End If

        ' EndTransaction receives the final Result whenever GCommit is True, including when
        ' BeginTransaction itself failed, so the transaction end can depend on success or failure.
        If GCommit = True Then
            GGlobal.MDBReport.EndTransaction(Result)
        End If

        If Result = False Then
            GGlobal.GRentI.Error.Class = "GMRRentalBook"
            GGlobal.GRentI.Error.Method = "DeleteAllGRRentalBook"
        End If
        DeleteAllGRRentalBook = Result
    End Function
    ''' <summary>
    ''' Inserts one GRRentalBook as a single RentalBook row by building the full INSERT text first
    ''' and then running it under the same optional-transaction pattern as DeleteAllGRRentalBook.
    ''' </summary>
    Public Function AddNewGRRentalBook(ByVal RRentalBook As GRRentalBook, ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery As String
        Dim Result As Boolean
        Result = True

        ' The column list and the VALUES list below must stay in the same order, 27 entries each;
        ' adding a column means adding it in both places at the same position.
        SQLQuery = " INSERT INTO RentalBook (CompanyCode,ClientCode,BadgeNumber,TicketCode,ArticleCode,ArticleSize, "
        SQLQuery = SQLQuery & "ArticleModelCode,Articlelabel,StartDate,EstimateDiscountRate,EstimateEndDate,RealDiscountRate, "
        SQLQuery = SQLQuery & "RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,PackagePriceGroup,"
        SQLQuery = SQLQuery & "OldExchangeCode,NewExchangeCode,state,Col1,Col2,Col3,Col4,Col5,Col6)"
        SQLQuery = SQLQuery & " VALUES (" & RRentalBook.CompanyCode.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.ClientCode.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.BadgeNumber.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.TicketCode.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.ArticleCode.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.ArticleSize.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.ArticleModel.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.ArticleLabel.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.startDate.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.EstimateDiscountRate.VBtoSQL
        ' EstimateEndDate, EstimatePayed and RealPayed take the report database's BaseType, so
        ' their SQL literal form depends on the database kind, unlike the other fields.
        SQLQuery = SQLQuery & "," & RRentalBook.EstimateEndDate.DateTimeVBtoSQL(GGlobal.MDBReport.BaseType)
        SQLQuery = SQLQuery & "," & RRentalBook.RealDiscountRate.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.RealEndDate.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.EstimatePrice.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.realPrice.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.EstimatePayed.VBtoSQL(GGlobal.MDBReport.BaseType)
        SQLQuery = SQLQuery & "," & RRentalBook.RealPayed.VBtoSQL(GGlobal.MDBReport.BaseType)
        SQLQuery = SQLQuery & "," & RRentalBook.PackagePriceGroup.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.OldExchangeCode.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.NewExchangeCode.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.State
        SQLQuery = SQLQuery & "," & RRentalBook.Col1.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.Col2.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.Col3.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.Col4.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.Col5.VBtoSQL
        SQLQuery = SQLQuery & "," & RRentalBook.Col6.VBtoSQL
        SQLQuery = SQLQuery & ")"

        If (GCommit = True) Then
            Result = GGlobal.MDBReport.BeginTransaction
        End If

        If Result Then
            Result = GGlobal.MDBReport.ExecuteQuery(SQLQuery)
        End If

        If (GCommit = True) Then
            GGlobal.MDBReport.EndTransaction(CBool(Result))
        End If

        ' Error.Info is cleared here so that no detail left by an earlier error is reported along
        ' with this one.
        If (Not Result) Then
            GGlobal.GRentI.Error.Class = "GRRentalBook"
            GGlobal.GRentI.Error.Method = "AddNewGRRentalBook"
            GGlobal.GRentI.Error.Info = ""
        End If
        AddNewGRRentalBook = Result
    End Function


End Class
