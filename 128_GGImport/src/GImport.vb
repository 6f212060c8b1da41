' Reads an import's definition and its line, builder and translation rows from the import engine's
' database, then writes each line of a text file as one row of a table. Find must succeed before
' Run, because it fills the separator, the field names, the builder columns, the translation
' tables and each column's type, which WriteLine uses for every line. Run skips blank lines,
' counts lines read, written and rejected, and logs each rejection. WriteLine builds the values in
' builder order, checks the key columns for an existing row, and then updates that row or inserts
' a new one.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Text
Imports GBasic

''' <summary>
''' An import (table Import): the lines of its file FileName (in the import folder) cut into the
''' fields of its line (ImportLine: Separator, Fields the fields' names joined by the separator,
''' SkipFirstLine for a file that begins with a header), each written as a row of its table
''' TableName by its builder (ImportBuilder, one row per column: Source a field's name, "=text"
''' a constant or @COMPANY the company's code; Translation_Code the translation the field's code
''' goes through; IsKey the columns that find the row to update, else a row is added). A line that
''' cannot be written is rejected and logged; the others are written.
''' </summary>
Public Class GImport
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property FileName As New GBString
    Public Property Line_Code As New GBString
    Public Property Builder_Code As New GBString
    Public Property TableName As New GBString

    ''' <summary>
    ''' Find replaces this default with the line's Separator, or with a tab when that is empty.
    ''' </summary>
    Private mvarSeparator As String = ";"
    Private mvarFields As String() = {}
    Private mvarSkipFirstLine As Boolean
    ''' <summary>
    ''' Kept in ColumnName order: index i is the same column in WriteLine's values and in the type
    ''' query's result columns.
    ''' </summary>
    Private ReadOnly mvarColumns As New List(Of GBuilderColumn)
    ''' <summary>
    ''' Maps a translation code to its Source to Target table, both matched ignoring case; each
    ''' translation is loaded once even when several columns share it.
    ''' </summary>
    Private ReadOnly mvarTranslations As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>One column of the builder.</summary>
    Private Class GBuilderColumn
        Public ColumnName As String
        Public Source As String
        Public Translation_Code As String
        Public IsKey As Boolean
        ''' <summary>
        ''' Stays String until Find reads the table's real column types.
        ''' </summary>
        Public DataType As Type = GetType(String)
    End Class

    Private Shared ReadOnly Property GGIMP() As GGGImport
        Get
            Return GGImportGlobal.Instance
        End Get
    End Property

    ''' <summary>
    ''' Nothing when the engine has no database open or the query fails; every caller treats Nothing
    ''' as failure.
    ''' </summary>
    Private Shared Function Query(ByVal SQL As String, ByVal ParamArray Values() As Object) As GMDBResultSet
        Dim rs As GMDBResultSet = Nothing
        If GGIMP.MDB Is Nothing OrElse Not GGIMP.MDB.ExecuteParameterQueryWithResult(SQL, rs, Values) Then Return Nothing
        Return rs
    End Function

    ''' <summary>
    ''' Trimmed, so values padded in their columns still match codes and field names.
    ''' </summary>
    Private Shared Function Text(ByVal rs As GMDBResultSet, ByVal Column As String) As String
        Return GBString.ConvertFromSQL(rs.rdoColumns(Column).Value).Trim()
    End Function

    ''' <summary>Reads the import Code of the company with its line, builder and translations; False when one is missing.</summary>
    Public Function Find(ByVal CompanyCode As String, ByVal Code As String) As Boolean
        Dim rs As GMDBResultSet = Query("SELECT Label, FileName, Line_Code, Builder_Code, TableName FROM Import WHERE CompanyCode=? AND Code=?", CompanyCode, Code)
        If rs Is Nothing OrElse rs.EOF Then Return False
        Me.CompanyCode.Value = CompanyCode
        Me.Code.Value = Code
        Label.Value = Text(rs, "Label")
        FileName.Value = Text(rs, "FileName")
        Line_Code.Value = Text(rs, "Line_Code")
        Builder_Code.Value = Text(rs, "Builder_Code")
        TableName.Value = Text(rs, "TableName")

        ' The line is found by the import's Line_Code within the same company.
        rs = Query("SELECT Separator, Fields, SkipFirstLine FROM ImportLine WHERE CompanyCode=? AND Code=?", CompanyCode, Line_Code.Value)
        If rs Is Nothing OrElse rs.EOF Then Return False
        mvarSeparator = GBString.ConvertFromSQL(rs.rdoColumns("Separator").Value)
        ' The same separator splits the header of field names here and each file line in
        ' WriteLine.
        If mvarSeparator = "" Then mvarSeparator = vbTab
        ' Example: Fields "Code;Name;Price" with separator ";" gives {"Code","Name","Price"}, so
        ' Price is the third part of each file line.
        mvarFields = Array.ConvertAll(Text(rs, "Fields").Split(New String() {mvarSeparator}, StringSplitOptions.None), Function(f) f.Trim())
        ' A null SkipFirstLine counts as False, and any nonzero value counts as True.
        mvarSkipFirstLine = Not IsDBNull(rs.rdoColumns("SkipFirstLine").Value) AndAlso CInt(rs.rdoColumns("SkipFirstLine").Value) <> 0

        rs = Query("SELECT ColumnName, Source, Translation_Code, IsKey FROM ImportBuilder WHERE CompanyCode=? AND Code=? ORDER BY ColumnName", CompanyCode, Builder_Code.Value)
        ' A builder with no rows makes Find fail, since a line would have no columns to write.
        If rs Is Nothing OrElse rs.EOF Then Return False
        mvarColumns.Clear()
        Do While Not rs.EOF
            mvarColumns.Add(New GBuilderColumn With {.ColumnName = Text(rs, "ColumnName"), .Source = Text(rs, "Source"), .Translation_Code = Text(rs, "Translation_Code"),
                                                     .IsKey = Not IsDBNull(rs.rdoColumns("IsKey").Value) AndAlso CInt(rs.rdoColumns("IsKey").Value) <> 0})
            rs.MoveNext()
        Loop

        mvarTranslations.Clear()
        For Each c As GBuilderColumn In mvarColumns
            ' Columns without a translation, and translations that are already loaded, are
            ' skipped.
            If c.Translation_Code = "" OrElse mvarTranslations.ContainsKey(c.Translation_Code) Then Continue For
            rs = Query("SELECT Source, Target FROM ImportTranslation WHERE CompanyCode=? AND Code=?", CompanyCode, c.Translation_Code)
            ' A translation with no rows still loads as an empty table, so every value sent
            ' through it is rejected later.
            If rs Is Nothing Then Return False
            Dim table As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Do While Not rs.EOF
                table(Text(rs, "Source")) = Text(rs, "Target")
                rs.MoveNext()
            Loop
            mvarTranslations.Add(c.Translation_Code, table)
        Next

        ' The table's columns' types, to pass each value as its column takes it.
        rs = Query("SELECT " & String.Join(", ", mvarColumns.ConvertAll(Function(c) c.ColumnName)) & " FROM " & TableName.Value & " WHERE 1=0")
        If rs Is Nothing Then Return False
        ' WHERE 1=0 returns no rows, but its columns come back in the builder's order, so result
        ' column i gives the type of builder column i.
        For i As Integer = 0 To mvarColumns.Count - 1
            mvarColumns(i).DataType = rs.Table.Columns(i).DataType
        Next
        Return True
    End Function

    ''' <summary>Imports the file; False when it cannot be read or a line was rejected.</summary>
    Public Function Run() As Boolean
        Dim path As String = GB.ConcatDirectoryFile(GGIMP.ImportPath, FileName.Value)
        If Not File.Exists(path) Then
            GGIMP.Log(EImportMessage.EIMFileNotFound, Code.Value & ": " & path)
            Return False
        End If
        ' The whole file is read at once as UTF-8.
        Dim lines As String() = File.ReadAllLines(path, Encoding.UTF8)
        Dim read As Integer = 0, written As Integer = 0, rejected As Integer = 0
        ' Starting at 1 skips the header line; blank lines are neither read nor counted.
        For i As Integer = If(mvarSkipFirstLine, 1, 0) To lines.Length - 1
            If lines(i).Trim() = "" Then Continue For
            read += 1
            Dim why As String = ""
            If WriteLine(lines(i), why) Then
                written += 1
            Else
                rejected += 1
                ' i + 1 is the line's number in the file counting from 1, with the header
                ' included.
                GGIMP.Log(EImportMessage.EIMRejected, Code.Value & " " & (i + 1) & ": " & why)
            End If
        Next
        ' Example: 10 non-blank lines with one rejected are logged as "(10/9/1)", meaning read,
        ' written and rejected.
        GGIMP.Log(EImportMessage.EIMImported, Code.Value & ": " & path & " (" & read & "/" & written & "/" & rejected & ")")
        ' A file with no data lines returns True.
        Return rejected = 0
    End Function

    ''' <summary>Builds the line's row and writes it: updates the row of the same key, else adds it.</summary>
    Private Function WriteLine(ByVal Line As String, ByRef Why As String) As Boolean
        ' A line with fewer parts than fields leaves the missing fields empty.
        Dim parts As String() = Line.Split(New String() {mvarSeparator}, StringSplitOptions.None)
        Dim values As New List(Of Object)
        For Each c As GBuilderColumn In mvarColumns
            Dim value As String
            ' The Source is checked in order: a "=text" constant, then @COMPANY, then a field name
            ' ignoring case; an unknown field name gives "".
            If c.Source.StartsWith("=") Then
                value = c.Source.Substring(1)
            ElseIf String.Equals(c.Source, "@COMPANY", StringComparison.OrdinalIgnoreCase) Then
                value = CompanyCode.Value
            Else
                Dim index As Integer = Array.FindIndex(mvarFields, Function(f) String.Equals(f, c.Source, StringComparison.OrdinalIgnoreCase))
                value = If(index >= 0 AndAlso index < parts.Length, parts(index).Trim(), "")
            End If
            ' Constants and the company code also pass through a translation; a value with no
            ' entry rejects the whole line.
            If c.Translation_Code <> "" Then
                Dim target As String = Nothing
                If Not mvarTranslations(c.Translation_Code).TryGetValue(value, target) Then
                    Why = GGIMP.MMessage.FindMessage(EGGImportDomain.EGIDMessage, EImportMessage.EIMNoTranslation) & " " & c.Translation_Code & " " & value
                    Return False
                End If
                value = target
            End If
            Try
                ' An empty value, including one translated to "", is stored as DBNull. Other
                ' values are converted with the invariant culture, so "12.5" becomes 12.5 in a
                ' Decimal column on any locale.
                values.Add(If(value = "", DBNull.Value, Convert.ChangeType(value, c.DataType, CultureInfo.InvariantCulture)))
            Catch ex As Exception
                Why = c.ColumnName & " " & value & ": " & ex.Message
                Return False
            End Try
        Next

        ' Splits the column indexes into key columns and other columns, each group keeping builder
        ' order.
        Dim keys As New List(Of Integer), others As New List(Of Integer)
        For i As Integer = 0 To mvarColumns.Count - 1
            If mvarColumns(i).IsKey Then keys.Add(i) Else others.Add(i)
        Next
        Dim ok As Boolean
        Dim exists As Boolean = False
        ' With no key columns, exists stays False, so every line inserts a new row.
        If keys.Count > 0 Then
            Dim rs As GMDBResultSet = Query("SELECT COUNT(*) FROM " & TableName.Value & " WHERE " & String.Join(" AND ", keys.ConvertAll(Function(i) mvarColumns(i).ColumnName & "=?")), keys.ConvertAll(Function(i) values(i)).ToArray())
            If rs Is Nothing Then
                Why = GB.Error.message.Message
                Return False
            End If
            exists = CInt(rs.rdoColumns(0).Value) > 0
        End If
        If exists Then
            ' When every column is a key and the row already exists, there is nothing to change,
            ' and the line counts as written.
            If others.Count = 0 Then Return True
            ' The SET values come first and the WHERE key values after them, matching the order of
            ' the "?" placeholders.
            Dim args As List(Of Object) = others.ConvertAll(Function(i) values(i))
            args.AddRange(keys.ConvertAll(Function(i) values(i)))
            ok = GGIMP.MDB.ExecuteParameterQuery("UPDATE " & TableName.Value & " SET " & String.Join(", ", others.ConvertAll(Function(i) mvarColumns(i).ColumnName & "=?")) &
                                                 " WHERE " & String.Join(" AND ", keys.ConvertAll(Function(i) mvarColumns(i).ColumnName & "=?")), args.ToArray())
        Else
            ' An insert writes every column, keys included, with values in builder order.
            ok = GGIMP.MDB.ExecuteParameterQuery("INSERT INTO " & TableName.Value & " (" & String.Join(", ", mvarColumns.ConvertAll(Function(c) c.ColumnName)) & ") VALUES (" &
                                                 String.Join(", ", mvarColumns.ConvertAll(Function(c) "?")) & ")", values.ToArray())
        End If
        ' The database's error becomes the reason for the rejection, which Run then logs.
        If Not ok Then Why = GB.Error.message.Message
        Return ok
    End Function
End Class
