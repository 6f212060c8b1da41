Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A calendar (table Calendar) of a type (CType: ECalendarType): its periods (table Period)
''' cut time into spans, each of a period type (table PeriodType). PeriodType_Code is the type
''' of the dates no period covers.
''' </summary>
Public Class GCalendar
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    <GColumn("Type")> Public Property [CType] As ECalendarType
    Public Property PeriodType_Code As New GBString
    Public Property ExternalRef As New GBString

    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "CompanyCode", "Label") Then Return False
        Return GMData.Execute(GCommit, "GCalendar", "AddNew", GMData.InsertRecord("Calendar", Me))
    End Function

    ''' <summary>
    ''' The period type at [Date] (a GBDate or a date): that of the period covering it, else the
    ''' calendar's own PeriodType_Code. False when neither gives one.
    ''' </summary>
    Public Function FindPeriodType(ByVal [Date] As Object, ByRef PeriodType As GPeriodType) As Boolean
        Dim d As Date = If(TypeOf [Date] Is GBDate, CType([Date], GBDate).Value, CDate([Date]))
        Dim sql As String = "SELECT PeriodType_Code FROM Period" & GMData.Where("CompanyCode", CompanyCode, "Calendar_Code", Code, "Calendar_Type", Me.CType) &
            " AND StartDate<=" & GMData.ToSQL(d) & " AND EndDate>=" & GMData.ToSQL(d) & " ORDER BY StartDate DESC"
        Dim t As DataTable = GMData.Query(sql, "GCalendar", "FindPeriodType")
        If t Is Nothing Then Return False
        Dim ptCode As New GBString(PeriodType_Code)
        If t.Rows.Count > 0 Then ptCode.SQLToVB(t.Rows(0)(0))
        If ptCode.Value = "" Then
            GMData.Warning(EGDataDomain.EGDDFind, 0, "GCalendar", "FindPeriodType", Code.Value & " " & d.ToString())
            Return False
        End If
        If PeriodType Is Nothing Then PeriodType = New GPeriodType()
        Return GDI.FindPeriodType(CompanyCode, Code, Me.CType, ptCode, PeriodType)
    End Function

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GCalendar)
        Return GGData.FindByExternalRef(Of GCalendar)("Calendar", ExternalRef)
    End Function

    Public Shared Function MakeItemList(ByVal Company As GCompany, ByVal CalendarType As ECalendarType) As GItemList
        Return GGData.MakeItemList(True, False, "SELECT Code, CompanyCode, Label FROM Calendar WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True) & " AND Type=" & CInt(CalendarType), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>A period type (table PeriodType) of a calendar: high season, week-end, ...</summary>
Public Class GPeriodType
    Public Property CompanyCode As New GBString
    Public Property Calendar_Code As New GBString
    Public Property Calendar_Type As ECalendarType
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property ExternalRef As New GBString

    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "CompanyCode", "Calendar_Code") Then Return False
        Return GMData.Execute(GCommit, "GPeriodType", "AddNew", GMData.InsertRecord("PeriodType", Me))
    End Function

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GPeriodType)
        Return GGData.FindByExternalRef(Of GPeriodType)("PeriodType", ExternalRef)
    End Function
End Class

''' <summary>A period (table Period) of a calendar: from StartDate to EndDate, of the type PeriodType_Code.</summary>
Public Class GPeriod
    Public Property CompanyCode As New GBString
    Public Property Calendar_Code As New GBString
    Public Property Calendar_Type As ECalendarType
    Public Property PeriodType_Code As New GBString
    Public Property StartDate As New GBDate
    Public Property EndDate As New GBDate

    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "CompanyCode", "Calendar_Code") Then Return False
        Return GMData.Execute(GCommit, "GPeriod", "AddNew", GMData.InsertRecord("Period", Me))
    End Function
End Class
