''' <summary>
''' Empties and fills the PaymentHisto table, returning True on success. Both methods start a flag
''' at True and replace it with BeginTransaction's result when GCommit is True. The statement runs
''' only while the flag holds, and EndTransaction receives the flag. Unlike most of the neighbouring
''' classes, failures are recorded on UpgradeSupport.GBasicGBGlobal_definst.GB.Error rather than
''' GGlobal.GRCI.Error, so callers must read that object. The insert writes no CompanyCode column.
''' </summary>
Friend Class GMRPaymentHisto
    Function DeleteAllGRPaymentHisto(ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        DeleteAllGRPaymentHisto = True
        If GCommit = True Then DeleteAllGRPaymentHisto = GGlobal.MDB.BeginTransaction

        SQL = "DELETE FROM PaymentHisto"
        ' The DELETE runs only if the flag survived BeginTransaction, or straight away when
        ' GCommit is False.
        If DeleteAllGRPaymentHisto = True Then DeleteAllGRPaymentHisto = GGlobal.MDB.ExecuteQuery(SQL)

        If GCommit = True Then GGlobal.MDB.EndTransaction(DeleteAllGRPaymentHisto)

        If DeleteAllGRPaymentHisto = False Then
            ' Failure details go to the GB error object instead of GGlobal.GRCI.Error.
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Class = "GMRPaymentHisto"
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Method = "DeleteAllGRPaymentHisto"
        End If

    End Function

    Function AddNewGRPaymentHisto(ByVal PaymentHisto As GRPaymentHisto, ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        AddNewGRPaymentHisto = True

        ' Twenty columns pair with twenty values by position, from PaymentTypeCode to PeriodLabel.
        SQL = "INSERT INTO PaymentHisto (PaymentTypeCode,Label,OrderPaymentType,"
        SQL = SQL & "NbOperation,Amount,EuroAmount, Difference, OperationDate,"
        SQL = SQL & "CurrencyAmount, CurrencyFormat, CurrencyCodeAlpha,"
        SQL = SQL & "Col1, Col2, Col3, Col4, Col5, Col6"
        SQL = SQL & ",PeriodStartDate,PeriodEndDate,PeriodLabel)"

        SQL = SQL & " VALUES (" & PaymentHisto.PaymentTypeCode.VBtoSQL ' PAYMENTTYPECODE
        SQL = SQL & "," & PaymentHisto.Label.VBtoSQL 'LABEL
        ' OrderPaymentType and NbOperation are joined by plain concatenation, while the other
        ' values go through VBtoSQL or DateTimeVBtoSQL.
        SQL = SQL & "," & PaymentHisto.OrderPaymentType 'ORDERPAYMENTTYPE
        SQL = SQL & "," & PaymentHisto.NbOperation 'NBOPERATION
        SQL = SQL & "," & PaymentHisto.Amount.VBtoSQL 'AMOUNT
        SQL = SQL & "," & PaymentHisto.EuroAmount.VBtoSQL 'EUROAMOUNT
        SQL = SQL & "," & PaymentHisto.Difference.VBtoSQL 'Difference
        ' OperationDate is rendered with GGlobal.MDB.BaseType passed in.
        SQL = SQL & "," & PaymentHisto.OperationDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType) 'OPERATIONDATE
        SQL = SQL & "," & PaymentHisto.CurrencyAmount.VBtoSQL 'CURRENCYAMOUNT
        SQL = SQL & "," & PaymentHisto.CurrencyFormat.VBtoSQL 'CURRENCYFORMAT
        SQL = SQL & "," & PaymentHisto.CurrencyCodeAlpha.VBtoSQL 'CURRENCYCODEALPHA
        SQL = SQL & "," & PaymentHisto.Col1.VBtoSQL
        SQL = SQL & "," & PaymentHisto.Col2.VBtoSQL
        SQL = SQL & "," & PaymentHisto.Col3.VBtoSQL
        SQL = SQL & "," & PaymentHisto.Col4.VBtoSQL
        SQL = SQL & "," & PaymentHisto.Col5.VBtoSQL
        SQL = SQL & "," & PaymentHisto.Col6.VBtoSQL
        SQL = SQL & "," & PaymentHisto.PeriodStartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & PaymentHisto.PeriodEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & PaymentHisto.PeriodLabel.VBtoSQL
        SQL = SQL & ")"

        ' The whole statement is built before any transaction begins.
        If GCommit = True Then AddNewGRPaymentHisto = GGlobal.MDB.BeginTransaction
        If AddNewGRPaymentHisto = True Then AddNewGRPaymentHisto = GGlobal.MDB.ExecuteQuery(SQL)
        ' EndTransaction receives the final outcome of the INSERT.
        If GCommit = True Then GGlobal.MDB.EndTransaction(CBool(AddNewGRPaymentHisto))

        If AddNewGRPaymentHisto = False Then
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Class = "GRPaymentHisto"
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Method = "AddNewGRPaymentHisto"
            ' Info joins the payment type code and label with a space; for example, type "P1" and
            ' label "Cash" give "P1 Cash".
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Info = PaymentHisto.PaymentTypeCode.Value & " " & PaymentHisto.Label.Value
        End If

    End Function
End Class
