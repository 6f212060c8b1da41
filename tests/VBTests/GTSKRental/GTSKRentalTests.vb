Imports System.IO
Imports System.Threading

''' <summary>
''' The KT terminal server started as the shop starts it (GTSKRental.exe) in a rental shop with an
''' active season: its port 1 (LocalIni\GTSKRental.ini [Ports]) is COM1, one end of a socat
''' pseudo-terminal whose other end plays the hand-held terminal, sending framed requests
''' (STX, counter, function, data, XOR LRC in hex, ETX) and reading the framed answers.
''' </summary>
Public Class GTSKRentalTests
    Implements IDisposable

    Private Const Client As String = "1200AB345"
    Private ReadOnly site As New RentalSite("S1")
    Private ReadOnly terminal As New PtyPair()
    Private program As Process
    Private ReadOnly savedLang As String = Environment.GetEnvironmentVariable("LANG")

    Public Sub New()
        site.AddArticle("K00001", "SKI", "170")
        Environment.SetEnvironmentVariable("COM1", terminal.PortName)
        ' The shop's language: the rental library reads back dates it wrote as dd/mm/yy.
        Environment.SetEnvironmentVariable("LANG", "fr_FR.UTF-8")
    End Sub

    ''' <summary>Starts the server with its command line's switches.</summary>
    Private Sub Start(Optional ByVal switches As String = "")
        program = ProgramRun.StartProgram("GTSKRental.exe", switches)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If program IsNot Nothing AndAlso Not program.HasExited Then program.Kill()
        If program IsNot Nothing Then program.WaitForExit()
        terminal.Dispose()
        Environment.SetEnvironmentVariable("LANG", savedLang)
        site.Dispose()
    End Sub

    Private Shared Function Lrc(ByVal s As String) As String
        Dim r As Integer = 0
        For Each c As Char In s
            r = r Xor AscW(c)
        Next
        Return r.ToString("X2")
    End Function

    ''' <summary>Sends a request as the terminal; returns the payload of the answer.</summary>
    Private Function Request(ByVal counter As Integer, ByVal payload As String) As String
        Dim frame As String = counter.ToString("X2") & payload
        Dim sent As Integer = terminal.Text().Length
        terminal.Answer(Chr(2) & frame & Lrc(frame) & Chr(3))
        ' The server opens its port once started: a request sent before waits in the line.
        Dim limit As Date = Now.AddSeconds(90)
        Do
            Dim answer As String = terminal.Text().Substring(sent)
            Dim stx As Integer = answer.IndexOf(Chr(2))
            Dim etx As Integer = answer.IndexOf(Chr(3))
            If stx >= 0 AndAlso etx > stx Then
                Dim body As String = answer.Substring(stx + 1, etx - stx - 1)
                Assert.Equal(Lrc(body.Substring(0, body.Length - 2)), body.Substring(body.Length - 2))
                Return body.Substring(0, body.Length - 2)
            End If
            If program.HasExited OrElse Now > limit Then Throw New TimeoutException("no answer (got: " & answer & ")")
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Validate rental, context A (add): customer 12AB345, badge, range 1, article.</summary>
    Private Shared Function AddRental(ByVal article As String) As String
        Return "V" & "12AB345" & "BADGE-77".PadRight(24) & "A" & "1" & article.PadRight(6) & "".PadRight(6)
    End Function

    <Fact>
    Public Sub ValidateRental_RentsTheArticleOnTheBadge_AndAnswersRecorded()
        Start()
        Assert.Equal("01V0", Request(1, AddRental("K00001")))

        Dim rental As Object() = RentalSite.Rows("GRental", "SELECT ClientCode, BadgeNumber, DivisionBadgeNumber, TicketCode, ArticleSize, State" &
            " FROM Rental WHERE CompanyCode = ? AND ArticleCode = ?", RentalSite.Company, "K00001").Single()
        Assert.Equal({Client, "BADGE-77", "1", "SKI", "170", "0"}, rental.Select(Function(v) CStr(v).Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub ValidateRental_OfAnUnknownArticle_AnswersNotRecorded()
        Start()
        Dim answer As String = Request(2, AddRental("NONE01"))

        Assert.StartsWith("02V1Erreur enregistrement location", answer)
        Assert.Empty(RentalSite.Rows("GRental", "SELECT InternalRef FROM Rental"))
    End Sub

    <Fact>
    Public Sub TestArticle_TellsARentedArticleFromAFreeOne()
        Start()
        site.AddArticle("K00002", "SKI", "180")
        Assert.Equal("01V0", Request(1, AddRental("K00001")))

        ' Context A, the article, no reference: known (0), rented or not, family, label.
        Assert.StartsWith("02A01XSki K00001", Request(2, "AA" & "K00001" & "".PadRight(6)))
        Assert.StartsWith("03A00XSki K00002", Request(3, "AA" & "K00002" & "".PadRight(6)))
        Assert.StartsWith("04A2", Request(4, "AA" & "NONE01" & "".PadRight(6)))
    End Sub
    ''' <summary>
    ''' With -Q (rentals by query) the rental is not written at once: its statement waits in the
    ''' season's query queue (GGQuery, LOCALDB\S1\GGQuery.mdb) for the rental database.
    ''' </summary>
    <Fact>
    Public Sub ValidateRental_ByQuery_QueuesTheRentalForTheRentalDatabase()
        Start("-Q")
        Assert.Equal("01V0", Request(1, AddRental("K00001")))

        Assert.Empty(RentalSite.Rows("GRental", "SELECT InternalRef FROM Rental"))
        Dim queue As New GBasic.GMDB()
        Dim result As GBasic.GMDBResultSet = Nothing
        Assert.True(queue.InitAccess(IO.Path.Combine(site.Folder, "LOCALDB", "S1", "GGQuery.mdb")))
        Assert.True(queue.ExecuteQueryWithResultNoNbr("SELECT DSN, query FROM Query", result))
        Assert.Equal("DrariRia", CStr(result.rdoColumns("DSN").Value))
        Assert.Contains("INSERT INTO Rental", CStr(result.rdoColumns("query").Value))
        Assert.Contains("'K00001'", CStr(result.rdoColumns("query").Value))
        result.MoveNext()
        Assert.True(result.EOF)
        queue.Dispose()
    End Sub
End Class
