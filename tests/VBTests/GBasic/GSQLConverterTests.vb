' Builds one SQL Server query out of GSQLConverter's pieces (date formats, length, trim, upper
' case, number formatting and conversions) over a one-row derived table. It runs the query through
' GMDB on the GData connection and checks each computed column.
Imports GBasic

''' <summary>The SQL Server dialect GB.SQLConverter writes, run on the stand-in.</summary>
Public Class GSQLConverterTests

    <Fact>
    Public Sub SqlServerDialect_RunsAndAnswers()
        SuiteFolders.Register()
        Dim gb As GGBasic = New GBGlobal().GB
        ' Register has already pointed the registry at the data folder, so Init reads its settings
        ' from there; the converter is only taken once Init has succeeded.
        Assert.True(gb.Init(True), gb.Error.ToString())
        Dim c As GSQLConverter = gb.SQLConverter
        Const T As EDBDriverType = EDBDriverType.ESQLServer
        Dim day As New GBDate(New Date(2024, 3, 9, 14, 5, 7))
        ' The derived table X gives D = 2024-03-09 14:05:07, S = ' ab  ' and F = 2.345. SQL
        ' Server's LEN ignores trailing spaces, so C is 3; E trims and upper-cases S to AB; G
        ' rounds F to 2 decimals, giving 2.35; H turns '12' into text and back into 12.
        Dim query As String = "SELECT " & c.GFormatDate(T, "D", "yyyy/mm/dd") & " AS A, " & c.GFormatDate(T, "D", "hh:nn:ss") & " AS B, " &
            c.GLen(T, "S") & " AS C, " & c.GUCase(T, c.GTrim(T, "S")) & " AS E, " & c.GCDbl(T, c.GFormatDouble(T, "F", "2")) & " AS G, " &
            c.GCLng(T, c.GCStr(T, "12")) & " AS H FROM (SELECT " & "CAST(" & day.DateTimeVBtoSQL(T) & " AS DATETIME) AS D, ' ab  ' AS S, 2.345 AS F) X"
        Dim db As New GMDB()
        Assert.True(db.Init("GData"), gb.Error.ToString())
        Try
            Dim rs As GMDBResultSet = Nothing, n As Integer
            Assert.True(db.ExecuteQueryWithResult(query, rs, n), gb.Error.ToString())
            Assert.Equal(1, n)
            Assert.Equal("2024/03/09", GBString.ConvertFromSQL(rs.rdoColumns("A")))
            Assert.Equal("14:05:07", GBString.ConvertFromSQL(rs.rdoColumns("B")))
            Assert.Equal(3, CInt(rs.rdoColumns("C").Value))
            Assert.Equal("AB", GBString.ConvertFromSQL(rs.rdoColumns("E")))
            Assert.Equal(2.35, CDbl(rs.rdoColumns("G").Value), 6)
            Assert.Equal(12, CInt(rs.rdoColumns("H").Value))
        Finally
            db.Dispose()
        End Try
    End Sub
End Class
