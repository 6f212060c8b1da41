' Holds one Capacity booking row (GCapacity) and the module that reads and writes that table
' through GGStock's parameter queries. Every write goes through Run, which opens and closes a
' GGStock transaction only when Commit is True; with False the statement joins whatever
' transaction the caller already holds. Reads sum Quantity per contingent, either for one flow
' date or grouped over all dates. Deletes select rows by contingent (all, up to a date, or one
' date), by the inserting cash desk, or by the booking company.
Option Strict On
Option Explicit On
Option Compare Binary

''' <summary>
''' One booking against a contingent (table Capacity): Quantity units on FlowDate, with who booked
''' them. Reading and writing the database is left to MCapacity.
''' </summary>
Public Class GCapacity
    Public CompanyCode As New GBasic.GBString
    Public InternalRef As Double
    Public ContingentCompanyCode As New GBasic.GBString
    Public ContingentCode As New GBasic.GBString
    Public FlowDate As New GBasic.GBDate
    Public Quantity As Integer
    Public InsertUserCode As New GBasic.GBString
    Public InsertCashDeskCompanyCode As New GBasic.GBString
    Public InsertCashDeskCode As New GBasic.GBString
    Public InsertCashDeskModelCompanyCode As New GBasic.GBString
    Public InsertCashDeskModelCode As New GBasic.GBString
    Public InsertCompanyCode As New GBasic.GBString
    ''' <summary>
    ''' Whatever the caller puts here is replaced with Now by AddCapacity before the insert.
    ''' </summary>
    Public InsertDate As New GBasic.GBDate
End Class

''' <summary>
''' Data access for the Capacity table: the units booked on each contingent, by flow date.
''' </summary>
Module MCapacity

    ''' <summary>
    ''' Run starts True so that, without Commit, only the query decides the result. With Commit, a
    ''' failed BeginTransaction skips the query, and EndTransaction still receives the final
    ''' outcome, False in that case.
    ''' </summary>
    Private Function Run(ByVal query As String, ByVal Commit As Boolean, ByVal ParamArray values() As Object) As Boolean
        Run = True
        If Commit Then Run = GGStock.BeginTransaction()
        ' The values fill the ? placeholders by position, so their order must match the order of
        ' the ? in the query text.
        If Run Then Run = GGStock.ExecuteParameterQuery(query, values)
        If Commit Then GGStock.EndTransaction(Run)
    End Function

    ''' <summary>
    ''' Units booked on the contingent for that flow date; 0 when none or when the query fails.
    ''' </summary>
    Public Function GetQuantity(ByVal contingent As GContingent, ByVal flowDate As Date) As Integer
        Dim result As GBasic.GMDBResultSet = Nothing
        GetQuantity = 0
        If GGStock.ExecuteParameterQueryWithResult("SELECT SUM(Quantity) AS Qty FROM Capacity WHERE ContingentCompanyCode=? AND ContingentCode=? AND FlowDate=?", result, _
                contingent.CompanyCode.Value, contingent.Code.Value, flowDate) Then
            ' SUM over no matching rows gives one row holding NULL, not an empty result, so the
            ' IsDBNull test is what keeps the 0 for a date with no bookings.
            If Not result.EOF AndAlso Not IsDBNull(result.rdoColumns("Qty").Value) Then GetQuantity = CInt(result.rdoColumns("Qty").Value)
            ' The result set is closed only when the query succeeded; on failure none is open.
            result.Close()
        End If
    End Function

    Public Function AddCapacity(ByVal flow As GCapacity, ByVal Commit As Boolean) As Boolean
        flow.InsertDate.Value = Now
        ' Thirteen columns, thirteen placeholders and thirteen values, in the same order; adding a
        ' column means changing all three together.
        Return Run("INSERT INTO Capacity(CompanyCode,InternalRef,ContingentCompanyCode,ContingentCode,FlowDate,Quantity,InsertUserCode" & _
                   ",InsertCashDeskCompanyCode,InsertCashDeskCode,InsertCashDeskModelCompanyCode,InsertCashDeskModelCode,InsertCompanyCode,InsertDate)" & _
                   " VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)", Commit, _
                   flow.CompanyCode.Value, flow.InternalRef, flow.ContingentCompanyCode.Value, flow.ContingentCode.Value, flow.FlowDate.Value, _
                   flow.Quantity, flow.InsertUserCode.Value, flow.InsertCashDeskCompanyCode.Value, flow.InsertCashDeskCode.Value, _
                   flow.InsertCashDeskModelCompanyCode.Value, flow.InsertCashDeskModelCode.Value, flow.InsertCompanyCode.Value, flow.InsertDate.Value)
    End Function

    ''' <summary>
    ''' Units booked on the contingent, summed by flow date in date order; empty when the query
    ''' fails.
    ''' </summary>
    Public Function GetAllCapacities(ByVal contingent As GContingent) As Dictionary(Of Date, Integer)
        Dim result As GBasic.GMDBResultSet = Nothing
        GetAllCapacities = New Dictionary(Of Date, Integer)
        If GGStock.ExecuteParameterQueryWithResult("SELECT FlowDate, SUM(Quantity) AS Qty FROM Capacity WHERE ContingentCompanyCode=? AND ContingentCode=? GROUP BY FlowDate ORDER BY FlowDate", result, _
                contingent.CompanyCode.Value, contingent.Code.Value) Then
            ' GROUP BY FlowDate yields one row per date, so Dictionary.Add never meets a duplicate
            ' key: bookings of 2 and 3 on the same date arrive as a single entry of 5.
            While Not result.EOF
                GetAllCapacities.Add(CDate(result.rdoColumns("FlowDate").Value), CInt(result.rdoColumns("Qty").Value))
                result.MoveNext()
            End While
            result.Close()
        End If
    End Function

    Public Function DeleteAllCapacity(ByVal contingent As GContingent, ByVal Commit As Boolean) As Boolean
        Return Run("DELETE FROM Capacity WHERE ContingentCompanyCode=? AND ContingentCode=?", Commit, contingent.CompanyCode.Value, contingent.Code.Value)
    End Function

    ''' <summary>
    ''' Deletes the contingent's bookings up to MaxDate included.
    ''' </summary>
    Public Function DeleteAllCapacity(ByVal contingent As GContingent, ByVal MaxDate As GBasic.GBDate, ByVal Commit As Boolean) As Boolean
        ' FlowDate<=? keeps MaxDate itself in the deletion, unlike DeleteCapacity, which removes
        ' only the one date.
        Return Run("DELETE FROM Capacity WHERE ContingentCompanyCode=? AND ContingentCode=? AND FlowDate<=?", Commit, contingent.CompanyCode.Value, contingent.Code.Value, MaxDate.Value)
    End Function

    ''' <summary>
    ''' Deletes every booking made from the cash desk.
    ''' </summary>
    Public Function DeleteAllCapacity(ByVal CashDesk As GBasic.GCodeAndCompany, ByVal Commit As Boolean) As Boolean
        Return Run("DELETE FROM Capacity WHERE InsertCashDeskCompanyCode=? AND InsertCashDeskCode=?", Commit, CashDesk.CompanyCode, CashDesk.Code)
    End Function

    Public Function DeleteCapacity(ByVal contingent As GContingent, ByVal flowDate As GBasic.GBDate, ByVal Commit As Boolean) As Boolean
        Return Run("DELETE FROM Capacity WHERE ContingentCompanyCode=? AND ContingentCode=? AND FlowDate=?", Commit, contingent.CompanyCode.Value, contingent.Code.Value, flowDate.Value)
    End Function

    ''' <summary>
    ''' This filters on the booking's own CompanyCode, not ContingentCompanyCode, so it clears the
    ''' bookings that company made, whichever contingents they were made on.
    ''' </summary>
    Public Function ResetAll(ByVal CompanyCode As GBasic.GBString, ByVal Commit As Boolean) As Boolean
        Return Run("DELETE FROM Capacity WHERE CompanyCode=?", Commit, CompanyCode.Value)
    End Function

End Module
