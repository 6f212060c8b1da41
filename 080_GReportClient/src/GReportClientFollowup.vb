' Builds a client follow-up statement. Make clears the follow-up work table, then copies the given
' client's orders and payments into it from the create-stage and completed-stage tables. It also
' computes two balances and keeps them in the class fields. Edit then sets up the shared report
' engine GRCI.CR with labels, those balances, currency formatting, client and company parameters
' and a database connection, and starts the report. Edit reads TotalSolde and TotalSolde2, so Make
' must run first on the same instance for the printed balances to match the rows written.
Imports GData.GDataUty
Imports GBasic.GBasicUty
Public Class GReportClientFollowup
    ''' <summary>
    ''' Values serve as message numbers for FindMessage and, with offsets, as formula slots in Edit;
    ''' ECFEdit is looked up in message group 2, all others in group 6.
    ''' </summary>
    Private Enum EClientFollowup
        ECFEdit = 0
        ECFTitle = 1
        ECFFHDate = 2
        ECFFHLabel = 3
        ECFFHDebit = 4
        ECFFHCredit = 5
        ECFFTotal = 6
        ECFFGeneralSolde = 7
        ECFFEditEncashSolde = 8
    End Enum
    Const NBSPACE As Short = 13
    ''' <summary>
    ''' Formatted balance of all payments minus all orders, set by Make and printed by Edit as
    ''' FSolde; it holds nothing until Make has run.
    ''' </summary>
    Dim TotalSolde As String
    ''' <summary>
    ''' Formatted balance over the completed-stage tables only (completed payments minus completed
    ''' orders), printed by Edit as FSolde2.
    ''' </summary>
    Dim TotalSolde2 As String
    ''' <summary>
    ''' Returns True when at least one order or payment row was found for the client, whatever the
    ''' later insert results; returns False without querying if the work table cannot be cleared.
    ''' </summary>
    Public Function Make(ByRef ClientCode As GBasic.GBString) As Boolean
        ' A single record object is filled and inserted for every row of both loops.
        Dim Followup As New GReportClient.GRClientFollowup
        Dim OTableOrder As GGCLient.GDeclaration.EOrderWorkTable
        Dim OTablePayment As GGCLient.GDeclaration.EPaymentOrderWorkTable
        Dim DoOrderRS As GBasic.GMDBResultSet
        Dim DoPaymentRS As GBasic.GMDBResultSet
        Dim Client As New GGCLient.GClient
        Dim TmpStr As String
        ' Running sums: totauX all orders, total2 all payments, totauy2 completed orders,
        ' TotalDoSolde completed payments; totalY and totalDoSolde2 are the balances derived from
        ' them.
        Dim totauX As Double
        Dim total2 As Double
        Dim totalY As Double
        Dim totauy2 As Double
        Dim TotalDoSolde As Double
        Dim totalDoSolde2 As Double
        Dim i As Short
        Dim Result As Boolean = True
        Dim OrdersFound, PaymentsFound As Boolean
        OrdersFound = False
        PaymentsFound = False
        ' Empties the follow-up work table so rows from an earlier run are not mixed with this
        ' client's rows.
        Result = GGlobal.MRClientFollowup.DeleteAllGRClientFollowup(True)
        If Not Result Then
            Make = Result
            Exit Function
        End If
        ' Step 2 gives exactly two passes: i = 0 reads the create-stage order table, i = 2 the
        ' completed-stage one.
        For i = 0 To 2 Step 2

            TmpStr = "SELECT CompanyCode,Code,Client_Code,OrderDate,TotalAmount,Comment,"
            TmpStr = TmpStr & "ExternalRef,InternalStatus"
            If i = 0 Then OTableOrder = GGCLient.GDeclaration.EOrderWorkTable.ETCreate
            If i = 2 Then OTableOrder = GGCLient.GDeclaration.EOrderWorkTable.ETCompleted
            TmpStr = TmpStr & " FROM " & GGCLientGGCGlobal_definst.GGC.GetOrderTableName(OTableOrder)
            ' VBtoSQLEgal supplies the comparison together with the value, since no operator is
            ' written after Client_Code.
            TmpStr = TmpStr & " WHERE Client_Code" & ClientCode.VBtoSQLEgal()
            Result = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(TmpStr, DoOrderRS)
            If Result Then
                If Not DoOrderRS.EOF Then
                    OrdersFound = True
                    ' Stops at the end of the results or at the first failed lookup or insert;
                    ' MoveNext only runs after a successful AddNew, so a failure ends the loop on
                    ' that row.
                    While (Not DoOrderRS.EOF) And Result

                        Followup.CompanyCode.SQLToVB(DoOrderRS.rdoColumns("CompanyCode").Value)
                        Followup.ClientCode.SQLToVB(DoOrderRS.rdoColumns("Client_Code").Value)
                        ' Looks up the name by the requested ClientCode; a failed lookup sets
                        ' Result to False, which also ends the loop.
                        Result = GGCLientGGCGlobal_definst.GGC.FindClient(GGCLientGGCGlobal_definst.GGC.CompanyCode, ClientCode, Client)
                        If Result Then Followup.ClientName.SQLToVB(Client.Name.Value & " " & Client.SurName.Value)
                        Followup.Code.SQLToVB(DoOrderRS.rdoColumns("Code").Value)
                        ' OType 0 marks an order row; the payment loop uses 1.
                        Followup.OType = 0
                        Followup.ODate.Value = DoOrderRS.rdoColumns("OrderDate").Value
                        Followup.Amount.Value = DoOrderRS.rdoColumns("TotalAmount").Value
                        Followup.Comment.SQLToVB(DoOrderRS.rdoColumns("Comment").Value)
                        Followup.ExternalRef.SQLToVB(DoOrderRS.rdoColumns("ExternalRef").Value)
                        Followup.Status = DoOrderRS.rdoColumns("InternalStatus").Value
                        ' Every order adds to totauX; only completed-stage orders (i = 2) also add
                        ' to totauy2.
                        totauX = totauX + Followup.Amount.Value
                        If i = 2 Then totauy2 = totauy2 + Followup.Amount.Value
                        Result = Followup.AddNew(True)
                        If Result Then DoOrderRS.MoveNext()
                    End While

                End If
            End If
        Next i


        ' Same two passes over the payment tables, writing into the same work table after the
        ' orders.
        For i = 0 To 2 Step 2

            TmpStr = "SELECT CompanyCode,Code,Client_Code,PaymentDate,CurrencyAmount,"
            TmpStr = TmpStr & "Comment,ExternalRef,InternalStatus"
            If i = 0 Then OTablePayment = GGCLient.GDeclaration.EPaymentOrderWorkTable.ETCreate
            If i = 2 Then OTablePayment = GGCLient.GDeclaration.EPaymentOrderWorkTable.ETCompleted
            TmpStr = TmpStr & " FROM " & GGCLientGGCGlobal_definst.GGC.GetPaymentTableName(OTablePayment)
            TmpStr = TmpStr & " WHERE Client_Code" & ClientCode.VBtoSQLEgal()
            Result = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(TmpStr, DoPaymentRS)
            If Result Then
                If Not DoPaymentRS.EOF Then
                    PaymentsFound = True
                    While (Not DoPaymentRS.EOF) And Result

                        ' Unlike the order loop, the company code comes from the current global
                        ' company rather than from the row.
                        Followup.CompanyCode.SQLToVB(GGCLientGGCGlobal_definst.GGC.CompanyCode)
                        Followup.ClientCode.SQLToVB(DoPaymentRS.rdoColumns("Client_Code").Value)
                        Result = GGCLientGGCGlobal_definst.GGC.FindClient(GGCLientGGCGlobal_definst.GGC.CompanyCode, ClientCode, Client)
                        If Result Then Followup.ClientName.SQLToVB(Client.Name.Value & " " & Client.SurName.Value)
                        Followup.Code.SQLToVB(DoPaymentRS.rdoColumns("Code").Value)
                        Followup.OType = 1
                        Followup.ODate.Value = DoPaymentRS.rdoColumns("PaymentDate").Value
                        Followup.Amount.Value = DoPaymentRS.rdoColumns("CurrencyAmount").Value
                        Followup.Comment.SQLToVB(DoPaymentRS.rdoColumns("Comment").Value)
                        Followup.ExternalRef.SQLToVB(DoPaymentRS.rdoColumns("ExternalRef").Value)
                        Followup.Status = DoPaymentRS.rdoColumns("InternalStatus").Value
                        ' Every payment adds to total2; completed-stage payments also add to
                        ' TotalDoSolde.
                        total2 = total2 + Followup.Amount.Value
                        If i = 2 Then TotalDoSolde = TotalDoSolde + Followup.Amount.Value
                        Result = Followup.AddNew(True)
                        If Result Then DoPaymentRS.MoveNext()
                    End While
                End If
            End If

        Next i

        Make = OrdersFound Or PaymentsFound
        ' Balance is payments minus orders. Example: orders of 100 (create) and 50 (completed)
        ' with payments of 120, 80 of them completed, give totalY = 120 - 150 = -30 and
        ' totalDoSolde2 = 80 - 50 = 30.
        totalY = total2 - totauX
        totalDoSolde2 = TotalDoSolde - totauy2
        ' Both balances are formatted with the main currency so Edit can pass them to the report
        ' as text.
        TotalSolde = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(totalY, True)
        TotalSolde2 = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(totalDoSolde2, True)
        ' Closes the result set held by each variable, if any query assigned one.
        If Not DoPaymentRS Is Nothing Then
            DoPaymentRS.Close()
        End If
        If Not DoOrderRS Is Nothing Then
            DoOrderRS.Close()
        End If

    End Function

    ''' <summary>
    ''' Sets up the shared report engine for the follow-up report and starts it on dest, using the
    ''' balances left by Make.
    ''' </summary>
    Public Sub Edit(ByRef ClientCode As GBasic.GBString, ByRef dest As GUI.GReportViewer.DestinationEnum)
        Dim Cpy As New GData.GCompany
        Dim Client As New GGCLient.GClient
        Dim TmpStr As String = ""
        Dim TmpStr2 As String
        Dim Result As Boolean = True
        ' Reset clears earlier settings on the shared engine before any formula or parameter is
        ' set.
        GRCI.CR.Reset()
        ' The report file name comes from the ClientFollowup/Report configuration entry and is
        ' joined to the application path below.
        Result = GGlobal.Config.ReadString("ClientFollowup", "Report", "", TmpStr, False)
        Result = GDataGDGlobal_definst.GD.FindCompany(GGCLientGGCGlobal_definst.GGC.CompanyCode, Cpy)
        ' Slot 0 holds the edition line: a label, the current date and time, and the active season
        ' label.
        GRCI.CR.set_FFormulas(EClientFollowup.ECFEdit, "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(2, EClientFollowup.ECFEdit)) & " " & Now() & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'")
        GRCI.CR.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & TmpStr
        GRCI.CR.WindowTitle = GGlobal.MMessage.FindMessage(6, GReportClientFollowup.EClientFollowup.ECFTitle)
        GRCI.CR.ReportTitle = GRCI.CR.WindowTitle
        ' With no client code, Edit leaves after setting the title and file name, before formulas,
        ' connection or Action, so the report is never started.
        If Not (ClientCode Is Nothing) Then
            ' Parameter text has the form name;value;TRUE and fills the report's client and
            ' company code parameters.
            GRCI.CR.set_ParameterFields(0, "PClientCode;" & (ClientCode.Value) & ";TRUE")
            GRCI.CR.set_ParameterFields(1, "PCompanyCode;" & (GGCLientGGCGlobal_definst.GGC.CompanyCode.Value) & ";TRUE")
        Else
            Exit Sub
        End If
        ' Header label slots are the enum value minus one, so they run from 1 to 7 right after
        ' FRHNow at slot 0; e.g. ECFFHDate = 2 goes to slot 1.
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFHDate - 1, "FHDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EClientFollowup.ECFFHDate)) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFHLabel - 1, "FHLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EClientFollowup.ECFFHLabel)) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFHDebit - 1, "FHDebit='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EClientFollowup.ECFFHDebit)) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFHCredit - 1, "FHCredit='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EClientFollowup.ECFFHCredit)) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFTotal - 1, "FTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EClientFollowup.ECFFTotal)) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFGeneralSolde - 1, "FGeneralSolde='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EClientFollowup.ECFFGeneralSolde)) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFEditEncashSolde - 1, "FEditEncashSolde='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EClientFollowup.ECFFEditEncashSolde)) & "'")
        ' Slots 8 to 12 continue the sequence: the two balances from Make, then currency format,
        ' code and symbol position.
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFEditEncashSolde, "FSolde='" & GBasicGBGlobal_definst.GB.VBtoCR(TotalSolde) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFEditEncashSolde + 1, "FSolde2='" & GBasicGBGlobal_definst.GB.VBtoCR(TotalSolde2) & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFEditEncashSolde + 2, "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'")
        TmpStr2 = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
        ' When the currency is printed with a blank, the space goes after the code if the symbol
        ' comes first, otherwise before it: code X gives "X " or " X".
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                TmpStr2 = TmpStr2 & " "
            Else
                TmpStr2 = " " & TmpStr2
            End If
        End If
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFEditEncashSolde + 3, "FCodeAlpha='" & TmpStr2 & "'")
        GRCI.CR.set_FFormulas(EClientFollowup.ECFFEditEncashSolde + 4, "FSymbolPlace=" + "'" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'")
        ' Slot 0 and the connection here apply to the DetailClient subreport; clearing
        ' SubreportToChange afterwards sends later settings back to the main report.
        GRCI.CR.SubreportToChange = "DetailClient"
        GRCI.CR.set_FFormulas(0, "FRHCompany='" & (Cpy.Name.VBtoCR & " (" & GBasicGBGlobal_definst.GB.VBtoCR(Cpy.Code.Value) & ")'"))
        ' ODBC connection string built from the global DSN and the current user's name and
        ' password.
        GRCI.CR.Connect = "DSN=" & GGCLientGGCGlobal_definst.GGC.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        GRCI.CR.SubreportToChange = ""
        ' InitCR runs once all settings are in place; setting Action to 1 then launches the report
        ' to the chosen destination.
        GRCI.InitCR()
        GRCI.CR.WindowState = System.Windows.Forms.FormWindowState.Maximized
        GRCI.CR.Destination = dest
        GRCI.CR.Action = 1
    End Sub

End Class
