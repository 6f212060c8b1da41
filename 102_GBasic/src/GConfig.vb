Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

''' <summary>
''' A configuration file in INI form ([Section] then Key=Value lines; sections and keys match
''' whatever their case). Reads answer the default when the key is missing and return False only
''' when the file can't be read; writes create the file, section and key as needed.
''' </summary>
Public Class GConfig
    Private mvarFilename As String = ""
    ''' <summary>Kept for callers that set it: every read and write opens the file anew.</summary>
    Public bUseOpenFile As Boolean

    Public Sub New()
    End Sub
    Public Sub New(ByVal FileName As String)
        Init(FileName)
    End Sub

    Public ReadOnly Property Filename() As String
        Get
            Return mvarFilename
        End Get
    End Property

    ''' <summary>The system's encoding, without the mark a UTF-8 file would start with (INI readers such as ODBC's take it for text).</summary>
    Private Shared ReadOnly FileEncoding As Encoding = If(TypeOf Encoding.Default Is UTF8Encoding, New UTF8Encoding(False), Encoding.Default)

    Public Function Init(ByVal FileName As String) As Boolean
        mvarFilename = FileName
        Return File.Exists(FileName)
    End Function

    Private Function Load(ByRef lines As List(Of String)) As Boolean
        lines = New List(Of String)
        If Not File.Exists(mvarFilename) Then Return False
        lines.AddRange(File.ReadAllLines(mvarFilename, Encoding.Default))
        Return True
    End Function

    Private Shared Function SectionOf(ByVal line As String) As String
        Dim t As String = line.Trim()
        If t.StartsWith("[") AndAlso t.EndsWith("]") Then Return t.Substring(1, t.Length - 2).Trim()
        Return Nothing
    End Function

    ''' <summary>The index of Section's header (-1 if absent) and the end of the section.</summary>
    Private Shared Function FindSection(ByVal lines As List(Of String), ByVal Section As String, ByRef last As Integer) As Integer
        Dim start As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim s As String = SectionOf(lines(i))
            If s IsNot Nothing Then
                If start >= 0 Then
                    last = i
                    Return start
                End If
                If String.Equals(s, Section, StringComparison.OrdinalIgnoreCase) Then start = i
            End If
        Next
        last = lines.Count
        Return start
    End Function

    Private Shared Function FindKey(ByVal lines As List(Of String), ByVal start As Integer, ByVal last As Integer, ByVal Key As String) As Integer
        For i As Integer = start + 1 To last - 1
            Dim p As Integer = lines(i).IndexOf("="c)
            If p > 0 AndAlso Not lines(i).TrimStart().StartsWith(";") AndAlso String.Equals(lines(i).Substring(0, p).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The raw text of Key in Section, Nothing when absent; False when the file can't be read.</summary>
    Private Function ReadRaw(ByVal Section As String, ByVal Key As String, ByRef Value As String) As Boolean
        Dim lines As List(Of String) = Nothing
        Value = Nothing
        If Not Load(lines) Then Return False
        Dim last As Integer
        Dim start As Integer = FindSection(lines, Section, last)
        If start < 0 Then Return True
        Dim k As Integer = FindKey(lines, start, last, Key)
        If k >= 0 Then
            Value = lines(k).Substring(lines(k).IndexOf("="c) + 1).Trim()
            If Value.Length >= 2 AndAlso Value.StartsWith("""") AndAlso Value.EndsWith("""") Then Value = Value.Substring(1, Value.Length - 2)
        End If
        Return True
    End Function

    ''' <summary>Writes Key=Value in Section (Value Nothing removes the key).</summary>
    Private Function WriteRaw(ByVal Section As String, ByVal Key As String, ByVal Value As String) As Boolean
        Try
            Dim lines As List(Of String) = Nothing
            Load(lines)
            Dim last As Integer
            Dim start As Integer = FindSection(lines, Section, last)
            If start < 0 Then
                If Value Is Nothing Then Return True
                lines.Add("[" & Section & "]")
                start = lines.Count - 1
                last = lines.Count
            End If
            Dim k As Integer = FindKey(lines, start, last, Key)
            If Value Is Nothing Then
                If k >= 0 Then lines.RemoveAt(k)
            ElseIf k >= 0 Then
                lines(k) = lines(k).Substring(0, lines(k).IndexOf("="c)).Trim() & "=" & Value
            Else
                Dim at As Integer = last
                Do While at - 1 > start AndAlso lines(at - 1).Trim() = ""
                    at -= 1
                Loop
                lines.Insert(at, Key & "=" & Value)
            End If
            Dim dir As String = Path.GetDirectoryName(mvarFilename)
            If dir <> "" AndAlso Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            File.WriteAllLines(mvarFilename, lines.ToArray(), FileEncoding)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Value is Key's text, or Default when absent (UsedDefault then True). False when the key
    ''' can't be read (no file, no key): callers write a default or report the ini file then.
    ''' </summary>
    Public Function ReadString(ByVal Section As String, ByVal Key As String, ByVal [Default] As String, ByRef Value As String, Optional ByRef UsedDefault As Boolean = False) As Boolean
        Dim raw As String = Nothing
        If Not ReadRaw(Section, Key, raw) Then raw = Nothing
        Value = If(raw, [Default])
        UsedDefault = raw Is Nothing
        Return raw IsNot Nothing
    End Function
    ''' <summary>As ReadString, for values of any length.</summary>
    Public Function ReadExtendedString(ByVal Section As String, ByVal Key As String, ByVal [Default] As String, ByRef Value As String) As Boolean
        Return ReadString(Section, Key, [Default], Value)
    End Function
    Public Function ReadInteger(ByVal Section As String, ByVal Key As String, ByVal [Default] As Integer, ByRef Value As Integer) As Boolean
        Dim v As Long
        ReadInteger = ReadLong(Section, Key, [Default], v)
        Value = CInt(v)
    End Function
    ''' <summary>A setting kept as the number of an enumeration (or of another whole-number type).</summary>
    Public Function ReadLong(Of T As Structure)(ByVal Section As String, ByVal Key As String, ByVal [Default] As Long, ByRef Value As T) As Boolean
        Dim v As Long
        ReadLong = ReadLong(Section, Key, [Default], v)
        Value = CType(If(GetType(T).IsEnum, [Enum].ToObject(GetType(T), v), Convert.ChangeType(v, GetType(T))), T)
    End Function
    Public Function ReadInteger(ByVal Section As String, ByVal Key As String, ByVal [Default] As Integer, ByRef Value As Short) As Boolean
        Dim v As Long
        ReadInteger = ReadLong(Section, Key, [Default], v)
        Value = CShort(v)
    End Function
    Public Function ReadLong(ByVal Section As String, ByVal Key As String, ByVal [Default] As Long, ByRef Value As Long) As Boolean
        Dim s As String = Nothing
        ReadLong = ReadString(Section, Key, CStr([Default]), s)
        Value = If(IsNumeric(s), CLng(Val(s)), [Default])
    End Function
    Public Function ReadLong(ByVal Section As String, ByVal Key As String, ByVal [Default] As Long, ByRef Value As Integer) As Boolean
        Dim v As Long
        ReadLong = ReadLong(Section, Key, [Default], v)
        Value = CInt(v)
    End Function
    ''' <summary>1/0, True/False or Yes/No; Default otherwise.</summary>
    Public Function ReadBoolean(ByVal Section As String, ByVal Key As String, ByVal [Default] As Boolean, ByRef Value As Boolean) As Boolean
        Dim s As String = Nothing
        ReadBoolean = ReadString(Section, Key, "", s)
        Select Case s.Trim().ToLowerInvariant()
            Case "1", "-1", "true", "yes", "oui"
                Value = True
            Case "0", "false", "no", "non"
                Value = False
            Case Else
                Value = [Default]
        End Select
    End Function
    ''' <summary>A date written by WriteDate; False when absent or not a date.</summary>
    Public Function ReadDate(ByVal Section As String, ByVal Key As String, ByRef Value As Date) As Boolean
        Dim s As String = Nothing
        If Not ReadString(Section, Key, "", s) OrElse s = "" Then Return False
        Return Date.TryParse(s, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Value) OrElse Date.TryParse(s, Value)
    End Function

    Public Function WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String) As Boolean
        Return WriteRaw(Section, Key, If(Value, ""))
    End Function
    Public Function WriteInteger(ByVal Section As String, ByVal Key As String, ByVal Value As Integer) As Boolean
        Return WriteRaw(Section, Key, CStr(Value))
    End Function
    Public Function WriteLong(ByVal Section As String, ByVal Key As String, ByVal Value As Long) As Boolean
        Return WriteRaw(Section, Key, CStr(Value))
    End Function
    Public Function WriteBoolean(ByVal Section As String, ByVal Key As String, ByVal Value As Boolean) As Boolean
        Return WriteRaw(Section, Key, If(Value, "1", "0"))
    End Function
    Public Function WriteDate(ByVal Section As String, ByVal Key As String, ByVal Value As Date) As Boolean
        Return WriteRaw(Section, Key, Value.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
    End Function

    Public Function DeleteKey(ByVal Section As String, ByVal Key As String) As Boolean
        Return WriteRaw(Section, Key, Nothing)
    End Function
    Public Function DeleteSection(ByVal Section As String) As Boolean
        Dim lines As List(Of String) = Nothing
        If Not Load(lines) Then Return True
        Dim last As Integer
        Dim start As Integer = FindSection(lines, Section, last)
        If start < 0 Then Return True
        lines.RemoveRange(start, last - start)
        Try
            File.WriteAllLines(mvarFilename, lines.ToArray(), FileEncoding)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The keys and values of Section (Count of them, arrays from 0); False when absent.</summary>
    Public Function ReadSection(ByVal Section As String, ByRef Count As Short, ByRef Keys() As String, ByRef Values() As String) As Boolean
        Dim lines As List(Of String) = Nothing
        Count = 0
        Keys = New String() {}
        Values = New String() {}
        If Not Load(lines) Then Return False
        Dim last As Integer
        Dim start As Integer = FindSection(lines, Section, last)
        If start < 0 Then Return False
        Dim k As New List(Of String), v As New List(Of String)
        For i As Integer = start + 1 To last - 1
            Dim p As Integer = lines(i).IndexOf("="c)
            If p > 0 AndAlso Not lines(i).TrimStart().StartsWith(";") Then
                k.Add(lines(i).Substring(0, p).Trim())
                v.Add(lines(i).Substring(p + 1).Trim())
            End If
        Next
        Keys = k.ToArray()
        Values = v.ToArray()
        Count = k.Count
        Return True
    End Function
    ''' <summary>The names of all sections (Count of them, array from 0).</summary>
    Public Function ReadSectionNames(ByRef Names() As String, ByRef Count As Short) As Boolean
        Dim lines As List(Of String) = Nothing
        Dim n As New List(Of String)
        ReadSectionNames = Load(lines)
        For Each l As String In lines
            Dim s As String = SectionOf(l)
            If s IsNot Nothing Then n.Add(s)
        Next
        Names = n.ToArray()
        Count = n.Count
    End Function
End Class
