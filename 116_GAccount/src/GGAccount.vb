' Gives the programs one shared entry to the accounting database: Init opens it once, and every
' query, transaction and load goes through Base, which records an error on GB.Error and yields
' Nothing until Init has succeeded. LoadSCashStates copies cash states from the sale side: for
' each one it connects GSale, runs LoadSCashState to replace that cash state's rows and insert its
' sales, more-infos and payments, then disconnects. The FindFirst methods run one query and keep
' its rows in a field, and the matching FindNext methods walk that list, so only one walk of each
' kind can be in progress at a time. Invoicing links an invoice to the operations it bills and
' sets their flags; UnInvoicing clears those flags and then removes the links. GAGlobal and
' GAccountGlobal hand out one shared GGAccount.
Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The accounts (the GA object): the cash states loaded from the sale side with their sales and
''' payments, the customer orders' operations, and which of them were invoiced. GPath\INI\GAccount.ini
''' [Database] DSN names the accounting database (by default the general database GData).
''' Failures are recorded on GB.Error and answered with False.
''' </summary>
Public Class GGAccount
    ''' <summary>
    ''' Set only at the very end of a successful Init, so after a failed Init the next call tries
    ''' the whole sequence again.
    ''' </summary>
    Private mvarInitOK As Boolean
    ''' <summary>
    ''' Stays Nothing until Init has opened the database, and is reset to Nothing when that opening
    ''' fails; Base and BaseType test it to tell whether Init has succeeded.
    ''' </summary>
    Private mvarMDB As GMDB
    ''' <summary>
    ''' Init copies the Value into this object instead of keeping the caller's GBString, so the
    ''' CompanyCode property always returns the same instance.
    ''' </summary>
    Private ReadOnly mvarCompanyCode As New GBString()
    ''' <summary>The rows FindFirstCashState and FindFirstInvoicingFilter found, and where their Next stand.</summary>
    Private mvarCashStates As List(Of GCashState)
    ''' <summary>
    ''' Position of the last row FindNextCashState returned. FindFirstCashState sets it to -1, so
    ''' the first FindNext call returns row 0.
    ''' </summary>
    Private mvarCashStateIndex As Integer
    ''' <summary>
    ''' Rows of the last FindFirstInvoicingFilter query. Like mvarCashStates, a new FindFirst call
    ''' replaces the list and restarts the walk.
    ''' </summary>
    Private mvarFilters As List(Of GInvoicingFilter)
    Private mvarFilterIndex As Integer

    ''' <summary>The kinds of invoicing of an operation (SaleOperationInvoice.InvoiceType).</summary>
    Private Enum EInvoicing
        ''' <summary>
        ''' Stored as a number in InvoiceType. ESale must stay 0, because Mark and UnInvoicing test
        ''' InvoiceType=0 for sales and InvoiceType&lt;&gt;0 for the two other kinds.
        ''' </summary>
        ESale = 0
        EDiscount = 1
        ECommission = 2
    End Enum

    ''' <summary>
    ''' The column order sets both the column list and the parameter order in InsertValues. Every
    ''' name here must be a key of the dictionary built in LoadSCashState, or the lookup in
    ''' InsertValues throws KeyNotFoundException.
    ''' </summary>
    Private Shared ReadOnly SaleColumns() As String = {"CompanyCode", "CashState_InternalRef", "InternalRef", "TransactionCode", "OperationType", "MainInternalRef", "OperationDate", "Label",
        "TicketCompanyCode", "TicketCode", "TicketMinUnit", "TicketUsage", "TicketPrice", "TicketQuantity", "Amount", "Difference", "CurrencyAmount", "CurrencyCode", "RateTax",
        "PriceGroupCompanyCode", "PriceGroupCode", "ContractCustomerCode", "ClientCompanyCode", "ClientCode", "Voucher", "StartValidityDate", "EndValidityDate", "IsAlreadyStored"}
    ''' <summary>
    ''' Twelve columns: the eleven shared keys LoadSCashState puts in every operation's dictionary,
    ''' plus PaymentTypeCode, which it adds only for payments.
    ''' </summary>
    Private Shared ReadOnly PaymentColumns() As String = {"CompanyCode", "CashState_InternalRef", "InternalRef", "TransactionCode", "OperationDate", "PaymentTypeCode", "Amount", "Difference",
        "CurrencyCode", "CurrencyAmount", "ContractCustomerCode", "Voucher"}
    ''' <summary>
    ''' Matched by the dictionary LoadSCashState builds for each more-info; these three
    ''' SaleOperation_ columns tie the row to its sale.
    ''' </summary>
    Private Shared ReadOnly MoreInfoColumns() As String = {"SaleOperation_CompanyCode", "SaleOperation_CashStateRef", "SaleOperation_InternalRef", "NumOrder", "MoreInfoCompanyCode", "MoreInfoCode", "Info", "Quantity"}

    ''' <summary>
    ''' Short access to the shared GGBasic, whose Error receives the failures this class reports.
    ''' </summary>
    Private Shared ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property

    ''' <summary>The SQL dialect of the accounting database.</summary>
    Public ReadOnly Property BaseType() As EDBDriverType
        Get
            ' Before Init, or after a failed Init, callers building SQL get the SQL Server
            ' dialect.
            If mvarMDB Is Nothing Then Return EDBDriverType.ESQLServer
            Return mvarMDB.BaseType
        End Get
    End Property
    ''' <summary>The company Init was called for.</summary>
    Public ReadOnly Property CompanyCode() As GBString
        Get
            Return mvarCompanyCode
        End Get
    End Property

    ''' <summary>
    ''' Starts GB and GD for the company CompanyCode, then opens the accounting database. Runs once:
    ''' later calls return True at once.
    ''' </summary>
    Public Function Init(ByVal CompanyCode As GBString) As Boolean
        If mvarInitOK Then Return True
        ' Copied before GB.Init runs, so CompanyCode already shows the requested company even when
        ' a later step fails.
        mvarCompanyCode.Value = CompanyCode.Value
        If Not GB.Init(True) Then Return False
        ' The general data object must start before the accounting database opens; when it fails,
        ' its error is moved onto GB.Error so callers only have to look in one place.
        Dim gd As GData.GGData = New GData.GDGlobal().GD
        If Not gd.Init() Then
            GB.Error = gd.Error
            Return False
        End If
        Dim config As New GConfig(GB.GPath & "\INI\GAccount.ini")
        Dim dsn As String = ""
        ' Without a DSN entry in the Database section, the default GData is used, which makes the
        ' accounting tables share the general database.
        config.ReadString("Database", "DSN", "GData", dsn)
        mvarMDB = New GMDB()
        If Not mvarMDB.Init(dsn) Then
            ' Dropping the failed GMDB makes Base report the connection error on every later call,
            ' instead of handing out a half-opened object.
            mvarMDB = Nothing
            Return False
        End If
        mvarInitOK = True
        Return True
    End Function

    ''' <summary>The accounting database; Nothing (error recorded) before Init.</summary>
    Private Function Base(ByVal Method As String) As GMDB
        ' Builds the "database not initialised" message with the method name passed in, so the
        ' error on GB.Error names the public method that was called. The method still returns
        ' Nothing, and each wrapper below checks for it.
        If mvarMDB Is Nothing Then GB.Error.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GAccount", EErrorLevel.EError, "GGAccount", Method, "", "", GMDB.ERR_CONNECTION)
        Return mvarMDB
    End Function

    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Dim db As GMDB = Base("ExecuteQuery")
        ' AndAlso stops the call when db is Nothing, so the method returns False with the error
        ' Base already recorded.
        Return db IsNot Nothing AndAlso db.ExecuteQuery(Query)
    End Function
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Dim db As GMDB = Base("ExecuteQueryWithResult")
        Return db IsNot Nothing AndAlso db.ExecuteQueryWithResult(Query, Result, Nbr)
    End Function
    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
        Dim nbr As Integer
        ' The row count is received into a local variable and thrown away; only the result set
        ' reaches the caller.
        Return ExecuteQueryWithResult(Query, Result, nbr)
    End Function
    ''' <summary>A query whose ? marks take Values, in order.</summary>
    Public Function ExecuteParameterQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByVal ParamArray Values() As Object) As Boolean
        Dim db As GMDB = Base("ExecuteParameterQueryWithResult")
        Return db IsNot Nothing AndAlso db.ExecuteParameterQueryWithResult(Query, Result, Values)
    End Function
    Public Function BeginTransaction() As Boolean
        Dim db As GMDB = Base("BeginTransaction")
        Return db IsNot Nothing AndAlso db.BeginTransaction()
    End Function
    Public Function EndTransaction(ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = Base("EndTransaction")
        Return db IsNot Nothing AndAlso db.EndTransaction(GCommit)
    End Function
    ''' <summary>Keeps the accounts to this program until UnLockDatabase (invoices being validated).</summary>
    Public Function LockDatabase() As Boolean
        Dim db As GMDB = Base("LockDatabase")
        Return db IsNot Nothing AndAlso db.LockDatabase()
    End Function
    Public Function UnLockDatabase() As Boolean
        Dim db As GMDB = Base("UnLockDatabase")
        Return db IsNot Nothing AndAlso db.UnLockDatabase()
    End Function

    '--- Cash states

    Private Function FindCashStates(ByVal Method As String, ByVal Condition As String, ByVal ParamArray Parameters() As Object) As List(Of GCashState)
        ' Base(Method) is given straight to GRecord.FindAll, so the error for a missing database
        ' names the public caller, not FindCashStates.
        Return GRecord.FindAll(Of GCashState)(Base(Method), "CashState", GCashState.Columns, Condition, Parameters)
    End Function

    ''' <summary>The cash state InternalRef of the company into CashState; False when there is none.</summary>
    Public Function FindCashState(ByVal CompanyCode As GBString, ByVal InternalRef As GBString, ByRef CashState As GCashState) As Boolean
        ' The two parameters fill the ? marks in order: company first, then InternalRef.
        Dim list As List(Of GCashState) = FindCashStates("FindCashState", "CompanyCode=? AND InternalRef=?", CompanyCode.Value, InternalRef.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        ' The caller may pass Nothing or an existing object. Either way only the listed Columns
        ' are overwritten from the first row found.
        If CashState Is Nothing Then CashState = New GCashState()
        GRecord.CopyFrom(CashState, list(0), GCashState.Columns)
        Return True
    End Function

    ''' <summary>
    ''' The first cash state of the company on the accounting day AccountingDate (by model, cash desk
    ''' and position) into CashState; FindNextCashState gives the others.
    ''' </summary>
    Public Function FindFirstCashState(ByVal CompanyCode As GBString, ByVal AccountingDate As GBDate, ByRef CashState As GCashState) As Boolean
        ' Drops the time part so the query covers the whole accounting day: a value at 14:30
        ' becomes midnight, and the range runs from that midnight up to, but not including, the
        ' next one. Rows with any time on that day therefore match.
        Dim day As Date = AccountingDate.Value.Date
        mvarCashStates = FindCashStates("FindFirstCashState", "CompanyCode=? AND AccountingDate>=? AND AccountingDate<? ORDER BY CashDeskModelCode, CashDeskCode, PositionNumber", CompanyCode.Value, day, day.AddDays(1))
        ' Restarts the walk even when the query failed: with a Nothing list, FindNextCashState
        ' returns False at once.
        mvarCashStateIndex = -1
        Return FindNextCashState(CompanyCode, AccountingDate, CashState)
    End Function
    Public Function FindNextCashState(ByVal CompanyCode As GBString, ByVal AccountingDate As GBDate, ByRef CashState As GCashState) As Boolean
        ' Ends the walk, returning False, when FindFirstCashState was never called, when its query
        ' failed, or when the last row has been returned. Its own parameters do not choose the
        ' rows.
        If mvarCashStates Is Nothing OrElse mvarCashStateIndex + 1 >= mvarCashStates.Count Then Return False
        mvarCashStateIndex += 1
        If CashState Is Nothing Then CashState = New GCashState()
        GRecord.CopyFrom(CashState, mvarCashStates(mvarCashStateIndex), GCashState.Columns)
        Return True
    End Function

    ''' <summary>
    ''' Loads the stopped cash states SCashStates from the sale side, with their sales, more-infos
    ''' to store and payments (a cash state loaded before is loaded afresh), and marks them
    ''' accounted. StcCode, SCCode, StefCode and PTCode receive the numbers of cash states, sales,
    ''' more-infos and payments loaded. AutomaticMoreInfoCancel is the company's setting, kept for
    ''' the caller: the more-infos are loaded as the cash desk recorded them.
    ''' </summary>
    Public Function LoadSCashStates(ByVal SCashStates As GSale.GCollectionGSCashState, ByVal AutomaticMoreInfoCancel As Boolean, ByRef StcCode As Integer, ByRef SCCode As Integer, ByRef StefCode As Integer, ByRef PTCode As Integer) As Boolean
        Dim db As GMDB = Base("LoadSCashStates")
        Dim gsl As GSale.GGSale = New GSale.GSLGlobal().GSL
        ' The counts start at zero, so after a failure they hold the totals of the cash states
        ' fully loaded before it.
        StcCode = 0 : SCCode = 0 : StefCode = 0 : PTCode = 0
        If db Is Nothing OrElse Not gsl.Init() Then Return False
        For Each scs As GSale.GSCashState In SCashStates
            ' Each cash state is connected with its own accounting date before its operations are
            ' read, and disconnected right after, whether the load worked or not.
            If Not gsl.ConnectSCashState(scs, scs.AccountingDate) Then Return False
            Dim sales As Integer, infos As Integer, payments As Integer
            ' The whole replace-and-insert of one cash state runs as one lambda under
            ' GRecord.InTransaction, with True as the commit flag. The counts are added only when
            ' it succeeds, and the loop stops at the first failure, leaving earlier cash states
            ' loaded.
            Dim ok As Boolean = GRecord.InTransaction(db, True, Function() LoadSCashState(db, gsl, scs, sales, infos, payments))
            gsl.DisconnectSCashState()
            If Not ok Then Return False
            StcCode += 1 : SCCode += sales : StefCode += infos : PTCode += payments
        Next
        Return True
    End Function

    Private Function LoadSCashState(ByVal db As GMDB, ByVal gsl As GSale.GGSale, ByVal scs As GSale.GSCashState, ByRef Sales As Integer, ByRef Infos As Integer, ByRef Payments As Integer) As Boolean
        Dim company As String = scs.CompanyCode.Value, ref As String = scs.InternalRef.Value
        Sales = 0 : Infos = 0 : Payments = 0
        ' Deletes the more-infos, sales and payments before the cash state row, so no child row is
        ' left pointing at a removed cash state. AndAlso stops at the first DELETE that fails.
        If Not (db.ExecuteParameterQuery("DELETE FROM SaleMoreInfo WHERE SaleOperation_CompanyCode=? AND SaleOperation_CashStateRef=?", company, ref) AndAlso
                db.ExecuteParameterQuery("DELETE FROM SaleOperation WHERE CompanyCode=? AND CashState_InternalRef=?", company, ref) AndAlso
                db.ExecuteParameterQuery("DELETE FROM PaymentOperation WHERE CompanyCode=? AND CashState_InternalRef=?", company, ref) AndAlso
                db.ExecuteParameterQuery("DELETE FROM CashState WHERE CompanyCode=? AND InternalRef=?", company, ref)) Then Return False
        Dim cs As New GCashState()
        ' The columns are copied by name from the sale-side object, so every name in
        ' GCashState.Columns must exist on GSCashState too.
        GRecord.CopyFrom(cs, scs, GCashState.Columns)
        ' Or keeps the status bits the sale side set and adds the accounted bit; a cash state that
        ' already has the bit stays the same.
        cs.Status = cs.Status Or GSale.GDeclaration.ECashStateStatus.ECSAccounted
        If Not GRecord.Insert(db, "CashState", cs, GCashState.Columns) Then Return False
        Dim op As New GSale.GSOperation()
        Do While gsl.FindNextOperation(op)
            ' These eleven keys are shared by sales and payments. Difference is always stored as
            ' 0.0 at load time.
            Dim values As New Dictionary(Of String, Object) From {
                {"CompanyCode", company}, {"CashState_InternalRef", ref}, {"InternalRef", op.InternalRef}, {"TransactionCode", op.TransactionCode},
                {"OperationDate", op.OperationDate}, {"Amount", op.Amount}, {"Difference", 0.0}, {"CurrencyAmount", op.CurrencyAmount}, {"CurrencyCode", op.CurrencyCode},
                {"ContractCustomerCode", op.ContractCustomerCode}, {"Voucher", op.Voucher}}
            ' Payments go to PaymentOperation only. Operations of type EOPTransaction go to
            ' neither table and are not counted; every other type is stored as a sale.
            If gsl.IsPaymentOperation(op.OperationType) Then
                values("PaymentTypeCode") = op.PaymentTypeCode
                If Not InsertValues(db, "PaymentOperation", PaymentColumns, values) Then Return False
                Payments += 1
            ElseIf op.OperationType <> GSale.GDeclaration.EOperation.EOPTransaction Then
                ' Adds the sale-only columns to the shared dictionary, so it then holds a key for
                ' each of the 28 SaleColumns.
                For Each v As KeyValuePair(Of String, Object) In New Dictionary(Of String, Object) From {
                        {"OperationType", op.OperationType}, {"MainInternalRef", op.MainInternalRef}, {"Label", op.Label}, {"TicketCompanyCode", op.TicketCompanyCode},
                        {"TicketCode", op.TicketCode}, {"TicketMinUnit", op.TicketMinUnit}, {"TicketUsage", op.Usage}, {"TicketPrice", op.TicketPrice}, {"TicketQuantity", op.Quantity},
                        {"RateTax", op.TaxRate}, {"PriceGroupCompanyCode", op.TicketCompanyCode}, {"PriceGroupCode", op.PriceGroupCode}, {"ClientCompanyCode", op.ClientCompanyCode},
                        {"ClientCode", op.ClientCode}, {"StartValidityDate", op.StartValidityDate}, {"EndValidityDate", op.EndValidityDate}, {"IsAlreadyStored", op.IsAlreadyStored}}
                    values(v.Key) = v.Value
                Next
                If Not InsertValues(db, "SaleOperation", SaleColumns, values) Then Return False
                Sales += 1
                Dim list As List(Of GSale.GSSaleMoreInfo) = Nothing
                ' When this returns False, the sale stays inserted and counted but gets no
                ' more-info rows.
                If op.FindAllSSaleMoreInfos(list, True, Nothing, 0) Then
                    For Each mi As GSale.GSSaleMoreInfo In list
                        Dim miValues As New Dictionary(Of String, Object) From {
                            {"SaleOperation_CompanyCode", company}, {"SaleOperation_CashStateRef", ref}, {"SaleOperation_InternalRef", op.InternalRef}, {"NumOrder", mi.NumOrder},
                            {"MoreInfoCompanyCode", mi.CompanyCode}, {"MoreInfoCode", mi.Code}, {"Info", mi.Info}, {"Quantity", mi.Quantity}}
                        ' Each more-info is keyed by its sale's company, cash state and
                        ' InternalRef, which matches the first DELETE above when the cash state is
                        ' loaded again.
                        If Not InsertValues(db, "SaleMoreInfo", MoreInfoColumns, miValues) Then Return False
                        Infos += 1
                    Next
                End If
            End If
            ' Each pass hands FindNextOperation a new object instead of the one just inserted.
            op = New GSale.GSOperation()
        Loop
        Return True
    End Function

    Private Shared Function InsertValues(ByVal db As GMDB, ByVal Table As String, ByVal Columns() As String, ByVal Values As Dictionary(Of String, Object)) As Boolean
        ' One ? per column. For example, columns {"A","B"} into table T give "INSERT INTO T (A,B)
        ' VALUES (?,?)".
        Dim marks As String = String.Join(",", Array.ConvertAll(Columns, Function(c) "?"))
        ' Values are read from the dictionary in column order and passed through
        ' GRecord.ParameterValue, so the ? marks and the values line up. Keys not listed in
        ' Columns are ignored.
        Return db.ExecuteParameterQuery("INSERT INTO " & Table & " (" & String.Join(",", Columns) & ") VALUES (" & marks & ")", Array.ConvertAll(Columns, Function(c) GRecord.ParameterValue(Values(c))))
    End Function

    '--- Stock taken down for the sales (GStock's adjustment)

    ''' <summary>
    ''' The company's cash states accounted between StartDate and EndDate (of CashState's model,
    ''' cash desk and cashier when given) with sales of the ticket whose stock is not yet taken
    ''' down, into List.
    ''' </summary>
    Public Function GetNotStoredCSList(ByVal CompanyCode As GBString, ByVal CashState As GCashState, ByVal TicketCode As GBString, ByVal TicketMinUnit As Integer,
                                       ByVal StartDate As GBDate, ByVal EndDate As GBDate, ByRef List As GCollectionGCashState) As Boolean
        ' Both ends of the date range are included, unlike the one-day range in
        ' FindFirstCashState.
        Dim condition As String = "CompanyCode=? AND AccountingDate>=? AND AccountingDate<=?"
        Dim values As New List(Of Object) From {CompanyCode.Value, StartDate.Value, EndDate.Value}
        ' Reads each of the three GBString properties of CashState by name through reflection, so
        ' CashState must not be Nothing. An empty value adds no filter: model "M1", an empty cash
        ' desk and user "U" add "AND CashDeskModelCode=? AND UserCode=?", with the values pushed
        ' in that order.
        For Each c As String In {"CashDeskModelCode", "CashDeskCode", "UserCode"}
            Dim v As String = CType(GetType(GCashState).GetProperty(c).GetValue(CashState, Nothing), GBString).Value
            If v <> "" Then
                condition &= " AND " & c & "=?"
                values.Add(v)
            End If
        Next
        ' Keeps a cash state only if at least one of its sales of this ticket and minimum unit
        ' still has IsAlreadyStored=0. The ticket's two values are added last because their ?
        ' marks come last in the text.
        condition &= " AND EXISTS (SELECT 1 FROM SaleOperation S WHERE S.CompanyCode=CashState.CompanyCode AND S.CashState_InternalRef=CashState.InternalRef" &
                     " AND S.TicketCode=? AND S.TicketMinUnit=? AND S.IsAlreadyStored=0) ORDER BY AccountingDate, PositionNumber"
        values.Add(TicketCode.Value)
        values.Add(TicketMinUnit)
        Dim found As List(Of GCashState) = FindCashStates("GetNotStoredCSList", condition, values.ToArray())
        ' List is always replaced, so after a failed query the caller gets an empty collection
        ' together with False.
        List = New GCollectionGCashState()
        If found Is Nothing Then Return False
        For Each cs As GCashState In found
            ' Keyed by InternalRef; the company is fixed by the query.
            List.Add(cs, cs.InternalRef.Value)
        Next
        Return True
    End Function

    ''' <summary>Marks the sales of the ticket in the cash state CashState.</summary>
    Public Function UpdateIsAlreadyStored(ByVal CashState As GCashState, ByVal TicketCode As GBString, ByVal TicketMinUnit As Integer, ByVal Value As GBBoolean, ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = Base("UpdateIsAlreadyStored")
        ' Sets the flag to Value on every sale of this ticket and minimum unit in the cash state,
        ' whatever its current value, so passing False puts them back into GetNotStoredCSList's
        ' results.
        Return GRecord.InTransaction(db, GCommit, Function() db.ExecuteParameterQuery("UPDATE SaleOperation SET IsAlreadyStored=? WHERE CompanyCode=? AND CashState_InternalRef=? AND TicketCode=? AND TicketMinUnit=?",
                                                                                      GRecord.ParameterValue(Value), CashState.CompanyCode.Value, CashState.InternalRef.Value, TicketCode.Value, TicketMinUnit))
    End Function

    '--- Invoicing filters of the ride contracts

    ''' <summary>The first filter of the customer in the sale price group into Filter; FindNextInvoicingFilter gives the others.</summary>
    Public Function FindFirstInvoicingFilter(ByVal ContractCustomerCode As GBString, ByVal SalePriceGroupCode As GBString, ByRef Filter As GInvoicingFilter) As Boolean
        ' Matches the customer and SalePriceGroup_Code, then resets the cursor as
        ' FindFirstCashState does.
        mvarFilters = GRecord.FindAll(Of GInvoicingFilter)(Base("FindFirstInvoicingFilter"), "InvoicingFilter", GInvoicingFilter.Columns, "ContractCustomerCode=? AND SalePriceGroup_Code=?", ContractCustomerCode.Value, SalePriceGroupCode.Value)
        mvarFilterIndex = -1
        Return FindNextInvoicingFilter(Filter)
    End Function
    Public Function FindNextInvoicingFilter(ByRef Filter As GInvoicingFilter) As Boolean
        ' Returns False when there was no query, when the query failed, or when the last filter
        ' has been given.
        If mvarFilters Is Nothing OrElse mvarFilterIndex + 1 >= mvarFilters.Count Then Return False
        mvarFilterIndex += 1
        If Filter Is Nothing Then Filter = New GInvoicingFilter()
        GRecord.CopyFrom(Filter, mvarFilters(mvarFilterIndex), GInvoicingFilter.Columns)
        Return True
    End Function

    '--- Invoicing of the sales (SaleOperation) and of the customer orders' operations (OrderOperation)

    ''' <summary>
    ''' Records that the invoice InvoiceCode of the company bills the operations (Table: Sale or
    ''' Order) of the contract customer sold in its tickets and accounted from StartDate (when
    ''' given) to EndDate, not yet billed that way, limited to the tickets of the invoice group
    ''' GroupCode and to the vouchers LimitVoucherString (SQL literals joined by commas) when given.
    ''' </summary>
    Private Function Invoicing(ByVal Table As String, ByVal Kind As EInvoicing, ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal StartDate As GBDate, ByVal EndDate As GBDate,
                               ByVal GroupCode As GBString, ByVal ContractCustomerCode As GBString, ByVal LimitVoucherString As String, ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = Base("Invoicing" & Table & "Operation")
        ' Sales invoices use BInvoice. Discounts and commissions share BDiscount, so an operation
        ' billed by a discount invoice is no longer picked up by a commission invoice, and the
        ' other way round.
        Dim flag As String = If(Kind = EInvoicing.ESale, "BInvoice", "BDiscount")
        ' The first three ? marks are constants selected into every row: the invoice's company,
        ' its code and the kind, which fill Invoice_CompanyCode, Invoice_Code and InvoiceType of
        ' the link table. Only operations of the invoice's own company tickets, not yet flagged,
        ' and accounted up to EndDate are taken.
        Dim select_ As String = "SELECT S.CompanyCode, S.CashState_InternalRef, S.InternalRef, ?, ?, ? FROM " & Table & "Operation S, CashState CS" &
                                " WHERE CS.CompanyCode=S.CompanyCode AND CS.InternalRef=S.CashState_InternalRef AND S.ContractCustomerCode=? AND S.TicketCompanyCode=?" &
                                " AND S." & flag & "=0 AND CS.AccountingDate<=?"
        ' The values follow the ? marks in text order, which is why the optional StartDate and
        ' group values are appended in the same order their conditions are added.
        Dim values As New List(Of Object) From {CompanyCode.Value, InvoiceCode.Value, CInt(Kind), ContractCustomerCode.Value, CompanyCode.Value, EndDate.Value}
        ' Discount and commission invoicing pass Nothing here, so they take everything up to
        ' EndDate with no lower bound.
        If StartDate IsNot Nothing Then
            select_ &= " AND CS.AccountingDate>=?"
            values.Add(StartDate.Value)
        End If
        If GroupCode IsNot Nothing AndAlso GroupCode.Value <> "" Then
            select_ &= " AND EXISTS (SELECT 1 FROM GroupTicket G WHERE G.Group_CompanyCode=? AND G.Group_Type=? AND G.Group_Code=?" &
                       " AND G.Ticket_CompanyCode=S.TicketCompanyCode AND G.Ticket_Code=S.TicketCode AND G.Ticket_MinUnit=S.TicketMinUnit)"
            ' The group type is given as the enum member's name in capitals, so it must match how
            ' the GroupTicket rows store the invoice type.
            values.AddRange({CompanyCode.Value, GData.GDeclaration.EGroupTypeCode.EGTCInvoice.ToString().ToUpperInvariant(), GroupCode.Value})
        End If
        ' Inserted word for word, with no parameter: the string 'A','B' gives " AND S.Voucher IN
        ' ('A','B')".
        If Not String.IsNullOrEmpty(LimitVoucherString) Then select_ &= " AND S.Voucher IN (" & LimitVoucherString & ")"
        ' The link rows are inserted first and Mark runs only if that worked, since Mark finds the
        ' operations to flag through those links. Both steps run in the same InTransaction lambda
        ' with the caller's GCommit.
        Return GRecord.InTransaction(db, GCommit, Function() db.ExecuteParameterQuery("INSERT INTO " & Links(Table, Kind) & " (" & Table & "Operation_CompanyCode, " & Table & "Operation_CashStateRef, " &
                                                                                      Table & "Operation_InternalRef, Invoice_CompanyCode, Invoice_Code, InvoiceType) " & select_, values.ToArray()) AndAlso
                                                            Mark(db, Table, flag, 1, CompanyCode, InvoiceCode, Kind))
    End Function

    ''' <summary>
    ''' The links of the invoices to the operations they bill: the sales in ...OperationInvoice (what
    ''' the invoicing's turnover counts as invoiced), their discounts and commissions apart.
    ''' </summary>
    Private Shared Function Links(ByVal Table As String, ByVal Kind As EInvoicing) As String
        ' "Sale" with ESale gives SaleOperationInvoice. Discount and commission of "Sale" both
        ' give SaleOperationDiscountInvoice, where InvoiceType tells them apart.
        Return Table & If(Kind = EInvoicing.ESale, "OperationInvoice", "OperationDiscountInvoice")
    End Function

    ''' <summary>Sets the flag of the operations the invoice bills (the kind Kind, or discount and commission).</summary>
    Private Function Mark(ByVal db As GMDB, ByVal Table As String, ByVal Flag As String, ByVal Value As Integer, ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal Kind As EInvoicing) As Boolean
        ' Flags every operation linked to this invoice in the matching kind, not only the ones
        ' just inserted; links already present for the same invoice simply get the same flag
        ' again.
        Return db.ExecuteParameterQuery("UPDATE " & Table & "Operation SET " & Flag & "=? WHERE EXISTS (SELECT 1 FROM " & Links(Table, Kind) & " I WHERE I." & Table & "Operation_CompanyCode=" & Table & "Operation.CompanyCode" &
                                        " AND I." & Table & "Operation_CashStateRef=" & Table & "Operation.CashState_InternalRef AND I." & Table & "Operation_InternalRef=" & Table & "Operation.InternalRef" &
                                        " AND I.Invoice_CompanyCode=? AND I.Invoice_Code=? AND " & If(Kind = EInvoicing.ESale, "I.InvoiceType=0", "I.InvoiceType<>0") & ")", Value, CompanyCode.Value, InvoiceCode.Value)
    End Function

    ''' <summary>Undoes what the invoice billed (Kind ESale: the sales; else the discounts and commissions).</summary>
    Private Function UnInvoicing(ByVal Table As String, ByVal Kind As EInvoicing, ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = Base("UnInvoicing" & Table & "Operation")
        ' The flags are cleared before the links are deleted, because Mark finds the operations
        ' through the links. Deleting them first would leave the operations flagged with nothing
        ' to find them by.
        Return GRecord.InTransaction(db, GCommit, Function() Mark(db, Table, If(Kind = EInvoicing.ESale, "BInvoice", "BDiscount"), 0, CompanyCode, InvoiceCode, Kind) AndAlso
                                                            db.ExecuteParameterQuery("DELETE FROM " & Links(Table, Kind) & " WHERE Invoice_CompanyCode=? AND Invoice_Code=? AND " &
                                                                                     If(Kind = EInvoicing.ESale, "InvoiceType=0", "InvoiceType<>0"), CompanyCode.Value, InvoiceCode.Value))
    End Function

    Public Function InvoicingSaleOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal StartDate As GBDate, ByVal EndDate As GBDate, ByVal GroupCode As GBString, ByVal ContractCustomerCode As GBString, ByVal LimitVoucherString As String, ByVal GCommit As Boolean) As Boolean
        Return Invoicing("Sale", EInvoicing.ESale, CompanyCode, InvoiceCode, StartDate, EndDate, GroupCode, ContractCustomerCode, LimitVoucherString, GCommit)
    End Function
    Public Function InvoicingOrderOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal StartDate As GBDate, ByVal EndDate As GBDate, ByVal GroupCode As GBString, ByVal ContractCustomerCode As GBString, ByVal LimitVoucherString As String, ByVal GCommit As Boolean) As Boolean
        Return Invoicing("Order", EInvoicing.ESale, CompanyCode, InvoiceCode, StartDate, EndDate, GroupCode, ContractCustomerCode, LimitVoucherString, GCommit)
    End Function
    ''' <summary>The discount (or commission) of a contract customer is billed on everything sold to the end date.</summary>
    Public Function InvoicingDiscountSaleOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal EndDate As GBDate, ByVal GroupCode As GBString, ByVal ContractCustomerCode As GBString, ByVal LimitVoucherString As String, ByVal GCommit As Boolean) As Boolean
        ' No StartDate is passed, so everything accounted up to EndDate that carries no BDiscount
        ' flag is billed.
        Return Invoicing("Sale", EInvoicing.EDiscount, CompanyCode, InvoiceCode, Nothing, EndDate, GroupCode, ContractCustomerCode, LimitVoucherString, GCommit)
    End Function
    Public Function InvoicingCommissionSaleOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal EndDate As GBDate, ByVal GroupCode As GBString, ByVal ContractCustomerCode As GBString, ByVal LimitVoucherString As String, ByVal GCommit As Boolean) As Boolean
        ' Uses the discount link table and the BDiscount flag, and differs from the discount
        ' invoicing only in the InvoiceType value stored.
        Return Invoicing("Sale", EInvoicing.ECommission, CompanyCode, InvoiceCode, Nothing, EndDate, GroupCode, ContractCustomerCode, LimitVoucherString, GCommit)
    End Function
    Public Function InvoicingDiscountOrderOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal EndDate As GBDate, ByVal GroupCode As GBString, ByVal ContractCustomerCode As GBString, ByVal LimitVoucherString As String, ByVal GCommit As Boolean) As Boolean
        Return Invoicing("Order", EInvoicing.EDiscount, CompanyCode, InvoiceCode, Nothing, EndDate, GroupCode, ContractCustomerCode, LimitVoucherString, GCommit)
    End Function
    Public Function InvoicingCommissionOrderOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal EndDate As GBDate, ByVal GroupCode As GBString, ByVal ContractCustomerCode As GBString, ByVal LimitVoucherString As String, ByVal GCommit As Boolean) As Boolean
        Return Invoicing("Order", EInvoicing.ECommission, CompanyCode, InvoiceCode, Nothing, EndDate, GroupCode, ContractCustomerCode, LimitVoucherString, GCommit)
    End Function
    Public Function UnInvoicingSaleOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal GCommit As Boolean) As Boolean
        Return UnInvoicing("Sale", EInvoicing.ESale, CompanyCode, InvoiceCode, GCommit)
    End Function
    Public Function UnInvoicingOrderOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal GCommit As Boolean) As Boolean
        Return UnInvoicing("Order", EInvoicing.ESale, CompanyCode, InvoiceCode, GCommit)
    End Function
    Public Function UnInvoicingDiscountSaleOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal GCommit As Boolean) As Boolean
        ' Also undoes a commission invoice, since EDiscount makes UnInvoicing act on every
        ' InvoiceType<>0 link and clear BDiscount.
        Return UnInvoicing("Sale", EInvoicing.EDiscount, CompanyCode, InvoiceCode, GCommit)
    End Function
    Public Function UnInvoicingDiscountOrderOperation(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal GCommit As Boolean) As Boolean
        Return UnInvoicing("Order", EInvoicing.EDiscount, CompanyCode, InvoiceCode, GCommit)
    End Function
End Class

''' <summary>Each part's handle on the accounts: every instance gives the same GGAccount (GA).</summary>
Public Class GAGlobal
    ''' <summary>
    ''' Created once when GAGlobal is first used and shared by all its instances and by
    ''' GAccountGlobal.
    ''' </summary>
    Private Shared ReadOnly mvarGA As New GGAccount()

    Friend Shared ReadOnly Property Instance() As GGAccount
        Get
            Return mvarGA
        End Get
    End Property
    ''' <summary>
    ''' New GAGlobal().GA and the module's GA return the same object, so an Init done through either
    ''' is seen by both.
    ''' </summary>
    Public ReadOnly Property GA() As GGAccount
        Get
            Return mvarGA
        End Get
    End Property
End Class

''' <summary>The accounts' global object for files that import GAccount.</summary>
Public Module GAccountGlobal
    Public ReadOnly Property GA() As GGAccount
        Get
            ' Goes through the Friend Instance property, so no GAGlobal object has to be created.
            Return GAGlobal.Instance
        End Get
    End Property
End Module
