' Loads and saves rental pricing settings: one Config row, a PostPone table and a DiscountRate
' table, all through GGlobal.MDB. GRConfig holds the Config values as GB wrapper objects that Find
' fills in place and Update writes back in one UPDATE. FindPostPones builds a fresh list of
' GPostpone entries and UpdatePostPones rewrites the whole table from that list, so the list must
' be loaded or assigned first. Discount rates are read into DiscountRates and written one day at a
' time by UpdateDiscountRate.
Imports GBasic

''' <summary>
''' One postponement rule: a label, a number of days to slide, and two times of day read from the
''' PostPone table.
''' </summary>
Public Class GPostpone
    Public HourPostPone As Date
    Public SlideDayPostPone As Integer
    Public ApplicationHour As Date
    Public LabelPostPone As String


    ''' <summary>
    ''' Adds SlideDayPostPone days to StartDate and then adds HourPostPone's offset from
    ''' Date.MinValue. When HourPostPone holds only a time of day (its date part is Date.MinValue),
    ''' that offset is just the time. StartDate's own time is kept, so StartDate at midnight, 1
    ''' slide day and 10:30 gives the next day at 10:30, while StartDate at 14:00 gives 00:30 two
    ''' days later.
    ''' </summary>
    Public Function ComputePostPoneDate(ByVal StartDate As Date) As Date
        Dim tim As TimeSpan
        tim = HourPostPone.Subtract(Date.MinValue)
        ComputePostPoneDate = StartDate.AddDays(SlideDayPostPone).Add(tim)
    End Function
End Class

Public Class GRConfig
    ''' <summary>
    ''' Each field starts as a new GB wrapper so that Find can assign .Value directly without a null
    ''' check; the properties below hand out these same instances.
    ''' </summary>
    Private mvarCalculateType As New GBInteger
    Private mvarStartHour As New GBDate
    Private mvarEndHour As New GBDate
    Private mvarReportHour As New GBDate
    Private mvarHalfDayDuration As New GBDate
    Private mvarDayDuration As New GBDate

    ''' <summary>
    ''' Four pairs of coefficients, each pair made up of a Value field and a coefficient field,
    ''' stored and loaded as plain doubles.
    ''' </summary>
    Private mvarCoeff4HValue As New GBDouble
    Private mvarCoeff4H As New GBDouble
    Private mvarCoeff8HValue As New GBDouble
    Private mvarCoeff8H As New GBDouble
    Private mvarCoeff12HValue As New GBDouble
    Private mvarCoeff12H As New GBDouble
    Private mvarCoeff16HValue As New GBDouble
    Private mvarCoeff16H As New GBDouble

    Private mvarAdditionalNightHour As New GBDate
    Private mvarAdditionalHalfDayHour As New GBDate
    Private mvarWaitTime As New GBInteger

    Private mvarRepayment As New GBBoolean
    Private mvarSDCompanyCode As New GBInteger

    ''' <summary>
    ''' DiscountRates is created once and only ever added to. collPostPones starts as Nothing until
    ''' FindPostPones creates it or a caller assigns it.
    ''' </summary>
    Public DiscountRates As New GCollectionInteger
    Public collPostPones As GCollectionGPostPone


    ''' <summary>
    ''' The setter replaces the wrapper instance itself, so a later Find writes into whatever
    ''' instance was last assigned here.
    ''' </summary>
    Public Property AdditionalHalfDayHour() As GBDate
        Get
            AdditionalHalfDayHour = mvarAdditionalHalfDayHour
        End Get
        Set(ByVal value As GBDate)
            mvarAdditionalHalfDayHour = value
        End Set
    End Property

    Public Property AdditionalNightHour() As GBDate
        Get
            AdditionalNightHour = mvarAdditionalNightHour

        End Get
        Set(ByVal value As GBDate)
            mvarAdditionalNightHour = value
        End Set
    End Property

    Public Property Repayment() As GBBoolean
        Get
            Repayment = mvarRepayment

        End Get
        Set(ByVal value As GBBoolean)
            mvarRepayment = value
        End Set
    End Property

    Public Property CalculateType() As GBInteger
        Get
            CalculateType = mvarCalculateType
        End Get

        Set(ByVal value As GBInteger)
            mvarCalculateType = value
        End Set
    End Property

    Public Property StartHour() As GBDate
        Get
            StartHour = mvarStartHour
        End Get
        Set(ByVal Value As GBDate)
            mvarStartHour = Value
        End Set
    End Property

    Public Property EndHour() As GBDate
        Get
            EndHour = mvarEndHour
        End Get
        Set(ByVal Value As GBDate)
            mvarEndHour = Value
        End Set
    End Property

    Public Property ReportHour() As GBDate
        Get
            ReportHour = mvarReportHour
        End Get
        Set(ByVal Value As GBDate)
            mvarReportHour = Value
        End Set
    End Property

    Public Property HalfDayDuration() As GBDate
        Get
            HalfDayDuration = mvarHalfDayDuration
        End Get
        Set(ByVal Value As GBDate)
            mvarHalfDayDuration = Value
        End Set
    End Property

    Public Property DayDuration() As GBDate
        Get
            DayDuration = mvarDayDuration
        End Get
        Set(ByVal Value As GBDate)
            mvarDayDuration = Value
        End Set
    End Property

    Public Property Coeff4HValue() As GBDouble
        Get
            Coeff4HValue = mvarCoeff4HValue
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff4HValue = Value
        End Set
    End Property

    Public Property Coeff4H() As GBDouble
        Get
            Coeff4H = mvarCoeff4H
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff4H = Value
        End Set
    End Property

    Public Property Coeff8HValue() As GBDouble
        Get
            Coeff8HValue = mvarCoeff8HValue
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff8HValue = Value
        End Set
    End Property

    Public Property Coeff8H() As GBDouble
        Get
            Coeff8H = mvarCoeff8H
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff8H = Value
        End Set
    End Property

    Public Property Coeff12HValue() As GBDouble
        Get
            Coeff12HValue = mvarCoeff12HValue
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff12HValue = Value
        End Set
    End Property

    Public Property Coeff12H() As GBDouble
        Get
            Coeff12H = mvarCoeff12H
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff12H = Value
        End Set
    End Property

    Public Property Coeff16HValue() As GBDouble
        Get
            Coeff16HValue = mvarCoeff16HValue
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff16HValue = Value
        End Set
    End Property

    Public Property Coeff16H() As GBDouble
        Get
            Coeff16H = mvarCoeff16H
        End Get
        Set(ByVal Value As GBDouble)
            mvarCoeff16H = Value
        End Set
    End Property

    Public Property SDCompanyCode() As GBInteger
        Get
            SDCompanyCode = mvarSDCompanyCode
        End Get
        Set(ByVal Value As GBInteger)
            mvarSDCompanyCode = Value
        End Set
    End Property

    Public Property WaitTime() As GBInteger
        Get
            WaitTime = mvarWaitTime
        End Get
        Set(ByVal Value As GBInteger)
            mvarWaitTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces collPostPones with a new collection before querying, so rows from an earlier call
    ''' are dropped. If the query fails, the method returns False and leaves an empty collection.
    ''' </summary>
    Public Function FindPostPones() As Boolean
        Dim SQLQuery As String
        Dim ResultSet As GBasic.GMDBResultSet
        Dim Result As Boolean
        Dim aPostPone As GPostpone

        ResultSet = Nothing
        collPostPones = New GCollectionGPostPone

        ' Both time columns are formatted as hh:nn:ss by the SQL converter for the current
        ' database type and read back under the aliases hpostpone and aHour.
        SQLQuery = "SELECT labelPostPone, SlideDayPostPone," & _
                    UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "HourPostPone", "hh:nn:ss")
        SQLQuery = SQLQuery & " as hpostpone," & _
               UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "ApplicationHour", "hh:nn:ss")
        SQLQuery = SQLQuery & " as aHour FROM PostPone "
        Result = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQuery, ResultSet)
        ' AndAlso keeps ResultSet from being touched when the query failed, since it may still be
        ' Nothing then.
        While Result AndAlso Not ResultSet.EOF
            aPostPone = New GPostpone
            aPostPone.LabelPostPone = GBasic.GBString.ConvertFromSQL(ResultSet.rdoColumns("LabelPostPone").Value)
            aPostPone.HourPostPone = ResultSet.rdoColumns("hpostpone").Value
            aPostPone.SlideDayPostPone = ResultSet.rdoColumns("SlideDayPostPone").Value
            aPostPone.ApplicationHour = ResultSet.rdoColumns("aHour").Value
            collPostPones.Add(aPostPone)
            ResultSet.MoveNext()
        End While
        ' The result set is closed only if the query produced one, which covers both the success
        ' path and a failure that left it Nothing.
        If Not ResultSet Is Nothing Then
            ResultSet.Close()
        End If
        FindPostPones = Result
    End Function

    ''' <summary>
    ''' Rewrites the PostPone table: it deletes every row and then inserts one row per entry of
    ''' collPostPones. No transaction is used here, so a failed insert returns False with only the
    ''' earlier entries written back. collPostPones must not be Nothing, or the For Each will throw.
    ''' </summary>
    Public Function UpdatePostPones() As Boolean
        Dim SQLQuery As String
        Dim aPostpone As GPostpone
        Dim Result As Boolean

        Result = GGlobal.MDB.ExecuteQuery("DELETE FROM PostPone")
        If Not Result Then
            UpdatePostPones = False
            Exit Function
        End If
        For Each aPostpone In collPostPones
            SQLQuery = "INSERT INTO PostPone (LabelPostPone, HourPostPone, SlideDayPostPone, ApplicationHour) VALUES("
            SQLQuery = SQLQuery & GBasic.GBString.VBtoSQL(aPostpone.LabelPostPone) & ","
            ' The Date fields are wrapped in new GBDate objects only so that they can be written
            ' as time-only SQL literals for the database type.
            SQLQuery = SQLQuery & New GBDate(aPostpone.HourPostPone).TimeVBtoSQL(GGlobal.MDB.BaseType) & ","
            SQLQuery = SQLQuery & aPostpone.SlideDayPostPone & ","
            SQLQuery = SQLQuery & New GBDate(aPostpone.ApplicationHour).TimeVBtoSQL(GGlobal.MDB.BaseType) & ")"
            Result = GGlobal.MDB.ExecuteQuery(SQLQuery)
            If Result = False Then
                UpdatePostPones = False
                Exit Function
            End If
        Next aPostpone
        UpdatePostPones = True
    End Function

    ''' <summary>
    ''' The UPDATE has no WHERE clause, so it writes these values to every row of Config. Find only
    ''' loads data when there is exactly one such row. The return value is ExecuteQuery's success
    ''' flag.
    ''' </summary>
    Public Function Update() As Boolean
        Dim SQLQuery As String

        SQLQuery = "UPDATE Config SET CalculateType = " & CalculateType.VBtoSQL
        SQLQuery = SQLQuery & ",StartHour = " & StartHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & ",EndHour = " & EndHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & ",ReportHour = " & ReportHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & ",HalfDayDuration = " & HalfDayDuration.TimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & ",DayDuration = " & DayDuration.TimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & ",Coeff4HValue = " & Coeff4HValue.VBtoSQL
        SQLQuery = SQLQuery & ",Coeff4H = " & Coeff4H.VBtoSQL
        SQLQuery = SQLQuery & ",Coeff8HValue = " & Coeff8HValue.VBtoSQL
        SQLQuery = SQLQuery & ",Coeff8H = " & Coeff8H.VBtoSQL
        SQLQuery = SQLQuery & ",Coeff12HValue = " & Coeff12HValue.VBtoSQL
        SQLQuery = SQLQuery & ",Coeff12H = " & Coeff12H.VBtoSQL
        SQLQuery = SQLQuery & ",Coeff16HValue = " & Coeff16HValue.VBtoSQL
        SQLQuery = SQLQuery & ",Coeff16H = " & Coeff16H.VBtoSQL
        SQLQuery = SQLQuery & ",SDCompanyCode = " & SDCompanyCode.VBtoSQL
        SQLQuery = SQLQuery & ",WaitTime = " & WaitTime.VBtoSQL
        SQLQuery = SQLQuery & ",Repayment = " & Repayment.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & ",AdditionalHalfDayHour = " & AdditionalHalfDayHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & ",AdditionalNightHour = " & AdditionalNightHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
        Update = GGlobal.MDB.ExecuteQuery(SQLQuery)
    End Function

    ''' <summary>
    ''' Loads the Config values into the existing wrapper objects, but only when the query succeeds
    ''' and returns exactly one row. Otherwise every property keeps its earlier value. The method
    ''' returns True in every case, so callers cannot detect a missing or failed load from its
    ''' result.
    ''' </summary>
    Public Function Find() As Boolean
        Dim ResultSet As GBasic.GMDBResultSet
        Dim SQLQuery As String
        Dim NbrRows As Integer

        ResultSet = Nothing
        ' Each time-of-day column is formatted as hh:nn:ss and aliased (SHour, EHour, RHour,
        ' HDayDuration, DDuration, AddNightHour, AddHalfDayHour); the aliases must match the
        ' column names read below.
        SQLQuery = "SELECT CalculateType," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "StartHour", "hh:nn:ss")
        SQLQuery = SQLQuery & " as SHour," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "EndHour", "hh:nn:ss")
        SQLQuery = SQLQuery & " as EHour," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "ReportHour", "hh:nn:ss")
        SQLQuery = SQLQuery & " as RHour," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "HalfDayDuration", "hh:nn:ss")
        SQLQuery = SQLQuery & "as HDayDuration," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "DayDuration", "hh:nn:ss")
        SQLQuery = SQLQuery & " as DDuration, "
        SQLQuery = SQLQuery & " Coeff4HValue,Coeff4H,Coeff8HValue,Coeff8H,Coeff12HValue,Coeff12H,Coeff16HValue,Coeff16H, "
        SQLQuery = SQLQuery & " SDCompanyCode,WaitTime,Repayment," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "AdditionalNightHour", "hh:nn:ss")
        SQLQuery = SQLQuery & " as AddNightHour," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GGlobal.MDB.BaseType, "AdditionalHalfDayHour", "hh:nn:ss")
        SQLQuery = SQLQuery & " as AddHalfDayHour FROM config "
        If GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, ResultSet, NbrRows) And NbrRows = 1 Then
            ' CalculateType and SDCompanyCode are filled through SQLToVB with the column object
            ' itself, while the other values are assigned straight from .Value.
            CalculateType.SQLToVB(ResultSet.rdoColumns("CalculateType"))
            StartHour.Value = ResultSet.rdoColumns("SHour").Value
            EndHour.Value = ResultSet.rdoColumns("EHour").Value
            ReportHour.Value = ResultSet.rdoColumns("RHour").Value
            HalfDayDuration.Value = ResultSet.rdoColumns("HDayDuration").Value
            DayDuration.Value = ResultSet.rdoColumns("DDuration").Value
            Coeff4HValue.Value = ResultSet.rdoColumns("Coeff4HValue").Value
            Coeff4H.Value = ResultSet.rdoColumns("Coeff4H").Value
            Coeff8HValue.Value = ResultSet.rdoColumns("Coeff8HValue").Value
            Coeff8H.Value = ResultSet.rdoColumns("Coeff8H").Value
            Coeff12HValue.Value = ResultSet.rdoColumns("Coeff12HValue").Value
            Coeff12H.Value = ResultSet.rdoColumns("Coeff12H").Value
            Coeff16HValue.Value = ResultSet.rdoColumns("Coeff16HValue").Value
            Coeff16H.Value = ResultSet.rdoColumns("Coeff16H").Value
            AdditionalNightHour.Value = ResultSet.rdoColumns("AddNightHour").Value
            AdditionalHalfDayHour.Value = ResultSet.rdoColumns("AddHalfDayHour").Value
            ' A NULL WaitTime is stored as 0 instead of being assigned directly.
            If Not IsDBNull(ResultSet.rdoColumns("WaitTime").Value) Then
                WaitTime.Value = ResultSet.rdoColumns("WaitTime").Value
            Else
                WaitTime.Value = 0
            End If
            Repayment.Value = ResultSet.rdoColumns("Repayment").Value
            SDCompanyCode.SQLToVB(ResultSet.rdoColumns("SDCompanyCode"))
        End If
        If Not ResultSet Is Nothing Then
            ResultSet.Close()
        End If
        Find = True
    End Function

    ''' <summary>
    ''' Appends every DiscountRate row to DiscountRates, with the rate converted to Short as the
    ''' value and the trimmed day text as the key. The collection is not cleared first, so each call
    ''' adds to what is already there. A rate outside the Short range makes CShort throw.
    ''' </summary>
    Public Function FindDiscountRate() As Boolean
        Dim ResultSet As GBasic.GMDBResultSet
        Dim Result As Boolean
        Dim SQLQuery As String
        Dim NbrRows As Integer

        ResultSet = Nothing
        SQLQuery = "SELECT day, Discountrate FROM DiscountRate"
        Result = GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, ResultSet, NbrRows)
        If Not Result Then
            FindDiscountRate = False
            Exit Function
        End If
        ' Unlike FindPostPones, this loop runs only after the early return on a failed query, so
        ' ResultSet is set here.
        Do While Not ResultSet.EOF
            DiscountRates.Add(CShort(ResultSet.rdoColumns("Discountrate").Value), Trim(ResultSet.rdoColumns("day").Value))
            ResultSet.MoveNext()
        Loop
        If Not ResultSet Is Nothing Then
            ResultSet.Close()
        End If
        FindDiscountRate = Result
    End Function

    ''' <summary>
    ''' Writes one day's rate as an upsert: it tries an INSERT first and falls back to an UPDATE of
    ''' that day when the insert fails for any reason. For day 3 and rate 10, it runs VALUES( 3,10),
    ''' and if that fails, SET Discountrate = 10 WHERE day = 3. The result is the success of
    ''' whichever statement ran last.
    ''' </summary>
    Public Function UpdateDiscountRate(ByVal day_Renamed As Integer, ByVal discountrate As Integer) As Boolean
        Dim SQLQuery As String
        Dim Result As Boolean

        SQLQuery = "INSERT INTO DiscountRate (day, Discountrate) VALUES( "
        SQLQuery = SQLQuery & day_Renamed
        SQLQuery = SQLQuery & "," & discountrate
        SQLQuery = SQLQuery & ")"
        Result = GGlobal.MDB.ExecuteQuery(SQLQuery)
        If Not Result Then
            SQLQuery = "UPDATE DiscountRate SET Discountrate = " & discountrate
            SQLQuery = SQLQuery & " WHERE day = " & day_Renamed
            Result = GGlobal.MDB.ExecuteQuery(SQLQuery)
        End If
        UpdateDiscountRate = Result
    End Function

End Class
