' Reads, writes and prices rental rows for articles handed out on client badges, using the Rental
' table and its RentalHisto archive through SQL text built from GBasic value objects. Lookup
' methods run a query into the shared MyResult set and copy rows into GRental objects through
' LoadFindRental, so each query and its load must run back to back. Write methods send their SQL
' either to a GQuery object, when GRentI.ByQuery is set, or to GGlobal.MDB, where they begin and
' end a transaction only when GCommit is True. Pricing enters at CalculatePrice, which picks
' TreatOneDay or TreatSeveralDay; both scale a day price from FindDayPrice by the ReturnCoeff
' brackets and discount rates kept in GRentI.RConfig. ExchangeArticle closes a rented row and
' creates its replacement, while FindForReturnArticle and CalculateExchange total and mark what a
' client still has to pay, filling the ReturnRentals and ExchangeRentals collections on GRentI.
Option Strict Off
Option Explicit On
Imports GBasic.GMDBResultSet
Imports GBasic.GBGlobal
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' Registered for COM under the ProgId in the attribute. Every query method of an instance shares
''' the MyResult field, so two lookups on the same instance cannot be interleaved without one
''' overwriting the other's rows.
''' </summary>
<System.Runtime.InteropServices.ProgId("GMRental_NET.GMRental")> Public Class GMRental


    ''' <summary>
    ''' Filled by ExecuteQueryWithResult in each lookup method and read by LoadFindRental, which
    ''' always takes the row the set is currently positioned on.
    ''' </summary>
    Dim MyResult As GBasic.GMDBResultSet 'object to use the result
    ''' <summary>
    ''' Written in ExchangeArticle's same-day branch.
    ''' </summary>
    Private ExchangeSeveralDay As Boolean
    Private OldDurationExchange As New GBasic.GBDouble
    Private NewDurationExchange As New GBasic.GBDouble
    ''' <summary>
    ''' Set to True for the length of ExchangeArticle and reset to False on each of its exit paths;
    ''' CalculatePrice reads it and skips raising a real price up to the paid estimate while an
    ''' exchange is being priced.
    ''' </summary>
    Private Exchange As Boolean
  
    '*****************************VERSION AVEC INTERFACE********************************************************
    Public Function FindRental(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBDouble, ByRef Rental As GRental) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer

        metok = True

        query = "SELECT CompanyCode, InternalRef, ClientCode, BadgeNumber, DivisionBadgeNumber, "
        query = query & " TicketCode, TicketMinUnit, ArticleCode, ArticleSize,ArticleModelCode,StartDate, EstimateDiscountRate, EstimateEndDate, "
        query = query & " RealDiscountRate, RealEndDate, EstimatePrice, RealPrice, EstimatePayed, RealPayed, "
        query = query & " PackagePriceGroup, OldExchangeCode, NewExchangeCode, DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, Calculate, State,InsertDate,UpdateDate"
        query = query & " FROM Rental "
        ' VBtoSQLEgal supplies both the comparison and the value, which is why no equals sign is
        ' written after the column name; InternalRef uses VBtoSQL with an explicit equals sign
        ' instead.
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND InternalRef = " & InternalRef.VBtoSQL

        ' nbRecord receives the row count that the check below uses to demand a single match.
        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok Then
            ' Zero rows and several rows both fail with the EFindRental warning, so Rental is only
            ' filled when the key picks out one row.
            If nbRecord <> 1 Then
                GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRental", CompanyCode.Value & " " & InternalRef.Value, "", 0, "") 'init the error object
                If nbRecord > 1 Then
                    MyResult.Close()
                End If
                metok = False
            Else
                ' LoadFindRental reads MyResult's current row, so it has to run before the set is
                ' closed.
                LoadFindRental(Rental)
                MyResult.Close()
            End If
        Else
            ' A failed query logs the same warning as a missing row, so callers cannot tell the
            ' two cases apart from the return value alone.
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRental", CompanyCode.Value & " " & InternalRef.Value, "", 0, "") 'init the error object
        End If

        FindRental = metok

    End Function
    ''' <summary>
    ''' Same single-row lookup as FindRental, but against RentalHisto, the archive that
    ''' ReturnArticle and PaymentArticle insert paid rows into.
    ''' </summary>
    Public Function FindRentalHisto(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBDouble, ByRef Rental As GRental) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer


        metok = True

        query = "SELECT CompanyCode, InternalRef, ClientCode, BadgeNumber, DivisionBadgeNumber, "
        query = query & " TicketCode, TicketMinUnit, ArticleCode, ArticleSize,ArticleModelCode,StartDate, EstimateDiscountRate, EstimateEndDate, "
        query = query & " RealDiscountRate, RealEndDate, EstimatePrice, RealPrice, EstimatePayed, RealPayed, "
        query = query & " PackagePriceGroup, OldExchangeCode, NewExchangeCode, DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, Calculate, State,InsertDate,UpdateDate"
        query = query & " FROM RentalHisto "
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND InternalRef = " & InternalRef.VBtoSQL

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok Then
            If nbRecord <> 1 Then
                GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRental", CompanyCode.Value & " " & InternalRef.Value, "", 0, "") 'init the error object
                If nbRecord > 1 Then
                    MyResult.Close()
                End If
                metok = False
            Else
                LoadFindRental(Rental)
                MyResult.Close()
            End If
        Else
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRentalhisto", CompanyCode.Value & " " & InternalRef.Value, "", 0, "") 'init the error object
        End If

        FindRentalHisto = metok

    End Function
    ''' <summary>
    ''' Inserts a full Rental row from the given object. Like every write method here it has two
    ''' paths: with GRentI.ByQuery the SQL is handed to a GQuery on GRentI.DSN together with
    ''' GCommit; otherwise it runs on GGlobal.MDB, inside its own transaction only when GCommit is
    ''' True, and on failure the error context fields are filled.
    ''' </summary>
    Public Function AddNewRental(ByVal Rental As GRental, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'used to put the sentence
        Dim Myquery As New GGQuery.GQuery

        metok = True 'init to true

        ' A fresh InternalRef is assigned on the passed Rental before the INSERT is built, so the
        ' new row and the object carry the same key, which UpdateRental and DeleteRental later
        ' match on.
        Rental.InternalRef.Value = UpgradeSupport.GBasicGBGlobal_definst.GB.InternalRef()

        query = " INSERT INTO Rental (CompanyCode,InternalRef,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode, StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,OldExchangeCode,NewExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "Exchangedate, Calculate,State,InsertDate,UpdateDate)"
        query = query & " VALUES (" & Rental.CompanyCode.VBtoSQL
        query = query & "," & Rental.InternalRef.VBtoSQL
        query = query & "," & Rental.ClientCode.VBtoSQL
        query = query & "," & Rental.BadgeNumber.VBtoSQL
        ' A DivisionBadgeNumber of 0 is stored as NULL; the badge lookups and
        ' TreatDivisionBadgeNumber keep the same convention by turning 0 into an IS NULL test.
        query = query & "," & If(Rental.DivisionBadgeNumber.Value = 0, "NULL", Rental.DivisionBadgeNumber.VBtoSQL)
        query = query & "," & Rental.TicketCode.VBtoSQL
        query = query & "," & Rental.TicketMinunit.VBtoSQL
        query = query & "," & Rental.articleCode.VBtoSQL
        query = query & "," & Rental.ArticleSize.VBtoSQL
        query = query & "," & Rental.ArticleModelCode.VBtoSQL
        ' Date and boolean fields are rendered with GGlobal.MDB.BaseType, so their SQL literals
        ' follow the database type in use.
        query = query & "," & Rental.startDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.EstimateDiscountRate.VBtoSQL
        query = query & "," & Rental.EstimateEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.RealDiscountRate.VBtoSQL
        query = query & "," & Rental.RealEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.EstimatePrice.VBtoSQL
        query = query & "," & Rental.realPrice.VBtoSQL
        query = query & "," & Rental.EstimatePayed.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.RealPayed.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.PackagePriceGroup.VBtoSQL
        query = query & "," & Rental.OldExchangeCode.VBtoSQL
        query = query & "," & Rental.NewExchangeCode.VBtoSQL
        query = query & "," & Rental.DurationExchange.VBtoSQL
        query = query & "," & Rental.SeveralDayExchange.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.ExchangeDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.Calculate.VBtoSQL(GGlobal.MDB.BaseType)
        ' State is an enum value concatenated as its number, with no conversion method.
        query = query & "," & Rental.State
        query = query & "," & Rental.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & ")"

        ' On the GQuery path the error context below is not filled; only the returned flag reports
        ' failure.
        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
        Else
            ' With GCommit False nothing is begun or ended here, leaving transaction control to
            ' the caller.
            If GCommit Then metok = GGlobal.MDB.BeginTransaction

            If metok Then
                ' The statement runs only if the transaction opened; with GCommit False metok is
                ' still True from its initial value.
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If GCommit Then
                ' EndTransaction receives the outcome flag, so one call settles the transaction
                ' whether the insert worked or not.
                GGlobal.MDB.EndTransaction(metok)
            End If

            ' Only Class, Method and Info are set on GRentI.Error here, unlike the lookups, which
            ' call Init with an error code.
            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "AddNewRental"
                GRentI.Error.Info = Rental.CompanyCode.Value & " " & Rental.InternalRef.Value
            End If
        End If

        AddNewRental = metok
    End Function

    ''' <summary>
    ''' Rewrites every column except CompanyCode, InternalRef and InsertDate for the row keyed by
    ''' CompanyCode and InternalRef. The running result is kept in the function name itself, so each
    ''' step reads and writes UpdateRental directly.
    ''' </summary>
    Public Function UpdateRental(ByVal Rental As GRental, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim Myquery As New GGQuery.GQuery

        UpdateRental = True 'init to true

        query = "UPDATE Rental SET ClientCode=" & Rental.ClientCode.VBtoSQL
        query = query & ", BadgeNumber=" & Rental.BadgeNumber.VBtoSQL
        ' Same rule as on insert: a division badge number of 0 is written as NULL.
        query = query & ", DivisionBadgeNumber=" & If(Rental.DivisionBadgeNumber.Value = 0, "NULL", Rental.DivisionBadgeNumber.VBtoSQL)
        query = query & ", TicketCode=" & Rental.TicketCode.VBtoSQL
        query = query & ", TicketMinUnit=" & Rental.TicketMinunit.VBtoSQL
        query = query & ", ArticleCode=" & Rental.articleCode.VBtoSQL
        query = query & ", ArticleSize=" & Rental.ArticleSize.VBtoSQL
        query = query & ", ArticleModelCode=" & Rental.ArticleModelCode.VBtoSQL
        query = query & ", StartDate=" & Rental.startDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", EstimateDiscountRate=" & Rental.EstimateDiscountRate.VBtoSQL
        query = query & ", EstimateEndDate=" & Rental.EstimateEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", RealDiscountRate=" & Rental.RealDiscountRate.VBtoSQL
        query = query & ", RealEndDate=" & Rental.RealEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", EstimatePrice=" & Rental.EstimatePrice.VBtoSQL
        query = query & ", RealPrice=" & Rental.realPrice.VBtoSQL
        query = query & ", EstimatePayed=" & Rental.EstimatePayed.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", RealPayed=" & Rental.RealPayed.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", PackagePriceGroup=" & Rental.PackagePriceGroup.VBtoSQL
        query = query & ", OldExchangeCode=" & Rental.OldExchangeCode.VBtoSQL
        query = query & ", NewExchangeCode=" & Rental.NewExchangeCode.VBtoSQL
        query = query & ", DurationExchange=" & Rental.DurationExchange.VBtoSQL
        query = query & ", SeveralDayExchange=" & Rental.SeveralDayExchange.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", ExchangeDate=" & Rental.ExchangeDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", Calculate=" & Rental.Calculate.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", State=" & Rental.State
        query = query & ", UpdateDate=" & Rental.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        ' The key columns sit only in the WHERE clause, so an update never changes which row a
        ' rental is.
        query = query & " WHERE CompanyCode" & Rental.CompanyCode.VBtoSQLEgal()
        query = query & " AND InternalRef =" & Rental.InternalRef.VBtoSQL

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            UpdateRental = Myquery.AddNew(GCommit)
        Else

            ' As in AddNewRental, a transaction is opened only when GCommit is True; otherwise the
            ' initial True lets the update run.
            If GCommit Then UpdateRental = GGlobal.MDB.BeginTransaction

            If UpdateRental Then
                UpdateRental = GGlobal.MDB.ExecuteQuery(query)
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((UpdateRental))
            End If

            If Not UpdateRental Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "UpdateRental"
                GRentI.Error.Info = Rental.CompanyCode.Value & " " & Rental.InternalRef.Value
            End If
        End If

    End Function

    ''' <summary>
    ''' Deletes the Rental row keyed by CompanyCode and InternalRef, using the same two execution
    ''' paths and transaction rule as AddNewRental.
    ''' </summary>
    Public Function DeleteRental(ByVal Rental As GRental, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim Myquery As New GGQuery.GQuery

        metok = True 'init to true

        query = "DELETE FROM Rental"

        query = query & " WHERE CompanyCode" & Rental.CompanyCode.VBtoSQLEgal()
        query = query & " AND InternalRef =" & Rental.InternalRef.VBtoSQL

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
        Else
            If GCommit Then
                metok = GGlobal.MDB.BeginTransaction()
            End If

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "DeleteRental"
                GRentI.Error.Info = Rental.CompanyCode.Value & " " & Rental.InternalRef.Value
            End If
        End If

        DeleteRental = metok
    End Function
    ''' <summary>
    ''' Same as DeleteRental but removes the matching row from RentalHisto.
    ''' </summary>
    Public Function DeleteRentalHisto(ByVal Rental As GRental, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim Myquery As New GGQuery.GQuery

        metok = True 'init to true

        query = "DELETE FROM RentalHisto"

        query = query & " WHERE CompanyCode" & Rental.CompanyCode.VBtoSQLEgal()
        query = query & " AND InternalRef =" & Rental.InternalRef.VBtoSQL

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
        Else
            If GCommit Then
                metok = GGlobal.MDB.BeginTransaction()
            End If

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "DeleteRentalHisto"
                GRentI.Error.Info = Rental.CompanyCode.Value & " " & Rental.InternalRef.Value
            End If
        End If

        DeleteRentalHisto = metok
    End Function
    ''' <summary>
    ''' Collects every Rental row of a client, whatever its State, into a Collection keyed by
    ''' InternalRef.
    ''' </summary>
    Public Function FindRentalWithClientCode(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByRef Rentals As Collection) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer

        metok = True

        query = "SELECT CompanyCode,InternalRef,State,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,OldExchangeCode,NewExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, Calculate, State,InsertDate,UpdateDate"
        query = query & " FROM Rental "
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & ClientCode.VBtoSQLEgal

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok Then
            ' With no rows the warning is logged and the function exits before its final
            ' assignment, so the caller receives the default False.
            If nbRecord = 0 Then
                GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRentalWithClientCode", CompanyCode.Value & " " & ClientCode.Value, "", 0, "") 'init the error object
                metok = False
                Exit Function
            End If
            Do While Not MyResult.EOF
                ' A Dim with New inside the loop body creates a new GRental on each pass, so every
                ' collection entry is a separate object filled from its own row.
                Dim LRental As New GRental
                LoadFindRental(LRental)
                ' Keys are InternalRef values; adding a key the collection already holds raises an
                ' error, so the passed collection should not already contain these rentals.
                Rentals.Add(LRental, LRental.InternalRef.Value)
                LRental = Nothing
                MyResult.MoveNext()
            Loop

            MyResult.Close()
        Else
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRentalWithClientCode", CompanyCode.Value & " " & ClientCode.Value, "", 0, "") 'init the error object
        End If

        FindRentalWithClientCode = metok
    End Function
    ''' <summary>
    ''' Like FindRentalWithClientCode, but limited to rows still in the ERSRent state on one badge,
    ''' and filling a GCollectionGRental.
    ''' </summary>
    Public Function FindRentalsWithBadgeNumber(ByVal CompanyCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByRef Rentals As GCollectionGRental) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentence
        Dim nbRecord As Integer

        metok = True

        query = "SELECT CompanyCode,InternalRef,State,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,OldExchangeCode,NewExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, Calculate, State,InsertDate,UpdateDate"
        query = query & " FROM Rental"
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        ' Only rentals still out are returned; returned rows (ERSStock) stay in the table until
        ' paid but are excluded here.
        query = query & " AND State=" & CStr(GDeclaration.ERentState.ERSRent)

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        ' An empty result is folded into failure, so zero rows takes the Else branch and logs the
        ' warning.
        metok = metok And (nbRecord > 0)
        If metok Then

            Do While Not MyResult.EOF
                Dim LRental As New GRental
                LoadFindRental(LRental)
                Rentals.Add(LRental, LRental.InternalRef.Value)
                LRental = Nothing
                MyResult.MoveNext()
            Loop

            MyResult.Close()
        Else
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRentalWithBadgeNumber", CompanyCode.Value & " " & BadgeNumber.Value, "", 0, "") 'init the error object
        End If

        FindRentalsWithBadgeNumber = metok
    End Function
    ''' <summary>
    ''' Collects every Rental row for one article code, in any state; FindClientWithArticleCode
    ''' filters these down to rented ones.
    ''' </summary>
    Public Function FindRentalWithArticleCode(ByVal CompanyCode As GBasic.GBString, ByVal articleCode As GBasic.GBString, ByRef Rentals As Collection) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer

        metok = True

        query = "SELECT CompanyCode,InternalRef,State,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,OldExchangeCode,NewExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, Calculate, State,InsertDate,UpdateDate"
        query = query & " FROM Rental "
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ArticleCode" & articleCode.VBtoSQLEgal

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok Then
            ' No row is a failure: the warning is logged and the early exit leaves the default
            ' False as the result.
            If nbRecord = 0 Then
                GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRentalWithArticleCode", CompanyCode.Value & " " & articleCode.Value, "", 0, "") 'init the error object
                metok = False
                Exit Function
            End If
            Do While Not MyResult.EOF
                Dim LRental As New GRental
                LoadFindRental(LRental)
                Rentals.Add(LRental, LRental.InternalRef.Value)
                LRental = Nothing
                MyResult.MoveNext()
            Loop

            MyResult.Close()
        Else
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindRentalWithArticleCode", CompanyCode.Value & " " & articleCode.Value, "", 0, "") 'init the error object
        End If

        FindRentalWithArticleCode = metok
    End Function
    ''' <summary>
    ''' Copies the current MyResult row into frental, field by field. The caller must have a
    ''' successful query open and positioned on a row; the loops advance the set themselves between
    ''' calls.
    ''' </summary>
    Private Sub LoadFindRental(ByRef frental As GRental)

        frental.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode"))
        ' InternalRef and State are assigned straight from the column value; every other field
        ' goes through its own SQLToVB conversion.
        frental.InternalRef.Value = MyResult.rdoColumns("InternalRef").Value
        frental.ClientCode.SQLToVB(MyResult.rdoColumns("ClientCode"))
        frental.BadgeNumber.SQLToVB(MyResult.rdoColumns("BadgeNumber"))
        frental.DivisionBadgeNumber.SQLToVB(MyResult.rdoColumns("DivisionBadgeNumber"))
        frental.TicketCode.SQLToVB(MyResult.rdoColumns("TicketCode"))
        frental.TicketMinunit.SQLToVB(MyResult.rdoColumns("TicketMinUnit"))
        frental.articleCode.SQLToVB(MyResult.rdoColumns("ArticleCode"))
        frental.ArticleSize.SQLToVB(MyResult.rdoColumns("ArticleSize"))
        frental.ArticleModelCode.SQLToVB(MyResult.rdoColumns("ArticleModelCode"))
        frental.startDate.SQLToVB(MyResult.rdoColumns("StartDate"))
        frental.EstimateDiscountRate.SQLToVB(MyResult.rdoColumns("EstimateDiscountRate"))
        frental.EstimateEndDate.SQLToVB(MyResult.rdoColumns("EstimateEndDate"))
        frental.RealDiscountRate.SQLToVB(MyResult.rdoColumns("RealDiscountRate"))
        frental.RealEndDate.SQLToVB(MyResult.rdoColumns("RealEndDate"))
        frental.EstimatePrice.SQLToVB(MyResult.rdoColumns("EstimatePrice"))
        frental.realPrice.SQLToVB(MyResult.rdoColumns("RealPrice"))
        ' Boolean columns take GGlobal.MDB.BaseType, mirroring how they are rendered on write.
        frental.EstimatePayed.SQLToVB(MyResult.rdoColumns("EstimatePayed"), GGlobal.MDB.BaseType)
        frental.RealPayed.SQLToVB(MyResult.rdoColumns("RealPayed"), GGlobal.MDB.BaseType)
        frental.PackagePriceGroup.SQLToVB(MyResult.rdoColumns("PackagePriceGroup"))
        frental.OldExchangeCode.SQLToVB(MyResult.rdoColumns("OldExchangeCode"))
        frental.NewExchangeCode.SQLToVB(MyResult.rdoColumns("NewExchangeCode"))
        frental.DurationExchange.SQLToVB(MyResult.rdoColumns("DurationExchange"))
        frental.SeveralDayExchange.SQLToVB(MyResult.rdoColumns("SeveralDayExchange"), GGlobal.MDB.BaseType)
        frental.ExchangeDate.SQLToVB(MyResult.rdoColumns("ExchangeDate"))
        frental.Calculate.SQLToVB(MyResult.rdoColumns("Calculate"), GGlobal.MDB.BaseType)
        frental.State = MyResult.rdoColumns("State").Value
        frental.InsertDate.SQLToVB(MyResult.rdoColumns("InsertDate"))
        frental.UpdateDate.SQLToVB(MyResult.rdoColumns("UpdateDate"))
    End Sub

    ''' <summary>
    ''' Returns the distinct clients who currently hold the given article, added to Clients keyed by
    ''' client code.
    ''' </summary>
    Public Function FindClientWithArticleCode(ByVal CompanyCode As GBasic.GBString, ByVal articleCode As GBasic.GBString, ByRef Clients As Collection) As Boolean
        Dim metok As Boolean
        Dim myrentals As New Collection
        Dim myrental As New GRental
        Dim myclient As New GGCLient.GClient

        metok = True
        ' If no Rental row exists for the article the lookup fails, myrentals stays empty, the
        ' loop is skipped and False is returned.
        metok = FindRentalWithArticleCode(CompanyCode, articleCode, myrentals)


        For Each myrental In myrentals
            ' Rows of the article that are no longer rented are passed over.
            If myrental.State = GDeclaration.ERentState.ERSRent Then
                myclient = New GGCLient.GClient
                ' metok holds the outcome of the latest client lookup only: a missing client sets
                ' it False, the loop goes on, and a later successful lookup sets it back to True.
                metok = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(CompanyCode, myrental.ClientCode, myclient)
                If metok Then
                    ' The Contains check keeps one entry per client even when the same client
                    ' holds several rentals of the article.
                    If Not Clients.Contains(myclient.Code.Value) Then Clients.Add(myclient, myclient.Code.Value)
                Else
                    metok = False
                End If
            End If
        Next myrental

        FindClientWithArticleCode = metok

    End Function

    ''' <summary>
    ''' Returns True when at least one ERSRent row exists for the article in the company; only
    ''' InternalRef is selected since the count alone decides.
    ''' </summary>
    Public Function IsAlreadyRent(ByVal CompanyCode As GBasic.GBString, ByVal articleCode As GBasic.GBString) As Boolean
        Dim myRental As New GRental
        Dim metok As Boolean
        Dim myquery As String

        Dim mysrs As GBasic.GMDBResultSet = Nothing
        Dim justdelivered As Boolean
        Dim nbRec As Integer

        ' Any runtime error jumps to the handler, which reports False.
        On Error GoTo ERR_Renamed
        myquery = "SELECT InternalRef FROM rental "
        myquery = myquery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        myquery = myquery & " AND ArticleCode" & articleCode.VBtoSQLEgal
        myquery = myquery & " AND State = " & GDeclaration.ERentState.ERSRent

        metok = GGlobal.MDB.ExecuteQueryWithResult(myquery, mysrs, nbRec)
        If metok Then
            ' metok becomes False when the query succeeds with no row, and stays False when the
            ' query itself fails.
            If nbRec > 0 Then
                metok = True
                mysrs.Close()
            Else
                metok = False
            End If
        End If

        IsAlreadyRent = metok
        Exit Function

ERR_Renamed:
        IsAlreadyRent = False
    End Function

    ''' <summary>
    ''' Returns True when the query finds no ERSRent row for the client under the badge condition
    ''' built by VBtoSQLDiff. A query failure returns False, while a runtime error returns True.
    ''' </summary>
    Public Function AllReturned(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString) As Boolean
        Dim myRental As New GRental
        Dim metok As Boolean
        Dim myquery As String

        Dim mysrs As GBasic.GMDBResultSet = Nothing
        Dim justdelivered As Boolean
        Dim nbRec As Integer

        On Error GoTo ERR_Renamed
        myquery = "SELECT internalref FROM rental "
        myquery = myquery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        myquery = myquery & " AND ClientCode" & ClientCode.VBtoSQLEgal
        myquery = myquery & " AND State = " & GDeclaration.ERentState.ERSRent
        myquery = myquery & " AND badgeNumber" & BadgeNumber.VBtoSQLDiff

        metok = GGlobal.MDB.ExecuteQueryWithResult(myquery, mysrs, nbRec)
        If metok Then
            ' Any matching rented row means the client still holds an article, so the result is
            ' False.
            If nbRec > 0 Then
                metok = False
                mysrs.Close()
            Else
                metok = True
            End If
        End If

        AllReturned = metok
        Exit Function

ERR_Renamed:
        AllReturned = True
    End Function

    ''' <summary>
    ''' Loads the single rented row for an article on one client badge and division into Rental;
    ''' zero or several matches fail with the warning.
    ''' </summary>
    Public Function FindArticleOnBadge(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByVal articleCode As GBasic.GBString, ByRef Rental As GRental) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer

        metok = True

        query = "SELECT CompanyCode,InternalRef,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,oldExchangeCode,newExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, Calculate, State,InsertDate,UpdateDate"
        query = query & " FROM Rental "
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & ClientCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        ' A division number of 0 matches rows whose DivisionBadgeNumber is NULL, the form in which
        ' AddNewRental stores 0.
        If DivisionBadgeNumber.Value <> 0 Then
            query = query & " AND DivisionBadgeNumber=" & DivisionBadgeNumber.VBtoSQL
        Else
            query = query & " AND DivisionBadgeNumber is NULL "
        End If
        query = query & " AND ArticleCode" & articleCode.VBtoSQLEgal
        ' Only ERSRent rows qualify; FindArticleOnBadge2 runs the same filter on ERSStock rows
        ' instead.
        query = query & " AND state = " & GDeclaration.ERentState.ERSRent

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok Then
            If nbRecord <> 1 Then
                GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindArticleOnBadge", CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value, "", 0, "") 'init the error object
                metok = False
                If nbRecord > 1 Then
                    MyResult.Close()
                End If
            Else
                LoadFindRental(Rental)
                MyResult.Close()
            End If
        Else
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindArticleOnBadge", CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value, "", 0, "") 'init the error object
        End If

        FindArticleOnBadge = metok
    End Function

    ''' <summary>
    ''' Sets the article code on the rented rows of one client badge and division.
    ''' </summary>
    Public Function SetArticleCode(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByVal TicketCode As GBasic.GBString, ByVal TicketMinunit As GBasic.GBInteger, ByVal articleCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim Myquery As New GGQuery.GQuery
        Dim LArticle As New GGArticle.GArticle

        metok = True 'init to true

        query = "UPDATE Rental SET ArticleCode=" & articleCode.VBtoSQL

        ' When the article is found, ticket code, size and model follow it; otherwise only
        ' ArticleCode changes and the other columns keep their values.
        If LArticle.Find(CompanyCode, articleCode) Then
            query = query & ", ticketCode = " & LArticle.TicketCode.VBtoSQL
            query = query & ", ArticleSize = " & LArticle.Size.VBtoSQL
            query = query & ", ArticleModelCode = " & LArticle.ModelCode.VBtoSQL
        End If

        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & ClientCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        If DivisionBadgeNumber.Value <> 0 Then
            query = query & " AND DivisionBadgeNumber=" & DivisionBadgeNumber.VBtoSQL
        Else
            query = query & " AND DivisionBadgeNumber is NULL "
        End If
        ' The filter has no article or ticket condition, so every ERSRent row on that badge and
        ' division receives the update.
        query = query & " AND state = " & GDeclaration.ERentState.ERSRent

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
        Else
            If GCommit Then metok = GGlobal.MDB.BeginTransaction

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "SetArticleCode"
                GRentI.Error.Info = CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value
            End If
        End If

        SetArticleCode = metok
    End Function

    ''' <summary>
    ''' Replaces articleCode with NewArticleCode on one badge in two statements: the first repoints
    ''' rows whose NewExchangeCode named the old article, the second rewrites the article row
    ''' itself.
    ''' </summary>
    Public Function ChangeArticleCode(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByVal articleCode As GBasic.GBString, ByVal NewArticleCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim Myquery As New GGQuery.GQuery
        Dim LArticle As New GGArticle.GArticle
        Dim exchangeQuery As String

        metok = True 'init to true

        ' Keeping NewExchangeCode in step matters because exchange chains are followed by article
        ' code, as CalculateExchange does through OldExchangeCode.
        exchangeQuery = "UPDATE Rental SET NewExchangeCode =" & NewArticleCode.VBtoSQL
        exchangeQuery = exchangeQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        exchangeQuery = exchangeQuery & " AND ClientCode" & ClientCode.VBtoSQLEgal
        exchangeQuery = exchangeQuery & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        If DivisionBadgeNumber.Value <> 0 Then
            exchangeQuery = exchangeQuery & " AND DivisionBadgeNumber=" & DivisionBadgeNumber.VBtoSQL
        Else
            exchangeQuery = exchangeQuery & " AND DivisionBadgeNumber is NULL "
        End If
        exchangeQuery = exchangeQuery & " AND NewExchangeCode" & articleCode.VBtoSQLEgal

        query = "UPDATE Rental SET ArticleCode=" & NewArticleCode.VBtoSQL
        ' Size and model follow the new article when it is found; TicketCode is not touched,
        ' unlike SetArticleCode.
        If LArticle.Find(CompanyCode, NewArticleCode) Then
            query = query & ", ArticleSize =" & LArticle.Size.VBtoSQL
            query = query & ", ArticleModelCode =" & LArticle.ModelCode.VBtoSQL
        End If
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & ClientCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        If DivisionBadgeNumber.Value <> 0 Then
            query = query & " AND DivisionBadgeNumber=" & DivisionBadgeNumber.VBtoSQL
        Else
            query = query & " AND DivisionBadgeNumber is NULL "
        End If
        query = query & " AND ArticleCode" & articleCode.VBtoSQLEgal

        ' On the GQuery path each statement is sent on its own, and the returned flag comes from
        ' the second one.
        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = exchangeQuery
            metok = Myquery.AddNew(GCommit)
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
        Else
            If GCommit Then metok = GGlobal.MDB.BeginTransaction

            ' On the direct path the second update runs only if the first succeeded, and both fall
            ' inside one transaction when GCommit is True.
            If metok Then
                metok = GGlobal.MDB.ExecuteQuery(exchangeQuery)
            End If
            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "ChangeArticleCode"
                GRentI.Error.Info = CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value
            End If
        End If

        ChangeArticleCode = metok
    End Function

    ''' <summary>
    ''' Cancels the row identified by ticket code and minimum unit on one badge and division: it
    ''' becomes ERSStock, ends now, is priced 0 and is flagged as calculated.
    ''' </summary>
    Public Function CancelArticle(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByVal TicketCode As GBasic.GBString, ByVal TicketMinunit As GBasic.GBInteger, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim Myquery As New GGQuery.GQuery
        Dim myDate As New GBasic.GBDate
        Dim calculate As New GBasic.GBBoolean

        metok = True 'init to true
        ' One Now() reading is used for RealEndDate.
        myDate.Value = Now()
        calculate.Value = True

        query = "UPDATE Rental SET state = " & GDeclaration.ERentState.ERSStock
        query = query & ", RealEndDate = " & myDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        ' Real price 0 means a cancelled row contributes nothing when FindForReturnArticle sums
        ' calculated rows.
        query = query & ", RealPrice = 0"
        query = query & ", Calculate =" & calculate.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & ClientCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        If DivisionBadgeNumber.Value <> 0 Then
            query = query & " AND DivisionBadgeNumber=" & DivisionBadgeNumber.VBtoSQL
        Else
            query = query & " AND DivisionBadgeNumber is NULL "
        End If
        ' The row is picked by ticket and minimum unit rather than by article, and the filter has
        ' no state condition.
        query = query & " AND TicketCode" & TicketCode.VBtoSQLEgal
        query = query & " AND TicketMinunit=" & TicketMinunit.VBtoSQL

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
        Else
            If GCommit Then metok = GGlobal.MDB.BeginTransaction

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "CancelArticle"
                GRentI.Error.Info = CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value
            End If
        End If

        CancelArticle = metok
    End Function

    ''' <summary>
    ''' Swaps the rented article on a badge for NewArticleCode: the current row is closed and priced
    ''' up to the swap, and a copy of it becomes a new rented row for the new article with an
    ''' estimated price. Both writes share one transaction begun here.
    ''' </summary>
    Public Function ExchangeArticle(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByVal articleCode As GBasic.GBString, ByVal NewArticleCode As GBasic.GBString) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim LRental As New GRental
        Dim LRental1 As New GRental
        Dim ExchangeDate As New GBasic.GBDate
        Dim StartDate As New GBasic.GBDate
        Dim EndDate1 As New GBasic.GBDate
        Dim DR As New GBasic.GBDouble
        Dim NegativeDR As New GBasic.GBDouble
        Dim Myprice As New GBasic.GBDouble
        Dim OldDayPrice As New GBasic.GBDouble
        Dim NewDayPrice As New GBasic.GBDouble
        Dim LArticle As New GGArticle.GArticle
        Dim mydate As String

        ' The flag stays True for the whole call so CalculatePrice does not raise exchange prices
        ' to a paid estimate.
        Exchange = True

        ' The same rented row is loaded twice into two separate objects: LRental becomes the
        ' closed old leg and LRental1 the template for the new leg, inheriting client, badge,
        ' division, price group and DurationExchange.
        metok = FindArticleOnBadge(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, articleCode, LRental)

        If metok Then metok = FindArticleOnBadge(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, articleCode, LRental1)
        If Not metok Then
            Exchange = False
            ExchangeArticle = False
            Exit Function
        End If

        ExchangeDate.Value = Now
        ' StartDate is the later of the rental's start and now, so a rental that starts in the
        ' future is swapped at its own start.
        If LRental.startDate.Value > Now Then
            StartDate.Value = LRental.startDate.Value
        Else
            StartDate.Value = Now
        End If
        ' An estimated end already in the past is moved to now on the new leg, so its estimate
        ' does not end before it starts.
        If LRental.EstimateEndDate.Value < Now Then
            LRental1.EstimateEndDate.Value = Now
        End If


        ' SeveralDayExchange records whether the original start and the new leg's estimated end
        ' fall on different days; CalculatePrice uses it to choose between one-day and several-day
        ' pricing.
        If LRental.startDate.IsDayEgalTo(LRental1.EstimateEndDate) Then
            LRental.SeveralDayExchange.Value = False
            LRental1.SeveralDayExchange.Value = False
        Else
            LRental.SeveralDayExchange.Value = True
            LRental1.SeveralDayExchange.Value = True
        End If

        ' The old leg ends at StartDate, points to the new article through NewExchangeCode and
        ' leaves the rented state.
        LRental.RealEndDate.Value = StartDate.Value
        LRental.RealPayed.Value = False
        LRental.NewExchangeCode.Value = NewArticleCode.Value
        LRental.State = GDeclaration.ERentState.ERSStock

        ' Without the new article in the catalogue the exchange aborts before any write, resetting
        ' the Exchange flag first.
        metok = LArticle.Find(CompanyCode, NewArticleCode)
        If Not metok Then
            Exchange = False
            ExchangeArticle = False
            Exit Function
        End If

        LRental1.TicketCode.Value = LArticle.TicketCode.Value
        LRental1.TicketMinunit.Value = LArticle.TicketMinUnit.Value
        LRental1.articleCode.Value = NewArticleCode.Value
        LRental1.ArticleSize.Value = LArticle.Size.Value
        LRental1.ArticleModelCode.Value = LArticle.ModelCode.Value
        LRental1.startDate.Value = StartDate.Value
        ' OldExchangeCode links the new leg back to the old article; CalculateExchange and
        ' FindForReturnArticle follow this link.
        LRental1.OldExchangeCode.Value = articleCode.Value
        LRental1.EstimatePayed.Value = False
        LRental1.RealPayed.Value = False
        LRental1.realPrice.Value = 0 'cancel the real price for hotel bar
        LRental1.State = GDeclaration.ERentState.ERSRent
        LRental1.RealDiscountRate.Value = 0
        ' The new leg is still running, so its real end date is cleared.
        LRental1.RealEndDate.SetDateNull()

        'if thee ArticleCode is null the price is 0
        metok = FindDayPrice(LRental, OldDayPrice)
        ' Both day prices are read with FindDayPrice, each from its own rental's price group,
        ' ticket and start date; these results are overwritten before they are used.
        metok = FindDayPrice(LRental1, NewDayPrice)

        ' Same-day case: the rental started today and does not span days, so the old leg is free
        ' and the new leg keeps the original start.
        If LRental.startDate.IsToday And (Not LRental.SeveralDayExchange.Value) Then
            ExchangeSeveralDay = False
            LRental.RealPrice.Value = 0
            LRental1.startDate.Value = LRental.startDate.Value
            LRental1.ExchangeDate.Value = Now
            ' The larger of the two day prices is kept in DurationExchange only when it exceeds
            ' the rate already stored. Example: old 20, new 25, stored 22 gives 25; with stored 30
            ' the new leg keeps the 30 it was loaded with.
            If OldDayPrice.Value < NewDayPrice.Value Then
                If NewDayPrice.Value > LRental.DurationExchange.Value Then
                    LRental1.DurationExchange.Value = NewDayPrice.Value
                End If
            Else
                If OldDayPrice.Value > LRental.DurationExchange.Value Then
                    LRental1.DurationExchange.Value = OldDayPrice.Value
                End If
            End If
            ' This class's CalculatePrice computes an estimate to the new leg's estimated end, not
            ' a real price.
            metok = CalculatePrice(LRental1, LRental1.EstimateEndDate, False, Myprice)
            LRental1.EstimatePrice.Value = Myprice.Value
        Else
            'calculate the price for the old article
            If VB6.Format(LRental.ExchangeDate.Value, "dd/mm/yy") <> VB6.Format(Now, "dd/mm/yy") Then
                ' When the last exchange was not today, the larger of the two day prices becomes
                ' the new leg's rate; when it was today, the stored rate is kept unless the new
                ' day price exceeds it.
                If OldDayPrice.Value < NewDayPrice.Value Then
                    LRental1.DurationExchange.Value = NewDayPrice.Value
                Else
                    LRental1.DurationExchange.Value = OldDayPrice.Value
                End If
            Else
                If LRental.DurationExchange.Value < NewDayPrice.Value Then
                    LRental1.DurationExchange.Value = NewDayPrice.Value
                Else
                    LRental1.DurationExchange.Value = LRental.DurationExchange.Value
                End If
            End If
            ' A start still in the future means the swap happens before use, so the old leg ends
            ' and the new leg starts at that moment.
            If StartDate.Value > Now Then 'it means that the client come after 6h
                LRental.RealEndDate.Value = StartDate.Value
                LRental1.startDate.Value = StartDate.Value
                OldDayPrice.Value = 0
            Else
                ' At or after ReportHour the swap counts for the next day: the old leg ends today
                ' at EndHour, the new one starts tomorrow at StartHour and is charged at its own
                ' day price.
                If VB6.Format(Now, "hh:nn:ss") >= VB6.Format(GGlobal.GRentI.RConfig.ReportHour.Value, "hh:nn:ss") Then 'New Day (report)
                    LRental.RealEndDate.Value = CDate(VB6.Format(Now, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss"))
                    LRental1.startDate.Value = CDate(VB6.Format(DateAdd(DateInterval.Day, 1, Now), "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss"))
                    LRental1.DurationExchange.Value = NewDayPrice.Value
                Else
                    ' Before ReportHour the old leg ends yesterday at EndHour and the new one
                    ' starts today at StartHour, but never earlier than the old leg's start.
                    LRental.RealEndDate.Value = CDate(VB6.Format(DateAdd(DateInterval.Day, -1, Now), "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss"))
                    LRental1.startDate.Value = CDate(VB6.Format(Now, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss"))
                    If LRental1.startDate.Value < LRental.startDate.Value Then
                        LRental1.startDate.Value = LRental.startDate.Value
                    End If
                End If
            End If
            LRental1.ExchangeDate.Value = Now
            ' If the new start now lies after the estimated end, the estimate is moved to EndHour
            ' on the start day, so the estimated period cannot be negative.
            If LRental1.startDate.Value > LRental1.EstimateEndDate.Value Then
                LRental1.EstimateEndDate.Value = CDate(VB6.Format(LRental1.startDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss"))
            End If
            ' The old leg is free when it started after its estimated end or has not started yet.
            If LRental.startDate.Value > LRental.EstimateEndDate.Value Or StartDate.Value > Now Then
                Myprice.Value = 0
            Else
                ' If the computed end falls before the old start, the end is set to the start and
                ' the price to 0; otherwise the rental object's own CalculatePrice computes a real
                ' price up to the end.
                If LRental.startDate.Value > LRental.RealEndDate.Value Then
                    Myprice.Value = 0
                    LRental.RealEndDate.Value = LRental.startDate.Value
                Else
                    metok = LRental.CalculatePrice(LRental.RealEndDate, True, Myprice)
                End If
            End If
            LRental.realPrice.Value = Myprice.Value
            'calculate the anticipate price for the NewArticleCode
            metok = LRental1.CalculatePrice(LRental1.EstimateEndDate, False, Myprice)
            LRental1.EstimatePrice.Value = Myprice.Value
        End If



        ' The transaction opens only if the last price calculation succeeded; then the old row is
        ' updated and the new row added, each with GCommit False so neither commits on its own.
        If metok Then
            metok = GGlobal.MDB.BeginTransaction
        End If
        If metok Then
            metok = LRental.Update(False)
        End If
        If metok Then
            metok = LRental1.AddNew(False)
        End If

        ' EndTransaction receives the combined flag, so the update and the insert are settled
        ' together.
        GGlobal.MDB.EndTransaction((metok))

        Exchange = False
        ExchangeArticle = metok
    End Function

    ''' <summary>
    ''' Creates a new rented row for an article on a client badge, filled from the article's
    ''' catalogue data, with a start time that depends on ReportHour and the company's default price
    ''' group.
    ''' </summary>
    Public Function AddArticle(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByVal articleCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim LRental As New GRental
        Dim LArticle As New GGArticle.GArticle
        Dim mydate As String
        Dim PG As New GData.GPriceGroup

        ' An unknown article returns False before anything is built or written.
        metok = LArticle.Find(CompanyCode, articleCode)

        If metok Then
            LRental.CompanyCode.Value = CompanyCode.Value
            LRental.ClientCode.Value = ClientCode.Value
            LRental.BadgeNumber.Value = BadgeNumber.Value
            LRental.DivisionBadgeNumber.Value = DivisionBadgeNumber.Value
            LRental.TicketCode.Value = LArticle.TicketCode.Value
            LRental.TicketMinunit.Value = LArticle.TicketMinUnit.Value
            LRental.articleCode.Value = articleCode.Value
            LRental.ArticleSize.Value = LArticle.Size.Value
            LRental.ArticleModelCode.Value = LArticle.ModelCode.Value
            'verify the time of the insert for initialize the rent
            If CDate(VB6.Format(Now, "hh:nn:ss")) > GGlobal.GRentI.RConfig.ReportHour.Value Then
                ' After ReportHour the rental starts the next day at StartHour. Example: with
                ' ReportHour 17:00 and StartHour 09:00, an article handed out at 18:30 on Monday
                ' starts Tuesday 09:00; one handed out at 10:00 starts at once.
                mydate = VB6.Format(DateAdd(DateInterval.Day, 1, Now), "dd/mm/yy")
                mydate = mydate & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")
                LRental.startDate.Value = CDate(mydate)
            Else
                LRental.startDate.Value = Now
            End If


            LRental.EstimateDiscountRate.Value = 0
            ' Estimated and real end dates start out null, and all prices and discounts start at
            ' zero.
            LRental.EstimateEndDate.SetDateNull()
            LRental.RealDiscountRate.Value = 0
            LRental.RealEndDate.SetDateNull()
            LRental.EstimatePrice.Value = 0
            LRental.realPrice.Value = 0
            LRental.EstimatePayed.Value = False
            LRental.RealPayed.Value = False
            ' Without a default price group the rental gets an empty group code.
            If UpgradeSupport.GDataGDGlobal_definst.GD.FindDefaultPriceGroup(CompanyCode, PG) Then
                LRental.PackagePriceGroup.Value = PG.Code.Value
            Else
                LRental.PackagePriceGroup.Value = ""
            End If
            LRental.State = GDeclaration.ERentState.ERSRent
            LRental.InsertDate.Value = Now
            LRental.UpdateDate.Value = Now


            ' The insert goes through the GRental object's own AddNew with the caller's GCommit.
            metok = LRental.AddNew(GCommit)
        End If

        AddArticle = metok
    End Function

    ''' <summary>
    ''' Computes the price of Rental up to EndDate, as a real price when real is True or an estimate
    ''' otherwise. A single day without a several-day exchange goes through TreatOneDay, anything
    ''' longer through TreatSeveralDay; the result is then rounded and, in some cases, raised to the
    ''' paid estimate.
    ''' </summary>
    Public Function CalculatePrice(ByVal Rental As GRental, ByVal EndDate As GBasic.GBDate, ByVal real As Boolean, ByRef Price As GBasic.GBDouble) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim TestNumberOfDay As New GBasic.GBDouble
        Dim oldexchange As Boolean

        'read the duration price
        metok = FindDayPrice(Rental, TestNumberOfDay)

        'check if it is today's rent
        If Rental.startDate.IsDayEgalTo(EndDate) And (Not Rental.SeveralDayExchange.Value) Then
            'not really exchange
            'the TestNumberOfDay is not enough
            If TestNumberOfDay.Value < Rental.DurationExchange.Value Then
                ' On a single day, an exchange rate stored in DurationExchange that exceeds the
                ' ticket's day price replaces it. Example: day price 20, DurationExchange 25
                ' prices the day at 25.
                TestNumberOfDay.Value = Rental.DurationExchange.Value
            End If
            ' TestNumberOfDay holds the day price, not a count of days, despite its name.
            metok = TreatOneDay(Rental, EndDate, real, TestNumberOfDay, Price)
        Else
            'several days rent
            metok = TreatSeveralDay(Rental, EndDate, real, TestNumberOfDay, Price)
        End If

        'test, necessary because it's possible to calculate
        'i.e: salCHANGEPRIX group & Cashier not allowed to change prices (in the config)
        If metok Then Price.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(Price.Value, GData.GDeclaration.ERoundMode.ERMRound)

        'borne inf et sup
        If (Not Exchange) And Rental.articleCode.Value <> "" And (Not GGlobal.GRentI.RConfig.Repayment.Value) And real Then
            ' The floor applies only outside an exchange, for a rental with an article, when
            ' RConfig.Repayment is off, for real prices, and when the cashier lacks SRChangePrice.
            ' Example: estimate 30 already paid, computed 22, result 30.
            If (Not GRentI.Cashier.Allow("SRChangePrice")) And Price.Value < Rental.EstimatePrice.Value And Rental.EstimatePayed.Value Then
                Price.Value = Rental.EstimatePrice.Value
            End If
        End If

        ' The returned flag reflects the chosen pricing routine; the day-price lookup's result is
        ' overwritten.
        CalculatePrice = metok
    End Function
    ''' <summary>
    ''' Prices a single-day rental as DayPrice times the ReturnCoeff coefficient for the minutes
    ''' from start to EndDate. Example: 150 minutes with Coeff4HValue 4 falls in the first bracket
    ''' (150 ≤ 240), so the price is DayPrice times Coeff4H.
    ''' </summary>
    Public Function TreatOneDay(ByVal Rental As GRental, ByVal EndDate As GBasic.GBDate, ByVal real As Boolean, ByVal DayPrice As GBasic.GBDouble, ByRef Price As GBasic.GBDouble) As Boolean
        Dim metok As Boolean 'used to know if return is OK

        metok = True

        Price.Value = DayPrice.Value * ReturnCoeff(GBasic.GBDate.GDateDiff(DateInterval.Minute, Rental.startDate.Value, EndDate.Value))

        TreatOneDay = metok
    End Function
    ''' <summary>
    ''' Prices a rental spanning days in three parts: the first partial day by hour coefficient, the
    ''' full days between at the day price, and the last day by time bands; then, for estimates
    ''' only, it applies a discount keyed by the counted days.
    ''' </summary>
    Public Function TreatSeveralDay(ByVal Rental As GRental, ByVal EndDate As GBasic.GBDate, ByVal real As Boolean, ByVal DayPrice As GBasic.GBDouble, ByRef Price As GBasic.GBDouble) As Boolean
        Dim metok As Integer 'used to know if return is OK
        Dim HoursMinutes1 As Double
        Dim HoursMinutes2 As Double
        Dim HoursMinutes3 As Double
        Dim ComputeDate As New GBasic.GBDate
        Dim ComputeDate1 As New GBasic.GBDate
        Dim tdr As Short
        Dim ComputeD1 As New GBasic.GBDouble
        Dim NumberOfDay As Double
        Dim DRbyHour As Double
        Dim DRbyDay As Double
        Dim dohoursComputed As Boolean
        Dim discountKey As String

        'Init
        metok = 1
        Price.Value = 0

        ComputeDate.Value = Rental.startDate.Value

        ' Both times are put on a common date with the hh:nn:ss format, so the difference is
        ' minutes within the first day: to EndDate's time if it is the same day, otherwise to
        ' EndHour.
        If ComputeDate.IsDayEgalTo(EndDate) Then
            HoursMinutes1 = GBasic.GBDate.GDateDiff(DateInterval.Minute, CDate(VB6.Format(ComputeDate.Value, "hh:nn:ss")), CDate(VB6.Format(EndDate.Value, "hh:nn:ss")))
        Else
            HoursMinutes1 = GBasic.GBDate.GDateDiff(DateInterval.Minute, CDate(VB6.Format(ComputeDate.Value, "hh:nn:ss")), CDate(VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss")))
        End If

        ' The first day is capped at Coeff8HValue hours, so a long first day costs at most the
        ' 8-hour coefficient.
        If HoursMinutes1 > GGlobal.GRentI.RConfig.Coeff8HValue.Value * 60 Then
            HoursMinutes1 = GGlobal.GRentI.RConfig.Coeff8HValue.Value * 60
        End If

        DRbyHour = ReturnCoeff(HoursMinutes1)
        ' Without any exchange code the plain day price applies; with either code set, the larger
        ' of the day price and DurationExchange is used, so an exchanged rental keeps the higher
        ' rate it carried.
        If Rental.OldExchangeCode.Value = "" Then
            If Rental.NewExchangeCode.Value = "" Then
                Price.Value = DayPrice.Value * (DRbyHour)
            Else
                'this is the case where change article is done 
                'after 12h on computeDate
                If DayPrice.Value < Rental.DurationExchange.Value Then
                    Price.Value = Rental.DurationExchange.Value * DRbyHour
                Else
                    Price.Value = DayPrice.Value * DRbyHour
                End If
            End If
        Else
            If DayPrice.Value < Rental.DurationExchange.Value Then
                Price.Value = Rental.DurationExchange.Value * DRbyHour
            Else
                Price.Value = DayPrice.Value * DRbyHour
            End If
        End If
        ' DRbyDay counts days for the discount lookup: a first day priced under a full coefficient
        ' counts as half a day, otherwise as a whole one.
        If DRbyHour < 1 Then
            DRbyDay = 0.5
        Else
            DRbyDay = 1
        End If

        If metok Then
            Price.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(Price.Value, GData.GDeclaration.ERoundMode.ERMRound)
        End If

        If Not ComputeDate.IsDayEgalTo(EndDate) Then
            ' Full days run from the day after the start at StartHour to the day before the end at
            ' EndHour. Example: Monday 13:00 to Thursday 10:00 gives Tuesday to Wednesday, a
            ' difference of 1 plus 1, so 2 days.
            ComputeDate.Value = DateAdd(DateInterval.Day, 1, CDate(VB6.Format(ComputeDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")))
            ComputeDate1.Value = DateAdd(DateInterval.Day, -1, CDate(VB6.Format(EndDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss")))
            ' For consecutive days the range is inverted: Monday to Tuesday gives Tuesday
            ' StartHour against Monday EndHour, a difference of -1, so 0 full days.
            NumberOfDay = NumberOfDay + GBasic.GBDate.GDateDiff(DateInterval.Day, ComputeDate.Value, ComputeDate1.Value) + 1
        Else
            NumberOfDay = 0
        End If
        DRbyDay = DRbyDay + NumberOfDay
        If NumberOfDay > 0 Then
            ' Full days are charged at the plain day price and rounded as a block before being
            ' added.
            ComputeD1.Value = DayPrice.Value * NumberOfDay
            Price.Value = Price.Value + UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(ComputeD1.Value, GData.GDeclaration.ERoundMode.ERMRound)
        End If

        If Not Rental.startDate.IsDayEgalTo(EndDate) And NumberOfDay >= 0 Then
            ' The last day is priced by the time of EndDate: up to AdditionalHalfDayHour nothing,
            ' up to StartHour plus HalfDayDuration the 4-hour band and half a day, before
            ' AdditionalNightHour the 8-hour band and one day, later the actual minutes since
            ' StartHour and one day.
            If VB6.Format(EndDate.Value, "hh:nn") <= VB6.Format(GGlobal.GRentI.RConfig.AdditionalHalfDayHour.Value, "hh:nn") Then
                HoursMinutes2 = 0 'no debbit more
            ElseIf VB6.Format(EndDate.Value, "hh:nn") <= VB6.Format(DateAdd(DateInterval.Minute, CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "h")) * 60 + CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "n")), CDate(VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn"))), "hh:nn") Then
                HoursMinutes2 = GGlobal.GRentI.RConfig.Coeff4HValue.Value * 60
                DRbyDay = DRbyDay + 0.5
            ElseIf VB6.Format(EndDate.Value, "hh:nn") < VB6.Format(GGlobal.GRentI.RConfig.AdditionalNightHour.Value, "hh:nn") Then
                HoursMinutes2 = GGlobal.GRentI.RConfig.Coeff8HValue.Value * 60
                DRbyDay = DRbyDay + 1
            Else
                HoursMinutes2 = GBasic.GBDate.GDateDiff(DateInterval.Minute, CDate(VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")), CDate(VB6.Format(EndDate.Value, "hh:nn:ss")))
                DRbyDay = DRbyDay + 1
            End If
            ComputeD1.Value = DayPrice.Value * ReturnCoeff(HoursMinutes2)
            Price.Value = Price.Value + UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(ComputeD1.Value, GData.GDeclaration.ERoundMode.ERMRound)
        Else
            HoursMinutes2 = 0
        End If


        ' Int drops the fraction, so 2.5 counted days look up the rate stored under key "2".
        discountKey = CStr(Int(DRbyDay))
        If FindDR(discountKey, tdr) Then
            ' The discount is applied only to estimates; real prices get their discount later,
            ' from CalculateDR in FindForReturnArticle.
            If Not real Then
                Rental.EstimateDiscountRate.Value = CDbl(tdr)
                Price.Value = Price.Value * (1 - tdr / 100)
            End If
        End If

        TreatSeveralDay = CBool(metok)
    End Function
    ''' <summary>
    ''' Converts a start and end into a duration: whole hours for a same-day period, or a count of
    ''' days in steps of half a day otherwise. DurationType and duration are returned through their
    ''' ByRef parameters, and the function always returns True.
    ''' </summary>
    Public Function CalculateDuration(ByVal startDate As GBasic.GBDate, ByVal EndDate As GBasic.GBDate, ByRef DurationType As GDeclaration.ETypeDuration, ByRef duration As GBasic.GBDouble) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim myDurationMinutes As Double
        Dim mystartDate As New GBasic.GBDate
        Dim myendDate1 As New GBasic.GBDate
        Dim myendDate2 As New GBasic.GBDate

        ' Example for a same-day period: 09:00 to 13:00 is 240 minutes, or 4 hours, with type
        ' ETDHour.
        If startDate.IsDayEgalTo(EndDate) Then
            'check the number of hour
            myDurationMinutes = GBasic.GBDate.GDateDiff(DateInterval.Minute, startDate.Value, EndDate.Value)
            'number of hour
            myDurationMinutes = ((myDurationMinutes / 60) \ 1)
            duration.Value = myDurationMinutes
            DurationType = GDeclaration.ETypeDuration.ETDHour
        Else
            ' The first day counts as 1 when the start is at or before StartHour; otherwise
            ' ReturnDuration turns the hours left before StartHour plus twice Coeff4HValue into
            ' 0.5 or 1.
            DurationType = GDeclaration.ETypeDuration.ETDDay
            'check if it's before 10h
            If (VB6.Format(startDate.Value, "hh:nn:ss") <= VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")) Then
                'duration is 1 day
                duration.Value = 1
            Else
                'between 10h and 18h 
                myendDate2.Value = DateAdd(DateInterval.Hour, 2 * GGlobal.GRentI.RConfig.Coeff4HValue.Value, GGlobal.GRentI.RConfig.StartHour.Value)
                ' Example: StartHour 09:00 and Coeff4HValue 4 put the reference point at 17:00, so
                ' a 14:00 start leaves 3 hours, which is a half day when HalfDayDuration has at
                ' least 3 hours.
                myDurationMinutes = GBasic.GBDate.GDateDiff(DateInterval.Minute, CDate(VB6.Format(startDate.Value, "hh:nn:ss")), CDate(VB6.Format(myendDate2.Value, "hh:nn:ss")))
                'number of hour
                myDurationMinutes = ((myDurationMinutes / 60) \ 1)
                duration.Value = ReturnDuration(myDurationMinutes)
            End If

            ' The days in between are counted the same way as in TreatSeveralDay: from the day
            ' after the start at StartHour to the day before the end at EndHour, plus 1.
            myendDate1.Value = DateAdd(DateInterval.Day, 1, CDate(VB6.Format(startDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")))
            mystartDate.Value = DateAdd(DateInterval.Day, -1, CDate(VB6.Format(EndDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss")))

            duration.Value = duration.Value + (GBasic.GBDate.GDateDiff(DateInterval.Day, myendDate1.Value, mystartDate.Value) + 1)

            'reste le dernier jour
            If VB6.Format(EndDate.Value, "hh:nn:ss") > VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss") Then
                ' An end after EndHour counts the last day as a full day; otherwise the hours
                ' since StartHour give 0, 0.5 or 1.
                duration.Value = duration.Value + 1
            Else
                myDurationMinutes = GBasic.GBDate.GDateDiff(DateInterval.Minute, CDate(VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")), CDate(VB6.Format(EndDate.Value, "hh:nn:ss")))
                'number of hour
                myDurationMinutes = ((myDurationMinutes / 60) \ 1)
                duration.Value = duration.Value + ReturnDuration(myDurationMinutes)
            End If
        End If
        CalculateDuration = True
    End Function
    ''' <summary>
    ''' Works out an end date from a start, a duration type and a duration, roughly inverting
    ''' CalculateDuration; a duration of 0 gives the start itself, and the function always returns
    ''' True.
    ''' </summary>
    Public Function CalculateEndDate(ByVal startDate As GBasic.GBDate, ByVal DurationType As GDeclaration.ETypeDuration, ByVal duration As GBasic.GBDouble, ByRef EndDate As GBasic.GBDate) As Boolean
        Dim strduration As String
        Dim mystartDate As New GBasic.GBDate

        'Adjust the startdate
        mystartDate.Value = startDate.Value

        If duration.Value <> 0 Then
            ' Hour durations are added directly to the start, keeping the end on a clock time
            ' rather than on configured hours.
            If DurationType = GDeclaration.ETypeDuration.ETDHour Then
                'The endDate is at the same day
                EndDate.Value = DateAdd(DateInterval.Hour, duration.Value, mystartDate.Value)
            Else
                ' A day duration under one day lasts HalfDayDuration hours from the start.
                If duration.Value < 1 Then
                    EndDate.Value = DateAdd(DateInterval.Hour, CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "h")), mystartDate.Value)
                Else
                    ' A start after ReportHour is moved to the next day at StartHour before
                    ' counting days, matching how AddArticle starts late rentals.
                    If CDate(VB6.Format(mystartDate.Value, "hh:nn:ss")) > GGlobal.GRentI.RConfig.ReportHour.Value Then
                        mystartDate.Value = DateAdd(DateInterval.Day, 1, CDate(VB6.Format(mystartDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")))
                    End If
                    ' The difference is zero only for whole numbers: 2 goes this way, 2.5 goes to
                    ' the half-day branch.
                    If CShort(duration.Value) - duration.Value = 0 Then 'the numnber of day is complete
                        ' When at most Coeff4HValue hours remain until EndHour on the first day,
                        ' that day is not counted: the end lands duration days later at StartHour
                        ' plus HalfDayDuration. Example: start 15:00, EndHour 17:00, duration 2
                        ' gives two days later at StartHour plus the half day.
                        If GBasic.GBDate.GDateDiff(DateInterval.Hour, CDate(VB6.Format(mystartDate.Value, "hh:nn:ss")), GGlobal.GRentI.RConfig.EndHour.Value) <= CLng(GGlobal.GRentI.RConfig.Coeff4HValue.Value) Then
                            EndDate.Value = DateAdd(DateInterval.Day, duration.Value, CDate(VB6.Format(mystartDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")))
                            EndDate.Value = DateAdd(DateInterval.Hour, CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "h")), EndDate.Value)
                        Else
                            ' Otherwise the first day counts, and the end is at ReportHour on the
                            ' last counted day. Example: start 10:00, duration 2 ends the next day
                            ' at ReportHour.
                            EndDate.Value = DateAdd(DateInterval.Day, duration.Value - 1, CDate(VB6.Format(mystartDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.ReportHour.Value, "hh:nn:ss")))
                        End If
                    Else
                        strduration = CStr(duration.Value)
                        strduration = Mid(CStr(duration.Value), 1, Len(strduration) - 2)
                        ' Half-day durations use the same first-day test as whole ones.
                        If GBasic.GBDate.GDateDiff(DateInterval.Hour, CDate(VB6.Format(mystartDate.Value, "hh:nn:ss")), GGlobal.GRentI.RConfig.EndHour.Value) <= CLng(GGlobal.GRentI.RConfig.Coeff4HValue.Value) Then
                            ' The half day is taken off the duration first, and the end is then
                            ' placed at EndHour after the remaining days.
                            duration.Value = duration.Value - 0.5
                            EndDate.Value = DateAdd(DateInterval.Day, duration.Value, CDate(VB6.Format(mystartDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss")))
                        Else
                            ' Otherwise the end is duration days after the start at StartHour,
                            ' plus HalfDayDuration hours.
                            EndDate.Value = DateAdd(DateInterval.Day, duration.Value, CDate(VB6.Format(mystartDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")))
                            EndDate.Value = DateAdd(DateInterval.Hour, CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "h")), EndDate.Value)
                        End If
                    End If
                End If
            End If
        Else
            EndDate.Value = startDate.Value
        End If

        CalculateEndDate = True
    End Function
    ''' <summary>
    ''' Maps a number of minutes, despite the parameter name, to a price coefficient from RConfig;
    ''' the Case branches are tried in order and the first match wins. Example: with Coeff4HValue 4
    ''' and Coeff8HValue 8, 300 minutes passes the 240 limit and, when HalfDayDuration is under 5
    ''' hours, gets Coeff8H.
    ''' </summary>
    Private Function ReturnCoeff(ByVal Myhour As Double) As Double
        Dim selrecord As Double

        Select Case Myhour
            ' Zero or negative minutes, such as a start after EndHour, cost nothing.
            Case Is <= 0
                selrecord = 0
            Case Is <= GGlobal.GRentI.RConfig.Coeff4HValue.Value * 60  'minute is a double
                selrecord = GGlobal.GRentI.RConfig.Coeff4H.Value
            ' HalfDayDuration and DayDuration are time values; their hour and minute parts are
            ' read with the h and n formats and turned into minutes.
            Case Is <= CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "h")) * 60 + CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "n")) 'minute is a double
                selrecord = GGlobal.GRentI.RConfig.Coeff4H.Value
            Case Is <= GGlobal.GRentI.RConfig.Coeff8HValue.Value * 60
                selrecord = GGlobal.GRentI.RConfig.Coeff8H.Value
            Case Is <= CDbl(VB6.Format(GGlobal.GRentI.RConfig.DayDuration.Value, "h")) * 60 + CDbl(VB6.Format(GGlobal.GRentI.RConfig.DayDuration.Value, "n")) 'minute is a double
                selrecord = GGlobal.GRentI.RConfig.Coeff8H.Value
            Case Is <= GGlobal.GRentI.RConfig.Coeff12HValue.Value * 60
                selrecord = GGlobal.GRentI.RConfig.Coeff12H.Value
            ' Anything beyond Coeff12HValue hours gets the 16-hour coefficient, so this branch
            ' catches every value left after the ones above.
            Case Is > GGlobal.GRentI.RConfig.Coeff12HValue.Value * 60
                selrecord = GGlobal.GRentI.RConfig.Coeff16H.Value
        End Select

        ReturnCoeff = selrecord
    End Function

    ''' <summary>
    ''' Maps a number of hours to 0, 0.5 or 1 day using only the hour part of HalfDayDuration.
    ''' Example: with a 4-hour half day, 3 hours gives 0.5 and 5 hours gives 1.
    ''' </summary>
    Private Function ReturnDuration(ByVal Myhour As Double) As Double
        Dim selrecord As Double

        Select Case Myhour
            Case Is <= 0
                selrecord = 0
            Case Is <= CDbl(VB6.Format(GGlobal.GRentI.RConfig.HalfDayDuration.Value, "h")) 'minute is a double
                selrecord = 0.5
            Case Else
                selrecord = 1
        End Select

        ReturnDuration = selrecord
    End Function

    ''' <summary>
    ''' Looks up the discount rate stored under key s in RConfig.DiscountRates; a missing key raises
    ''' an error, which is caught and turned into False with j unchanged.
    ''' </summary>
    Private Function FindDR(ByRef s As String, ByRef j As Short) As Boolean

        On Error GoTo ERR_Renamed
        j = GGlobal.GRentI.RConfig.DiscountRates.Item(s)

        FindDR = True
        Exit Function

ERR_Renamed:
        FindDR = False
    End Function
    ''' <summary>
    ''' Replaces Rental with the object held under key s in GRentI.BadgeRentals, so changes made
    ''' afterwards land on that shared object; a missing key returns False and leaves Rental as it
    ''' was.
    ''' </summary>
    Private Function FindBR(ByRef s As String, ByRef Rental As GRental) As Boolean

        On Error GoTo ERR_Renamed

        Rental = GGlobal.GRentI.BadgeRentals.Item(s)

        FindBR = True
        Exit Function

ERR_Renamed:
        FindBR = False

    End Function
    ''' <summary>
    ''' Finds the day price of a rental: its price group, then the ticket by code and minimum unit
    ''' within that group, then the price valid at the start date in the main currency. Only the
    ''' last lookup's result is returned.
    ''' </summary>
    Public Function FindDayPrice(ByRef Rental As GRental, ByRef DayPrice As GBasic.GBDouble) As Boolean
        Dim ticket As New GData.GTicket
        Dim priceGroup As New GData.GPriceGroup

        UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(Rental.CompanyCode, Rental.PackagePriceGroup, priceGroup)
        UpgradeSupport.GDataGDGlobal_definst.GD.FindTicketWithoutKeyInPG(priceGroup.Code, Rental.CompanyCode, Rental.TicketCode, Rental.TicketMinunit.Value, ticket)
        FindDayPrice = priceGroup.FindPriceWithDate(ticket, Rental.TicketMinunit.Value, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code, Rental.startDate, DayPrice, False)
    End Function
    ''' <summary>
    ''' Same as FindArticleOnBadge, but matches rows already returned (ERSStock) rather than rented
    ''' ones.
    ''' </summary>
    Public Function FindArticleOnBadge2(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByRef articleCode As GBasic.GBString, ByRef Rental As GRental) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer

        metok = True

        query = "SELECT CompanyCode,InternalRef,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,oldExchangeCode,newExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, calculate,State,InsertDate,UpdateDate"
        query = query & " FROM Rental "
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & ClientCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        If DivisionBadgeNumber.Value <> 0 Then
            query = query & " AND DivisionBadgeNumber=" & DivisionBadgeNumber.VBtoSQL
        Else
            query = query & " AND DivisionBadgeNumber is NULL "
        End If
        query = query & " AND ArticleCode" & articleCode.VBtoSQLEgal
        query = query & " AND State=" & GDeclaration.ERentState.ERSStock

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok Then
            If nbRecord <> 1 Then
                GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindArticleOnBadge", CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value, "", 0, "") 'init the error object
                metok = False
                If nbRecord > 1 Then
                    MyResult.Close()
                End If
            Else
                LoadFindRental(Rental)
                MyResult.Close()
            End If
        Else
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindArticleOnBadge", CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value, "", 0, "") 'init the error object
        End If

        FindArticleOnBadge2 = metok
    End Function

    ''' <summary>
    ''' Prices a client's return at EndDate. It reads all unpaid Rental rows of the client, adds
    ''' already calculated plain rentals to Amount and to ReturnRentals, prices the still-rented
    ''' plain rentals on the given badge, and sets aside rows tied to exchanges to price them
    ''' afterwards by badge.
    ''' </summary>
    Public Function FindForReturnArticle(ByVal CompanyCode As GBasic.GBString, ByVal CliCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef EndDate As GBasic.GBDate, ByRef Amount As GBasic.GBDouble) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer
        Dim MyRental1 As New GRental
        Dim CollBadge As New Collection
        Dim ComputeNumberOfDay As New GBasic.GBDouble
        Dim SaveBadge As New GBasic.GBDate
        Dim SaveEndDate As New GBasic.GBDate
        Dim DR As New GBasic.GBDouble
        Dim nbexist As Boolean
        Dim Myinternalref As String
        Dim Myret As Boolean
        Dim myrental As GRental
        Dim calculate As New GBasic.GBBoolean

        nbexist = False
        calculate.Value = False 'init

        query = "SELECT CompanyCode,InternalRef,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,oldExchangeCode,newExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, calculate, State,InsertDate,UpdateDate"
        query = query & " FROM Rental"
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & CliCode.VBtoSQLEgal
        ' calculate holds False here only to render the RealPayed filter, so only unpaid rows are
        ' read.
        query = query & " AND realPayed = " & calculate.VBtoSQL(GGlobal.MDB.BaseType)
        ' The ordering groups rows by badge and division and then by dates, so the legs of an
        ' exchange come in sequence.
        query = query & " ORDER BY BadgeNumber,DivisionBadgeNumber,startdate,realenddate,OldExchangeCode,InternalRef"

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        Amount.Value = 0
        ' A failed query returns False before Amount is used by any row.
        If Not metok Then Return False
        Do While Not MyResult.EOF
            nbexist = True
            Myinternalref = MyResult.rdoColumns("InternalRef").Value
            ' When the rental is held in GRentI.BadgeRentals, that object is refreshed from the
            ' row and used, so what is computed below reaches the shared object.
            Myret = FindBR(Myinternalref, MyRental1)
            If Myret Then
                LoadFindRental(MyRental1)
                myrental = MyRental1
            Else
                myrental = New GRental
                LoadFindRental(myrental)
            End If
            'treath only article:
            'calculate the article, only if it is the first on the badge
            'if RealEndDate is Monday and we return the article on saturday then the price is based
            'on duration of Monday not the MoneyReceive for the badge
            If myrental.OldExchangeCode.Value = "" And myrental.NewExchangeCode.Value = "" And (myrental.State = GDeclaration.ERentState.ERSStock Or myrental.Calculate.Value) Then
                ' A plain rental already returned or calculated adds what is left to pay. Example:
                ' real price 45 with a paid estimate of 30 adds 15; with the estimate unpaid the
                ' full 45 is added.
                If myrental.EstimatePayed.Value Then
                    Amount.Value = Amount.Value + (myrental.realPrice.Value - myrental.EstimatePrice.Value)
                Else
                    Amount.Value = Amount.Value + myrental.realPrice.Value
                End If
                ' An unpaid estimate is zeroed so it is not treated as a payment later on.
                If Not myrental.EstimatePayed.Value Then myrental.EstimatePrice.Value = 0
                ' ReturnRentals is keyed by InternalRef; adding a rental it already holds raises
                ' an error.
                GGlobal.GRentI.ReturnRentals.Add(myrental, myrental.InternalRef.Value)
            ElseIf myrental.OldExchangeCode.Value = "" And myrental.NewExchangeCode.Value = "" Then
                ' Plain rentals still out are priced only when they sit on the badge being
                ' returned; rentals on other badges are left alone.
                If myrental.BadgeNumber.Value = BadgeNumber.Value Then
                    ' The real price up to EndDate comes from the rental's own CalculatePrice, and
                    ' the discount from CalculateDR over the same period.
                    metok = myrental.CalculatePrice(EndDate, True, ComputeNumberOfDay)
                    metok = CalculateDR(myrental.startDate, EndDate, DR)
                    If metok Then
                        Myinternalref = myrental.InternalRef.Value
                        Myret = FindBR(Myinternalref, MyRental1)
                        ' Results are written only when the rental is held in BadgeRentals, in
                        ' which case myrental is that held object; otherwise the computed price is
                        ' not stored.
                        If Myret Then
                            If myrental.articleCode.Value <> "" Then
                                ' Example: a computed 50 with a 10 percent discount gives 45
                                ' before rounding.
                                myrental.realPrice.Value = ComputeNumberOfDay.Value * (1 - DR.Value / 100)
                                myrental.realPrice.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(myrental.realPrice.Value, GData.GDeclaration.ERoundMode.ERMRound)
                                myrental.RealEndDate.Value = EndDate.Value
                            Else
                                ' A rental with no article costs nothing and ends where it
                                ' started.
                                myrental.realPrice.Value = 0
                                myrental.RealEndDate.Value = myrental.startDate.Value
                            End If
                            If Not myrental.EstimatePayed.Value Then myrental.EstimatePrice.Value = 0
                        End If
                    End If
                End If

            Else
                ' Exchange legs are keyed by trimmed badge and InternalRef, which keeps keys
                ' unique across badges.
                CollBadge.Add(myrental, Trim(myrental.BadgeNumber.Value) & Trim(myrental.InternalRef.Value))
            End If
            MyResult.MoveNext()
        Loop
        If nbexist Then
            MyResult.Close()
        End If

        For Each MyRental1 In CollBadge
            ' The discount is recomputed only for rows that are not the result of an exchange;
            ' other rows reuse the value from the latest earlier computation.
            If MyRental1.OldExchangeCode.Value = "" Then metok = CalculateDR(MyRental1.startDate, EndDate, DR)
            ' Only legs on the badge being returned are priced.
            If MyRental1.BadgeNumber.Value = BadgeNumber.Value Then
                SaveBadge.SetDateNull()
                ' A leg with a real end date that is already back in stock was closed by an
                ' exchange: its stored real price is discounted and it is added to
                ' ExchangeRentals.
                If MyRental1.RealEndDate.Value <> SaveBadge.Value And MyRental1.State = GDeclaration.ERentState.ERSStock Then
                    'there are an Exchange on this badge
                    'but it's a Article return!
                    MyRental1.realPrice.Value = MyRental1.realPrice.Value * (1 - DR.Value / 100)
                    MyRental1.realPrice.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(MyRental1.realPrice.Value, GData.GDeclaration.ERoundMode.ERMRound)
                    MyRental1.RealDiscountRate.Value = DR.Value
                    If Not MyRental1.EstimatePayed.Value Then MyRental1.EstimatePrice.Value = 0
                    GGlobal.GRentI.ExchangeRentals.Add(MyRental1, MyRental1.InternalRef.Value)
                    myrental = MyRental1
                Else
                    ' A leg starting after EndDate is pulled back to EndDate, so its price covers
                    ' no time at all.
                    If MyRental1.startDate.Value > EndDate.Value Then
                        'THERE'S A MISTAKE
                        'this code is pourly doing because treath exchange!!
                        MyRental1.startDate.Value = EndDate.Value
                    End If
                    ' A leg still running is priced up to EndDate with the same discount and
                    ' closed at EndDate.
                    metok = MyRental1.CalculatePrice(EndDate, True, ComputeNumberOfDay)
                    If metok Then
                        MyRental1.realPrice.Value = ComputeNumberOfDay.Value * (1 - DR.Value / 100)
                        MyRental1.realPrice.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(MyRental1.realPrice.Value, GData.GDeclaration.ERoundMode.ERMRound)
                        MyRental1.RealEndDate.Value = EndDate.Value
                        MyRental1.RealDiscountRate.Value = DR.Value
                        If Not MyRental1.EstimatePayed.Value Then MyRental1.EstimatePrice.Value = 0
                    End If
                End If
            End If
        Next MyRental1

        ' The result comes from the latest step that set metok, not from the whole run.
        FindForReturnArticle = metok
    End Function

    ''' <summary>
    ''' Computes the discount rate for the period between startDate and EndDate by counting full
    ''' days and adding extra days for the hours on the first and last days; dr is set only when
    ''' RConfig.DiscountRates has an entry for that count.
    ''' </summary>
    Public Function CalculateDR(ByRef startDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef dr As GBasic.GBDouble) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim NumberOfDay As Double
        Dim SaveEndDate As New GBasic.GBDate
        Dim tdr As Short
        Dim Hourminute As Double
        Dim HoursMinutes As Double
        Dim SaveD As New GBasic.GBDate

        metok = True

        'number of min
        HoursMinutes = GBasic.GBDate.GDateDiff(DateInterval.Minute, CDate(VB6.Format(startDate.Value, "hh:nn:ss")), CDate(VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss")))
        'number of hour
        HoursMinutes = ((HoursMinutes / 60) \ 1)

        ' First-day hours run from the start time to EndHour and are capped at Coeff8HValue.
        If HoursMinutes > GGlobal.GRentI.RConfig.Coeff8HValue.Value Then
            HoursMinutes = GGlobal.GRentI.RConfig.Coeff8HValue.Value
        End If

        If Not startDate.IsDayEgalTo(EndDate) Then
            SaveD.Value = DateAdd(DateInterval.Day, 1, CDate(VB6.Format(startDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")))
            SaveEndDate.Value = DateAdd(DateInterval.Day, -1, CDate(VB6.Format(EndDate.Value, "dd/mm/yy") & " " & VB6.Format(GGlobal.GRentI.RConfig.EndHour.Value, "hh:nn:ss")))
            ' Full days are counted as in TreatSeveralDay, from the day after the start at
            ' StartHour to the day before the end at EndHour.
            NumberOfDay = GBasic.GBDate.GDateDiff(DateInterval.Day, SaveD.Value, SaveEndDate.Value) + 1
        Else
            NumberOfDay = 0
        End If
        If Not startDate.IsDayEgalTo(EndDate) And NumberOfDay >= 0 Then
            'number of min
            Hourminute = GBasic.GBDate.GDateDiff(DateInterval.Minute, CDate(VB6.Format(GGlobal.GRentI.RConfig.StartHour.Value, "hh:nn:ss")), CDate(VB6.Format(EndDate.Value, "hh:nn:ss")))
            'number of hour
            Hourminute = ((Hourminute / 60) \ 1)
        Else
            Hourminute = 0
        End If
        HoursMinutes = HoursMinutes + Hourminute
        ' The hours of the two partial days together add 2 days above Coeff12HValue, or 1 day from
        ' Coeff8HValue. Example: start Monday 14:00, end Wednesday 12:00, StartHour 09:00, EndHour
        ' 18:00 gives 4 plus 3 hours and 1 full day; with Coeff8HValue 8 the key is "1".
        If HoursMinutes > GGlobal.GRentI.RConfig.Coeff12HValue.Value Then
            NumberOfDay = NumberOfDay + 2
        ElseIf HoursMinutes >= GGlobal.GRentI.RConfig.Coeff8HValue.Value Then
            NumberOfDay = NumberOfDay + 1
        End If

        ' A missing key leaves dr unchanged, so the caller sees the previous rate.
        If FindDR(CStr(NumberOfDay), tdr) Then
            dr.Value = CDbl(tdr)
        End If
        CalculateDR = metok
    End Function

    ''' <summary>
    ''' Gives the next division number on a client badge: one more than the highest
    ''' DivisionBadgeNumber among its ERSRent rows, or 1 when there is none. Example: divisions 1
    ''' and 2 in use give 3.
    ''' </summary>
    Public Function FindNextDivisionBadgeNumber(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString) As Short
        Dim Mysrs As GBasic.GMDBResultSet = Nothing
        Dim myquery As String
        Dim nbRecord As Integer

        myquery = " SELECT MAX(divisionbadgenumber) AS MaxDBN FROM Rental "
        myquery = myquery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        myquery = myquery & " AND ClientCode" & ClientCode.VBtoSQLEgal
        myquery = myquery & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        myquery = myquery & " AND state = " & GDeclaration.ERentState.ERSRent

        GGlobal.MDB.ExecuteQueryWithResult(myquery, Mysrs, nbRecord)

        ' MAX returns NULL both with no rows and with only NULL divisions, so either case starts
        ' at 1.
        If IsDBNull(Mysrs.rdoColumns("MaxDBN").Value) Then
            FindNextDivisionBadgeNumber = 1
        Else
            FindNextDivisionBadgeNumber = CShort(Mysrs.rdoColumns("MaxDBN").Value) + 1
        End If

        If Not Mysrs Is Nothing Then
            Mysrs.Close()
        End If


    End Function

    ''' <summary>
    ''' Records a return. If not paid, the rented row becomes ERSStock with its real end, price and
    ''' discount. If paid, the row goes to RentalHisto as ERSStock and is deleted from Rental, the
    ''' insert before the delete so the archive copy exists first.
    ''' </summary>
    Public Function ReturnArticle(ByVal Rental As GRental, ByVal RealPayed As GBasic.GBBoolean, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim querydelete As String
        Dim Myquery As New GGQuery.GQuery
        Dim calculate As New GBasic.GBBoolean

        metok = True 'init to true
        querydelete = ""

        calculate.Value = True
        ' The unpaid path updates the row in place and flags it calculated, which is how
        ' FindForReturnArticle later picks it up for Amount.
        If Not RealPayed.Value Then
            query = "UPDATE Rental SET state = " & GDeclaration.ERentState.ERSStock
            query = query & ", RealEndDate = " & Rental.RealEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
            query = query & ", RealPrice = " & Rental.realPrice.VBtoSQL
            query = query & ", RealDiscountRate = " & Rental.RealDiscountRate.VBtoSQL
            query = query & ", RealPayed = " & RealPayed.VBtoSQL(GGlobal.MDB.BaseType)
            query = query & ", Calculate = " & calculate.VBtoSQL(GGlobal.MDB.BaseType)
            query = query & " WHERE CompanyCode" & Rental.CompanyCode.VBtoSQLEgal
            query = query & " AND ClientCode" & Rental.ClientCode.VBtoSQLEgal
            query = query & " AND BadgeNumber" & Rental.BadgeNumber.VBtoSQLEgal
            ' TreatDivisionBadgeNumber adds the division test, with 0 matching NULL.
            query = TreatDivisionBadgeNumber(query, Rental.DivisionBadgeNumber)
            query = query & " AND ArticleCode" & Rental.articleCode.VBtoSQLEgal
            query = query & " AND state = " & GDeclaration.ERentState.ERSRent
        Else
            ' The paid path sets State on the passed object before the INSERT, so the archived row
            ' is in stock.
            Rental.State = GDeclaration.ERentState.ERSStock
            query = " INSERT INTO Rentalhisto (CompanyCode,InternalRef,ClientCode,BadgeNumber,DivisionBadgeNumber,"
            query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
            query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
            query = query & "PackagePriceGroup,OldExchangeCode,NewExchangeCode,DurationExchange,SeveralDayExchange,"
            query = query & "Exchangedate, Calculate,State,InsertDate,UpdateDate)"
            query = query & " VALUES (" & Rental.CompanyCode.VBtoSQL
            query = query & "," & Rental.InternalRef.VBtoSQL
            query = query & "," & Rental.ClientCode.VBtoSQL
            query = query & "," & Rental.BadgeNumber.VBtoSQL
            query = query & "," & Rental.DivisionBadgeNumber.VBtoSQL
            query = query & "," & Rental.TicketCode.VBtoSQL
            query = query & "," & Rental.TicketMinunit.VBtoSQL
            query = query & "," & Rental.articleCode.VBtoSQL
            query = query & "," & Rental.ArticleSize.VBtoSQL
            query = query & "," & Rental.ArticleModelCode.VBtoSQL
            query = query & "," & Rental.startDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & Rental.EstimateDiscountRate.VBtoSQL
            query = query & "," & Rental.EstimateEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & Rental.RealDiscountRate.VBtoSQL
            query = query & "," & Rental.RealEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & Rental.EstimatePrice.VBtoSQL
            query = query & "," & Rental.realPrice.VBtoSQL
            query = query & "," & Rental.EstimatePayed.VBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & RealPayed.VBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & Rental.PackagePriceGroup.VBtoSQL
            query = query & "," & Rental.OldExchangeCode.VBtoSQL
            query = query & "," & Rental.NewExchangeCode.VBtoSQL
            query = query & "," & Rental.DurationExchange.VBtoSQL
            query = query & "," & Rental.SeveralDayExchange.VBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & Rental.ExchangeDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
            query = query & ", " & calculate.VBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & Rental.State
            query = query & "," & Rental.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
            query = query & "," & Rental.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
            query = query & ")"

            ' The delete matches the row still in the rented state, so a row already returned is
            ' not removed by this path.
            querydelete = "DELETE FROM Rental"
            querydelete = querydelete & " WHERE CompanyCode" & Rental.CompanyCode.VBtoSQLEgal
            querydelete = querydelete & " AND ClientCode" & Rental.ClientCode.VBtoSQLEgal
            querydelete = querydelete & " AND BadgeNumber" & Rental.BadgeNumber.VBtoSQLEgal
            querydelete = TreatDivisionBadgeNumber(querydelete, Rental.DivisionBadgeNumber)
            querydelete = querydelete & " AND ArticleCode" & Rental.articleCode.VBtoSQLEgal
            querydelete = querydelete & " AND state = " & GDeclaration.ERentState.ERSRent
        End If

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
            ' The delete runs only if the insert succeeded, on both paths; on the GQuery path each
            ' statement is sent separately with GCommit.
            If metok And RealPayed.Value Then
                Myquery.Query.Value = querydelete
                metok = Myquery.AddNew(GCommit)
            End If

        Else
            If GCommit Then metok = GGlobal.MDB.BeginTransaction

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If metok And RealPayed.Value Then
                metok = GGlobal.MDB.ExecuteQuery((querydelete))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "ReturnArticle"
                GRentI.Error.Info = Rental.CompanyCode.Value & " " & Rental.ClientCode.Value & " " & Rental.BadgeNumber.Value & " " & Rental.DivisionBadgeNumber.Value
            End If
        End If
        ReturnArticle = metok
    End Function
    ''' <summary>
    ''' Writes the real price, discount and paid flag onto a leg already closed by an exchange
    ''' (ERSStock) on one badge and article, and flags it as calculated.
    ''' </summary>
    Public Function TerminateExchange(ByVal Rental As GRental, ByVal RealPayed As GBasic.GBBoolean, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim Myquery As New GGQuery.GQuery
        Dim calculate As New GBasic.GBBoolean

        calculate.Value = True
        metok = True 'init to true

        query = "UPDATE Rental SET RealPrice = " & Rental.realPrice.VBtoSQL
        query = query & ", RealDiscountRate = " & Rental.RealDiscountRate.VBtoSQL
        query = query & ", RealPayed = " & RealPayed.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & ", Calculate =" & calculate.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & " WHERE CompanyCode" & Rental.CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & Rental.ClientCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & Rental.BadgeNumber.VBtoSQLEgal
        query = TreatDivisionBadgeNumber(query, Rental.DivisionBadgeNumber)
        query = query & " AND ArticleCode" & Rental.articleCode.VBtoSQLEgal
        ' Only stock rows match, so the running leg of the same article is left untouched.
        query = query & " AND state = " & GDeclaration.ERentState.ERSStock

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
        Else
            If GCommit Then metok = GGlobal.MDB.BeginTransaction

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "TerminateExchange"
                GRentI.Error.Info = Rental.CompanyCode.Value & " " & Rental.ClientCode.Value & " " & Rental.BadgeNumber.Value & " " & Rental.DivisionBadgeNumber.Value
            End If
        End If

        TerminateExchange = metok
    End Function

    ''' <summary>
    ''' Archives a returned row as paid: RealPayed is set on the object, the row is inserted into
    ''' RentalHisto and the ERSStock row is deleted from Rental, in that order.
    ''' </summary>
    Public Function PaymentArticle(ByVal Rental As GRental, ByVal GCommit As Boolean) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String  'used to put the sentence
        Dim querydelete As String
        Dim Myquery As New GGQuery.GQuery

        metok = True 'init to true
        querydelete = ""

        ' Setting RealPayed on the object first makes the archived row carry True.
        Rental.RealPayed.Value = True

        query = " INSERT INTO Rentalhisto (CompanyCode,InternalRef,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,OldExchangeCode,NewExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "Exchangedate, Calculate,State,InsertDate,UpdateDate)"
        query = query & " VALUES (" & Rental.CompanyCode.VBtoSQL
        query = query & "," & Rental.InternalRef.VBtoSQL
        query = query & "," & Rental.ClientCode.VBtoSQL
        query = query & "," & Rental.BadgeNumber.VBtoSQL
        query = query & "," & Rental.DivisionBadgeNumber.VBtoSQL
        query = query & "," & Rental.TicketCode.VBtoSQL
        query = query & "," & Rental.TicketMinunit.VBtoSQL
        query = query & "," & Rental.articleCode.VBtoSQL
        query = query & "," & Rental.ArticleSize.VBtoSQL
        query = query & "," & Rental.ArticleModelCode.VBtoSQL
        query = query & "," & Rental.startDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.EstimateDiscountRate.VBtoSQL
        query = query & "," & Rental.EstimateEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.RealDiscountRate.VBtoSQL
        query = query & "," & Rental.RealEndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.EstimatePrice.VBtoSQL
        query = query & "," & Rental.realPrice.VBtoSQL
        query = query & "," & Rental.EstimatePayed.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.RealPayed.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.PackagePriceGroup.VBtoSQL
        query = query & "," & Rental.OldExchangeCode.VBtoSQL
        query = query & "," & Rental.NewExchangeCode.VBtoSQL
        query = query & "," & Rental.DurationExchange.VBtoSQL
        query = query & "," & Rental.SeveralDayExchange.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.ExchangeDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.Calculate.VBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.State
        query = query & "," & Rental.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & "," & Rental.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query & ")"

        querydelete = "DELETE FROM Rental"
        querydelete = querydelete & " WHERE CompanyCode" & Rental.CompanyCode.VBtoSQLEgal
        querydelete = querydelete & " AND ClientCode" & Rental.ClientCode.VBtoSQLEgal
        querydelete = querydelete & " AND BadgeNumber" & Rental.BadgeNumber.VBtoSQLEgal
        querydelete = TreatDivisionBadgeNumber(querydelete, Rental.DivisionBadgeNumber)
        querydelete = querydelete & " AND ArticleCode" & Rental.articleCode.VBtoSQLEgal
        ' The delete targets the returned row, so this method expects a rental already passed
        ' through ReturnArticle's unpaid path.
        querydelete = querydelete & " AND state = " & GDeclaration.ERentState.ERSStock

        If GRentI.ByQuery Then
            Myquery.DSN.Value = GRentI.DSN
            Myquery.Query.Value = query
            metok = Myquery.AddNew(GCommit)
            If metok Then
                Myquery.Query.Value = querydelete
                metok = Myquery.AddNew(GCommit)
            End If

        Else
            If GCommit Then metok = GGlobal.MDB.BeginTransaction

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((query))
            End If

            If metok Then
                metok = GGlobal.MDB.ExecuteQuery((querydelete))
            End If

            If GCommit Then
                GGlobal.MDB.EndTransaction((metok))
            End If

            If Not metok Then
                GRentI.Error.Class = "GMRental"
                GRentI.Error.Method = "PaymentArticle"
                GRentI.Error.Info = Rental.CompanyCode.Value & " " & Rental.ClientCode.Value & " " & Rental.BadgeNumber.Value & " " & Rental.DivisionBadgeNumber.Value
            End If
        End If
        PaymentArticle = metok
    End Function
    ''' <summary>
    ''' Walks back through an exchange chain starting from the rental's OldExchangeCode, setting
    ''' Calculate on each earlier leg found in GRentI.ExchangeRentals; it always returns True.
    ''' Example: for legs A then B then C, starting at C finds B (old code A), then A (empty old
    ''' code) and stops.
    ''' </summary>
    Public Function CalculateExchange(ByRef Rental As GRental) As Boolean
        Dim metok As Boolean
        Dim exchangeDone As Boolean
        Dim Myrental As GRental
        Dim MypreviousExchangeCode As GBasic.GBString
        ' Visited holds InternalRef keys of legs already marked, so a chain whose codes loop back
        ' cannot run forever.
        Dim Visited As New Collection

        'Init the variable and to treat the problem of mistake in the 
        'display on ecran
        metok = True
        exchangeDone = False
        MypreviousExchangeCode = New GBasic.GBString
        MypreviousExchangeCode.Value = Rental.OldExchangeCode.Value

        ' The walk stops when the previous code is empty or no unvisited leg in ExchangeRentals
        ' has that article code.
        Do While Not exchangeDone
            If MypreviousExchangeCode.Value <> "" Then
                exchangeDone = True
                For Each Myrental In GRentI.ExchangeRentals
                    ' The first unvisited leg in ExchangeRentals whose article matches is taken.
                    If Myrental.articleCode.Value = MypreviousExchangeCode.Value And Not Visited.Contains(CStr(Myrental.InternalRef.Value)) Then
                        Visited.Add(Myrental, CStr(Myrental.InternalRef.Value))
                        Myrental.Calculate.Value = True
                        MypreviousExchangeCode.Value = Myrental.OldExchangeCode.Value
                        exchangeDone = False
                        Exit For
                    End If
                Next Myrental
            Else
                exchangeDone = True
            End If
        Loop


        CalculateExchange = metok
    End Function

    ''' <summary>
    ''' Loads the single rented row for a ticket code and minimum unit on one client badge and
    ''' division; zero or several matches fail with the warning.
    ''' </summary>
    Public Function FindTicketOnBadge(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByVal BadgeNumber As GBasic.GBString, ByVal DivisionBadgeNumber As GBasic.GBInteger, ByVal TicketCode As GBasic.GBString, ByVal TicketMinunit As GBasic.GBInteger, ByRef Rental As GRental) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer

        metok = True

        query = "SELECT CompanyCode,InternalRef,ClientCode,BadgeNumber,DivisionBadgeNumber,"
        query = query & "TicketCode,TicketMinUnit,ArticleCode,ArticleSize,ArticleModelCode,StartDate,EstimateDiscountRate,EstimateEndDate,"
        query = query & "RealDiscountRate,RealEndDate,EstimatePrice,RealPrice,EstimatePayed,RealPayed,"
        query = query & "PackagePriceGroup,oldExchangeCode,newExchangeCode,DurationExchange,SeveralDayExchange,"
        query = query & "ExchangeDate, Calculate, State,InsertDate,UpdateDate"
        query = query & " FROM Rental "
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ClientCode" & ClientCode.VBtoSQLEgal
        query = query & " AND BadgeNumber" & BadgeNumber.VBtoSQLEgal
        If DivisionBadgeNumber.Value <> 0 Then
            query = query & " AND DivisionBadgeNumber=" & DivisionBadgeNumber.VBtoSQL
        Else
            query = query & " AND DivisionBadgeNumber is NULL "
        End If
        query = query & " AND TicketCode" & TicketCode.VBtoSQLEgal
        query = query & " AND TicketMinunit = " & TicketMinunit.VBtoSQL
        query = query & " AND state = " & GDeclaration.ERentState.ERSRent

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok Then
            If nbRecord <> 1 Then
                GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindTicketOnBadge", CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value, "", 0, "") 'init the error object
                metok = False
                If nbRecord > 1 Then
                    MyResult.Close()
                End If
            Else
                LoadFindRental(Rental)
                MyResult.Close()
            End If
        Else
            GRentI.Error.Init(GGlobal.MMessage, CInt(Error_Renamed.EFindRental), 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMRental", "FindTicketOnBadge", CompanyCode.Value & " " & ClientCode.Value & " " & BadgeNumber.Value & " " & DivisionBadgeNumber.Value, "", 0, "") 'init the error object
        End If

        FindTicketOnBadge = metok
    End Function

    ''' <summary>
    ''' Finds the badge currently holding an article. With one rented row the badge is taken
    ''' directly; with several the user picks one in FrmChoiceBadge. With no row, BadgeNumber is
    ''' left unchanged and the query's success is returned.
    ''' </summary>
    Public Function FindBadgeNumber(ByVal CompanyCode As GBasic.GBString, ByVal articleCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString) As Boolean
        Dim metok As Boolean 'used to know if return is OK
        Dim query As String 'to put the sentecence
        Dim nbRecord As Integer
        Dim k As Short
        Dim fclient As New GGCLient.GClient
        Dim myclient As New GBasic.GBString


        metok = True

        query = "SELECT BadgeNumber,Clientcode "
        query = query & " FROM Rental"
        query = query & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        query = query & " AND ArticleCode" & articleCode.VBtoSQLEgal
        query = query & " AND State=" & GDeclaration.ERentState.ERSRent

        metok = GGlobal.MDB.ExecuteQueryWithResult(query, MyResult, nbRecord)

        If metok And nbRecord > 0 Then
            ' A single match needs no user choice.
            If nbRecord = 1 Then
                BadgeNumber.SQLToVB(MyResult.rdoColumns("BadgeNumber"))
            Else
                k = 1
                ' Badges and client labels go into two collections under the same keys "1", "2"
                ' and so on, so entries of the same row share a key.
                Dim choiceForm As New FrmChoiceBadge
                choiceForm.Allbadges = New GBasic.GCollectionString
                choiceForm.AllClients = New GBasic.GCollectionString
                Do While Not MyResult.EOF
                    myclient.Value = MyResult.rdoColumns("Clientcode").Value
                    UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(CompanyCode, myclient, fclient)
                    ' FindClient's result is not checked, so a client that is not found keeps the
                    ' name read for the previous row.
                    choiceForm.Allbadges.Add(MyResult.rdoColumns("BadgeNumber").Value, CStr(k))

                    choiceForm.AllClients.Add(fclient.Name.Value & " " & fclient.SurName.Value & " (" & myclient.Value & ")", CStr(k))
                    k = k + 1
                    MyResult.MoveNext()
                Loop
                ' ShowDialog blocks until the form closes; the choice is read back from
                ' GRentI.SelectBadge.
                choiceForm.ShowDialog()
                choiceForm.Dispose()

                ' A selection left as Nothing counts as cancelled and returns False.
                If GRentI.SelectBadge Is Nothing Then
                    metok = False
                Else
                    BadgeNumber.Value = GRentI.SelectBadge.Value
                    ' The shared selection is cleared after use, so a later call does not reuse
                    ' it.
                    GRentI.SelectBadge = Nothing
                End If
            End If
        End If

        MyResult.Close()

        FindBadgeNumber = metok
    End Function
    ''' <summary>
    ''' Adds the division condition to a WHERE clause: 0 becomes IS NULL, matching how AddNewRental
    ''' and UpdateRental store a zero division.
    ''' </summary>
    Private Function TreatDivisionBadgeNumber(ByRef req As String, ByVal DivisionBadgeNumber As GBasic.GBInteger) As String
        If DivisionBadgeNumber.Value = 0 Then
            TreatDivisionBadgeNumber = req & " AND DivisionBadgeNumber is NULL  "
        Else
            TreatDivisionBadgeNumber = req & " AND DivisionBadgeNumber = " & DivisionBadgeNumber.VBtoSQL
        End If
    End Function

#Region "Enum"
    ''' <summary>
    ''' EFindRental is the single code, passed as an integer to GRentI.Error.Init by every lookup
    ''' that fails.
    ''' </summary>
    Private Enum Error_Renamed
        EFindRental
    End Enum

#End Region
End Class
