Option Explicit On
Option Strict On

Imports GBasic.GDeclaration

''' <summary>
''' Manager for the Heel table. The resultHeel field is the open cursor shared by
''' FindFirstFromSoleLength and FindNextFromSoleLength, so one instance can run only one such scan
''' at a time.
''' </summary>
Public Class GMHeel

    '**********************************************************************
    ' GMHeel
    '
    ' Description: 
    '   manager handling the objects GHeel
    '
    '***********************************************************************

    Private resultHeel As GBasic.GMDBResultSet

    '**********************************************************************
    ' AddNewHeel
    '
    ' Description: 
    '   adds a GHeel object to the Heels table
    '
    '**********************************************************************
    Public Function AddNewHeel(ByVal Heel As GHeel, ByVal GCommit As Boolean) As Boolean
        Dim Success As Boolean
        Dim Query As String

        ' generate query
        Success = True

        ' generate order
        Query = "INSERT INTO Heel (CompanyCode, BindingCode, SoleLength, HeelCode)"
        Query = Query & " VALUES (" & Heel.CompanyCode.VBtoSQL
        Query = Query & "," & Heel.BindingCode.VBtoSQL
        Query = Query & "," & Heel.SoleLength.VBtoSQL
        Query = Query & "," & Heel.HeelCode.VBtoSQL
        Query = Query & ")"

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        AddNewHeel = Success

    End Function

    '***********************************************************************
    ' DeleteHeel
    '
    ' Description: 
    '   deletes an Heel object from the Heels table
    '
    '***********************************************************************
    Public Function DeleteHeel(ByVal Heel As GHeel, ByVal GCommit As Boolean) As Boolean
        Dim Success As Boolean
        Dim Query As String

        ' generate query
        Success = True

        ' generate order
        Query = "DELETE FROM Heel WHERE CompanyCode" & Heel.CompanyCode.VBtoSQLEgal
        Query = Query & " AND BindingCode" & Heel.BindingCode.VBtoSQLEgal
        ' SoleLength is numeric and compared with "=" plus VBtoSQL, while the string keys use
        ' VBtoSQLEgal.
        Query = Query & " AND SoleLength=" & Heel.SoleLength.VBtoSQL

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        DeleteHeel = Success
    End Function

    '**********************************************************************
    ' FindHeel
    '
    ' Description: 
    '   find an Heel
    '**********************************************************************
    Public Function FindHeel(ByVal CompanyCode As GBasic.GBString, _
            ByVal BindingCode As GBasic.GBString, _
            ByVal SoleLength As GBasic.GBInteger, _
            ByRef Heel As GHeel) _
            As Boolean
        Dim Query As String
        ' This local result set hides the field of the same name, so a lookup here does not
        ' disturb an open FindFirst/FindNext scan.
        Dim resultHeel As GBasic.GMDBResultSet = Nothing

        ' generate query
        Query = "SELECT CompanyCode, BindingCode, SoleLength, HeelCode"
        Query = Query & " FROM Heel WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        Query = Query & " AND BindingCode" & BindingCode.VBtoSQLEgal
        Query = Query & " AND SoleLength=" & SoleLength.VBtoSQL

        ' execute query
        Dim resultCounter As Integer
        If GGlobal.MDB.ExecuteQueryWithResult(Query, resultHeel, resultCounter) = False Then
            FindHeel = False
            Exit Function
        End If

        ' return result
        Dim ReturnValue As Boolean = resultCounter = 1

        ' Found only when exactly one row matches all three key columns.
        If ReturnValue = True Then

            ' fill data
            Heel.CompanyCode.SQLToVB(resultHeel.rdoColumns("CompanyCode"))
            Heel.BindingCode.SQLToVB(resultHeel.rdoColumns("BindingCode"))
            Heel.SoleLength.SQLToVB(resultHeel.rdoColumns("SoleLength"))
            Heel.HeelCode.SQLToVB(resultHeel.rdoColumns("HeelCode"))
        End If

        ' close resultSet
        resultHeel.Close()

        FindHeel = ReturnValue
    End Function

    '**********************************************************************
    ' UpdateHeel
    '
    ' Description: 
    '   updates an Heel object in the Heels table
    '**********************************************************************
    Public Function UpdateHeel(ByVal Heel As GHeel, ByVal GCommit As Boolean) As Boolean
        Dim Query As String
        Dim Success As Boolean

        ' generate query
        Success = True
        ' Only HeelCode is set; the three key columns just select the row.
        Query = "UPDATE Heel SET HeelCode=" & Heel.HeelCode.VBtoSQL
        Query = Query & " WHERE CompanyCode" & Heel.CompanyCode.VBtoSQLEgal
        Query = Query & " AND BindingCode" & Heel.BindingCode.VBtoSQLEgal
        Query = Query & " AND SoleLength=" & Heel.SoleLength.VBtoSQL

        ' begin transaction
        If GCommit = True Then Success = GGlobal.MDB.BeginTransaction()

        ' execute query
        If Success = True Then
            Success = GGlobal.MDB.ExecuteQuery(Query)
        End If

        ' commit transaction
        If GCommit = True Then GGlobal.MDB.EndTransaction(Success)

        UpdateHeel = Success
    End Function

    '**********************************************************************
    ' FindFirstFromSoleLength
    '
    ' Description: 
    '   Finds the first Heel of the company for a specified sole length
    '
    ' In:
    '   CompanyCode: company code
    '   SoleLength: sole length
    '
    ' Out:
    '   FindFirstFromSoleLength: return value: true if success
    '   Heel: first GHeel object found
    '
    '**********************************************************************
    Public Function FindFirstFromSoleLength(ByVal CompanyCode As GBasic.GBString, _
                ByVal SoleLength As GBasic.GBInteger, _
                ByRef Heel As GHeel) _
                As Boolean
        ' background
        Dim Query As String
        Dim resultCounter As Integer
        Dim ReturnValue As Boolean

        ' generate query
        Query = "SELECT CompanyCode, BindingCode, SoleLength, HeelCode"
        Query = Query & " FROM Heel WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        Query = Query & " AND SoleLength=" & SoleLength.VBtoSQL
        ' Rows come in BindingCode order, which is the order FindNextFromSoleLength walks through
        ' them.
        Query = Query & " ORDER BY BindingCode"

        ' execute query
        ReturnValue = GGlobal.MDB.ExecuteQueryWithResult(Query, resultHeel, resultCounter)
        ' Zero rows counts as not found even when the query itself ran.
        ReturnValue = ReturnValue And resultCounter > 0

        ' fill data
        If ReturnValue Then
            ' Copies the current row into Heel and leaves the cursor open for
            ' FindNextFromSoleLength. It is closed only when that call runs past the last row.
            fillHeel(Heel)
        Else
            ' The cursor is closed here, so FindNextFromSoleLength has nothing to continue after a
            ' False result.
            resultHeel.Close()
        End If

        ' end
        FindFirstFromSoleLength = ReturnValue

    End Function

    '***********************************************************************
    ' FindNextFromSoleLength
    '
    ' Description: 
    '   Finds the next Heel of the company for a specified sole length
    '
    ' In:
    '   Heel: previous GHeel object found
    '
    ' Out:
    '   FindNextFromSoleLength: return value: true if success
    '   Heel: next GHeel object found
    '
    '***********************************************************************
    Public Function FindNextFromSoleLength(ByRef Heel As GHeel) As Boolean
        ' get next Heel
        resultHeel.MoveNext()

        ' Requires a preceding FindFirstFromSoleLength that returned True. At the end of the rows
        ' the cursor is closed and Heel keeps the previous row's values.
        FindNextFromSoleLength = Not resultHeel.EOF

        ' test if Heel found
        If FindNextFromSoleLength Then
            ' fill data
            fillHeel(Heel)
        Else
            'close resultset
            resultHeel.Close()
        End If
    End Function

    '***********************************************************************
    ' FillHeel
    '
    ' Description: 
    '   Fills the data of a GHeel object
    '
    ' In/Out:
    '   Heel: GHeel object to fill
    '
    '***********************************************************************
    Private Sub fillHeel(ByRef Heel As GHeel)
        ' fill data

        Heel.CompanyCode.SQLToVB(resultHeel.rdoColumns("CompanyCode").Value)
        Heel.BindingCode.SQLToVB(resultHeel.rdoColumns("BindingCode").Value)
        Heel.SoleLength.SQLToVB(resultHeel.rdoColumns("SoleLength").Value)
        Heel.HeelCode.SQLToVB(resultHeel.rdoColumns("HeelCode").Value)
    End Sub

End Class
