' Loads and saves one row of the ShiftMakerFollowUp table, picked out by a company code and a
' customer code, that records the last shift date. Init runs first: it reads the row or, when none
' matches, fills the fields with the given codes and the current time, and ExistInDB then tells
' the caller whether to save with AddNew or with Update. Both save methods take a commit flag that
' decides whether they open their own transaction through MDB or run inside the caller's.
Option Strict Off
Option Explicit On
Imports GBasic

Public Class GShiftMakerFollowUp

    Public ContractCustomer_Code As New GBasic.GBString
    Public ContractCustomer_CompanyCode As New GBasic.GBString
    Public LastShiftDate As New GBasic.GBDate

    ''' <summary>
    ''' Set only by a successful Init: True when exactly one row matched.
    ''' </summary>
    Public ExistInDB As Boolean


    Public Function AddNew(ByVal commit As Boolean) As Boolean

        Dim returnValue As Boolean = True
        Dim sql As String

        ' When commit is False, returnValue stays True so the insert runs in the caller's
        ' transaction; if BeginTransaction fails, nothing is inserted and EndTransaction still
        ' receives False.
        If commit Then
            returnValue = MDB.BeginTransaction()
        End If

        If returnValue Then
            sql = "INSERT INTO ShiftMakerFollowUp (" & _
                                                    "ContractCustomer_CompanyCode" & _
                                                    ", ContractCustomer_Code" & _
                                                    ", LastShiftDate" & _
                                                    ") VALUES(" & _
                                                    ContractCustomer_CompanyCode.VBtoSQL & _
                                                    "," & ContractCustomer_Code.VBtoSQL & _
                                                    "," & LastShiftDate.DateTimeVBtoSQL(MDB.BaseType) & ")"

            returnValue = MDB.ExecuteQuery(sql)

        End If

        If commit Then
            MDB.EndTransaction(returnValue)
        End If

        AddNew = returnValue
    End Function

    Public Function Update(ByVal commit As Boolean) As Boolean

        Dim returnValue As Boolean = True
        Dim sql As String

        If commit Then
            returnValue = MDB.BeginTransaction()
        End If

        If returnValue Then
            sql = "UPDATE ShiftMakerFollowUp SET LastShiftDate=" & LastShiftDate.DateTimeVBtoSQL(MDB.BaseType)
            ' VBtoSQLEgal is appended straight after the column name, so its text carries the
            ' comparison as well as the value; only LastShiftDate changes, and the two codes
            ' select the row.
            sql = sql & " WHERE ContractCustomer_CompanyCode" & ContractCustomer_CompanyCode.VBtoSQLEgal
            sql = sql & " AND ContractCustomer_Code" & ContractCustomer_Code.VBtoSQLEgal
            returnValue = MDB.ExecuteQuery(sql)
        End If

        If commit Then
            MDB.EndTransaction(returnValue)
        End If

        Update = returnValue
    End Function


    Public Function Init(ByVal companyCode As GBasic.GBString, ByVal Code As GBasic.GBString) As Boolean
        Dim selString As String
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim numrow As Integer
        Dim returnValue As Boolean

        selString = "SELECT ContractCustomer_CompanyCode,ContractCustomer_Code,LastShiftDate "
        selString = selString & " FROM ShiftMakerFollowUp "
        selString = selString & " WHERE ContractCustomer_CompanyCode " & companyCode.VBtoSQLEgal
        selString = selString & " AND ContractCustomer_Code " & Code.VBtoSQLEgal

        returnValue = MDB.ExecuteQueryWithResult(selString, rs, numrow)
        ' If the query fails, the fields and ExistInDB keep their earlier values and Init returns
        ' False.
        If returnValue Then
            ' Zero rows and several rows are both treated as absent.
            If numrow <> 1 Then
                ExistInDB = False
                ContractCustomer_CompanyCode.Value = companyCode.Value
                ContractCustomer_Code.Value = Code.Value
                LastShiftDate.Value = Now
            Else
                ExistInDB = True
                ContractCustomer_CompanyCode.SQLToVB(rs.rdoColumns("ContractCustomer_CompanyCode").Value)
                ContractCustomer_Code.SQLToVB(rs.rdoColumns("ContractCustomer_Code").Value)
                LastShiftDate.SQLToVB(rs.rdoColumns("LastShiftDate").Value)
            End If
        End If
        ' The result set is closed whether or not the query succeeded.
        If (Not (rs Is Nothing)) Then
            rs.Close()
        End If
        Init = returnValue

    End Function

End Class
