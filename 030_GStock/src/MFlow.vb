''' <summary>
''' Keeps rows of the Flow table, each identified by CompanyCode and InternalRef, tied to a stock
''' and optionally to a linked stock, and carrying a signed Quantity. AddNew and Update first pass
''' the flow through Mandatory, which rejects inconsistent field combinations before any transaction
''' opens. Find reads one flow by key, while FindFirstFlowFromStock opens a cursor in the
''' module-level result that FindNextFlowFromStock then walks, so those two must be called in that
''' order. The remaining writers delete or unlink flows in bulk by stock, period or stock company,
''' and GetFlowQuantity nets quantities under the same filter DeleteFlowInPeriod uses. Each writer
''' takes GCommit: True opens and ends its own transaction, False leaves that to the caller.
''' </summary>
Module MFlow

    ''' <summary>
    ''' Cursor shared by FindFirstFlowFromStock and FindNextFlowFromStock; it stays open between
    ''' calls until the rows run out. Find and GetFlowQuantity declare their own local result, so
    ''' they do not disturb an iteration in progress.
    ''' </summary>
    Private result As GBasic.GMDBResultSet

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which is recorded as a warning
    ''' through GB.Error.InitWithString before returning False; a flow that passes every check
    ''' returns True from the initial assignment. Only one message is raised per call, so a flow
    ''' with several problems needs several rounds to surface them all.
    ''' </summary>
    Private Function Mandatory(ByVal flow As GFlow) As Boolean
        Mandatory = True
        ' A flow of type ENone is refused, and the offending type is passed along with the error.
        If flow.Type = GDeclaration.EFlowType.ENone Then
            Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("Invalid Type", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, flow.Type, "", 0, "")
            Return False
        Else
            ' This check and the five below it require each code/company pair (linked stock,
            ' insert cash desk, insert cash desk model) to be filled together or left empty
            ' together; for example a LinkedStock_Code of "S1" with an empty
            ' LinkedStock_CompanyCode stops here.
            If (flow.LinkedStock_Code.Value <> "") And (flow.LinkedStock_CompanyCode.Value = "") Then
                Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("LinkedStock_CompanyCode missing", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                Return False
            Else
                If (flow.LinkedStock_Code.Value = "") And (flow.LinkedStock_CompanyCode.Value <> "") Then
                    Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("LinkedStock_Code missing", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                    Return False
                Else
                    If (flow.InsertCashDeskCode.Value <> "") And (flow.InsertCashDeskCompanyCode.Value = "") Then
                        Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("InsertCashDeskCompanyCode missing", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                        Return False
                    Else
                        If (flow.InsertCashDeskCompanyCode.Value <> "") And (flow.InsertCashDeskCode.Value = "") Then
                            Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("InsertCashDeskCode missing", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                            Return False
                        Else
                            If (flow.InsertCashDeskModelCode.Value <> "") And (flow.InsertCashDeskModelCompanyCode.Value = "") Then
                                Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("InsertCashDeskModelCompanyCode missing", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                                Return False
                            Else
                                If (flow.InsertCashDeskModelCompanyCode.Value <> "") And (flow.InsertCashDeskModelCode.Value = "") Then
                                    Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("InsertCashDeskModelCode missing", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                                    Return False
                                Else
                                    ' A flow cannot point to its own stock. When both LinkedStock
                                    ' fields are empty they are still compared with the flow's own
                                    ' Stock fields, so an unlinked flow passes only while
                                    ' Stock_Code or Stock_CompanyCode is non-empty.
                                    If (flow.LinkedStock_Code.Value = flow.Stock_Code.Value) And (flow.LinkedStock_CompanyCode.Value = flow.Stock_CompanyCode.Value) Then
                                        Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("Circular flow invalid", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                                        Return False
                                    Else
                                        ' Only zero is refused; negative quantities pass.
                                        If flow.Quantity = 0 Then
                                            Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("Quantity invalid", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                                            Return False
                                        Else
                                            ' At least one origin must be set.
                                            ' InsertCashDeskCompanyCode and
                                            ' InsertCashDeskModelCompanyCode are not tested here,
                                            ' but each is already tied to its code by the pair
                                            ' checks above, so a flow with only a company part
                                            ' filled never reaches this test.
                                            If (flow.InsertUserCode.Value = "") And (flow.InsertCashDeskCode.Value = "") And (flow.InsertCashDeskModelCode.Value = "") And (flow.InsertCompanyCode.Value = "") Then
                                                Call GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString("Flow assigned to nobody", GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMFlow", System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                                                Return False
                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Looks up one flow by CompanyCode and InternalRef; it returns True only for exactly one
    ''' matching row, and Flow is filled only then. The local result is closed before returning.
    ''' </summary>
    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal InternalRef As Double, ByRef Flow As GFlow) As Boolean
        Dim result As GBasic.GMDBResultSet
        Dim request As String
        Dim rowaffected As Integer

        result = Nothing
        request = "SELECT " & GetFieldList()
        request = request & " FROM Flow"
        request = request & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        request = request & " AND InternalRef=" & InternalRef

        Find = GGStock.ExecuteQueryWithResult(request, result, rowaffected) And rowaffected = 1

        If Find Then Call InitWithResult(result, Flow)
        If Not result Is Nothing Then result.Close()

    End Function

    ''' <summary>
    ''' Starts an iteration over the stock's flows whose CompanyCode is the stock's own company,
    ''' newest InsertDate first, and fills flow with that first row. On True the cursor stays open
    ''' in the module-level result for FindNextFlowFromStock; with no matching rows it is closed,
    ''' cleared and False is returned.
    ''' </summary>
    Public Function FindFirstFlowFromStock(ByVal stock As GStock, ByRef flow As GFlow) As Boolean

        Dim request As String
        Dim rowaffected As Integer

        request = "SELECT " & GetFieldList()
        request = request & " FROM Flow"
        request = request & " WHERE CompanyCode" & stock.CompanyCode.VBtoSQLEgal
        request = request & " AND Stock_CompanyCode" & stock.CompanyCode.VBtoSQLEgal
        request = request & " AND Stock_Code" & stock.Code.VBtoSQLEgal
        request = request & " ORDER BY InsertDate DESC"

        ' Any cursor left by an earlier iteration is closed first, so starting a new one abandons
        ' the previous walk.
        If Not result Is Nothing Then result.Close()
        result = Nothing
        FindFirstFlowFromStock = GGStock.ExecuteQueryWithResult(request, result, rowaffected)

        If FindFirstFlowFromStock Then
            If rowaffected <> 0 Then
                Call InitWithResult(result, flow)
            Else
                result.Close()
                result = Nothing
                FindFirstFlowFromStock = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Advances the shared cursor and fills flow with the next row. It must follow a
    ''' FindFirstFlowFromStock that returned True, and must not be called again after it returns
    ''' False, since the cursor is then Nothing.
    ''' </summary>
    Public Function FindNextFlowFromStock(ByRef flow As GFlow) As Boolean

        FindNextFlowFromStock = FindNextFlowInResult(result, flow)
        If Not FindNextFlowFromStock Then result = Nothing

    End Function

    Private Function FindNextFlowInResult(ByVal result As GBasic.GMDBResultSet, ByRef flow As GFlow) As Boolean

        FindNextFlowInResult = True
        ' The move comes before the EOF test because the first row was already consumed by
        ' FindFirstFlowFromStock; reaching the end closes the result here, and the caller clears
        ' its reference.
        result.MoveNext()
        If result.EOF Then
            result.Close()
            FindNextFlowInResult = False
        End If
        If FindNextFlowInResult Then Call InitWithResult(result, flow)

    End Function

    ''' <summary>
    ''' Rows are matched by CompanyCode and InternalRef, which are not rewritten; InsertDate is left
    ''' out of the SET list, so a row keeps its creation time across updates. An invalid flow
    ''' returns False before any transaction is begun.
    ''' </summary>
    Public Function Update(ByVal Flow As GFlow, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        If Not Mandatory(Flow) Then Return False

        Update = True
        ' With GCommit True the statement runs only if BeginTransaction succeeds, and
        ' EndTransaction receives the final outcome; with GCommit False the caller's transaction
        ' covers the change.
        If GCommit Then Update = GGStock.BeginTransaction()
        If Update Then
            request = "UPDATE Flow SET Type=" & Flow.Type
            request = request & ",Stock_CompanyCode=" & Flow.Stock_CompanyCode.VBtoSQL
            request = request & ",Stock_Code=" & Flow.Stock_Code.VBtoSQL
            request = request & ",LinkedStock_CompanyCode=" & Flow.LinkedStock_CompanyCode.VBtoSQL
            request = request & ",LinkedStock_Code=" & Flow.LinkedStock_Code.VBtoSQL
            request = request & ",ReasonCode=" & Flow.ReasonCode.VBtoSQL
            request = request & ",FlowDate=" & Flow.FlowDate.DateTimeVBtoSQL(GGStock.BaseType)
            request = request & ",Quantity=" & Flow.Quantity
            request = request & ",InsertUserCode=" & Flow.InsertUserCode.VBtoSQL
            request = request & ",InsertCashDeskCompanyCode=" & Flow.InsertCashDeskCompanyCode.VBtoSQL
            request = request & ",InsertCashDeskCode=" & Flow.InsertCashDeskCode.VBtoSQL
            request = request & ",InsertCashDeskModelCompanyCode=" & Flow.InsertCashDeskModelCompanyCode.VBtoSQL
            request = request & ",InsertCashDeskModelCode=" & Flow.InsertCashDeskModelCode.VBtoSQL
            request = request & ",InsertCompanyCode=" & Flow.InsertCompanyCode.VBtoSQL
            request = request & " WHERE CompanyCode" & Flow.CompanyCode.VBtoSQLEgal
            request = request & " AND InternalRef=" & Flow.InternalRef
            Update = GGStock.ExecuteQuery(request)
        End If
        If GCommit Then Call GGStock.EndTransaction(Update)

    End Function

    ''' <summary>
    ''' InternalRef is inserted as the caller set it; nothing here generates it.
    ''' </summary>
    Public Function AddNew(ByVal Flow As GFlow, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        If Not Mandatory(Flow) Then Return False

        AddNew = True
        If GCommit Then AddNew = GGStock.BeginTransaction()
        If AddNew Then
            ' RECORD CREATION DATE & TIME
            Flow.InsertDate.Value = Now

            ' Flow.InsertDate is set before the INSERT runs, so it holds the new timestamp even
            ' when the insert fails, and is left untouched when BeginTransaction fails.
            request = "INSERT INTO Flow(CompanyCode,InternalRef,Type,Stock_CompanyCode,Stock_Code,LinkedStock_CompanyCode,LinkedStock_Code"
            request = request & ",ReasonCode,FlowDate,Quantity,InsertUserCode,InsertCashDeskCompanyCode,InsertCashDeskCode"
            request = request & ",InsertCashDeskModelCompanyCode,InsertCashDeskModelCode,InsertCompanyCode,InsertDate)"
            request = request & "VALUES (" & Flow.CompanyCode.VBtoSQL
            request = request & "," & Flow.InternalRef
            request = request & "," & Flow.Type
            request = request & "," & Flow.Stock_CompanyCode.VBtoSQL
            request = request & "," & Flow.Stock_Code.VBtoSQL
            request = request & "," & Flow.LinkedStock_CompanyCode.VBtoSQL
            request = request & "," & Flow.LinkedStock_Code.VBtoSQL
            request = request & "," & Flow.ReasonCode.VBtoSQL
            request = request & "," & Flow.FlowDate.DateTimeVBtoSQL(GGStock.BaseType)
            request = request & "," & Flow.Quantity
            request = request & "," & Flow.InsertUserCode.VBtoSQL
            request = request & "," & Flow.InsertCashDeskCompanyCode.VBtoSQL
            request = request & "," & Flow.InsertCashDeskCode.VBtoSQL
            request = request & "," & Flow.InsertCashDeskModelCompanyCode.VBtoSQL
            request = request & "," & Flow.InsertCashDeskModelCode.VBtoSQL
            request = request & "," & Flow.InsertCompanyCode.VBtoSQL
            request = request & "," & Flow.InsertDate.DateTimeVBtoSQL(GGStock.BaseType)
            request = request & ")"
            AddNew = GGStock.ExecuteQuery(request)
        End If
        If GCommit Then Call GGStock.EndTransaction(AddNew)

    End Function

    ''' <summary>
    ''' Removes one flow by its key without running Mandatory, so rows that would fail validation
    ''' can still be deleted.
    ''' </summary>
    Public Function Delete(ByVal Flow As GFlow, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        Delete = True
        If GCommit Then Delete = GGStock.BeginTransaction()
        If Delete Then
            request = "DELETE FROM Flow"
            request = request & " WHERE CompanyCode" & Flow.CompanyCode.VBtoSQLEgal
            request = request & " AND InternalRef=" & Flow.InternalRef
            Delete = GGStock.ExecuteQuery(request)
        End If

        If GCommit Then Call GGStock.EndTransaction(Delete)

    End Function

    ''' <summary>
    ''' Removes every flow whose own stock is the given one, whatever the flow's CompanyCode; flows
    ''' that only link to the stock are handled by UnlinkFlowFromStock.
    ''' </summary>
    Public Function DeleteFlowFromStock(ByVal Stock As GStock, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        DeleteFlowFromStock = True
        If GCommit Then DeleteFlowFromStock = GGStock.BeginTransaction()
        If DeleteFlowFromStock Then
            request = "DELETE FROM Flow"
            request = request & " WHERE Stock_CompanyCode" & Stock.CompanyCode.VBtoSQLEgal
            request = request & " AND Stock_Code" & Stock.Code.VBtoSQLEgal
            DeleteFlowFromStock = GGStock.ExecuteQuery(request)
        End If

        If GCommit Then Call GGStock.EndTransaction(DeleteFlowFromStock)

    End Function

    ''' <summary>
    ''' Keeps the flows that name the stock as their linked stock but sets both LinkedStock columns
    ''' to NULL; the flows' own Stock fields are left as they are.
    ''' </summary>
    Public Function UnlinkFlowFromStock(ByVal Stock As GStock, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        UnlinkFlowFromStock = True
        If GCommit Then UnlinkFlowFromStock = GGStock.BeginTransaction()
        If UnlinkFlowFromStock Then
            request = "UPDATE Flow SET LinkedStock_Code=NULL, LinkedStock_CompanyCode=NULL"
            request = request & " WHERE LinkedStock_CompanyCode" & Stock.CompanyCode.VBtoSQLEgal
            request = request & " AND LinkedStock_Code" & Stock.Code.VBtoSQLEgal
            UnlinkFlowFromStock = GGStock.ExecuteQuery(request)
        End If

        If GCommit Then Call GGStock.EndTransaction(UnlinkFlowFromStock)

    End Function

    ''' <summary>
    ''' The same column list feeds Find and FindFirstFlowFromStock; InitWithResult reads by name, so
    ''' any column it reads must be listed here too.
    ''' </summary>
    Private Function GetFieldList() As String

        GetFieldList = "CompanyCode,InternalRef,Type,Stock_CompanyCode,Stock_Code,LinkedStock_CompanyCode,LinkedStock_Code"
        GetFieldList = GetFieldList & ",ReasonCode,FlowDate,Quantity,InsertUserCode,InsertCashDeskCompanyCode,InsertCashDeskCode"
        GetFieldList = GetFieldList & ",InsertCashDeskModelCompanyCode,InsertCashDeskModelCode,InsertCompanyCode,InsertDate"

    End Function

    ''' <summary>
    ''' Copies the current row of result into Flow. InternalRef, Type and Quantity are assigned
    ''' straight from the column value, while the other fields go through their own SQLToVB.
    ''' </summary>
    Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByVal Flow As GFlow)

        Flow.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
        Flow.InternalRef = result.rdoColumns("InternalRef").Value
        Flow.Type = result.rdoColumns("Type").Value
        Flow.Stock_CompanyCode.SQLToVB(result.rdoColumns("Stock_CompanyCode").Value)
        Flow.Stock_Code.SQLToVB(result.rdoColumns("Stock_Code").Value)
        Flow.LinkedStock_CompanyCode.SQLToVB(result.rdoColumns("LinkedStock_CompanyCode").Value)
        Flow.LinkedStock_Code.SQLToVB(result.rdoColumns("LinkedStock_Code").Value)
        Flow.ReasonCode.SQLToVB(result.rdoColumns("ReasonCode").Value)
        Flow.FlowDate.SQLToVB(result.rdoColumns("FlowDate").Value)
        Flow.Quantity = result.rdoColumns("Quantity").Value
        Flow.InsertUserCode.SQLToVB(result.rdoColumns("InsertUserCode").Value)
        Flow.InsertCashDeskCompanyCode.SQLToVB(result.rdoColumns("InsertCashDeskCompanyCode").Value)
        Flow.InsertCashDeskCode.SQLToVB(result.rdoColumns("InsertCashDeskCode").Value)
        Flow.InsertCashDeskModelCompanyCode.SQLToVB(result.rdoColumns("InsertCashDeskModelCompanyCode").Value)
        Flow.InsertCashDeskModelCode.SQLToVB(result.rdoColumns("InsertCashDeskModelCode").Value)
        Flow.InsertCompanyCode.SQLToVB(result.rdoColumns("InsertCompanyCode").Value)
        Flow.InsertDate.SQLToVB(result.rdoColumns("InsertDate").Value)

    End Sub

    ''' <summary>
    ''' Sums Quantity for one stock between startDate and endDate, both inclusive. ENone
    ''' means every type. Quantities are signed, so the total is net: flows of 5, -2 and 3 give 6.
    ''' </summary>
    Public Function GetFlowQuantity(ByVal stock As GStock, ByVal Type As GDeclaration.EFlowType, ByVal startDate As GBasic.GBDate, ByVal endDate As GBasic.GBDate, ByRef quantity As Integer) As Boolean

        Dim result As GBasic.GMDBResultSet
        Dim request As String
        Dim rowaffected As Integer

        ' Reset before the query so that a failed query or an empty sum reports 0.
        quantity = 0

        result = Nothing
        request = "SELECT Sum(Quantity) as Qty"
        request = request & " FROM Flow"
        request = request & " WHERE Stock_CompanyCode" & stock.CompanyCode.VBtoSQLEgal
        request = request & " AND Stock_Code" & stock.Code.VBtoSQLEgal
        request = request & " AND FlowDate >= " & startDate.DateTimeVBtoSQL(GGStock.BaseType)
        request = request & " AND FlowDate <= " & endDate.DateTimeVBtoSQL(GGStock.BaseType)
        If Type <> GDeclaration.EFlowType.ENone Then request = request & " AND Type=" & Type

        GetFlowQuantity = GGStock.ExecuteQueryWithResult(request, result, rowaffected)
        If GetFlowQuantity Then
            ' SUM over no matching rows yields NULL, so a period without flows leaves quantity at
            ' 0 and still returns True.
            If Not IsDBNull(result.rdoColumns("Qty").Value) Then
                quantity = result.rdoColumns("Qty").Value
            End If
        End If
        If Not (result Is Nothing) Then result.Close()

    End Function

    ''' <summary>
    ''' Uses the same stock, date and type filter as GetFlowQuantity, so after a successful call
    ''' GetFlowQuantity with the same stock, type and dates gives 0.
    ''' </summary>
    Public Function DeleteFlowInPeriod(ByVal stock As GStock, ByVal Type As GDeclaration.EFlowType, ByVal startDate As GBasic.GBDate, ByVal endDate As GBasic.GBDate, ByVal GCommit As Boolean) As Boolean

        Dim request As String

        DeleteFlowInPeriod = True
        If GCommit Then DeleteFlowInPeriod = GGStock.BeginTransaction()
        If DeleteFlowInPeriod Then
            request = "DELETE FROM Flow"
            request = request & " WHERE Stock_CompanyCode" & stock.CompanyCode.VBtoSQLEgal
            request = request & " AND Stock_Code" & stock.Code.VBtoSQLEgal
            request = request & " AND FlowDate >= " & startDate.DateTimeVBtoSQL(GGStock.BaseType)
            request = request & " AND FlowDate <= " & endDate.DateTimeVBtoSQL(GGStock.BaseType)
            If Type <> GDeclaration.EFlowType.ENone Then request = request & " AND Type=" & Type
            DeleteFlowInPeriod = GGStock.ExecuteQuery(request)
        End If

        If GCommit Then Call GGStock.EndTransaction(DeleteFlowInPeriod)

    End Function

    ''' <summary>
    ''' Deletes flows by stock company only, across all its stocks; ENone removes every
    ''' type. Flows under other stock companies that link to these stocks keep their LinkedStock
    ''' fields.
    ''' </summary>
    Public Function ResetAll(ByVal CompanyCode As String, ByVal Type As GDeclaration.EFlowType, ByVal GCommit As Boolean) As Boolean

        Dim compCode As GBasic.GBString
        Dim request As String

        ResetAll = True
        If GCommit Then ResetAll = GGStock.BeginTransaction()
        If ResetAll Then
            ' The plain string is wrapped in a GBString so VBtoSQLEgal can build its comparison.
            compCode = New GBasic.GBString(CompanyCode)
            request = "DELETE FROM Flow WHERE Stock_CompanyCode" & compCode.VBtoSQLEgal
            If Type <> GDeclaration.EFlowType.ENone Then
                request = request & " AND Type=" & Type
            End If
            ResetAll = GGStock.ExecuteQuery(request)
        End If

        If GCommit Then Call GGStock.EndTransaction(ResetAll)

    End Function

End Module
