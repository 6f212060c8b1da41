' Reads and writes rows of the Guarantee table for GGuarantee objects, building SQL text from each
' field's own VBtoSQL conversion. Writes go through a GGQuery.GQuery bound to the root DSN when
' GRentI.ByQuery is set. Otherwise they go straight through GGlobal.MDB, wrapped in a transaction
' when the caller asks for a commit. Reads fill objects through SQLToVB. Failures are recorded on
' GGlobal.GRentI.Error, and every public method returns a Boolean success flag.
Imports System.Runtime.InteropServices
Imports GGQuery

<ProgId("GMGuarantee_NET.GMGuarantee")> Public Class GMGuarantee

    Private Enum Error_Renamed
        EFindGuarantee
    End Enum


    ''' <summary>
    ''' Fills the caller's Guarantee in place from the row matching the company code and internal
    ''' reference. Guarantee must already be constructed, because the method writes into its
    ''' wrappers rather than replacing them.
    ''' </summary>
    Public Function FindGuarantee(ByVal CompanyCode As GBasic.GBString, ByVal InternalRef As GBasic.GBDouble, ByRef Guarantee As GGuarantee) As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim found As Boolean
        Dim Sqlstmt As String
        Dim RowCount As Integer

        found = True

        Sqlstmt = "SELECT CompanyCode,InternalRef,ClientCode,PaymentTypeCode,Amount, Comment"
        Sqlstmt = Sqlstmt & " FROM Guarantee"
        ' VBtoSQLEgal supplies the comparison as well as the literal, so no "=" follows the column
        ' name here, unlike InternalRef below.
        Sqlstmt = Sqlstmt & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        Sqlstmt = Sqlstmt & " AND InternalRef = " & InternalRef.VBtoSQL

        found = GGlobal.MDB.ExecuteQueryWithResult(Sqlstmt, rs, RowCount)
        If found Then
            ' Zero or several matching rows count as failure. The method logs a fatal error,
            ' closes rs here and sets found to False, so the closing step below does not close it
            ' again.
            If RowCount <> 1 Then

                GGlobal.GRentI.Error.Init(GGlobal.MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGuarantee", "FindFiFoGuarantee", "", "", 0, "")
                rs.Close()
                found = False
            Else
                Guarantee.CompanyCode.SQLToVB(rs.rdoColumns("CompanyCode").Value)
                Guarantee.InternalRef.SQLToVB(rs.rdoColumns("InternalRef"))
                Guarantee.ClientCode.SQLToVB(rs.rdoColumns("ClientCode").Value)
                Guarantee.PaymentTypeCode.SQLToVB(rs.rdoColumns("PaymentTypeCode").Value)
                Guarantee.Amount.SQLToVB(rs.rdoColumns("Amount").Value)
                Guarantee.Comment.SQLToVB(rs.rdoColumns("Comment").Value)
            End If
        Else
            ' The query itself failed, so rs is left unclosed; the closing step runs only when
            ' found is True.
            GGlobal.GRentI.Error.Init(GGlobal.MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGuarantee", "FindGuarantee", "", "", 0, "")
        End If
        If found Then
            rs.Close()
        End If

        FindGuarantee = found

    End Function

    Public Function AddNewGuarantee(ByVal Guarantee As GGuarantee, ByVal GCommit As Boolean) As Boolean
        Dim Query As GGQuery.GQuery
        Dim SqlStmt As String
        Dim Found As Boolean

        Query = New GGQuery.GQuery

        Found = True

        ' A new key from the shared GB generator replaces whatever InternalRef the object held.
        ' Because it is set on the object, the caller can read the stored key, and the error info
        ' below includes it.
        Guarantee.InternalRef.Value = GBasicGBGlobal_definst.GB.InternalRef()
        SqlStmt = "INSERT INTO Guarantee (CompanyCode,InternalRef,ClientCode,PaymentTypeCode,Amount, Comment)"
        SQLStmt = SQLStmt & " VALUES (" & Guarantee.CompanyCode.VBtoSQL
        SQLStmt = SQLStmt & "," & Guarantee.InternalRef.VBtoSQL
        SQLStmt = SQLStmt & "," & Guarantee.ClientCode.VBtoSQL
        SQLStmt = SQLStmt & "," & Guarantee.PaymentTypeCode.VBtoSQL
        SQLStmt = SQLStmt & "," & Guarantee.Amount.VBtoSQL
        SQLStmt = SQLStmt & "," & Guarantee.Comment.VBtoSQL
        SqlStmt = SqlStmt & ")"


        ' On this path the statement is handed to a GQuery bound to the root DSN. GCommit is not
        ' consulted here, and no error fields are set.
        If GGlobal.GRentI.ByQuery Then
            Query.DSN.Value = GGlobal.GRentI.DSN
            query.Query.Value = SqlStmt
            If Found Then Found = Query.AddNew(True)
        Else
            ' With GCommit False, no transaction is opened here and the statement runs inside
            ' whatever transaction the caller holds. With True, a failed BeginTransaction leaves
            ' Found False and skips the insert.
            If GCommit Then Found = GGlobal.MDB.BeginTransaction()
            If Found Then Found = GGlobal.MDB.ExecuteQuery(SqlStmt)
            ' EndTransaction receives the outcome, so the transaction it closes reflects whether
            ' the insert succeeded.
            If GCommit Then GGlobal.MDB.EndTransaction(Found)
            ' The class, the method and the company code with internal reference are left on the
            ' shared error object for the caller to report.
            If Not Found Then
                GGlobal.GRentI.Error.Class = "GMGuarantee"
                GGlobal.GRentI.Error.Method = "AddNewGuarantee"
                GGlobal.GRentI.Error.Info = Guarantee.CompanyCode.Value & " " & Guarantee.InternalRef.Value
            End If
        End If

        AddNewGuarantee = Found
    End Function

    ''' <summary>
    ''' Writes only the four non-key columns; CompanyCode and InternalRef serve just to select the
    ''' row.
    ''' </summary>
    Public Function UpdateGuarantee(ByVal Guarantee As GGuarantee, ByVal GCommit As Boolean) As Boolean
        Dim Query As GGQuery.GQuery
        Dim sqlstmt As String
        Dim Found As Boolean

        Query = New GGQuery.GQuery

        Found = True
        sqlstmt = "UPDATE Guarantee SET ClientCode=" & Guarantee.ClientCode.VBtoSQL
        sqlstmt = sqlstmt & ", PaymentTypeCode=" & Guarantee.PaymentTypeCode.VBtoSQL
        sqlstmt = sqlstmt & ", Amount=" & Guarantee.Amount.VBtoSQL
        sqlstmt = sqlstmt & ", Comment=" & Guarantee.Comment.VBtoSQL
        sqlstmt = sqlstmt & " WHERE CompanyCode" & Guarantee.CompanyCode.VBtoSQLEgal
        sqlstmt = sqlstmt & " AND InternalRef = " & Guarantee.InternalRef.VBtoSQL

        If GGlobal.GRentI.ByQuery Then
            Query.DSN.Value = GGlobal.GRentI.DSN
            Query.Query.Value = sqlstmt
            ' The same GQuery.AddNew call used for inserts sends this UPDATE text.
            If Found Then Found = Query.AddNew(True)
        Else
            If GCommit Then Found = GGlobal.MDB.BeginTransaction()
            If Found Then Found = GGlobal.MDB.ExecuteQuery(sqlstmt)
            If GCommit Then GGlobal.MDB.EndTransaction(Found)
            If Not Found Then
                GGlobal.GRentI.Error.Class = "GMGuarantee"
                GGlobal.GRentI.Error.Method = "UpdateGuarantee"
                GGlobal.GRentI.Error.Info = Guarantee.CompanyCode.Value & " " & Guarantee.InternalRef.Value
            End If
        End If


        UpdateGuarantee = Found
    End Function

    ''' <summary>
    ''' Removes the row with this object's company code and internal reference, using the same
    ''' routing and transaction rules as AddNewGuarantee.
    ''' </summary>
    Public Function DeleteGuarantee(ByVal Guarantee As GGuarantee, ByVal GCommit As Boolean) As Boolean
        Dim Query As GGQuery.GQuery
        Dim SqlStmt As String
        Dim Found As Boolean


        Query = New GGQuery.GQuery

        Found = True

        SqlStmt = "DELETE FROM Guarantee"
        SqlStmt = SqlStmt & " WHERE CompanyCode" & Guarantee.CompanyCode.VBtoSQLEgal()
        SqlStmt = SqlStmt & " AND InternalRef=" & Guarantee.InternalRef.VBtoSQL

        If GGlobal.GRentI.ByQuery Then
            Query.DSN.Value = GGlobal.GRentI.DSN
            Query.Query.Value = SQLStmt
            If Found Then Found = Query.AddNew(True)
        Else
            If GCommit Then Found = GGlobal.MDB.BeginTransaction()
            If Found Then Found = GGlobal.MDB.ExecuteQuery(SQLStmt)
            If GCommit Then GGlobal.MDB.EndTransaction(Found)
            If Not Found Then
                GGlobal.GRentI.Error.Class = "GMGuarantee"
                GGlobal.GRentI.Error.Method = "DeleteGuarantee"
                GGlobal.GRentI.Error.Info = Guarantee.CompanyCode.Value & " " & Guarantee.InternalRef.Value
            End If
        End If

        DeleteGuarantee = Found
    End Function
    ''' <summary>
    ''' Adds guarantees for one client in one company to Guarantees, keyed by the InternalRef value.
    ''' Existing entries in the collection are kept.
    ''' </summary>
    Public Function FindGuaranteeWithClientCode(ByVal CompanyCode As GBasic.GBString, ByVal ClientCode As GBasic.GBString, ByRef Guarantees As GCollectionGGuarantee) As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim Found As Boolean
        Dim SQLStmt As String
        Dim RowCount As Integer
        Dim Guarantee As GGuarantee

        Found = True

        SQLStmt = "SELECT CompanyCode,InternalRef,ClientCode,PaymentTypeCode,Amount, Comment"
        SQLStmt = SQLStmt & " FROM Guarantee"
        SQLStmt = SqlStmt & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal()
        SQLStmt = SqlStmt & " AND ClientCode" & ClientCode.VBtoSQLEgal()

        Found = GGlobal.MDB.ExecuteQueryWithResult(SqlStmt, rs, RowCount)
        If Found Then
            ' Only a single matching row is accepted. With zero or several rows, the method logs a
            ' fatal error, closes rs and returns False without adding anything.
            If RowCount <> 1 Then

                GGlobal.GRentI.Error.Init(GGlobal.MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGuarantee", "FindFiFoGuarantee", "", "", 0, "")
                rs.Close()
                Found = False
            Else

                ' Each row becomes a new GGuarantee, filled through SQLToVB in the same order as
                ' FindGuarantee.
                Do While Not rs.EOF
                    Guarantee = New GGuarantee

                    Guarantee.CompanyCode.SQLToVB(rs.rdoColumns("CompanyCode").Value)
                    Guarantee.InternalRef.SQLToVB(rs.rdoColumns("InternalRef"))
                    Guarantee.ClientCode.SQLToVB(rs.rdoColumns("ClientCode").Value)
                    Guarantee.PaymentTypeCode.SQLToVB(rs.rdoColumns("PaymentTypeCode").Value)
                    Guarantee.Amount.SQLToVB(rs.rdoColumns("Amount").Value)
                    Guarantee.Comment.SQLToVB(rs.rdoColumns("Comment").Value)

                    Guarantees.Add(Guarantee, Guarantee.InternalRef.Value, Nothing, Nothing)

                    Guarantee = New GGuarantee
                    rs.MoveNext()
                Loop
            End If

        Else
            GGlobal.GRentI.Error.Init(GGlobal.MMessage, 1, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGuarantee", "FindGuarantee", "", "", 0, "")
        End If
        ' Reached with Found True only after the loop has run, so rs is closed exactly once on
        ' every path where the query succeeded.
        If Found Then
            rs.Close()
        End If

        FindGuaranteeWithClientCode = Found

    End Function

End Class
