Imports System.IO
Imports System.Text

''' <summary>
''' The program's helpers: its folder (GetExePath), its log file GuiKTReader.log beside the exe (Log,
''' KillLogFile) and the INI file functions of the Windows API (GetPrivateProfileInt,
''' GetPrivateProfileString, WritePrivateProfileString), written here in managed code: sections and
''' keys are matched without regard to case, and a missing file reads as empty.
''' </summary>
Module Util

    Public Function GetExePath() As String
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    Private ReadOnly Property LogFilename() As String
        Get
            Return Path.Combine(GetExePath(), "GuiKTReader.log")
        End Get
    End Property

    ''' <summary>Adds a line, with its time, to the log file.</summary>
    Public Sub Log(ByVal Text As String)
        File.AppendAllText(LogFilename, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Text & vbCrLf)
    End Sub

    ''' <summary>Deletes the log file, so that it only tells of this run.</summary>
    Public Sub KillLogFile()
        If File.Exists(LogFilename) Then File.Delete(LogFilename)
    End Sub

    Private Function ReadLines(ByVal FileName As String) As List(Of String)
        If File.Exists(FileName) Then Return New List(Of String)(File.ReadAllLines(FileName, Encoding.Default))
        Return New List(Of String)
    End Function

    ''' <summary>The line index of Key in Section (-1: none); SectionEnd gets the line after the section (-1: no section).</summary>
    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String, ByRef SectionEnd As Integer) As Integer
        Dim inSection As Boolean
        SectionEnd = -1
        For i As Integer = 0 To Lines.Count - 1
            Dim s As String = Lines(i).Trim()
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                If inSection Then Exit For
                inSection = String.Equals(s.Substring(1, s.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
                If inSection Then SectionEnd = i + 1
            ElseIf inSection Then
                Dim k As Integer = s.IndexOf("="c)
                If k > 0 AndAlso String.Equals(s.Substring(0, k).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return i
                If s <> "" Then SectionEnd = i + 1
            End If
        Next
        Return -1
    End Function

    Private Function ReadValue(ByVal Section As String, ByVal Key As String, ByVal FileName As String) As String
        Dim lines As List(Of String) = ReadLines(FileName)
        Dim i As Integer = FindKey(lines, Section, Key, 0)
        If i < 0 Then Return Nothing
        Return lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim()
    End Function

    ''' <summary>The key's whole number; lpDefault when the key is missing, 0 when it is not a number.</summary>
    Public Function GetPrivateProfileInt(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
        Dim s As String = ReadValue(lpApplicationName, lpKeyName, lpFileName)
        If s Is Nothing Then Return nDefault
        Return CInt(Val(s))
    End Function

    ''' <summary>The key's text (else lpDefault), at most nSize - 1 characters, in lpReturnedString; returns its length.</summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim s As String = If(ReadValue(lpApplicationName, lpKeyName, lpFileName), lpDefault)
        If s.Length > nSize - 1 Then s = s.Substring(0, nSize - 1)
        lpReturnedString = s
        Return s.Length
    End Function

    ''' <summary>Writes Key=Value in Section, adding the section or the key when missing.</summary>
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Boolean
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim sectionEnd As Integer
        Dim i As Integer = FindKey(lines, lpApplicationName, lpKeyName, sectionEnd)
        If i >= 0 Then
            lines(i) = lpKeyName & "=" & lpString
        ElseIf sectionEnd >= 0 Then
            lines.Insert(sectionEnd, lpKeyName & "=" & lpString)
        Else
            lines.Add("[" & lpApplicationName & "]")
            lines.Add(lpKeyName & "=" & lpString)
        End If
        File.WriteAllLines(lpFileName, lines.ToArray(), Encoding.Default)
        Return True
    End Function
End Module
