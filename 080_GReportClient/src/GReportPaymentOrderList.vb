' Fills a payment order report table and then drives the report engine to print it. Make builds a
' summary list from a query the caller passes in, and MakeDetail builds the rows for one payment
' code from a work table. Both empty the table through MRPaymentOrderList, walk a result set, turn
' client, payment type, currency and cancel reason codes into readable labels, and add one record
' per row. Edit then reads the report file from configuration, pushes localized headings, company
' and currency format into the report formulas, and runs it. The PaymentCurrency field carries the
' last currency found by the fill methods into Edit's detail branch, so MakeDetail must run before
' Edit for that report.
Option Strict Off
Option Explicit On

''' <summary>
''' The ProgId attribute lets COM callers create this class by the name given here.
''' </summary>
<System.Runtime.InteropServices.ProgId("GReportPaymentOrderList_NET.GReportPaymentOrderList")> Public Class GReportPaymentOrderList
    ''' <summary>
    ''' Passed with the client heading to GB.Tabul when the list report's client column heading is
    ''' built; the name/surname heading is appended after it.
    ''' </summary>
    Const NBSPACE As Short = 13
    ''' <summary>
    ''' Shared between the fill methods and Edit: FindCurrency overwrites it for each row that has a
    ''' currency code, and Edit's detail branch reads its format and alphabetic code.
    ''' </summary>
    Dim PaymentCurrency As GData.GCurrency

    ''' <summary>
    ''' Member positions double as message indexes in group 4, e.g. ERLFRHAmount is 9, so its
    ''' heading is FindMessage(4, 9); inserting a member shifts every later heading. ERLEdit (0)
    ''' also serves as the list report selector "0".
    ''' </summary>
    Private Enum EPaymentOrderList
        ERLEdit
        ERLTitle
        ERLFRHDate
        ERLFRHCode
        ERLFRHCurrency
        ERLFRHClient
        ERLFRHNameSurname
        ERLFRHPaymentType
        ERLFRHReference
        ERLFRHAmount
    End Enum
    ''' <summary>
    ''' Positions are message indexes in group 5, e.g. ERDFRHAmount is 14. ERDTitle (1) is also the
    ''' detail report selector "1" in Edit.
    ''' </summary>
    Private Enum EOrderDetail
        ERDEdit
        ERDTitle
        ERDFRHPaymentCode
        ERDFRHRecord
        ERDFRHPaymentDate
        ERDFRHEndValidityDate
        ERDFRHEncash
        ERDFRHClient
        ERDFRHCancel
        ERDFRHReason
        ERDFRHPaymentType
        ERDFRHCurrency
        ERDFRHRef
        ERDFRHComment
        ERDFRHAmount
    End Enum


    Public Sub New()
        MyBase.New()

        ' Created up front so that Edit's detail branch always has an object to read, even when no
        ' currency lookup succeeded; it then reads the fresh object's values.
        PaymentCurrency = New GData.GCurrency
    End Sub
    ''' <summary>
    ''' Runs req as given, so its result set must expose the columns PCode, PaymentDate, CCode,
    ''' PTCode, CUCode, Amount and ExternalRef. One GRPaymentOrderList instance is refilled and
    ''' added for each row.
    ''' </summary>
    Public Function Make(ByRef req As String) As Boolean
        Dim RPaymentOrderList As New GRPaymentOrderList
        Dim paymentorderlist As GBasic.GMDBResultSet = Nothing
        Dim PaymentType As New GData.GPaymentType
        Dim Client As New GGCLient.GClient
        Dim PaymentTypeCode As New GBasic.GBString
        Dim Ret As Boolean
        Ret = True


        ' Empties the report table first, so only rows from this run are printed; MakeDetail
        ' writes to the same table.
        Ret = MRPaymentOrderList.DeleteAllGRPaymentOrderList(True)

        Ret = GGC.ExecuteQueryWithResultNoNbr(req, paymentorderlist)

        If Not Ret Then
            Make = Ret
            Exit Function
        End If

        If Ret Then
            ' A query with no rows adds nothing and leaves Ret at the query's True, so an empty
            ' report table is a successful result.
            If Not paymentorderlist.EOF Then
                Do While Not (paymentorderlist.EOF Or Not Ret)

                    ' The list takes the session company code rather than a column of the query.
                    RPaymentOrderList.CompanyCode.SQLToVB(GGC.CompanyCode)

                    RPaymentOrderList.PaymentCode.SQLToVB(paymentorderlist.rdoColumns("PCode").Value)

                    RPaymentOrderList.PaymentDate.Value = paymentorderlist.rdoColumns("PaymentDate").Value

                    RPaymentOrderList.ClientCode.SQLToVB(paymentorderlist.rdoColumns("CCode").Value)
                    ' The client lookup always uses the session company. On failure the name is
                    ' blanked, so the reused record does not keep the previous row's name.
                    Ret = GGC.FindClient(GGC.CompanyCode, RPaymentOrderList.ClientCode, Client)
                    If Ret Then
                        ' A name A and a surname B are stored as "A B".
                        RPaymentOrderList.ClientName.SQLToVB(Client.Name.Value & " " & Client.SurName.Value)
                    Else
                        RPaymentOrderList.ClientName.Value = ""
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("PTCode").Value) Then
                        RPaymentOrderList.PaymentType.Value = ""
                    Else
                        PaymentTypeCode.SQLToVB(paymentorderlist.rdoColumns("PTCode").Value)
                        Ret = GD.FindPaymentType(PaymentTypeCode, PaymentType)
                        If Ret Then
                            ' A label "Cheque" with code "CH" is stored as "Cheque (CH)".
                            RPaymentOrderList.PaymentType.SQLToVB(PaymentType.Label.Value & " (" & PaymentType.Code.Value & ")")
                        Else
                            RPaymentOrderList.PaymentType.Value = ""
                        End If
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("CUCode").Value) Then
                        RPaymentOrderList.CurrencyLabel.Value = ""
                    Else
                        ' PaymentTypeCode is reused here as the buffer for the currency code.
                        PaymentTypeCode.SQLToVB(paymentorderlist.rdoColumns("CUCode").Value)
                        ' Fills the shared PaymentCurrency field, so after the loop it holds the
                        ' currency of the last row that had one.
                        Ret = GD.FindCurrency(PaymentTypeCode, PaymentCurrency)
                        If Ret Then
                            RPaymentOrderList.CurrencyLabel.SQLToVB(PaymentCurrency.Label.Value & " (" & PaymentCurrency.Code.Value & ")")
                        Else
                            RPaymentOrderList.CurrencyLabel.Value = ""
                        End If
                    End If

                    ' A database null becomes SetNull on the record instead of an assigned value.
                    If IsDbNull(paymentorderlist.rdoColumns("Amount").Value) Then
                        RPaymentOrderList.Amount.SetNull()
                    Else
                        RPaymentOrderList.Amount.Value = paymentorderlist.rdoColumns("Amount").Value
                    End If

                    If Not IsDbNull(paymentorderlist.rdoColumns("ExternalRef").Value) Then
                        RPaymentOrderList.ExternalRef.SQLToVB(paymentorderlist.rdoColumns("ExternalRef").Value)
                    Else
                        RPaymentOrderList.ExternalRef.Value = ""
                    End If

                    ' Ret is overwritten here, so only the AddNew result decides whether the loop
                    ' continues; a failed client, type or currency lookup leaves that label
                    ' blank.
                    Ret = RPaymentOrderList.AddNew(True)

                    ' The cursor advances only after a successful insert. If AddNew fails, the
                    ' While test stops on Not Ret, and Make returns False after closing the result
                    ' set.
                    If Ret Then paymentorderlist.MoveNext()
                Loop
            End If
            If Not paymentorderlist Is Nothing Then paymentorderlist.Close()
            Make = Ret
        End If
    End Function
    ''' <summary>
    ''' Rebuilds the table for one payment code. Unlike Make, it builds its own query, reads more
    ''' columns (main currency, currency amount, validity, encash and cancel dates, cancel reason,
    ''' comment), and on a failed lookup it does not assign that label.
    ''' </summary>
    Public Function MakeDetail(ByRef WorkTable As String, ByRef PaymentCode As GBasic.GBString) As Boolean
        Dim RPaymentOrderList As New GRPaymentOrderList
        Dim paymentorderlist As GBasic.GMDBResultSet = Nothing
        Dim ListItem As New GData.GInfoListItem
        Dim PaymentType As New GData.GPaymentType
        Dim Currency As New GData.GCurrency
        Dim Client As New GGCLient.GClient
        Dim WCode As New GBasic.GBString
        Dim Req As String
        Dim Ret As Boolean
        Ret = True


        Ret = MRPaymentOrderList.DeleteAllGRPaymentOrderList(True)

        ' For WorkTable "T" this gives "SELECT * FROM T WHERE CompanyCode… AND Code…". VBtoSQLEgal
        ' supplies the comparison text, operator included, because none is written here.
        Req = "SELECT * FROM " & WorkTable
        Req = Req & " WHERE CompanyCode" & GGC.CompanyCode.VBtoSQLEgal()
        Req = Req & " AND Code" & PaymentCode.VBtoSQLEgal

        Ret = GGC.ExecuteQueryWithResultNoNbr(Req, paymentorderlist)

        If Not Ret Then
            MakeDetail = Ret
            Exit Function
        End If

        If Ret Then
            If Not paymentorderlist.EOF Then
                Do While Not (paymentorderlist.EOF Or Not Ret)
                    ' Taken from the row, but the WHERE clause limits rows to GGC.CompanyCode, so
                    ' it matches the session company used for the client lookup below.
                    RPaymentOrderList.CompanyCode.SQLToVB(paymentorderlist.rdoColumns("CompanyCode").Value)

                    RPaymentOrderList.PaymentCode.SQLToVB(paymentorderlist.rdoColumns("Code").Value)

                    RPaymentOrderList.PaymentDate.Value = paymentorderlist.rdoColumns("PaymentDate").Value

                    RPaymentOrderList.ClientCode.SQLToVB(paymentorderlist.rdoColumns("Client_Code").Value)
                    Ret = GGC.FindClient(GGC.CompanyCode, RPaymentOrderList.ClientCode, Client)
                    If Ret Then
                        RPaymentOrderList.ClientName.SQLToVB(Client.Name.Value & " " & Client.SurName.Value)
                    End If


                    If IsDbNull(paymentorderlist.rdoColumns("PaymentTypeCode").Value) Then
                        RPaymentOrderList.PaymentType.Value = ""
                    Else
                        WCode.SQLToVB(paymentorderlist.rdoColumns("PaymentTypeCode").Value)
                        Ret = GD.FindPaymentType(WCode, PaymentType)
                        If Ret Then
                            RPaymentOrderList.PaymentType.SQLToVB(PaymentType.Label.Value & " (" & PaymentType.Code.Value & ")")
                        End If
                    End If


                    ' The order's main currency goes into the local Currency object, leaving the
                    ' shared PaymentCurrency to the payment currency read further down.
                    If IsDbNull(paymentorderlist.rdoColumns("MainCurrencyCode").Value) Then
                        RPaymentOrderList.MainCurrency.Value = ""
                    Else
                        WCode.SQLToVB(paymentorderlist.rdoColumns("MainCurrencyCode").Value)
                        Ret = GD.FindCurrency(WCode, Currency)
                        If Ret Then
                            RPaymentOrderList.MainCurrency.SQLToVB(Currency.Label.Value & " (" & Currency.Code.Value & ")")
                        End If
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("Amount").Value) Then
                        RPaymentOrderList.Amount.SetNull()
                    Else
                        RPaymentOrderList.Amount.Value = paymentorderlist.rdoColumns("Amount").Value
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("CurrencyCode").Value) Then
                        RPaymentOrderList.CurrencyLabel.Value = ""
                    Else
                        WCode.SQLToVB(paymentorderlist.rdoColumns("CurrencyCode").Value)
                        ' The payment currency lands in the shared field, which Edit's detail
                        ' branch uses for FFormat and FCodeAlpha.
                        Ret = GD.FindCurrency(WCode, PaymentCurrency)
                        If Ret Then
                            RPaymentOrderList.CurrencyLabel.SQLToVB(PaymentCurrency.Label.Value & " (" & PaymentCurrency.Code.Value & ")")
                        End If
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("CurrencyAmount").Value) Then
                        RPaymentOrderList.CurrencyAmount.SetNull()
                    Else
                        RPaymentOrderList.CurrencyAmount.Value = paymentorderlist.rdoColumns("CurrencyAmount").Value
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("EndValidityDate").Value) Then
                        ' Null dates go through SetDateTimeNull rather than being assigned. The
                        ' same pattern is used for EncashDate and CancelDate.
                        RPaymentOrderList.EndValidityDate.SetDateTimeNull()
                    Else
                        RPaymentOrderList.EndValidityDate.Value = paymentorderlist.rdoColumns("EndValidityDate").Value
                    End If

                    RPaymentOrderList.InsertDate.Value = paymentorderlist.rdoColumns("InsertDate").Value

                    If IsDbNull(paymentorderlist.rdoColumns("EncashDate").Value) Then
                        RPaymentOrderList.EncashDate.SetDateTimeNull()
                    Else
                        RPaymentOrderList.EncashDate.Value = paymentorderlist.rdoColumns("EncashDate").Value
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("CancelDate").Value) Then
                        RPaymentOrderList.CancelDate.SetDateTimeNull()
                    Else
                        RPaymentOrderList.CancelDate.Value = paymentorderlist.rdoColumns("CancelDate").Value
                    End If

                    If IsDbNull(paymentorderlist.rdoColumns("CancelReason_ListCode").Value) Then
                        RPaymentOrderList.CancelReasonLabel.Value = ""
                    Else
                        WCode.SQLToVB(paymentorderlist.rdoColumns("CancelReason_ListCode").Value)
                        ' Cancel reasons are resolved in the info list named by
                        ' GGC.CConfig.OrderCancelReasonList, scoped to the row's company.
                        Ret = GD.FindInfoListItem(RPaymentOrderList.CompanyCode, GGC.CConfig.OrderCancelReasonList, WCode, ListItem)
                        If Ret Then
                            RPaymentOrderList.CancelReasonLabel.SQLToVB(ListItem.Label)
                        End If
                    End If

                    If Not IsDbNull(paymentorderlist.rdoColumns("ExternalRef").Value) Then
                        RPaymentOrderList.ExternalRef.SQLToVB(paymentorderlist.rdoColumns("ExternalRef").Value)
                    End If

                    If Not IsDbNull(paymentorderlist.rdoColumns("Comment").Value) Then
                        RPaymentOrderList.Comment.SQLToVB(paymentorderlist.rdoColumns("Comment").Value)
                    End If

                    ' Lookup results above overwrite Ret, but this assignment replaces them, so
                    ' only the insert decides whether the loop continues and what MakeDetail
                    ' returns.
                    Ret = RPaymentOrderList.AddNew(True)

                    If Ret Then paymentorderlist.MoveNext()
                Loop
            End If
            If Not paymentorderlist Is Nothing Then paymentorderlist.Close()
            MakeDetail = Ret
        End If
    End Function

    ''' <summary>
    ''' report selects the layout: "0" (CStr of ERLEdit) gives the list and "1" (CStr of ERDTitle)
    ''' gives the detail. PathFile receives the configured file name. StatusLabel feeds the list
    ''' title and the detail status formula.
    ''' </summary>
    Public Sub Edit(ByRef report As String, ByRef PathFile As String, ByRef StatusLabel As String, ByRef PaymentCode As GBasic.GBString, ByRef dest As GUI.GReportViewer.DestinationEnum)
        Dim Company As New GData.GCompany
        Dim Ret As Boolean

        Ret = True

        ' Reset runs before any title, formula or parameter is set for this print.
        GRCI.CR.Reset()

        ' Any other report value matches neither case, so PathFile keeps the text the caller
        ' passed in.
        Select Case report

            Case CStr(EPaymentOrderList.ERLEdit)

                Ret = Config.ReadString("PaymentOrderList", "ReportList", "", PathFile, False)

            Case CStr(EOrderDetail.ERDTitle)

                Ret = Config.ReadString("PaymentOrderList", "Report", "", PathFile, False)

        End Select

        Ret = GD.FindCompany(GGC.CompanyCode, Company)

        'ajoutent dans formule .rpt le contenu en clair du filtre
        GRCI.CR.set_FFormulas(0, "FRHNow='" & GB.VBtoCR(MMessage.FindMessage(4, 0)) & " " & CStr(Now) & " - " & GB.VBtoCR(GB.ActiveSeasonLabel) & "'")

        ' Formula 0 (FRHNow: message 4/0, the current time and the active season label) is shared
        ' by both layouts. Each branch then fills its own indexes, 1 to 10 for the list and 1 to
        ' 16 for the detail.
        Select Case report

            Case CStr(EPaymentOrderList.ERLEdit)


                ' With StatusLabel "Open" the title becomes the group 4 title message followed by
                ' " Opens".
                GRCI.CR.WindowTitle = MMessage.FindMessage(4, EPaymentOrderList.ERLTitle) & " " & StatusLabel & "s"

                GRCI.CR.ReportTitle = GRCI.CR.WindowTitle


                ' The parameter text is name;value;flag, e.g. a company "North" with code "N1"
                ' gives "PCompany;North (N1);TRUE".
                GRCI.CR.ParameterFields(0) = "PCompany;" & Company.Name.Value & " (" & Company.Code.Value & ");TRUE"

                GRCI.CR.set_FFormulas(1, "FRHDate='" & GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHDate)) & "'")
                GRCI.CR.set_FFormulas(2, "FRHCode='" & GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHCode)) & "'")
                GRCI.CR.set_FFormulas(3, "FRHCurrency='" & GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHCurrency)) & "'")
                ' The client heading is passed with NBSPACE to GB.Tabul, and the name/surname
                ' heading follows it in the same formula.
                GRCI.CR.set_FFormulas(4, "FRHClient='" & GB.Tabul(GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHClient)), NBSPACE) & GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHNameSurname)) & "'")
                GRCI.CR.set_FFormulas(5, "FRHPaymentType='" & GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHPaymentType)) & "'")
                GRCI.CR.set_FFormulas(6, "FRHReference='" & GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHReference)) & "'")
                GRCI.CR.set_FFormulas(7, "FRHAmount='" & GB.VBtoCR(MMessage.FindMessage(4, EPaymentOrderList.ERLFRHAmount)) & "'")


                'FFFixed: montant en devise principale
                GRCI.CR.set_FFormulas(8, "FFormat='" & GD.MainCurrency.CFormat.VBtoCR() & "'")

                ' Builds the currency code text with its spacing. With CodeAlpha "EUR" and
                ' WithBlank set, SymbolFirst gives "EUR " and otherwise " EUR"; without WithBlank
                ' it stays "EUR".
                Dim WCodeAlpha As String
                WCodeAlpha = GD.MainCurrency.CodeAlpha.VBtoCR()
                If GD.MainCurrency.WithBlank.Value Then
                    If GD.MainCurrency.SymbolFirst.Value Then
                        WCodeAlpha = WCodeAlpha & " "
                    Else
                        WCodeAlpha = " " & WCodeAlpha
                    End If
                End If

                GRCI.CR.set_FFormulas(9, "FCodeAlpha='" & WCodeAlpha & "'")
                ' Tells the report which side of the amount the code goes on: "Before" when
                ' SymbolFirst is set, otherwise "After".
                GRCI.CR.set_FFormulas(10, "FSymbolPlace='" & IIf(GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'")

            Case CStr(EOrderDetail.ERDTitle) 'Pour le détaillé

                GRCI.CR.WindowTitle = MMessage.FindMessage(5, EOrderDetail.ERDTitle)

                GRCI.CR.ReportTitle = GRCI.CR.WindowTitle

                ' The detail layout uses a different parameter name and passes the company name
                ' without its code.
                GRCI.CR.ParameterFields(0) = "PCompanyName;" & Company.Name.Value & ";TRUE"
                GRCI.CR.set_FFormulas(1, "FRHPaymentCode='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHPaymentCode)) & "'")
                GRCI.CR.set_FFormulas(2, "FRHRecord='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHRecord)) & "'")
                GRCI.CR.set_FFormulas(3, "FRHPaymentDate='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHPaymentDate)) & "'")
                GRCI.CR.set_FFormulas(4, "FRHEndValidity='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHEndValidityDate)) & "'")
                GRCI.CR.set_FFormulas(5, "FRHClient='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHClient)) & "'")
                GRCI.CR.set_FFormulas(6, "FRHEncash='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHEncash)) & "'")
                GRCI.CR.set_FFormulas(7, "FRHCancel='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHCancel)) & "'")
                GRCI.CR.set_FFormulas(8, "FRHReason='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHReason)) & "'")
                GRCI.CR.set_FFormulas(9, "FRHPaymentType='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHPaymentType)) & "'")
                GRCI.CR.set_FFormulas(10, "FRHRef='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHRef)) & "'")
                GRCI.CR.set_FFormulas(11, "FRHComment='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHComment)) & "'")
                GRCI.CR.set_FFormulas(12, "FRHAmount='" & GB.VBtoCR(MMessage.FindMessage(5, EOrderDetail.ERDFRHAmount)) & "'")

                ' The caller's status text is shown as it is, through formula 13.
                GRCI.CR.set_FFormulas(13, "FRHInternalStatus='" & GB.VBtoCR(StatusLabel) & "'")

                ' The format comes from the shared PaymentCurrency left by the last fill, not from
                ' the main currency as in the list branch.
                GRCI.CR.set_FFormulas(14, "FFormat='" & PaymentCurrency.CFormat.VBtoCR() & "'")

                ' The code comes from PaymentCurrency, while WithBlank and SymbolFirst are read
                ' from the main currency, so spacing and placement follow the main currency's
                ' settings.
                Dim WCodeAlpha As String
                WCodeAlpha = PaymentCurrency.CodeAlpha.VBtoCR()
                If GD.MainCurrency.WithBlank.Value Then
                    If GD.MainCurrency.SymbolFirst.Value Then
                        WCodeAlpha = WCodeAlpha & " "
                    Else
                        WCodeAlpha = " " & WCodeAlpha
                    End If
                End If

                GRCI.CR.set_FFormulas(15, "FCodeAlpha='" & WCodeAlpha & "'")
                GRCI.CR.set_FFormulas(16, "FSymbolPlace='" & IIf(GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'")

        End Select

        ' PathFile is resolved relative to GB.G7Path, e.g. "List.rpt" becomes G7Path &
        ' "\List.rpt".
        GRCI.CR.ReportFileName = GB.G7Path & "\" & PathFile
        GRCI.CR.WindowState = System.Windows.Forms.FormWindowState.Maximized
        GRCI.CR.Destination = dest
        ' InitCR is called after the file name, window state and destination are set, and Action
        ' is assigned last.
        GRCI.InitCR()
        GRCI.CR.Action = 1
    End Sub


    Private Sub Class_Terminate_Renamed()
        PaymentCurrency = Nothing
    End Sub
End Class
