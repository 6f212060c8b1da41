' Maps GContingent objects to the Contingent table by building SQL text from GBString values and
' running it through GGStock. Insert, update, delete and reset share one pattern. With Commit set,
' they open a transaction, run the statement only if that succeeded, and pass the outcome to
' EndTransaction; without it, the caller owns the transaction. Reads fill GContingent objects
' through InitContingent, which turns a null calendar type or quantity into 0. ExistContingent
' defines a duplicate for GContingent.ValidateAddNew, and GetAllContingents narrows its rows to
' the most specific B2B and price category matches.
Imports GBasic

Module MContingent
    ''' <summary>
    ''' Looks for a row with the same B2B, group, price category and calendar combination.
    ''' CompanyCode and Code are not compared, so a row with another code but the same combination
    ''' still counts. An empty code on an optional pair requires both columns of that pair to be
    ''' null, whatever its company code holds. If the query itself fails, the function returns its
    ''' default False.
    ''' </summary>
    Public Function ExistContingent(ByVal Contingent As GContingent) As Boolean
        Dim res As GBasic.GMDBResultSet = Nothing
        Dim returnRows As Integer

        Dim query As String
        query = "SELECT * FROM Contingent WHERE "
        If String.IsNullOrEmpty(Contingent.B2BCode.Value) Then
            query += "B2BCompanyCode IS NULL AND B2BCode IS NULL"
        Else
            query += "B2BCompanyCode" + Contingent.B2BCompanyCode.VBtoSQLEgal
            query += " AND B2BCode" + Contingent.B2BCode.VBtoSQLEgal
        End If
        query += " AND GroupCompanyCode" + Contingent.GroupCompanyCode.VBtoSQLEgal
        query += " AND GroupCode" + Contingent.GroupCode.VBtoSQLEgal
        ' Fixed to 'CNTGT' whatever the object's GroupType holds.
        query += " AND GroupType='CNTGT'"
        If String.IsNullOrEmpty(Contingent.PriceCategoryCode.Value) Then
            query += " AND PriceCategoryCompanyCode IS NULL AND PriceCategoryCode IS NULL"
        Else
            query += " AND PriceCategoryCompanyCode" + Contingent.PriceCategoryCompanyCode.VBtoSQLEgal
            query += " AND PriceCategoryCode" + Contingent.PriceCategoryCode.VBtoSQLEgal
        End If
        ' Calendar type and period type are compared only when a calendar code is set.
        If String.IsNullOrEmpty(Contingent.CalendarCode.Value) Then
            query += " AND CalendarCompanyCode IS NULL AND CalendarCode IS NULL"
        Else
            query += " AND CalendarCompanyCode" + Contingent.CalendarCompanyCode.VBtoSQLEgal
            query += " AND CalendarCode" + Contingent.CalendarCode.VBtoSQLEgal
            query += " AND CalendarType=" + CStr(Contingent.CalendarType)
            query += " AND PeriodTypeCode" + Contingent.PeriodTypeCode.VBtoSQLEgal
        End If
        ' A result of one or more rows counts as a duplicate.
        If GGStock.ExecuteQueryWithResult(query, res, returnRows) Then
            If returnRows >= 1 Then
                ExistContingent = True
            Else
                ExistContingent = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Writes every column, key included, with each GBString rendered through VBtoSQL.
    ''' </summary>
    Public Function AddContingent(ByVal Contingent As GContingent, ByVal Commit As Boolean) As Boolean
        Dim query As String

        query = "INSERT INTO Contingent (CompanyCode, Code, Label, PriceCategoryCompanyCode,"
        query += "PriceCategoryCode, B2BCompanyCode, B2BCode, GroupCompanyCode, GroupCode, GroupType,"
        query += "CalendarCompanyCode, CalendarCode, CalendarType, PeriodTypeCode, Quantity) VALUES ("
        query += Contingent.CompanyCode.VBtoSQL
        query += "," + Contingent.Code.VBtoSQL
        query += "," + Contingent.Label.VBtoSQL
        query += "," + Contingent.PriceCategoryCompanyCode.VBtoSQL
        query += "," + Contingent.PriceCategoryCode.VBtoSQL
        query += "," + Contingent.B2BCompanyCode.VBtoSQL
        query += "," + Contingent.B2BCode.VBtoSQL
        query += "," + Contingent.GroupCompanyCode.VBtoSQL
        query += "," + Contingent.GroupCode.VBtoSQL
        query += "," + Contingent.GroupType.VBtoSQL
        query += "," + Contingent.CalendarCompanyCode.VBtoSQL
        query += "," + Contingent.CalendarCode.VBtoSQL
        ' The enum is written as its integer value, matching what InitContingent reads back.
        query += "," + CStr(Contingent.CalendarType)
        query += "," + Contingent.PeriodTypeCode.VBtoSQL
        query += "," + CStr(Contingent.Quantity) + ")"

        ' Starts True so that without Commit the statement runs directly. With Commit, a failed
        ' BeginTransaction skips the statement and its False reaches EndTransaction.
        AddContingent = True
        If Commit Then AddContingent = GGStock.BeginTransaction
        If AddContingent Then AddContingent = GGStock.ExecuteQuery(query)
        If Commit Then GGStock.EndTransaction(AddContingent)
    End Function

    ''' <summary>
    ''' Rewrites every non-key column. CompanyCode and Code only select the row, so changing them on
    ''' the object targets another row rather than renaming this one.
    ''' </summary>
    Public Function UpdateContingent(ByVal Contingent As GContingent, ByVal Commit As Boolean) As Boolean
        Dim query As String

        query = "UPDATE Contingent SET Label=" + Contingent.Label.VBtoSQL
        query += ", PriceCategoryCompanyCode=" + Contingent.PriceCategoryCompanyCode.VBtoSQL
        query += ", PriceCategoryCode=" + Contingent.PriceCategoryCode.VBtoSQL
        query += ", B2BCompanyCode=" + Contingent.B2BCompanyCode.VBtoSQL
        query += ", B2BCode=" + Contingent.B2BCode.VBtoSQL
        query += ", GroupCompanyCode=" + Contingent.GroupCompanyCode.VBtoSQL
        query += ", GroupCode=" + Contingent.GroupCode.VBtoSQL
        query += ", GroupType=" + Contingent.GroupType.VBtoSQL
        query += ", CalendarCompanyCode=" + Contingent.CalendarCompanyCode.VBtoSQL
        query += ", CalendarCode=" + Contingent.CalendarCode.VBtoSQL
        query += ", CalendarType=" + CStr(Contingent.CalendarType)
        query += ", PeriodTypeCode=" + Contingent.PeriodTypeCode.VBtoSQL
        query += ", Quantity=" + CStr(Contingent.Quantity)
        query += " WHERE CompanyCode" + Contingent.CompanyCode.VBtoSQLEgal
        query += " AND Code" + Contingent.Code.VBtoSQLEgal

        UpdateContingent = True
        If Commit Then UpdateContingent = GGStock.BeginTransaction
        If UpdateContingent Then UpdateContingent = GGStock.ExecuteQuery(query)
        If Commit Then GGStock.EndTransaction(UpdateContingent)
    End Function

    ''' <summary>
    ''' Removes only the row with this CompanyCode and Code; capacity flows are not touched here.
    ''' </summary>
    Public Function DeleteContingent(ByVal Contingent As GContingent, ByVal Commit As Boolean) As Boolean
        Dim query As String

        query = "DELETE FROM Contingent WHERE CompanyCode" + Contingent.CompanyCode.VBtoSQLEgal
        query += " AND Code" + Contingent.Code.VBtoSQLEgal

        DeleteContingent = True
        If Commit Then DeleteContingent = GGStock.BeginTransaction
        If DeleteContingent Then DeleteContingent = GGStock.ExecuteQuery(query)
        If Commit Then GGStock.EndTransaction(DeleteContingent)
    End Function

    ''' <summary>
    ''' Removes every contingent of one company in a single statement, with the same Commit pattern.
    ''' </summary>
    Public Function ResetAll(ByVal CompanyCode As GBString, ByVal Commit As Boolean) As Boolean
        Dim query As String
        query = "DELETE FROM Contingent WHERE CompanyCode" + CompanyCode.VBtoSQLEgal

        ResetAll = True
        If Commit Then ResetAll = GGStock.BeginTransaction
        If ResetAll Then ResetAll = GGStock.ExecuteQuery(query)
        If Commit Then GGStock.EndTransaction(ResetAll)
    End Function

    ''' <summary>
    ''' Succeeds only when exactly one row matches. Zero or several rows, or a failed query, return
    ''' False and leave Conting unfilled.
    ''' </summary>
    Public Function FindContingent(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Conting As GContingent) As Boolean
        Dim returnRows As Integer
        Dim res As GBasic.GMDBResultSet = Nothing
        Dim query As String = "SELECT * FROM Contingent WHERE CompanyCode" + CompanyCode.VBtoSQLEgal
        query += " AND Code" + Code.VBtoSQLEgal
        If GGStock.ExecuteQueryWithResult(query, res, returnRows) Then
            If returnRows = 1 Then
                Call InitContingent(res, Conting)
                FindContingent = True
            Else
                FindContingent = False
            End If
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Reads the NbCont alias from the single aggregate row; a failed query returns the default 0.
    ''' </summary>
    Public Function CountContingent(ByVal CompanyCode As GBString) As Integer
        Dim returnRows As Integer
        Dim res As GBasic.GMDBResultSet = Nothing

        Dim Query As String = "SELECT count(*) as NbCont FROM Contingent WHERE CompanyCode" + CompanyCode.VBtoSQLEgal

        If GGStock.ExecuteQueryWithResult(Query, res, returnRows) Then
            If returnRows = 1 Then
                CountContingent = res.rdoColumns("NbCont").Value
            Else
                CountContingent = 0
            End If
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Candidates are rows of the group with GroupType 'CNTGT'. They must have no B2B or, when a
    ''' B2B is given, the matching one. They must also have no price category or the matching one.
    ''' </summary>
    Public Function GetAllContingents(ByVal group As GCodeAndCompany, ByVal B2B As GCodeAndCompany, ByVal pricat As GCodeAndCompany) As List(Of GContingent)
        Dim returnRows As Integer
        Dim res As GBasic.GMDBResultSet = Nothing

        Dim query As String
        query = "SELECT * FROM Contingent WHERE "
        If String.IsNullOrEmpty(B2B.Code) Then
            query += "B2BCompanyCode IS NULL AND B2BCode IS NULL"
        Else
            query += "((B2BCompanyCode IS NULL AND B2BCode IS NULL) OR ("
            query += "B2BCompanyCode" + New GBString(B2B.CompanyCode).VBtoSQLEgal
            query += " AND B2BCode" + New GBString(B2B.Code).VBtoSQLEgal
            query += "))"
        End If
        query += " AND GroupCompanyCode" + New GBString(group.CompanyCode).VBtoSQLEgal
        query += " AND GroupCode" + New GBString(group.Code).VBtoSQLEgal
        query += " AND GroupType='CNTGT'"
        query += " AND ((PriceCategoryCompanyCode IS NULL AND PriceCategoryCode IS NULL)"
        query += " OR (PriceCategoryCompanyCode" + New GBString(pricat.CompanyCode).VBtoSQLEgal
        query += " AND PriceCategoryCode" + New GBString(pricat.Code).VBtoSQLEgal + "))"
        If GGStock.ExecuteQueryWithResult(query, res, returnRows) Then
            GetAllContingents = New List(Of GContingent)
            While res.EOF = False
                Dim contingent As New GContingent
                Call InitContingent(res, contingent)
                GetAllContingents.Add(contingent)
                res.MoveNext()
            End While
            ' When several rows remain and a B2B was given, keep only rows that carry a B2B code,
            ' if any do. For example, rows A (no B2B, no price category), B (B2B, none) and C (B2B
            ' and price category) become B and C.
            If GetAllContingents.Count > 1 AndAlso String.IsNullOrEmpty(B2B.Code) = False Then
                Dim alistContingent As New List(Of GContingent)
                For Each contingent As GContingent In GetAllContingents
                    If String.IsNullOrEmpty(contingent.B2BCode.Value) = False Then
                        alistContingent.Add(contingent)
                    End If
                Next
                If alistContingent.Count > 0 Then
                    GetAllContingents = alistContingent
                End If
            End If
            ' Same narrowing on price category: from B and C, only C is returned. If no row has a
            ' price category, the list is kept as is.
            If GetAllContingents.Count > 1 Then
                Dim alistContingent As New List(Of GContingent)
                For Each contingent As GContingent In GetAllContingents
                    If String.IsNullOrEmpty(contingent.PriceCategoryCode.Value) = False Then
                        alistContingent.Add(contingent)
                    End If
                Next
                If alistContingent.Count > 0 Then
                    Return alistContingent
                End If
            End If
        Else
            ' A failed query leaves the result as Nothing, not an empty list.
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Every contingent of one company, with no narrowing. The result is Nothing when the query
    ''' fails and an empty list when there are no rows.
    ''' </summary>
    Public Function GetAllContingents(ByVal CompanyCode As GBString) As List(Of GContingent)
        Dim returnRows As Integer
        Dim res As GBasic.GMDBResultSet = Nothing

        Dim Query As String = "SELECT * FROM Contingent WHERE CompanyCode" + CompanyCode.VBtoSQLEgal

        If GGStock.ExecuteQueryWithResult(Query, res, returnRows) Then
            GetAllContingents = New List(Of GContingent)
            While res.EOF = False
                Dim contingent As New GContingent
                Call InitContingent(res, contingent)
                GetAllContingents.Add(contingent)
                res.MoveNext()
            End While
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Copies the current result row into the object's GBString fields through SQLToVB; callers
    ''' advance the cursor themselves.
    ''' </summary>
    Private Sub InitContingent(ByVal res As GBasic.GMDBResultSet, ByRef Contingent As GContingent)
        Contingent.B2BCode.SQLToVB(res.rdoColumns("B2BCode").Value)
        Contingent.B2BCompanyCode.SQLToVB(res.rdoColumns("B2BCompanyCode").Value)
        Contingent.CalendarCode.SQLToVB(res.rdoColumns("CalendarCode").Value)
        Contingent.CalendarCompanyCode.SQLToVB(res.rdoColumns("CalendarCompanyCode").Value)
        ' A null calendar type becomes enum value 0.
        If Not IsDBNull(res.rdoColumns("CalendarType").Value) Then
            Contingent.CalendarType = CType(CInt(res.rdoColumns("CalendarType").Value), GData.GDeclaration.ECalendarType)
        Else
            Contingent.CalendarType = CType(0, GData.GDeclaration.ECalendarType)
        End If
        Contingent.Code.SQLToVB(res.rdoColumns("Code").Value)
        Contingent.CompanyCode.SQLToVB(res.rdoColumns("CompanyCode").Value)
        Contingent.GroupCode.SQLToVB(res.rdoColumns("GroupCode").Value)
        Contingent.GroupCompanyCode.SQLToVB(res.rdoColumns("GroupCompanyCode").Value)
        Contingent.GroupType.SQLToVB(res.rdoColumns("GroupType").Value)
        Contingent.Label.SQLToVB(res.rdoColumns("Label").Value)
        Contingent.PeriodTypeCode.SQLToVB(res.rdoColumns("PeriodTypeCode").Value)
        Contingent.PriceCategoryCode.SQLToVB(res.rdoColumns("PriceCategoryCode").Value)
        Contingent.PriceCategoryCompanyCode.SQLToVB(res.rdoColumns("PriceCategoryCompanyCode").Value)
        ' A null quantity becomes 0, so GetFree then starts from zero.
        If Not IsDBNull(res.rdoColumns("Quantity").Value) Then
            Contingent.Quantity = res.rdoColumns("Quantity").Value
        Else
            Contingent.Quantity = 0
        End If
    End Sub

End Module
