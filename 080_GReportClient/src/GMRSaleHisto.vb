' Clears the SaleHisto table or inserts one sales-history row from a GRSaleHisto through
' GGlobal.MDB. Both methods use the same flag pattern: a transaction only when GCommit is set, the
' query run only while the flag is True, the transaction closed with the final flag, and error
' context written to GGlobal.GRCI.Error on failure.
Option Strict Off
Option Explicit On

Friend Class GMRSaleHisto
    Public Function DeleteAllGRSaleHisto(ByVal GCommit As Boolean) As Boolean
        Dim SQL As String

        DeleteAllGRSaleHisto = True
        If GCommit Then
            DeleteAllGRSaleHisto = GGlobal.MDB.BeginTransaction
        End If
        SQL = "DELETE FROM SaleHisto"
        If (DeleteAllGRSaleHisto) Then
            DeleteAllGRSaleHisto = GGlobal.MDB.ExecuteQuery(SQL)
        End If
        If GCommit Then
            GGlobal.MDB.EndTransaction(DeleteAllGRSaleHisto)
        End If
        If Not DeleteAllGRSaleHisto Then
            GGlobal.GRCI.Error.Class = "GMRSaleHisto"
            GGlobal.GRCI.Error.Method = "DeleteAllGRSaleHisto"
        End If
    End Function

    Public Function AddNewGRSaleHisto(ByVal RSaleHisto As GRSaleHisto, ByVal GCommit As Boolean) As Boolean
        Dim SQL As String

        AddNewGRSaleHisto = True
        ' Nineteen columns; the values below follow this exact order.
        SQL = " INSERT INTO SaleHisto (CompanyCode,Ticket,PriceGroupCode,Label,Quantity,"
        SQL = SQL & "Price,EuroPrice,Amount,EuroAmount,Valid,Col1,Col2,Col3,Col4,Col5,Col6,"
        SQL = SQL & "PeriodStartDate,PeriodEndDate,PeriodLabel)"
        SQL = SQL & " VALUES (" & RSaleHisto.CompanyCode.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Ticket.VBtoSQL
        SQL = SQL & "," & RSaleHisto.PriceGroupCode.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Label.VBtoSQL
        ' Quantity and Valid are concatenated using VB's own string conversion, not through
        ' VBtoSQL like the values around them.
        SQL = SQL & "," & RSaleHisto.Quantity
        SQL = SQL & "," & RSaleHisto.Price.VBtoSQL
        SQL = SQL & "," & RSaleHisto.EuroPrice.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Amount.VBtoSQL
        SQL = SQL & "," & RSaleHisto.EuroAmount.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Valid
        SQL = SQL & "," & RSaleHisto.Col1.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Col2.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Col3.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Col4.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Col5.VBtoSQL
        SQL = SQL & "," & RSaleHisto.Col6.VBtoSQL
        ' The period dates use DateTimeVBtoSQL with the database type, so the date literal format
        ' follows GGlobal.MDB.BaseType.
        SQL = SQL & "," & RSaleHisto.PeriodStartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RSaleHisto.PeriodEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RSaleHisto.PeriodLabel.VBtoSQL
        SQL = SQL & ")"

        If GCommit Then
            AddNewGRSaleHisto = GGlobal.MDB.BeginTransaction
        End If
        If (AddNewGRSaleHisto) Then
            AddNewGRSaleHisto = GGlobal.MDB.ExecuteQuery(SQL)
        End If
        If GCommit Then
            ' The doubled parentheses only pass the flag by value; EndTransaction still receives
            ' the final success flag.
            GGlobal.MDB.EndTransaction((AddNewGRSaleHisto))
        End If
        If Not AddNewGRSaleHisto Then
            GGlobal.GRCI.Error.Class = "GRSaleHisto"
            GGlobal.GRCI.Error.Method = "AddNewGRSaleHisto"
            ' Info joins the CompanyCode, Ticket and Client values with dashes, for example
            ' C1-T100-42.
            GGlobal.GRCI.Error.Info = RSaleHisto.CompanyCode.Value & "-" & RSaleHisto.Ticket.Value & "-" & RSaleHisto.Client.Value
        End If
    End Function

End Class
