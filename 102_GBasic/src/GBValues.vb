Option Strict Off
Option Explicit On

Imports System.Globalization

''' <summary>
''' Typed values of the suite's objects: each holds a Value, writes it as an SQL literal for the
''' database in hand (VBtoSQL) and reads it back from a result column (SQLToVB). An empty string,
''' a null date or a null number is written as NULL and a NULL column reads back as empty or null.
''' </summary>
Friend Module GBValue
    ''' <summary>Unwraps a result-set column handed in whole and maps DBNull to Nothing.</summary>
    Friend Function Unwrap(ByVal value As Object) As Object
        If TypeOf value Is GMDBColumn Then value = CType(value, GMDBColumn).Value
        ' A typed string stands for its text, as its default property did.
        If TypeOf value Is GBString Then value = CType(value, GBString).Value
        If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
        Return value
    End Function

    Friend Function Quote(ByVal value As String) As String
        Return "'" & value.Replace("'", "''") & "'"
    End Function
End Module

Public Class GBString
    Private mvarValue As String = ""

    Public Sub New()
    End Sub
    Public Sub New(ByVal value As String)
        Me.Value = value
    End Sub
    Public Sub New(ByVal value As GBString)
        If value IsNot Nothing Then Me.Value = value.Value
    End Sub

    Public Property Value() As String
        Get
            Return mvarValue
        End Get
        Set(ByVal v As String)
            mvarValue = If(v, "")
        End Set
    End Property

    ''' <summary>The SQL literal: quoted with its quotes doubled, NULL when empty.</summary>
    Public Function VBtoSQL() As String
        Return VBtoSQL(mvarValue)
    End Function
    Public Shared Function VBtoSQL(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return "NULL"
        Return Quote(value)
    End Function
    ''' <summary>The comparison that finds this value: "='x'", or " IS NULL" when empty.</summary>
    Public Function VBtoSQLEgal() As String
        Return VBtoSQLEgal(mvarValue)
    End Function
    Public Shared Function VBtoSQLEgal(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return " IS NULL"
        Return "=" & Quote(value)
    End Function
    ''' <summary>The comparison that excludes this value: "&lt;&gt;'x'", or " IS NOT NULL".</summary>
    Public Function VBtoSQLDiff() As String
        If mvarValue = "" Then Return " IS NOT NULL"
        Return "<>" & Quote(mvarValue)
    End Function

    Public Sub SQLToVB(ByVal value As Object)
        Me.Value = ConvertFromSQL(value)
    End Sub
    ''' <summary>A column's text, "" for NULL, trailing blanks of fixed-width columns removed.</summary>
    Public Shared Function ConvertFromSQL(ByVal value As Object) As String
        value = Unwrap(value)
        If value Is Nothing Then Return ""
        Return CStr(value).TrimEnd(" "c)
    End Function

    ''' <summary>The text inside a quoted Crystal Reports formula string.</summary>
    Public Function VBtoCR() As String
        Return mvarValue.Replace("'", "''")
    End Function
    ''' <summary>The value as one field of a ';'-separated line.</summary>
    Public Function ToStringFile() As String
        Return mvarValue.Replace(";", ",").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>
    ''' A user's search text as an SQL LIKE pattern: * and ? become % and _, quotes are doubled;
    ''' Quoted wraps it in quotes.
    ''' </summary>
    Public Function TranslateLikeCriteria(ByVal Quoted As Boolean) As String
        Dim s As String = mvarValue.Replace("'", "''").Replace("*", "%").Replace("?", "_")
        If Quoted Then s = "'" & s & "'"
        Return s
    End Function
    ''' <summary>The search text as a Crystal Reports "like" pattern (* and ? kept).</summary>
    Public Function TranslateLikeCRCriteria(ByVal Quoted As Boolean) As String
        Dim s As String = mvarValue.Replace("'", "''").Replace("%", "*").Replace("_", "?")
        If Quoted Then s = "'" & s & "'"
        Return s
    End Function

    Public Sub Replace(ByVal Find As String, ByVal Replacement As String)
        mvarValue = mvarValue.Replace(Find, If(Replacement, ""))
    End Sub

    ''' <summary>Splits the value at the first Separator; without one, all goes to First.</summary>
    Public Sub Separate(ByVal Separator As String, ByRef First As String, ByRef Second As String, Optional ByVal Compare As CompareMethod = CompareMethod.Binary)
        Dim i As Integer = InStr(1, mvarValue, Separator, Compare)
        If i = 0 Then
            First = mvarValue
            Second = ""
        Else
            First = Left(mvarValue, i - 1)
            Second = Mid(mvarValue, i + Len(Separator))
        End If
    End Sub

    ''' <summary>
    ''' The value ANDed digit by digit with a hexadecimal Mask, as hexadecimal digits (the value
    ''' is padded on the left with zeros to the mask's length).
    ''' </summary>
    Public Function LogicAnd(ByVal Mask As String) As String
        Dim n As Integer = Math.Max(Mask.Length, mvarValue.Length)
        Dim v As String = mvarValue.PadLeft(n, "0"c)
        Dim m As String = Mask.PadLeft(n, "0"c)
        Dim r As New System.Text.StringBuilder(n)
        For i As Integer = 0 To n - 1
            r.Append((Convert.ToInt32(v(i).ToString(), 16) And Convert.ToInt32(m(i).ToString(), 16)).ToString("X"))
        Next
        Return r.ToString()
    End Function

    Public Overrides Function ToString() As String
        Return mvarValue
    End Function
End Class

''' <summary>A date and time; the null date (SetDateNull) is written as NULL.</summary>
Public Class GBDate
    Public Shared ReadOnly NullDate As Date = Date.MinValue
    ''' <summary>The day a time of day alone is stored on (the databases' day zero).</summary>
    Public Shared ReadOnly TimeDayZero As Date = New Date(1899, 12, 30)
    Private mvarValue As Date = NullDate

    Public Sub New()
    End Sub
    Public Sub New(ByVal value As Date)
        mvarValue = value
    End Sub

    Public Property Value() As Date
        Get
            Return mvarValue
        End Get
        Set(ByVal v As Date)
            mvarValue = v
        End Set
    End Property

    Public Sub SetDateNull()
        mvarValue = NullDate
    End Sub
    Public Sub SetDateTimeNull()
        mvarValue = NullDate
    End Sub
    Public Function DateIsNull() As Boolean
        Return mvarValue.Date = NullDate.Date
    End Function
    ''' <summary>True when the value holds no time of day (midnight).</summary>
    Public Function TimeIsNull() As Boolean
        Return mvarValue.TimeOfDay = TimeSpan.Zero
    End Function

    ''' <summary>The date alone as an SQL literal for the database of BaseType.</summary>
    Public Function DateVBtoSQL(ByVal BaseType As EDBDriverType) As String
        If DateIsNull() Then Return "NULL"
        If BaseType = EDBDriverType.EAccess Then Return "#" & mvarValue.ToString("MM\/dd\/yyyy", CultureInfo.InvariantCulture) & "#"
        Return "'" & mvarValue.ToString("yyyyMMdd", CultureInfo.InvariantCulture) & "'"
    End Function
    ''' <summary>The date and time as an SQL literal for the database of BaseType.</summary>
    Public Function DateTimeVBtoSQL(ByVal BaseType As EDBDriverType) As String
        If DateIsNull() Then Return "NULL"
        If BaseType = EDBDriverType.EAccess Then Return "#" & mvarValue.ToString("MM\/dd\/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
        Return "'" & mvarValue.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture) & "'"
    End Function
    ''' <summary>The time of day alone (on the day the databases take as day zero).</summary>
    Public Function TimeVBtoSQL(ByVal BaseType As EDBDriverType) As String
        If DateIsNull() AndAlso mvarValue.TimeOfDay = TimeSpan.Zero Then Return "NULL"
        If BaseType = EDBDriverType.EAccess Then Return "#" & mvarValue.ToString("HH:mm:ss", CultureInfo.InvariantCulture) & "#"
        Return "'" & TimeDayZero.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "T" & mvarValue.ToString("HH:mm:ss", CultureInfo.InvariantCulture) & "'"
    End Function

    Public Sub SQLToVB(ByVal value As Object)
        value = Unwrap(value)
        If value Is Nothing Then
            SetDateNull()
        ElseIf TypeOf value Is TimeSpan Then
            mvarValue = TimeDayZero.Add(CType(value, TimeSpan))
        Else
            mvarValue = CDate(value)
        End If
    End Sub

    ''' <summary>The machine's short date as a VB6 format (dd/mm/yyyy, mm/dd/yyyy, ...).</summary>
    Public Shared Function StringFormatOfDate() As String
        Dim p As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        p = Text.RegularExpressions.Regex.Replace(p, "M+", "mm")
        p = Text.RegularExpressions.Regex.Replace(p, "d+", "dd")
        Return Text.RegularExpressions.Regex.Replace(p, "y+", "yyyy")
    End Function
    ''' <summary>The date as the user reads it (StringFormatOfDate).</summary>
    Public Function DateFormatString() As String
        Return FormatString(StringFormatOfDate())
    End Function
    ''' <summary>The date and time as the user reads them (StringFormatOfDate hh:nn:ss).</summary>
    Public Function DateTimeFormatString() As String
        Return FormatString(StringFormatOfDate() & " hh:nn:ss")
    End Function
    ''' <summary>The date and time in ISO 8601 (yyyy-MM-ddTHH:mm:ss).</summary>
    Public Function ConvertToISO8601DateTime() As String
        Return Value.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>The date as yyyyMMdd: sorts as text in date order.</summary>
    Public Function DateFormatStringDB() As String
        If DateIsNull() Then Return ""
        Return mvarValue.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
    End Function
    ''' <summary>The date as yyyy/MM/dd, for columns sorted by date.</summary>
    Public Function DateFormatStringRevDB() As String
        If DateIsNull() Then Return ""
        Return mvarValue.ToString("yyyy\/MM\/dd", CultureInfo.InvariantCulture)
    End Function
    ''' <summary>The value in a VB6 format (dd/mm/yyyy hh:mm, ...).</summary>
    Public Function FormatString(ByVal Format As String) As String
        If DateIsNull() Then Return ""
        Return mvarValue.ToString(VB6DateFormat(Format), CultureInfo.CurrentCulture)
    End Function
    ''' <summary>A VB6 date format as a .NET one: mm is the month, or minutes after an hour; nn minutes.</summary>
    Friend Shared Function VB6DateFormat(ByVal Format As String) As String
        Dim r As New System.Text.StringBuilder()
        Dim afterHour As Boolean = False
        Dim i As Integer = 0
        Do While i < Format.Length
            Dim c As Char = Char.ToLowerInvariant(Format(i))
            Dim n As Integer = 1
            Do While i + n < Format.Length AndAlso Char.ToLowerInvariant(Format(i + n)) = c
                n += 1
            Loop
            Select Case c
                Case "m"c
                    r.Append(If(afterHour, "mm", New String("M"c, n)))
                    afterHour = False
                Case "n"c
                    r.Append("mm")
                Case "h"c
                    r.Append(New String("H"c, n))
                    afterHour = True
                Case "d"c, "y"c, "s"c
                    r.Append(New String(c, n))
                Case "/"c, ":"c
                    r.Append("\").Append(c)
                Case Else
                    r.Append(Format, i, n)
            End Select
            i += n
        Loop
        Return r.ToString()
    End Function

    ''' <summary>As VB6's DateDiff: in days, the midnights crossed (the next day gives 1 at any hour), not the whole 24 hours.</summary>
    Public Shared Function GDateDiff(ByVal Interval As DateInterval, ByVal Date1 As Date, ByVal Date2 As Date) As Long
        If Interval = DateInterval.Day Then Return DateDiff(Interval, Date1.Date, Date2.Date)
        Return DateDiff(Interval, Date1, Date2)
    End Function

    Public Function IsInfTo(ByVal Other As GBDate) As Boolean
        Return mvarValue < Other.Value
    End Function
    Public Function IsInfOrEgalTo(ByVal Other As GBDate) As Boolean
        Return mvarValue <= Other.Value
    End Function
    Public Function IsSupTo(ByVal Other As GBDate) As Boolean
        Return mvarValue > Other.Value
    End Function
    Public Function IsSupOrEgalTo(ByVal Other As GBDate) As Boolean
        Return mvarValue >= Other.Value
    End Function
    Public Function IsDayEgalTo(ByVal Other As GBDate) As Boolean
        Return mvarValue.Date = Other.Value.Date
    End Function
    Public Function IsDayInfTo(ByVal Other As GBDate) As Boolean
        Return mvarValue.Date < Other.Value.Date
    End Function
    Public Function IsDaySupTo(ByVal Other As GBDate) As Boolean
        Return mvarValue.Date > Other.Value.Date
    End Function
    Public Function IsToday() As Boolean
        Return mvarValue.Date = Today
    End Function
    ''' <summary>The day alone, at midnight.</summary>
    Public Function StartOfDay() As Date
        Return mvarValue.Date
    End Function

    ''' <summary>The last day of the value's month.</summary>
    Public Function EndOfMonth() As GBDate
        Return New GBDate(New Date(mvarValue.Year, mvarValue.Month, 1).AddMonths(1).AddDays(-1))
    End Function
    ''' <summary>The date of the given day (1 = first) of the value's week, weeks starting on FirstDay.</summary>
    Public Function DayInWeek(ByVal Day As Integer, ByVal FirstDay As FirstDayOfWeek) As Date
        Dim offset As Integer = Weekday(mvarValue, FirstDay) - 1
        Return mvarValue.Date.AddDays(Day - 1 - offset)
    End Function

    Public Overrides Function ToString() As String
        Return DateFormatString()
    End Function
End Class

''' <summary>A number; SetNull marks it as having no value (written as NULL).</summary>
Public Class GBDouble
    Private mvarValue As Double
    Private mvarIsNull As Boolean

    Public Sub New()
    End Sub
    Public Sub New(ByVal value As Double)
        mvarValue = value
    End Sub

    Public Property Value() As Double
        Get
            Return mvarValue
        End Get
        Set(ByVal v As Double)
            mvarValue = v
            mvarIsNull = False
        End Set
    End Property
    Public Sub SetNull()
        mvarValue = 0
        mvarIsNull = True
    End Sub
    Public Function DoubleIsNull() As Boolean
        Return mvarIsNull
    End Function

    Public Function VBtoSQL() As String
        If mvarIsNull Then Return "NULL"
        Return mvarValue.ToString("R", CultureInfo.InvariantCulture)
    End Function
    Public Sub SQLToVB(ByVal value As Object)
        value = Unwrap(value)
        If value Is Nothing Then
            SetNull()
        Else
            Me.Value = Convert.ToDouble(value, CultureInfo.InvariantCulture)
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return mvarValue.ToString()
    End Function
End Class

Public Class GBInteger
    Private mvarValue As Integer

    Public Sub New()
    End Sub
    Public Sub New(ByVal value As Integer)
        mvarValue = value
    End Sub
    Public Property Value() As Integer
        Get
            Return mvarValue
        End Get
        Set(ByVal v As Integer)
            mvarValue = v
        End Set
    End Property
    Public Function VBtoSQL() As String
        Return mvarValue.ToString(CultureInfo.InvariantCulture)
    End Function
    Public Sub SQLToVB(ByVal value As Object)
        value = Unwrap(value)
        mvarValue = If(value Is Nothing, 0, Convert.ToInt32(value, CultureInfo.InvariantCulture))
    End Sub
    Public Overrides Function ToString() As String
        Return mvarValue.ToString()
    End Function
End Class

''' <summary>A flag: 1/0 for SQL Server, True/False for Access.</summary>
Public Class GBBoolean
    Private mvarValue As Boolean

    Public Sub New()
    End Sub
    Public Sub New(ByVal value As Boolean)
        mvarValue = value
    End Sub
    Public Property Value() As Boolean
        Get
            Return mvarValue
        End Get
        Set(ByVal v As Boolean)
            mvarValue = v
        End Set
    End Property
    Public Function VBtoSQL(Optional ByVal BaseType As EDBDriverType = EDBDriverType.ESQLServer) As String
        If BaseType = EDBDriverType.EAccess Then Return If(mvarValue, "True", "False")
        Return If(mvarValue, "1", "0")
    End Function
    Public Sub SQLToVB(ByVal value As Object, Optional ByVal BaseType As EDBDriverType = EDBDriverType.ESQLServer)
        value = Unwrap(value)
        If value Is Nothing Then
            mvarValue = False
        ElseIf TypeOf value Is Boolean Then
            mvarValue = CBool(value)
        ElseIf TypeOf value Is String Then
            Dim s As String = CStr(value).Trim().ToLowerInvariant()
            mvarValue = (s = "1" OrElse s = "-1" OrElse s = "true" OrElse s = "t")
        Else
            mvarValue = (Convert.ToDouble(value, CultureInfo.InvariantCulture) <> 0)
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return mvarValue.ToString()
    End Function
End Class
