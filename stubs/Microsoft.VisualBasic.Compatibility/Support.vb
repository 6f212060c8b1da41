' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support (the VB6 helper functions of the
' Microsoft.VisualBasic.Compatibility assembly), with ListBoxItem and FixedLengthString. The real
' assembly can't be had under Mono; this holds only the members the suite calls, written from its
' callers: VB6's Format, list item text and data, twips and pixels, bold fonts, default and cancel
' buttons, over Windows Forms and the Visual Basic runtime.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Globalization
Imports System.Text

Namespace VB6

    ''' <summary>
    ''' The library's Support module has many more members than this stub.
    ''' </summary>
    Public Module Support

        ' ---- Format: VB6's Format function (VB6 format codes, not .NET ones) ----

        Private ReadOnly NamedFormats As String() = {"general number", "currency", "fixed", "standard", "percent", "scientific",
            "yes/no", "true/false", "on/off", "general date", "long date", "medium date", "short date", "long time", "medium time", "short time"}

        ''' <summary>VB6 Format: date codes (d m y h n s w q c ttttt AM/PM, / and : as the locale's
        ''' separators), number codes (0 # . , % E+ and sections), string codes (@ &amp; ! &lt; &gt;) and the named formats.</summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "",
                               Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday,
                               Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As String
            If TypeOf Expression Is DBNull Then Return ""
            If TypeOf Expression Is TimeSpan Then Expression = DateTime.FromOADate(0).Add(DirectCast(Expression, TimeSpan))
            If String.IsNullOrEmpty(Style) Then
                If Expression Is Nothing Then Return ""
                Return CStr(Expression)
            End If
            If Array.IndexOf(NamedFormats, Style.ToLowerInvariant()) >= 0 Then
                Dim value As Object = Expression
                If TypeOf value Is String Then
                    Dim s As String = DirectCast(value, String)
                    If IsNumeric(s) Then
                        value = CDbl(s)
                    ElseIf IsDate(s) Then
                        value = CDate(s)
                    End If
                End If
                Return Strings.Format(value, Style)
            End If

            Select Case Classify(Style)
                Case StyleKind.Text
                    Return FormatText(If(Expression Is Nothing, "", CStr(Expression)), Style)
                Case StyleKind.DateTime
                    Dim d As DateTime
                    If Expression Is Nothing Then
                        d = DateTime.FromOADate(0)
                    ElseIf TypeOf Expression Is DateTime Then
                        d = DirectCast(Expression, DateTime)
                    ElseIf TypeOf Expression Is String Then
                        Dim s As String = DirectCast(Expression, String)
                        If IsNumeric(s) Then
                            d = DateTime.FromOADate(CDbl(s))
                        ElseIf IsDate(s) Then
                            d = CDate(s)
                        Else
                            Return s
                        End If
                    ElseIf TypeOf Expression Is Boolean Then
                        d = DateTime.FromOADate(CDbl(Expression))
                    ElseIf IsNumeric(Expression) Then
                        d = DateTime.FromOADate(CDbl(Expression))
                    Else
                        Return CStr(Expression)
                    End If
                    Return FormatDate(d, Style, DayOfWeek, WeekOfYear)
                Case Else
                    Dim styleSections As String = NumberSections(Style)
                    If Expression Is Nothing Then Return 0.0R.ToString(styleSections, CultureInfo.CurrentCulture)
                    If TypeOf Expression Is DateTime Then Return DirectCast(Expression, DateTime).ToOADate().ToString(styleSections, CultureInfo.CurrentCulture)
                    If TypeOf Expression Is Boolean Then Return CDbl(Expression).ToString(styleSections, CultureInfo.CurrentCulture)
                    If TypeOf Expression Is String Then
                        Dim s As String = DirectCast(Expression, String)
                        If Not IsNumeric(s) Then Return s
                        Try
                            Return CDec(s).ToString(styleSections, CultureInfo.CurrentCulture)
                        Catch ex As OverflowException
                            Return CDbl(s).ToString(styleSections, CultureInfo.CurrentCulture)
                        End Try
                    End If
                    If TypeOf Expression Is Double OrElse TypeOf Expression Is Single Then
                        Return CDbl(Expression).ToString(styleSections, CultureInfo.CurrentCulture)
                    End If
                    If IsNumeric(Expression) Then Return CDec(Expression).ToString(styleSections, CultureInfo.CurrentCulture)
                    Return CStr(Expression)
            End Select
        End Function

        Private Enum StyleKind
            Number
            DateTime
            Text
        End Enum

        ''' <summary>Tells a number, date or string format apart by the codes it holds outside quotes and escapes.</summary>
        Private Function Classify(ByVal Style As String) As StyleKind
            Dim hasDigit As Boolean, hasText As Boolean, hasDate As Boolean, hasCase As Boolean
            Dim i As Integer = 0
            While i < Style.Length
                Dim c As Char = Style(i)
                If c = """"c Then
                    Dim j As Integer = Style.IndexOf(""""c, i + 1)
                    i = If(j < 0, Style.Length, j + 1)
                    Continue While
                End If
                If c = "\"c Then
                    i += 2
                    Continue While
                End If
                Select Case Char.ToLowerInvariant(c)
                    Case "0"c, "#"c : hasDigit = True
                    Case "@"c, "&"c : hasText = True
                    Case "<"c, ">"c, "!"c : hasCase = True
                    Case "d"c, "m"c, "y"c, "h"c, "n"c, "s"c, "w"c, "q"c, "c"c, "t"c : hasDate = True
                    Case "a"c
                        If IsAmPmAt(Style, i) <> "" Then hasDate = True
                End Select
                i += 1
            End While
            If hasText Then Return StyleKind.Text
            If hasDigit Then Return StyleKind.Number
            If hasDate Then Return StyleKind.DateTime
            If hasCase Then Return StyleKind.Text
            Return StyleKind.Number
        End Function

        ''' <summary>VB6 has a fourth section for Null, which .NET does not know: it is left out.</summary>
        Private Function NumberSections(ByVal Style As String) As String
            Dim count As Integer = 0
            Dim inQuote As Boolean = False
            For i As Integer = 0 To Style.Length - 1
                Dim c As Char = Style(i)
                If c = """"c Then
                    inQuote = Not inQuote
                ElseIf c = "\"c AndAlso Not inQuote Then
                    i += 1
                ElseIf c = ";"c AndAlso Not inQuote Then
                    count += 1
                    If count = 3 Then Return Style.Substring(0, i)
                End If
            Next
            Return Style
        End Function

        ''' <summary>String codes: @ a character or a space, &amp; a character or nothing, filled from the
        ''' right unless ! fills them from the left; &lt; lowers and &gt; raises the case.</summary>
        Private Function FormatText(ByVal Text As String, ByVal Style As String) As String
            Dim parts As New List(Of String)      ' "@", "&" or a literal
            Dim fromLeft As Boolean = False
            Dim i As Integer = 0
            While i < Style.Length
                Dim c As Char = Style(i)
                Select Case c
                    Case "!"c : fromLeft = True
                    Case "<"c : Text = Text.ToLower(CultureInfo.CurrentCulture)
                    Case ">"c : Text = Text.ToUpper(CultureInfo.CurrentCulture)
                    Case "@"c, "&"c : parts.Add(c.ToString())
                    Case "\"c
                        If i + 1 < Style.Length Then parts.Add("\" & Style(i + 1))
                        i += 1
                    Case """"c
                        Dim j As Integer = Style.IndexOf(""""c, i + 1)
                        If j < 0 Then j = Style.Length
                        parts.Add("\" & Style.Substring(i + 1, j - i - 1))
                        i = j
                    Case Else
                        parts.Add("\" & c)
                End Select
                i += 1
            End While

            Dim out(parts.Count - 1) As String
            Dim rest As String
            If fromLeft Then
                Dim p As Integer = 0
                For k As Integer = 0 To parts.Count - 1
                    out(k) = FillPart(parts(k), If(p < Text.Length, Text(p).ToString(), Nothing))
                    If parts(k).Length = 1 AndAlso p < Text.Length Then p += 1
                Next
                rest = Text.Substring(p)
                Return String.Concat(out) & rest
            Else
                Dim p As Integer = Text.Length
                For k As Integer = parts.Count - 1 To 0 Step -1
                    out(k) = FillPart(parts(k), If(p > 0, Text(p - 1).ToString(), Nothing))
                    If parts(k).Length = 1 AndAlso p > 0 Then p -= 1
                Next
                rest = Text.Substring(0, p)
                Return rest & String.Concat(out)
            End If
        End Function

        Private Function FillPart(ByVal Part As String, ByVal Ch As String) As String
            If Part = "@" Then Return If(Ch, " ")
            If Part = "&" Then Return If(Ch, "")
            Return Part.Substring(1)
        End Function

        ''' <summary>The AM/PM code starting at position i ("AM/PM", "A/P" or "AMPM", any case), or "".</summary>
        Private Function IsAmPmAt(ByVal Style As String, ByVal i As Integer) As String
            For Each code As String In New String() {"am/pm", "ampm", "a/p"}
                If i + code.Length <= Style.Length AndAlso String.Compare(Style.Substring(i, code.Length), code, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Return Style.Substring(i, code.Length)
                End If
            Next
            Return ""
        End Function

        ''' <summary>Date and time codes, whatever their case. m and mm give minutes right after h or hh, or right before s or ss.</summary>
        Private Function FormatDate(ByVal d As DateTime, ByVal Style As String, ByVal DayOfWeek As FirstDayOfWeek, ByVal WeekOfYear As FirstWeekOfYear) As String
            Dim dtf As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
            Dim twelveHours As Boolean = False
            For k As Integer = 0 To Style.Length - 1
                If IsAmPmAt(Style, k) <> "" Then twelveHours = True
            Next
            Dim hour As Integer = d.Hour
            If twelveHours Then
                hour = d.Hour Mod 12
                If hour = 0 Then hour = 12
            End If

            Dim sb As New StringBuilder()
            Dim lastWasHour As Boolean = False
            Dim i As Integer = 0
            While i < Style.Length
                Dim c As Char = Style(i)
                If c = """"c Then
                    Dim j As Integer = Style.IndexOf(""""c, i + 1)
                    If j < 0 Then j = Style.Length
                    sb.Append(Style, i + 1, j - i - 1)
                    i = j + 1
                    Continue While
                End If
                If c = "\"c Then
                    If i + 1 < Style.Length Then sb.Append(Style(i + 1))
                    i += 2
                    Continue While
                End If
                If c = "/"c Then sb.Append(dtf.DateSeparator) : i += 1 : Continue While
                If c = ":"c Then sb.Append(dtf.TimeSeparator) : i += 1 : Continue While
                Dim ampm As String = IsAmPmAt(Style, i)
                If ampm <> "" Then
                    Dim pm As Boolean = d.Hour >= 12
                    Select Case ampm.Length
                        Case 4 : sb.Append(If(pm, dtf.PMDesignator, dtf.AMDesignator))
                        Case 5 : sb.Append(If(pm, ampm.Substring(3, 2), ampm.Substring(0, 2)))
                        Case Else : sb.Append(If(pm, ampm.Substring(2, 1), ampm.Substring(0, 1)))
                    End Select
                    i += ampm.Length
                    Continue While
                End If

                Dim lc As Char = Char.ToLowerInvariant(c)
                Dim run As Integer = 1
                While i + run < Style.Length AndAlso Char.ToLowerInvariant(Style(i + run)) = lc
                    run += 1
                End While
                Dim used As Integer = run
                Dim isHour As Boolean = False
                Select Case lc
                    Case "d"c
                        Select Case run
                            Case 1 : sb.Append(d.Day)
                            Case 2 : sb.Append(d.Day.ToString("00"))
                            Case 3 : sb.Append(dtf.GetAbbreviatedDayName(d.DayOfWeek))
                            Case 4 : sb.Append(dtf.GetDayName(d.DayOfWeek))
                            Case 5 : sb.Append(d.ToString(dtf.ShortDatePattern, dtf))
                            Case Else : sb.Append(d.ToString(dtf.LongDatePattern, dtf)) : used = 6
                        End Select
                    Case "w"c
                        If run = 1 Then
                            sb.Append(Weekday(d, DayOfWeek))
                        Else
                            sb.Append(DatePart(DateInterval.WeekOfYear, d, DayOfWeek, WeekOfYear)) : used = 2
                        End If
                    Case "m"c
                        If run >= 4 Then
                            sb.Append(dtf.GetMonthName(d.Month)) : used = 4
                        ElseIf run = 3 Then
                            sb.Append(dtf.GetAbbreviatedMonthName(d.Month))
                        ElseIf lastWasHour OrElse NextCodeIs(Style, i + run, "s"c) Then
                            sb.Append(If(run = 1, d.Minute.ToString(), d.Minute.ToString("00")))
                        Else
                            sb.Append(If(run = 1, d.Month.ToString(), d.Month.ToString("00")))
                        End If
                    Case "q"c
                        sb.Append((d.Month - 1) \ 3 + 1) : used = 1
                    Case "y"c
                        If run >= 4 Then
                            sb.Append(d.Year.ToString("0000")) : used = 4
                        ElseIf run >= 2 Then
                            sb.Append((d.Year Mod 100).ToString("00")) : used = 2
                        Else
                            sb.Append(d.DayOfYear)
                        End If
                    Case "h"c
                        isHour = True
                        If run = 1 Then sb.Append(hour) Else sb.Append(hour.ToString("00")) : used = 2
                    Case "n"c
                        If run = 1 Then sb.Append(d.Minute) Else sb.Append(d.Minute.ToString("00")) : used = 2
                    Case "s"c
                        If run = 1 Then sb.Append(d.Second) Else sb.Append(d.Second.ToString("00")) : used = 2
                    Case "t"c
                        If run >= 5 Then
                            sb.Append(d.ToString(dtf.LongTimePattern, dtf)) : used = 5
                        Else
                            sb.Append(c) : used = 1
                        End If
                    Case "c"c
                        Dim hasDate As Boolean = d.Date <> DateTime.FromOADate(0).Date
                        Dim hasTime As Boolean = d.TimeOfDay <> TimeSpan.Zero
                        If hasDate Then sb.Append(d.ToString(dtf.ShortDatePattern, dtf))
                        If hasDate AndAlso hasTime Then sb.Append(" ")
                        If hasTime OrElse Not hasDate Then sb.Append(d.ToString(dtf.LongTimePattern, dtf))
                        used = 1
                    Case Else
                        sb.Append(c) : used = 1
                        i += used
                        Continue While
                End Select
                lastWasHour = isHour
                i += used
            End While
            Return sb.ToString()
        End Function

        ''' <summary>Whether the next date code after position i (past separators and spaces) is the given letter.</summary>
        Private Function NextCodeIs(ByVal Style As String, ByVal i As Integer, ByVal code As Char) As Boolean
            While i < Style.Length AndAlso Not Char.IsLetter(Style(i))
                i += 1
            End While
            Return i < Style.Length AndAlso Char.ToLowerInvariant(Style(i)) = code
        End Function

        ' ---- List boxes and combo boxes: VB6's List(i) and ItemData(i) ----

        Private Function ListItems(ByVal List As ListControl) As IList
            If TypeOf List Is ListBox Then Return DirectCast(List, ListBox).Items
            If TypeOf List Is ComboBox Then Return DirectCast(List, ComboBox).Items
            Throw New ArgumentException("Not a list box or combo box.", NameOf(List))
        End Function

        ''' <summary>The text of item Index, as VB6's List(Index); "" for an index out of the list, as in VB6.</summary>
        Public Function GetItemString(ByVal List As ListControl, ByVal Index As Integer) As String
            Dim items As IList = ListItems(List)
            If Index < 0 OrElse Index >= items.Count Then Return ""
            Return List.GetItemText(items(Index))
        End Function

        ''' <summary>VB6's ItemData(Index): the number kept with the item (0 when none was set).</summary>
        Public Function GetItemData(ByVal List As ListControl, ByVal Index As Integer) As Integer
            Dim item As Object = ListItems(List)(Index)
            If TypeOf item Is ListBoxItem Then Return DirectCast(item, ListBoxItem).ItemData
            Return 0
        End Function

        ''' <summary>VB6's ItemData(Index) = ItemData: the item becomes a ListBoxItem holding its text and the number.</summary>
        Public Sub SetItemData(ByVal List As ListControl, ByVal Index As Integer, ByVal ItemData As Integer)
            Dim items As IList = ListItems(List)
            Dim item As Object = items(Index)
            If TypeOf item Is ListBoxItem Then
                DirectCast(item, ListBoxItem).ItemData = ItemData
            Else
                items(Index) = New ListBoxItem(List.GetItemText(item), ItemData)
            End If
        End Sub

        ' ---- Twips and pixels (1440 twips an inch, at the screen's resolution) ----

        Private dpi As SizeF = SizeF.Empty

        Private Function ScreenDpi() As SizeF
            If dpi.IsEmpty Then
                Try
                    Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                        dpi = New SizeF(g.DpiX, g.DpiY)
                    End Using
                Catch ex As Exception
                    dpi = New SizeF(96, 96)
                End Try
            End If
            Return dpi
        End Function

        ''' <summary>
        ''' This is Private here, though the library's Support exposes TwipsPerPixelX and
        ''' TwipsPerPixelY as public functions.
        ''' </summary>
        Private Function TwipsPerPixelX() As Double
            Return 1440.0R / ScreenDpi().Width
        End Function

        Private Function TwipsPerPixelY() As Double
            Return 1440.0R / ScreenDpi().Height
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixelX()
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixelY()
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixelX()
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixelY()
        End Function

        ' ---- Fonts ----

        ''' <summary>VB6's Font.Bold = Bold: the same font, bold or not.</summary>
        Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
            Dim style As FontStyle = If(Bold, CurrentFont.Style Or FontStyle.Bold, CurrentFont.Style And Not FontStyle.Bold)
            Return New Font(CurrentFont, style)
        End Function

        ' ---- Default and Cancel buttons ----

        ''' <summary>VB6's Button.Default = Value: Enter presses it on its form.</summary>
        Public Sub SetDefault(ByVal Button As Button, ByVal Value As Boolean)
            Dim form As Form = Button.FindForm()
            If form Is Nothing Then Return
            If Value Then
                form.AcceptButton = Button
            ElseIf form.AcceptButton Is Button Then
                form.AcceptButton = Nothing
            End If
        End Sub

        ''' <summary>VB6's Button.Cancel = Value: Escape presses it on its form.</summary>
        Public Sub SetCancel(ByVal Button As Button, ByVal Value As Boolean)
            Dim form As Form = Button.FindForm()
            If form Is Nothing Then Return
            If Value Then
                form.CancelButton = Button
            ElseIf form.CancelButton Is Button Then
                form.CancelButton = Nothing
            End If
        End Sub

    End Module

    ''' <summary>A list item with VB6's ItemData: shows ItemString, keeps ItemData.</summary>
    Public Class ListBoxItem
        Public Property ItemString As String
        Public Property ItemData As Integer

        Public Sub New(ByVal ItemString As String, ByVal ItemData As Integer)
            Me.ItemString = ItemString
            Me.ItemData = ItemData
        End Sub

        Public Overrides Function ToString() As String
            Return ItemString
        End Function
    End Class

    ''' <summary>VB6's String * n: always n characters, padded with spaces or cut; starts as n Chr(0).</summary>
    Public Class FixedLengthString
        Private ReadOnly length As Integer
        Private text As String

        Public Sub New(ByVal MaxChars As Integer)
            length = MaxChars
            text = New String(ChrW(0), MaxChars)
        End Sub

        Public Sub New(ByVal MaxChars As Integer, ByVal InitialValue As String)
            length = MaxChars
            Value = InitialValue
        End Sub

        Public Property Value As String
            Get
                Return text
            End Get
            Set(ByVal v As String)
                If v Is Nothing Then v = ""
                text = If(v.Length >= length, v.Substring(0, length), v.PadRight(length))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return text
        End Function
    End Class

End Namespace
