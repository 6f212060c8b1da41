Imports System.IO
Imports GBasic

''' <summary>
''' A rental shop as installed: the suite's folders (registry) point at a new folder holding the
''' shared settings (INI\, the active season given in GSeason.ini), the local settings LocalIni\
''' made from data\MODELLOCALINI, and LOCALDB\ with the query-queue model; G7Path stays data\. The
''' shop's rows (an article, a customer) go in the databases, and go again at the end.
''' </summary>
Friend NotInheritable Class RentalSite
    Implements IDisposable

    Public Const Company As String = "1"
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "RentalSite-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Season As String
    Private ReadOnly Articles As New List(Of String)
    Private ReadOnly Clients As New List(Of String)

    Public Sub New(ByVal Season As String)
        Me.Season = Season
        Dim data As String = SuiteFolders.DataFolder
        Directory.CreateDirectory(Path.Combine(Folder, "INI"))
        ' The shared databases and reports (DB\, DesignReport\, ...) are the suite's.
        For Each d As String In Directory.GetDirectories(data)
            If Not {"INI", "Ini", "LocalIni", "LOCALDB"}.Contains(Path.GetFileName(d)) Then
                Process.Start("ln", "-s """ & d & """ """ & Path.Combine(Folder, Path.GetFileName(d)) & """").WaitForExit()
            End If
        Next
        For Each f As String In Directory.GetFiles(Path.Combine(data, "INI"))
            File.Copy(f, Path.Combine(Folder, "INI", Path.GetFileName(f)))
        Next
        File.WriteAllLines(Path.Combine(Folder, "INI", "GSeason.ini"), {"[Season]", "Code=" & Season, "Label=" & Season})
        Directory.CreateDirectory(Path.Combine(Folder, "LocalIni"))
        For Each name As String In {"DrariRia", "GGQuery", "GUIGRental", "GTSKRental"}
            File.Copy(Path.Combine(data, "MODELLOCALINI", name & ".ini"), Path.Combine(Folder, "LocalIni", name & ".ini"))
        Next
        Directory.CreateDirectory(Path.Combine(Folder, "LOCALDB"))
        File.Copy(Path.Combine(data, "ModelLocalDB", "GGQuery.mdb"), Path.Combine(Folder, "LOCALDB", "GGQuery.mdb"))
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("G7Path", data)
            For Each name As String In {"GPath", "GCurrentPath", "GLocalPath"}
                k.SetValue(name, Folder)
            Next
        End Using
        ' As data/register.sh installs it: the rental-book database's file.
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ODBC\ODBC.INI\GReportRental")
            k.SetValue("DBQ", Path.Combine(data, "DB", "GReportRental.mdb"))
        End Using
        Run("GRental", "DELETE FROM Rental")
        Run("GRental", "DELETE FROM RentalHisto")
    End Sub

    ''' <summary>Runs a statement on a data source (GRental: the rental database, DSN DrariRia).</summary>
    Public Shared Sub Run(ByVal DSN As String, ByVal Query As String, ParamArray Values() As Object)
        Dim db As New GMDB()
        Assert.True(db.Init(If(DSN = "GRental", "DrariRia", DSN)), GBasicGlobal.GB.Error.ToString())
        Assert.True(db.ExecuteParameterQuery(Query, Values), GBasicGlobal.GB.Error.ToString())
        db.Dispose()
    End Sub

    ''' <summary>The rows a query gives, each as its columns' values.</summary>
    Public Shared Function Rows(ByVal DSN As String, ByVal Query As String, ParamArray Values() As Object) As List(Of Object())
        Dim db As New GMDB()
        Dim result As GMDBResultSet = Nothing
        Assert.True(db.Init(If(DSN = "GRental", "DrariRia", DSN)), GBasicGlobal.GB.Error.ToString())
        Assert.True(db.ExecuteParameterQueryWithResult(Query, result, Values), GBasicGlobal.GB.Error.ToString())
        Dim list As New List(Of Object())
        Do Until result.EOF
            Dim row(result.Table.Columns.Count - 1) As Object
            For i As Integer = 0 To row.Length - 1
                row(i) = result.rdoColumns(i).Value
            Next
            list.Add(row)
            result.MoveNext()
        Loop
        db.Dispose()
        Return list
    End Function

    ''' <summary>A rental article of the shop, free and rentable.</summary>
    Public Sub AddArticle(ByVal Code As String, ByVal Ticket As String, ByVal Size As String)
        Run("GArticle", "DELETE FROM Article WHERE CompanyCode = ? AND Code = ?", Company, Code)
        Run("GArticle", "INSERT INTO Article (CompanyCode, Code, Label, StorageDate, TicketCode, TicketMinUnit, StatusCode, ModelCode, Size, Price)" &
            " VALUES (?, ?, ?, ?, ?, 1, 'DISP', 'M1', ?, 0)", Company, Code, "Ski " & Code, New Date(2026, 1, 1), Ticket, Size)
        Articles.Add(Code)
    End Sub

    Public Sub AddClient(ByVal Code As String, ByVal Name As String)
        Run("GGClient", "DELETE FROM Client WHERE CompanyCode = ? AND Code = ?", Company, Code)
        Run("GGClient", "INSERT INTO Client (CompanyCode, Code, Name, SurName) VALUES (?, ?, ?, 'Anne')", Company, Code, Name)
        Clients.Add(Code)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each code As String In Articles
            Run("GArticle", "DELETE FROM Article WHERE CompanyCode = ? AND Code = ?", Company, code)
        Next
        For Each code As String In Clients
            Run("GGClient", "DELETE FROM Client WHERE CompanyCode = ? AND Code = ?", Company, code)
        Next
        Run("GRental", "DELETE FROM Rental")
        Run("GRental", "DELETE FROM RentalHisto")
        ' The queue's data source GGQuery registered for this folder.
        GDsn.MakeDsnAccess("GGQuery" & Season, "").Delete()
        SuiteFolders.Register()
        Directory.Delete(Folder, True)
    End Sub
End Class
