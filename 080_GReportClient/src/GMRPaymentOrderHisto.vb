''' <summary>
''' Empties and fills the PaymentOrderHisto table. The ProgId attribute registers the class for COM
''' under that name. Each method keeps a success flag that starts True and is replaced by
''' BeginTransaction's result when GCommit is True. The statement runs only while the flag is still
''' True, and EndTransaction then receives the outcome. Failures are written to
''' UpgradeSupport.GBasicGBGlobal_definst.GB.Error, not GGlobal.GRCI.Error, together with the class
''' and method names and, for inserts, key values.
''' </summary>
<System.Runtime.InteropServices.ProgId("GMRPaymentOrderHisto_NET.GMRPaymentOrderHisto")> Public Class GMRPaymentOrderHisto
    Function DeleteAllGRPaymentOrderHisto(ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        DeleteAllGRPaymentOrderHisto = True
        If GCommit = True Then DeleteAllGRPaymentOrderHisto = GGlobal.MDB.BeginTransaction

        SQL = "DELETE FROM PaymentOrderHisto"
        ' Trace: with GCommit False, the flag stays True, the DELETE runs directly, and its result
        ' becomes the return value.
        If DeleteAllGRPaymentOrderHisto = True Then DeleteAllGRPaymentOrderHisto = GGlobal.MDB.ExecuteQuery(SQL)

        If GCommit = True Then GGlobal.MDB.EndTransaction(DeleteAllGRPaymentOrderHisto)

        If DeleteAllGRPaymentOrderHisto = False Then
            ' Errors here go to the GB error object, like PaymentHisto and unlike the order
            ' classes.
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Class = "GMRPaymentOrderHisto"
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Method = "DeleteAllGRPaymentOrderHisto"
        End If

    End Function

    Function AddNewGRPaymentOrderHisto(ByVal PaymentOrderHisto As GRPaymentOrderHisto, ByVal GCommit As Boolean) As Boolean

        Dim SQL As String
        AddNewGRPaymentOrderHisto = True

        ' Twenty-five columns pair with twenty-five values by position. Inserting or removing a
        ' column means changing both lists at the same index.
        SQL = "INSERT INTO PaymentOrderHisto(CompanyCode,PaymentOrderCode,Status,PaymentDate,"
        SQL = SQL & "PaymentTypeCode,Label,OrderPaymentType,NbOperation,Amount,EuroAmount,"
        SQL = SQL & "Difference,EndValidityDate,EncashDate,CurrencyAmount,CurrencyFormat,"
        SQL = SQL & "CurrencyCodeAlpha,Col1,Col2,Col3,Col4,Col5,Col6,"
        SQL = SQL & "PeriodStartDate,PeriodEndDate,PeriodLabel)"

        SQL = SQL & " VALUES (" & PaymentOrderHisto.CompanyCode.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.PaymentOrderCode.VBtoSQL 'CODE
        ' Status, OrderPaymentType and NbOperation are joined by plain concatenation, not VBtoSQL.
        SQL = SQL & "," & PaymentOrderHisto.Status 'STATUS
        ' PaymentDate, EndValidityDate, EncashDate and the two period dates are each rendered with
        ' GGlobal.MDB.BaseType.
        SQL = SQL & "," & PaymentOrderHisto.PaymentDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType) 'PAYMENTDATE
        SQL = SQL & "," & PaymentOrderHisto.PaymentTypeCode.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.Label.VBtoSQL 'LABEL
        SQL = SQL & "," & PaymentOrderHisto.OrderPaymentType 'ORDERPAYMENTTYPE
        SQL = SQL & "," & PaymentOrderHisto.NbOperation 'NBOPERATION
        SQL = SQL & "," & PaymentOrderHisto.Amount.VBtoSQL 'AMOUNT
        SQL = SQL & "," & PaymentOrderHisto.EuroAmount.VBtoSQL ' EUROAMOUNT
        SQL = SQL & "," & PaymentOrderHisto.Difference.VBtoSQL  '  Difference
        SQL = SQL & "," & PaymentOrderHisto.EndValidityDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType) 'ENDVALIDITYDATE
        SQL = SQL & "," & PaymentOrderHisto.EncashDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType) 'ENCASHDATE
        SQL = SQL & "," & PaymentOrderHisto.CurrencyAmount.VBtoSQL 'CURRENCYAMOUNT
        SQL = SQL & "," & PaymentOrderHisto.CurrencyFormat.VBtoSQL 'CURRENCYFORMAT
        SQL = SQL & "," & PaymentOrderHisto.CurrencyCodeAlpha.VBtoSQL 'CURRENCYCODEALPHA
        SQL = SQL & "," & PaymentOrderHisto.Col1.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.Col2.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.Col3.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.Col4.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.Col5.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.Col6.VBtoSQL
        SQL = SQL & "," & PaymentOrderHisto.PeriodStartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & PaymentOrderHisto.PeriodEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & PaymentOrderHisto.PeriodLabel.VBtoSQL
        SQL = SQL & ")"

        ' The transaction opens only after the statement is built, and only when GCommit is True.
        If GCommit = True Then AddNewGRPaymentOrderHisto = GGlobal.MDB.BeginTransaction
        If AddNewGRPaymentOrderHisto = True Then AddNewGRPaymentOrderHisto = GGlobal.MDB.ExecuteQuery(SQL)
        ' EndTransaction receives the INSERT outcome.
        If GCommit = True Then GGlobal.MDB.EndTransaction(CBool(AddNewGRPaymentOrderHisto))

        If AddNewGRPaymentOrderHisto = False Then
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Class = "GRPaymentOrderHisto"
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Method = "AddNewGRPaymentOrderHisto"
            ' Info joins the payment order code, payment type code and label with single spaces.
            UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Info = PaymentOrderHisto.PaymentOrderCode.Value & " " & PaymentOrderHisto.PaymentTypeCode.Value & " " & PaymentOrderHisto.Label.Value
        End If

    End Function
End Class
