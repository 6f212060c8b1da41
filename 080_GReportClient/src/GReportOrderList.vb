' Builds order-list reports in two steps: first it fills report work tables from the database,
' then it configures and runs the shared report object GGlobal.GRCI.CR. Make turns the rows of a
' query supplied by the caller into GROrderList records, adding client names and cash desk labels.
' MakeDetail reads one order from a work table and its lines from the companion table with an SO
' prefix. It hands the order to AddNewOrderList and the lines to AddNewSOOrderList, which also
' stores formatted totals in THValue, VATValue and TTCValue. Edit picks the report file from
' configuration, fills in captions, the currency format and, for the detail layout, those totals,
' then starts the report, so MakeDetail has to run before Edit for a detail report.
Imports GUI.GReportViewer.DestinationEnum
Imports GBasic
Imports GData
Imports System.Windows.Forms
Imports GGCLient
Public Class GReportOrderList

    ''' <summary>
    ''' Width argument passed to GB.Tabul when the list report lays out the client caption ahead of
    ''' the name/surname caption in the FRHClient formula.
    ''' </summary>
    Private Const NBSPACE As Short = 13

    ''' <summary>
    ''' Formatted totals for the detail report. AddNewSOOrderList writes them at its end and Edit
    ''' copies them into the last three detail formulas. If MakeDetail never reaches the line fill,
    ''' they keep whatever they held before.
    ''' </summary>
    Private THValue As New GBString
    Private VATValue As New GBString
    Private TTCValue As New GBString
    ''' <summary>
    ''' Map from cash desk code to label, built on the first Make call and kept for the life of this
    ''' instance, so desks added later are not seen. Dictionary.Add throws ArgumentException if
    ''' FindFirstCashDesk/FindNextCashDesk return the same code twice.
    ''' </summary>
    Dim cdkLabels As Dictionary(Of String, String) = Nothing

    ''' <summary>
    ''' Runs the caller's query in req and writes one GROrderList record per row. The query must
    ''' return OCode, OrderDate, CCode, ExpectedSaleDate, SCDM, EditionDate, InternalRef,
    ''' ExternalRef, SendToHome and TotalAmount, plus Label when InfoListISEmpty is False. Returns
    ''' False if the query fails, otherwise the result of the last AddNew, which is True when the
    ''' query returns no rows.
    ''' </summary>
    Public Function Make(ByRef req As String, ByRef InfoListISEmpty As Boolean) As Boolean

        Dim GRL As New GROrderList
        Dim MyResult As GMDBResultSet = Nothing
        Dim MyCust As New GClient
        Dim LRC As Boolean = True

        ' Its result is replaced at once by the query's result, so only the query decides the
        ' early return below.
        LRC = GGlobal.MROrderList.DeleteAllGROrderList(True)
        LRC = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(req, MyResult)
        If Not LRC Then
            Return False
        End If
        If cdkLabels Is Nothing Then
            Dim oneCashdesk As New GCashDesk
            Dim cdkFound As Boolean
            cdkLabels = New Dictionary(Of String, String)
            cdkFound = GDataGDGlobal_definst.GD.FindFirstCashDesk(GGCLientGGCGlobal_definst.GGC.CompanyCode, oneCashdesk)
            ' Walks every cash desk of the session's company, adding each code and label pair
            ' until FindNextCashDesk reports no more.
            While cdkFound
                cdkLabels.Add(oneCashdesk.Code.Value, oneCashdesk.Label.Value)
                cdkFound = GDataGDGlobal_definst.GD.FindNextCashDesk(oneCashdesk)
            End While
        End If

        If LRC Then
            If Not MyResult.EOF Or MyResult IsNot Nothing Then
                While (Not (MyResult.EOF Or Not LRC))
                    ' The company code comes from the current session, not from the row.
                    GRL.CompanyCode.SQLToVB(GGCLientGGCGlobal_definst.GGC.CompanyCode)
                    GRL.OrderCode.SQLToVB(MyResult.rdoColumns("OCode").Value)
                    ' OrderDate, SendToHome and TotalAmount are read without a DBNull test, unlike
                    ' the optional columns around them.
                    GRL.OrderDate.Value = MyResult.rdoColumns("OrderDate").Value
                    ' When InfoListISEmpty is True the Label column is never read, so the query
                    ' for that case need not select it.
                    If Not InfoListISEmpty Then
                        If IsDBNull(MyResult.rdoColumns("Label").Value) Then
                            GRL.StatusLabel.Value = ""
                        Else
                            GRL.StatusLabel.SQLToVB(MyResult.rdoColumns("Label").Value)
                        End If
                    Else
                        GRL.StatusLabel.Value = ""
                    End If
                    GRL.ClientCode.SQLToVB(MyResult.rdoColumns("CCode").Value)
                    ' A client that is not found leaves ClientName blank. It does not end the
                    ' loop, because AddNew below sets LRC again.
                    LRC = GGCLientGGCGlobal_definst.GGC.FindClient(GGCLientGGCGlobal_definst.GGC.CompanyCode, GRL.ClientCode, MyCust)
                    If LRC Then
                        GRL.ClientName.SQLToVB(MyCust.Name.Value & " " & MyCust.SurName.Value)
                    Else
                        GRL.ClientName.Value = ""
                    End If
                    If IsDBNull(MyResult.rdoColumns("ExpectedSaleDate").Value) Then
                        GRL.SaleDate.SetDateTimeNull()
                    Else
                        GRL.SaleDate.Value = MyResult.rdoColumns("ExpectedSaleDate").Value
                    End If
                    If IsDBNull(MyResult.rdoColumns("SCDM").Value) Then
                        GRL.CashdeskModelCode.Value = ""
                    Else
                        GRL.CashdeskModelCode.SQLToVB(MyResult.rdoColumns("SCDM").Value)
                    End If
                    If IsDBNull(MyResult.rdoColumns("EditionDate").Value) Then
                        GRL.EditionDate.SetDateTimeNull()
                    Else
                        GRL.EditionDate.Value = MyResult.rdoColumns("EditionDate").Value
                    End If
                    ' A cash desk is shown only for rows that have both an edition date and an
                    ' InternalRef; otherwise code and label are both blank.
                    If GRL.EditionDate.DateIsNull OrElse IsDBNull(MyResult.rdoColumns("InternalRef").Value) Then
                        GRL.CashdeskCode.Value = ""
                        GRL.CashdeskLabel.Value = ""
                    Else
                        GRL.CashdeskCode.SQLToVB(MyResult.rdoColumns("InternalRef").Value)
                        Dim cdkCode As String
                        ' The desk code is the two characters that start 16 from the end of
                        ' InternalRef. For a 20-character ref, Length - 16 = 4, so the characters
                        ' at indexes 4 and 5 are taken. A ref shorter than 16 characters makes
                        ' Substring throw ArgumentOutOfRangeException.
                        cdkCode = GRL.CashdeskCode.Value.Substring(GRL.CashdeskCode.Value.Length - 16, 2)
                        GRL.CashdeskCode.Value = cdkCode
                        ' Codes with no known label leave CashdeskLabel blank.
                        If cdkLabels.ContainsKey(cdkCode) Then
                            GRL.CashdeskLabel.Value = cdkLabels.Item(cdkCode)
                        Else
                            GRL.CashdeskLabel.Value = ""
                        End If
                    End If
                    If IsDBNull(MyResult.rdoColumns("ExternalRef").Value) Then
                        GRL.ExternalRef.Value = ""
                    Else
                        GRL.ExternalRef.SQLToVB(MyResult.rdoColumns("ExternalRef").Value)
                    End If
                    GRL.SendToHome.Value = MyResult.rdoColumns("SendToHome").Value
                    GRL.Amount.SQLToVB((MyResult.rdoColumns("TotalAmount").Value))
                    ' If AddNew fails, MoveNext is skipped and the loop ends with LRC False, which
                    ' Make returns. GRL is reused for every row, but each field assigned here is
                    ' assigned on every pass, so nothing carries over between rows.
                    LRC = GRL.AddNew(True)
                    If LRC Then
                        MyResult.MoveNext()
                    End If
                End While
            End If
        End If

        ' Reached whenever the query succeeded, whether or not it returned rows.
        If Not MyResult Is Nothing Then
            MyResult.Close()
        End If

        Return LRC

    End Function

    'function used to generate orderlist details report
    Public Function MakeDetail(ByRef WorkTable As String, ByRef OrderCode As GBString) As Boolean
        ' Despite their names, OrderListIsEmpty and SOOrderListIsEmpty hold success flags: True
        ' means the query, or the fill that follows it, succeeded.
        Dim MyResult As GMDBResultSet = Nothing
        Dim MyResult1 As GMDBResultSet = Nothing
        Dim req As String
        Dim req1 As String
        Dim OrderListIsEmpty As Boolean = True
        Dim SOOrderListIsEmpty As Boolean = True


        OrderListIsEmpty = GGlobal.MROrderList.DeleteAllGROrderList(True)

        ' VBtoSQLEgal is appended straight after the column name, so it supplies the comparison as
        ' well as the value.
        req = "SELECT * FROM " & WorkTable
        req = req & " WHERE CompanyCode" & GGCLientGGCGlobal_definst.GGC.CompanyCode.VBtoSQLEgal()
        req = req & " AND Code" & OrderCode.VBtoSQLEgal()
        OrderListIsEmpty = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(req, MyResult)
        ' The line query reads the table named by putting SO in front of WorkTable, so "OrderWork"
        ' gives "SOOrderWork". It matches on Order_Code rather than Code.
        req1 = "SELECT * FROM SO" & WorkTable
        req1 = req1 & " WHERE CompanyCode" & GGCLientGGCGlobal_definst.GGC.CompanyCode.VBtoSQLEgal()
        req1 = req1 & " AND Order_Code" & OrderCode.VBtoSQLEgal()
        SOOrderListIsEmpty = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(req1, MyResult1)

        ' If both queries failed, returns False at once. Otherwise the order is filled when its
        ' query succeeded, and the lines only when the order fill and the line query both
        ' succeeded. For example, if the order query fails but the line query succeeds, nothing is
        ' filled and False is returned.
        If Not OrderListIsEmpty And Not SOOrderListIsEmpty Then
            Return OrderListIsEmpty
        Else
            If OrderListIsEmpty Then
                OrderListIsEmpty = AddNewOrderList(MyResult)
            End If
            If OrderListIsEmpty And SOOrderListIsEmpty Then
                OrderListIsEmpty = AddNewSOOrderList(MyResult1)
            End If

            If Not MyResult1 Is Nothing Then
                MyResult1.Close()
            End If
            If Not MyResult Is Nothing Then
                MyResult.Close()
            End If

            Return OrderListIsEmpty
        End If


    End Function

    ''' <summary>
    ''' Writes one GROrderList record per row of the order result, turning list codes into labels
    ''' through FindInfoListItem and FindCashDeskModel. MyResult must not be Nothing. Stops and
    ''' returns False when an AddNew fails, otherwise returns True, also for an empty result.
    ''' </summary>
    Private Function AddNewOrderList(ByRef MyResult As GMDBResultSet) As Boolean
        Dim GRO As New GROrderList
        Dim OIL As New GInfoListItem
        Dim MyCDM As New GCashDeskModel
        Dim MyCust As New GClient
        Dim LookupCode As New GBString
        Dim LRC As Boolean = True
        'fill the report
        If Not MyResult.EOF Then
            While (Not (MyResult.EOF Or Not LRC))
                ' GRO is reused for every row. Fields skipped below on DBNull or on a failed
                ' lookup (client name, labels, address lines, external ref, comment) keep the
                ' value the previous row gave them.
                GRO.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
                GRO.OrderCode.SQLToVB(MyResult.rdoColumns("Code").Value)
                GRO.OrderDate.Value = MyResult.rdoColumns("OrderDate").Value
                GRO.ClientCode.SQLToVB(MyResult.rdoColumns("Client_Code").Value)
                ' A failed client or label lookup only leaves that field unchanged, because LRC is
                ' assigned again by AddNew before the loop tests it.
                LRC = GGCLientGGCGlobal_definst.GGC.FindClient(GGCLientGGCGlobal_definst.GGC.CompanyCode, GRO.ClientCode, MyCust)
                If LRC Then
                    GRO.ClientName.SQLToVB(MyCust.Name.Value & " " & MyCust.SurName.Value)
                End If

                ' Each list-coded column follows the same pattern: DBNull gives an empty label,
                ' otherwise the code is loaded into LookupCode and looked up in the info list
                ' named by the session configuration.
                If IsDBNull(MyResult.rdoColumns("Status_ListCode").Value) Then
                    GRO.StatusLabel.Value = ""
                Else
                    LookupCode.SQLToVB(MyResult.rdoColumns("Status_ListCode").Value)
                    ' LookupCode is reused for every code lookup in this row, so each lookup must load
                    ' it just before the call.
                    LRC = GDataGDGlobal_definst.GD.FindInfoListItem(GRO.CompanyCode, GGCLientGGCGlobal_definst.GGC.CConfig.OrderStatusList, LookupCode, OIL)
                    If LRC Then
                        GRO.StatusLabel.SQLToVB(OIL.Label)
                    End If
                End If

                If IsDBNull(MyResult.rdoColumns("OrderSource_ListCode").Value) Then
                    GRO.SourceLabel.Value = ""
                Else
                    LookupCode.SQLToVB(MyResult.rdoColumns("OrderSource_ListCode").Value)
                    LRC = GDataGDGlobal_definst.GD.FindInfoListItem(GRO.CompanyCode, GGCLientGGCGlobal_definst.GGC.CConfig.OrderSourceList, LookupCode, OIL)
                    If LRC Then
                        GRO.SourceLabel.SQLToVB(OIL.Label)
                    End If
                End If

                If IsDBNull(MyResult.rdoColumns("ExpectedSaleDate").Value) Then
                    GRO.SaleDate.SetDateTimeNull()
                Else
                    GRO.SaleDate.Value = MyResult.rdoColumns("ExpectedSaleDate").Value
                End If

                If IsDBNull(MyResult.rdoColumns("SaleCashDeskModel").Value) Then
                    GRO.CashdeskModelCode.Value = ""
                    GRO.CashdeskModelLabel.Value = ""
                Else
                    LookupCode.SQLToVB(MyResult.rdoColumns("SaleCashDeskModel").Value)
                    LRC = GDataGDGlobal_definst.GD.FindCashDeskModel(GRO.CompanyCode, LookupCode, MyCDM)
                    ' The model code is stored even when FindCashDeskModel finds no model; the
                    ' label is then left as it was.
                    GRO.CashdeskModelCode.SQLToVB(LookupCode)
                    If LRC Then
                        GRO.CashdeskModelLabel.Value = MyCDM.Label.Value
                    End If
                End If

                ' SendToHome and InsertDate are read without a DBNull test, unlike the optional
                ' columns here.
                GRO.SendToHome.Value = MyResult.rdoColumns("SendToHome").Value
                If Not IsDBNull(MyResult.rdoColumns("Address1").Value) Then
                    GRO.Address1.SQLToVB(MyResult.rdoColumns("Address1").Value)
                End If

                If Not IsDBNull(MyResult.rdoColumns("Address2").Value) Then
                    GRO.Address2.SQLToVB(MyResult.rdoColumns("Address2").Value)
                End If

                If Not IsDBNull(MyResult.rdoColumns("Address3").Value) Then
                    GRO.Address3.SQLToVB(MyResult.rdoColumns("Address3").Value)
                End If

                If Not IsDBNull(MyResult.rdoColumns("PostCode").Value) Then
                    GRO.PostCode.SQLToVB(MyResult.rdoColumns("PostCode").Value)
                End If

                If Not IsDBNull(MyResult.rdoColumns("Town").Value) Then
                    GRO.Town.SQLToVB(MyResult.rdoColumns("Town").Value)
                End If

                If IsDBNull(MyResult.rdoColumns("Country_ListCode").Value) Then
                    GRO.CountryLabel.Value = ""
                Else
                    LookupCode.SQLToVB(MyResult.rdoColumns("Country_ListCode").Value)
                    LRC = GDataGDGlobal_definst.GD.FindInfoListItem(GRO.CompanyCode, GGCLientGGCGlobal_definst.GGC.CConfig.InfoListCountry, LookupCode, OIL)
                    If LRC Then
                        GRO.CountryLabel.SQLToVB(OIL.Label)
                    End If
                End If

                GRO.InsertDate.Value = MyResult.rdoColumns("InsertDate").Value

                If IsDBNull(MyResult.rdoColumns("CancelDate").Value) Then
                    GRO.CancelDate.SetDateTimeNull()
                Else
                    GRO.CancelDate.Value = MyResult.rdoColumns("CancelDate").Value
                End If

                If IsDBNull(MyResult.rdoColumns("CancelReason_ListCode").Value) Then
                    GRO.CancelReasonLabel.Value = ""
                Else
                    LookupCode.SQLToVB(MyResult.rdoColumns("CancelReason_ListCode").Value)
                    LRC = GDataGDGlobal_definst.GD.FindInfoListItem(GRO.CompanyCode, GGCLientGGCGlobal_definst.GGC.CConfig.OrderCancelReasonList, LookupCode, OIL)
                    If LRC Then
                        GRO.CancelReasonLabel.SQLToVB(OIL.Label)
                    End If
                End If
                If Not IsDBNull(MyResult.rdoColumns("ExternalRef").Value) Then
                    GRO.ExternalRef.SQLToVB(MyResult.rdoColumns("ExternalRef").Value)
                End If
                If Not IsDBNull(MyResult.rdoColumns("Comment").Value) Then
                    GRO.Comment.SQLToVB(MyResult.rdoColumns("Comment").Value)
                End If
                LRC = GRO.AddNew(True)
                If LRC Then
                    MyResult.MoveNext()
                End If
            End While
        End If

        Return LRC
    End Function

    ''' <summary>
    ''' Writes one GRSOOrderList line per row, sums the amounts of the lines that were added, then
    ''' formats the three totals with the main currency into THValue, VATValue and TTCValue. If an
    ''' AddNew fails, the loop stops but the totals are still written, covering only the lines added
    ''' before it.
    ''' </summary>
    Private Function AddNewSOOrderList(ByRef MyResult As GMDBResultSet) As Boolean
        Dim GRSO As New GRSOOrderList
        Dim Barcode As New GBString
        Dim Usage As Short
        Dim Quantity As New GBDouble
        Dim Amount As New GBDouble
        Dim VATAmount As New GBDouble
        Dim VATTemp As Double
        Dim TTCTemp As Double
        Dim LRC As Boolean = True

        If Not MyResult.EOF Then
            While (Not (MyResult.EOF Or Not LRC))
                GRSO.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
                ' InternalRef and Quantity are assigned directly rather than through SQLToVB;
                ' Quantity becomes 0 when the column is DBNull.
                GRSO.InternalRef = MyResult.rdoColumns("InternalRef").Value
                GRSO.OrderCode.SQLToVB(MyResult.rdoColumns("Order_Code").Value)
                If IsDBNull(MyResult.rdoColumns("TicketCode").Value) Then
                    GRSO.TicketCode.Value = ""
                Else
                    ' The ticket code is the barcode followed by the usage number, so barcode
                    ' "A100" with usage 2 gives "A1002". TicketUsage is read without a DBNull test
                    ' once TicketCode is present.
                    Barcode.SQLToVB(MyResult.rdoColumns("TicketCode").Value)
                    Usage = MyResult.rdoColumns("TicketUsage").Value
                    If LRC Then
                        GRSO.TicketCode.SQLToVB(Barcode.Value & Usage)
                    End If
                End If
                If Not IsDBNull(MyResult.rdoColumns("TicketLabel").Value) Then
                    GRSO.TicketLabel.SQLToVB(MyResult.rdoColumns("TicketLabel").Value)
                End If
                If IsDBNull(MyResult.rdoColumns("Quantity").Value) Then
                    GRSO.Quantity = 0
                Else
                    GRSO.Quantity = MyResult.rdoColumns("Quantity").Value
                End If
                If IsDBNull(MyResult.rdoColumns("TicketPrice").Value) Then
                    GRSO.TicketPrice.SetNull()
                Else
                    GRSO.TicketPrice.Value = MyResult.rdoColumns("TicketPrice").Value
                End If
                If IsDBNull(MyResult.rdoColumns("Amount").Value) Then
                    GRSO.Amount.SetNull()
                Else
                    GRSO.Amount.Value = MyResult.rdoColumns("Amount").Value
                End If
                If IsDBNull(MyResult.rdoColumns("TaxRate").Value) Then
                    GRSO.TaxRate.SetNull()
                Else
                    GRSO.TaxRate.Value = MyResult.rdoColumns("TaxRate").Value
                End If
                If IsDBNull(MyResult.rdoColumns("PriceGroupCode").Value) Then
                    GRSO.PriceGroupCode.Value = ""
                Else
                    GRSO.PriceGroupCode.SQLToVB(MyResult.rdoColumns("PriceGroupCode").Value)
                End If
                If IsDBNull(MyResult.rdoColumns("StartValidityDate").Value) Then
                    GRSO.StartValidityDate.SetDateTimeNull()
                Else
                    GRSO.StartValidityDate.Value = MyResult.rdoColumns("StartValidityDate").Value
                End If
                ' Totals are added only after AddNew succeeds, so a line that fails to save is
                ' never counted.
                LRC = GRSO.AddNew(True)
                If LRC Then
                    'CALCULATE THE TOTAL AMOUNTS
                    Quantity.Value = If(IsDBNull(MyResult.rdoColumns("TaxRate").Value), 0.0, MyResult.rdoColumns("TaxRate").Value)
                    Amount.Value = If(IsDBNull(MyResult.rdoColumns("Amount").Value), 0.0, MyResult.rdoColumns("Amount").Value)
                    ' VATTemp sums what ExtractTax returns and TTCTemp sums the amounts; the
                    ' pre-tax total is their difference. For example, amounts 120 and 60 with
                    ' returned taxes of 20 and 10 give TTC 180, VAT 30 and TH 150.
                    VATAmount.Value = GDataGDGlobal_definst.GD.ExtractTax(Amount, Quantity).Value
                    VATTemp = VATTemp + VATAmount.Value
                    TTCTemp = TTCTemp + Amount.Value

                    MyResult.MoveNext()
                End If
            End While
        End If

        'DISPLAY THE TOTAL
        THValue.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TTCTemp - VATTemp, True)
        VATValue.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(VATTemp, True)
        TTCValue.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TTCTemp, True)

        Return LRC
    End Function

    ''' <summary>
    ''' Configures GGlobal.GRCI.CR and runs it. report selects the layout: "0" matches
    ''' EOrderList.ERLEdit (list) and "1" matches EOrderDetail.ERDTitle (detail), while any other
    ''' value sets only the header formula and the file name. StatusLabel is used only by the detail
    ''' layout and title only by the list layout. isOrder picks the order or quote window title, and
    ''' OrderCode is not read here.
    ''' </summary>
    Public Sub Edit(ByRef report As String, ByRef PathFile As String, ByRef StatusLabel As String, ByRef OrderCode As GBString, ByRef dest As GUI.GReportViewer.DestinationEnum, ByVal title As GBString, ByVal isOrder As Boolean)

        Dim MyComp As New GCompany
        Dim LRC As Boolean = True
        ' Reset is called before any property is set, so nothing assigned below is lost to it.
        GGlobal.GRCI.CR.Reset()

        Select Case report
            Case EOrderList.ERLEdit
                ' The report file name comes from the OrderList section of the configuration,
                ' under key ReportList for the list and Report for the detail. It is joined to
                ' GB.G7Path below.
                LRC = GGlobal.Config.ReadString("OrderList", "ReportList", "", PathFile, False)
            Case EOrderDetail.ERDTitle
                LRC = GGlobal.Config.ReadString("OrderList", "Report", "", PathFile, False)
        End Select
        ' MyComp supplies the company name, and for the list also its code, for parameter 0.
        LRC = GDataGDGlobal_definst.GD.FindCompany(GGCLientGGCGlobal_definst.GGC.CompanyCode, MyComp)
        'Edit generalities of the document
        GGlobal.GRCI.CR.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, 0)) & " " & Now() & " - " _
            & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
        'Edit the name and the path of the document
        GGlobal.GRCI.CR.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile
        ' Formula strings take the form Name='text', and each caption passes through GB.VBtoCR
        ' before going between the quotes. List captions come from message group 2 and detail
        ' captions from group 3, both indexed by the enum members below.
        Select Case report
            Case EOrderList.ERLEdit
                GGlobal.GRCI.CR.WindowTitle = title.Value
                GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.WindowTitle
                ' Parameter text is name;value;flag. A company named North with code 01 gives
                ' "PCompany;North (01);TRUE".
                GGlobal.GRCI.CR.ParameterFields(0) = "PCompany;" & MyComp.Name.Value & " (" & MyComp.Code.Value & ");TRUE"
                GGlobal.GRCI.CR.FFormulas(1) = "FRHDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHDate)) & "'"
                GGlobal.GRCI.CR.FFormulas(2) = "FRHCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHCode)) & "'"
                GGlobal.GRCI.CR.FFormulas(3) = "FRHClient='" & GBasicGBGlobal_definst.GB.Tabul(GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHClient)), NBSPACE) _
                    & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHNameSurname)) & "'"
                GGlobal.GRCI.CR.FFormulas(4) = "FRHSaleDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHSaleDate)) & "'"
                GGlobal.GRCI.CR.FFormulas(5) = "FRHCDM='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHCDM)) & "'"
                GGlobal.GRCI.CR.FFormulas(6) = "FRHAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHAmount)) & "'"
                GGlobal.GRCI.CR.FFormulas(7) = "FRHExternalRef='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(2, EOrderList.ERLFRHExternalRef)) & "'"
                'Numeric format
                GGlobal.GRCI.CR.FFormulas(8) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR() & "'"
                'Insert the currency symbol
                Dim CurrencySymbol As String
                ' With WithBlank set, the space goes on the side that faces the amount: CodeAlpha
                ' "EUR" becomes "EUR " when SymbolFirst is True and " EUR" otherwise.
                CurrencySymbol = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR()
                If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
                    '21/10/2005 correct problem when symbol last and space
                    If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value = True Then
                        CurrencySymbol = CurrencySymbol & " "
                    Else
                        CurrencySymbol = " " & CurrencySymbol
                    End If
                End If
                GGlobal.GRCI.CR.FFormulas(9) = "FCodeAlpha='" & CurrencySymbol & "'"
            Case EOrderDetail.ERDTitle
                If isOrder Then
                    ' isOrder chooses between the order title and the quote title from message
                    ' group 3, and the same text becomes the report title.
                    GGlobal.GRCI.CR.WindowTitle = GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDTitle)
                Else
                    GGlobal.GRCI.CR.WindowTitle = GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDQuoteTitle)
                End If

                GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.WindowTitle
                GGlobal.GRCI.CR.ParameterFields(0) = "PCompanyName;" & MyComp.Name.Value & ";TRUE"
                ' formulaIndex numbers the main report's formulas from 1 to 18 in the order they
                ' are written, after the header formula at 0. Inserting a caption shifts every
                ' later index.
                Dim formulaIndex As Integer = 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHOrderCode='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHOrderCode)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHOrderDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHOrderDate)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHClient='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHClient)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHRecord='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHRecord)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHEdit='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHEdit)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHCancel='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHCancel)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHReason='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHReason)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHStatus='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHStatus)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHSource='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHSource)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHRef='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHRef)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHComment='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHComment)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHSale='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHSale)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHCDM='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHCDM)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHSendToHome='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHSendToHome)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHAddress='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHAddress)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FYes='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFYes)) & "'"
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FNo='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFNo)) & "'"
                'the label in the info list status is not kept as d ERDStatus bt in the order table
                formulaIndex += 1
                GGlobal.GRCI.CR.FFormulas(formulaIndex) = "FRHInternalStatus='" & GBasicGBGlobal_definst.GB.VBtoCR(StatusLabel) & "'"

                ' Indexes 0 to 15 below are written while SubreportToChange names the Tickets
                ' subreport, and it is cleared right after, so formulas for that subreport belong
                ' inside this span.
                GGlobal.GRCI.CR.SubreportToChange = "Tickets"
                GGlobal.GRCI.CR.FFormulas(0) = "FRHStartDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHStartDate)) & "'"
                GGlobal.GRCI.CR.FFormulas(1) = "FRHQuantity='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHQuantity)) & "'"
                GGlobal.GRCI.CR.FFormulas(2) = "FRHTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHTicket)) & "'"
                GGlobal.GRCI.CR.FFormulas(3) = "FRHLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHLabel)) & "'"
                GGlobal.GRCI.CR.FFormulas(4) = "FRHPriceGroup='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHPriceGroup)) & "'"
                GGlobal.GRCI.CR.FFormulas(5) = "FRHTicketPrice='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHTicketPrice)) & "'"
                GGlobal.GRCI.CR.FFormulas(6) = "FRHTaxRate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHTaxRate)) & "'"
                GGlobal.GRCI.CR.FFormulas(7) = "FRHAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHAmount)) & "'"

                'little text
                GGlobal.GRCI.CR.FFormulas(8) = "FPFTHValue='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHTHValue)) & "'"
                GGlobal.GRCI.CR.FFormulas(9) = "FPFVATValue='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHVATValue)) & "'"
                GGlobal.GRCI.CR.FFormulas(10) = "FPFTTCValue='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(3, EOrderDetail.ERDFRHTTCValue)) & "'"

                'Numeric format
                GGlobal.GRCI.CR.FFormulas(11) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR() & "'"
                'Insert the currency symbol
                Dim CurrencySymbol As String
                CurrencySymbol = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR()
                If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
                    '21/10/2005 correct problem when symbol last and space
                    If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value = True Then
                        CurrencySymbol = CurrencySymbol & " "
                    Else
                        CurrencySymbol = " " & CurrencySymbol
                    End If
                End If
                GGlobal.GRCI.CR.FFormulas(12) = "FCodeAlpha='" & CurrencySymbol & "'"

                'total charged and payed
                GGlobal.GRCI.CR.FFormulas(13) = "FGTHValue='" & THValue.VBtoCR() & "'"
                ' These totals and FGTHValue above are the strings AddNewSOOrderList formatted
                ' last, so MakeDetail has to run for this order before Edit for them to match it.
                GGlobal.GRCI.CR.FFormulas(14) = "FGVATValue='" & VATValue.VBtoCR() & "'"
                GGlobal.GRCI.CR.FFormulas(15) = "FGTTCValue='" & TTCValue.VBtoCR() & "'"

                GGlobal.GRCI.CR.SubreportToChange = ""

        End Select
        'Modify the output destination
        GGlobal.GRCI.CR.WindowState = FormWindowState.Maximized
        ' Destination comes from dest. InitCR runs only after every property has been set, and
        ' setting Action to 1 afterwards starts the report.
        GGlobal.GRCI.CR.Destination = dest
        GGlobal.GRCI.InitCR()
        'Execute the report
        GGlobal.GRCI.CR.Action = 1

    End Sub

    ''' <summary>
    ''' Sets the three totals fields to Nothing. Edit's detail branch calls VBtoCR on them, so it
    ''' needs them assigned.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        THValue = Nothing
        VATValue = Nothing
        TTCValue = Nothing
    End Sub

    ''' <summary>
    ''' EOrderList values serve as message numbers in group 2 for the list captions. ERLEdit (0)
    ''' also selects the list layout in Edit.
    ''' </summary>
    Private Enum EOrderList
        ERLEdit = 0
        ERLTitle = 1
        ERLFRHDate = 2
        ERLFRHCode = 3
        ERLFRHAmount = 4
        ERLFRHClient = 5
        ERLFRHNameSurname = 6
        ERLFRHSaleDate = 7
        ERLFRHCDM = 8
        ERLFRHExternalRef = 9
    End Enum

    ''' <summary>
    ''' EOrderDetail values serve as message numbers in group 3 for the detail captions and titles.
    ''' ERDTitle (1) also selects the detail layout in Edit, so changing its value changes both.
    ''' </summary>
    Private Enum EOrderDetail
        ERDEdit = 0
        ERDTitle = 1
        ERDFRHOrderCode = 2
        ERDFRHOrderDate = 3
        ERDFRHClient = 4
        ERDFRHRecord = 5
        ERDFRHEdit = 6
        ERDFRHCancel = 7
        ERDFRHReason = 8
        ERDFRHStatus = 9
        ERDFRHSource = 10
        ERDFRHRef = 11
        ERDFRHComment = 12
        ERDFRHSale = 13
        ERDFRHCDM = 14
        ERDFRHSendToHome = 15
        ERDFRHAddress = 16
        ERDFYes = 17
        ERDFNo = 18
        ERDFRHStartDate = 19
        ERDFRHQuantity = 20
        ERDFRHTicket = 21
        ERDFRHLabel = 22
        ERDFRHPriceGroup = 23
        ERDFRHTicketPrice = 24
        ERDFRHTaxRate = 25
        ERDFRHAmount = 26
        ERDFRHTHValue = 27
        ERDFRHVATValue = 28
        ERDFRHTTCValue = 29
        ERDQuoteTitle = 30
    End Enum
End Class
