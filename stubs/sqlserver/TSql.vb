' Stand-in for SQL Server's own language (T-SQL) where PostgreSQL, SQL Server's stand-in here, has
' none: the administration statements GBasic's GSQLServer sends are turned into PostgreSQL's before
' they go (linked into 102_GBasic). Logins are roles; EXEC of a system procedure is a CALL of its
' stand-in in sqlserver.sql; IF <condition> <statement> runs in a DO block; a T-SQL scalar function
' (DECLARE, SELECT @v = ..., WHILE/IF with BEGIN ... END blocks, RETURN) becomes a PL/pgSQL one;
' schema dbo is PostgreSQL's default one, [names] are quoted names.
Option Strict On
Option Explicit On

Imports System.Text
Imports System.Text.RegularExpressions

Friend Module TSql
    Private Const Opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    ''' <summary>The PostgreSQL statement that does what the T-SQL statement Query does.</summary>
    Friend Function ToPostgreSQL(ByVal Query As String) As String
        Dim q As String = Query.Trim()
        Dim m As Match = Regex.Match(q, "^CREATE\s+FUNCTION\s+(\S+?)\s*\((.*?)\)\s*RETURNS\s+(.+?)\s+AS\s+BEGIN\b(.*)\bEND$", Opts)
        If m.Success Then Return Names(CreateFunction(m))
        m = Regex.Match(q, "^IF\s+(.+?)\s+((?:DROP|CREATE|ALTER|EXEC|EXECUTE|INSERT|UPDATE|DELETE)\s.*)$", Opts)
        If m.Success Then
            Return "DO $tsql$BEGIN IF " & Names(m.Groups(1).Value) & " THEN EXECUTE " & Literal(ToPostgreSQL(m.Groups(2).Value)) & "; END IF; END$tsql$"
        End If
        m = Regex.Match(q, "^CREATE\s+LOGIN\s+(\[[^\]]*\]|\S+)\s+WITH\s+PASSWORD\s*=\s*('(?:[^']|'')*')", Opts)
        If m.Success Then Return "CREATE ROLE " & Names(m.Groups(1).Value) & " LOGIN PASSWORD " & m.Groups(2).Value
        m = Regex.Match(q, "^(?:EXEC(?:UTE)?\s+)?(sp_\w+)\s*(.*)$", Opts)
        If m.Success Then Return "CALL " & m.Groups(1).Value & "(" & m.Groups(2).Value & ")"
        Return Names(q)
    End Function

    ''' <summary>A text as a PostgreSQL string literal.</summary>
    Private Function Literal(ByVal Text As String) As String
        Return "'" & Text.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Outside string literals: [name] as "name" (folded to lower case, as PostgreSQL folds plain
    ''' names), dbo. dropped, @variable as _variable, and DATEPART/DATENAME's unit quoted.
    ''' </summary>
    Private Function Names(ByVal Query As String) As String
        Dim parts() As String = Regex.Split(Query, "('(?:[^']|'')*')")
        For i As Integer = 0 To parts.Length - 1 Step 2
            Dim p As String = parts(i)
            p = Regex.Replace(p, "\[([^\]]*)\]", Function(n) """" & n.Groups(1).Value.ToLowerInvariant() & """")
            p = Regex.Replace(p, "\bdbo\.", "", RegexOptions.IgnoreCase)
            p = Regex.Replace(p, "@(\w+)", "_$1")
            p = Regex.Replace(p, "\b(datepart|datename)\s*\(\s*(\w+)\s*,", "$1('$2',", RegexOptions.IgnoreCase)
            parts(i) = p
        Next
        Return String.Join("", parts)
    End Function

    ''' <summary>CREATE FUNCTION name (params) RETURNS type AS BEGIN body END as a PL/pgSQL function.</summary>
    Private Function CreateFunction(ByVal m As Match) As String
        Dim declares As New StringBuilder()
        Dim body As New StringBuilder()
        Dim blocks As New Stack(Of String)
        ' A text variable takes what is assigned cut to its length, as in SQL Server.
        Dim texts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim opening As String = Nothing
        Dim lines As New List(Of String)
        For Each l As String In Regex.Split(m.Groups(4).Value, "\r?\n")
            If l.Trim() <> "" Then lines.Add(l.Trim())
        Next
        Dim i As Integer = 0
        While i < lines.Count
            Dim t As String = lines(i)
            Dim lower As String = t.ToLowerInvariant()
            i += 1
            If lower = "begin" Then
                blocks.Push(If(opening, "BLOCK"))
                If opening Is Nothing Then body.AppendLine("BEGIN")
                opening = Nothing
            ElseIf lower = "end" Then
                Dim kind As String = blocks.Pop()
                If kind = "LOOP" Then
                    body.AppendLine("END LOOP;")
                ElseIf kind = "IF" AndAlso i < lines.Count AndAlso lines(i).ToLowerInvariant() = "else" Then
                    body.AppendLine("ELSE")
                    i += 1
                    opening = "ELSE"
                ElseIf kind = "BLOCK" Then
                    body.AppendLine("END;")
                Else
                    body.AppendLine("END IF;")
                End If
            ElseIf lower.StartsWith("while ") Then
                body.AppendLine("WHILE " & t.Substring(6).Trim() & " LOOP")
                opening = "LOOP"
            ElseIf lower.StartsWith("if ") Then
                body.AppendLine("IF " & t.Substring(3).Trim() & " THEN")
                opening = "IF"
            ElseIf lower.StartsWith("declare ") Then
                For Each v As String In Regex.Split(t.Substring(8), ",(?![^(]*\))")
                    Dim d As Match = Regex.Match(v.Trim(), "^(@\w+)\s+(?:AS\s+)?(.*)$", Opts)
                    declares.AppendLine(d.Groups(1).Value & " " & d.Groups(2).Value & ";")
                    If d.Groups(2).Value.ToLowerInvariant().Contains("char") Then texts(d.Groups(1).Value) = d.Groups(2).Value
                Next
            ElseIf lower.StartsWith("return") Then
                body.AppendLine("RETURN CAST(" & t.Substring(6).Trim() & " AS " & m.Groups(3).Value.Trim() & ");")
            Else
                ' A statement: SELECT @v = expression is an assignment; a CASE in it runs to its END.
                Dim statement As String = t
                While Regex.Matches(statement, "\bcase\b", RegexOptions.IgnoreCase).Count > Regex.Matches(statement, "\bend\b", RegexOptions.IgnoreCase).Count AndAlso i < lines.Count
                    statement &= " " & lines(i)
                    i += 1
                End While
                Dim a As Match = Regex.Match(statement, "^SELECT\s+(@\w+)\s*=\s*(.*)$", Opts)
                If a.Success AndAlso texts.ContainsKey(a.Groups(1).Value) Then
                    body.AppendLine(a.Groups(1).Value & " := CAST(" & a.Groups(2).Value & " AS " & texts(a.Groups(1).Value) & ");")
                Else
                    body.AppendLine(If(a.Success, a.Groups(1).Value & " := " & a.Groups(2).Value, statement) & ";")
                End If
            End If
            If opening = "ELSE" Then
                ' The ELSE part's block closes the IF.
                If i < lines.Count AndAlso lines(i).ToLowerInvariant() = "begin" Then
                    i += 1
                    blocks.Push("IF")
                End If
                opening = Nothing
            End If
        End While
        Dim params As String = Regex.Replace(m.Groups(2).Value, "(@\w+)\s+(?:AS\s+)?", "$1 ", RegexOptions.IgnoreCase)
        Return "CREATE FUNCTION " & m.Groups(1).Value & "(" & params & ") RETURNS " & m.Groups(3).Value.Trim() & " LANGUAGE plpgsql AS $tsql$" & vbLf &
            If(declares.Length > 0, "DECLARE" & vbLf & declares.ToString(), "") & "BEGIN" & vbLf & body.ToString() & "END" & vbLf & "$tsql$"
    End Function
End Module
