' Exercises TransferDataBase two ways: as a batch check and through its form. Both run against
' throwaway installations built from a model database, a table-list file and an older data
' database. MakeInstallation writes a strict model and a table list naming Company then
' PriceGroup, then a looser DB\GData.mdb that holds an extra Obsolete table and the caller's rows.
' CheckInBatch runs the batch check over that installation and returns its log. The form tests set
' the global G7Path, click the transfer button, then read both the result text and the rows of the
' .new.mdb written beside the source.
Imports System.IO
Imports GBasic

''' <summary>
''' The check and transfer of an Access database into a fresh copy of its model
''' (G7Path\ModelDB\&lt;db&gt;.mdb, tables in the order of ModelDB\C&lt;db&gt;.G7).
''' </summary>
Public Class TransferDataBaseTests

    ''' <summary>An installation holding GData's model and an older GData database of its data folder (DB\GData.mdb).</summary>
    Private Shared Function MakeInstallation(ByVal folder As String, ByVal ParamArray rows() As String) As String
        Directory.CreateDirectory(Path.Combine(folder, "INI"))
        Directory.CreateDirectory(Path.Combine(folder, "ModelDB"))
        ' The suite's GBasic.ini is copied so the throwaway installation starts from the same
        ' settings as the shared data folder.
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "INI", "GBasic.ini"), Path.Combine(folder, "INI", "GBasic.ini"))
        ' Obsolete is not in this list, which is why the transfer test expects it to be reported
        ' as skipped.
        File.WriteAllText(Path.Combine(folder, "ModelDB", "CGData.G7"), "[GData]" & vbCrLf & "TABLE=Company" & vbCrLf & "TABLE=PriceGroup" & vbCrLf)
        ' The model is stricter than the source: Company has a primary key, a NOT NULL Active and
        ' an extra Email column, and PriceGroup's BPriceGroup_Code references PriceGroup's own
        ' Code.
        MakeDatabase(Path.Combine(folder, "ModelDB", "GData.mdb"),
            "CREATE TABLE Company (Code TEXT(5) NOT NULL PRIMARY KEY, Name TEXT(30) NULL, Rate DOUBLE NULL, Active BIT NOT NULL, Opened DATETIME NULL, Note MEMO NULL, Email TEXT(50) NULL)",
            "CREATE TABLE PriceGroup (Code TEXT(5) NOT NULL PRIMARY KEY, BPriceGroup_Code TEXT(5) NULL REFERENCES PriceGroup (Code))")
        Dim db As String = Path.Combine(folder, "DB", "GData.mdb")
        ' The older tables have no keys, lack Email and let Active be NULL; CHILD is inserted
        ' before its parent TOP, and the caller's rows are appended after these fixed statements.
        MakeDatabase(db, {"CREATE TABLE Company (Code TEXT(5) NOT NULL, Name TEXT(30) NULL, Rate DOUBLE NULL, Active BIT NULL, Opened DATETIME NULL, Note MEMO NULL)",
            "CREATE TABLE PriceGroup (Code TEXT(5) NOT NULL, BPriceGroup_Code TEXT(5) NULL)", "CREATE TABLE Obsolete (Code TEXT(5) NULL)",
            "INSERT INTO PriceGroup VALUES ('CHILD', 'TOP')", "INSERT INTO PriceGroup VALUES ('TOP', NULL)"}.Concat(rows).ToArray())
        Return db
    End Function

    ''' <summary>
    ''' Builds an installation in a SuiteInstall folder, points all four path settings at it, runs
    ''' the batch check on GData and returns the log; exit code 0 is expected even for a database
    ''' with errors.
    ''' </summary>
    Private Shared Function CheckInBatch(ByVal ParamArray rows() As String) As String
        Dim install As New SuiteInstall()
        Dim db As String = MakeInstallation(install.Folder, rows)
        install.WriteFolders(install.Folder, "G7Path", "GPath", "GCurrentPath", "GLocalPath")
        Assert.Equal(0, install.Run("TransferDataBase.exe", "batch GData"))
        ' A batch check leaves no .new.mdb beside the source.
        Assert.False(File.Exists(Path.ChangeExtension(db, ".new.mdb")))
        Return File.ReadAllText(Path.Combine(install.Folder, "Log", "TransferDataBase.log"))
    End Function

    <Fact>
    Public Sub BatchCheck_OfASoundDatabase_TracesItIsOK()
        ' This row fills every column the older Company has, with Active set, so it meets all of
        ' the model's rules.
        Dim trace As String = CheckInBatch("INSERT INTO Company VALUES ('1', 'Alpine', 2.5, True, #03/09/2024 14:05:07#, 'l''hiver')")
        Assert.Matches(" I Database is OK : .*DB.GData\.mdb", trace)
    End Sub

    <Fact>
    Public Sub BatchCheck_StopsAtARowTheModelRefuses_AndTracesTheFailure()
        ' Active is NULL here; the older table accepts it, but the model's NOT NULL Active refuses
        ' it, so the check must report errors.
        Dim trace As String = CheckInBatch("INSERT INTO Company VALUES ('1', 'Alpine', 2.5, NULL, NULL, NULL)")
        Assert.Matches(" E .*DB.GData\.mdb Database has some errors", trace)
        Assert.DoesNotContain("Database is OK", trace)
    End Sub

    <Fact>
    Public Sub Transfer_CopiesEveryListedTableIntoTheNewModel()
        Dim root As String = NewFolder()
        Dim db As String = MakeInstallation(root, "INSERT INTO Company VALUES ('1', 'Alpine', 2.5, True, #03/09/2024 14:05:07#, 'l''hiver')",
                                                  "INSERT INTO Company VALUES ('2', NULL, NULL, False, #03/10/2024#, NULL)")
        SuiteFolders.Register()
        ' The test's own command line reaches the form as Command(), which it refuses before it works interactively.
        Dim refusal = Threading.Tasks.Task.Run(Function() Answer("OK"))
        Try
            Using host As New FormHost(Function() New TransferDataBase.Form1())
                ' Waiting on refusal.Result makes sure the command-line message box was shown and
                ' dismissed before any path is set.
                Assert.StartsWith("Invalid parameter in command line", refusal.Result)
                ' G7Path is global state, so it is set only once the form is up, and the Finally
                ' block resets it through GB.Init(True) whatever the outcome.
                GB.G7Path = root
                Dim form As TransferDataBase.Form1 = CType(host.Form, TransferDataBase.Form1)
                host.Invoke(Sub() form.txtPath.Text = db)
                host.Invoke(Sub() form.cmdTransferToNewDatabase.PerformClick())
                Dim result As String = host.Invoke(Function() form.txtResult.Text)
                Assert.Contains("[Obsolete] Skipped", result)
                Assert.Contains("Transfer complete --> " & Path.ChangeExtension(db, ".new.mdb"), result)
            End Using
        Finally
            GB.Init(True)
        End Try
        Dim transferred As String = Path.ChangeExtension(db, ".new.mdb")
        ' Row 2's NULLs come back empty and its date-only value gains 00:00:00; Email is empty in
        ' both rows because the source has no such column.
        Assert.Equal({"1|Alpine|2.5|True|2024-03-09 14:05:07|l'hiver|", "2|||False|2024-03-10 00:00:00||"},
                     Rows(transferred, "SELECT Code, Name, Rate, Active, Opened, Note, Email FROM Company ORDER BY Code"))
        ' CHILD keeps its TOP reference even though it precedes TOP in the source, so the model's
        ' self-reference does not stop the copy.
        Assert.Equal({"CHILD|TOP", "TOP|"}, Rows(transferred, "SELECT Code, BPriceGroup_Code FROM PriceGroup ORDER BY Code"))
    End Sub

    ''' <summary>
    ''' On a French desk, a source's currency, decimal and GUID values reach the new database; a binary
    ''' value, which the transfer's SQL cannot carry, is reported and the transfer ends with errors.
    ''' </summary>
    <Fact>
    Public Sub Transfer_CopiesCurrencyAndGuidValues_AndReportsABinaryValue()
        Dim root As String = NewFolder()
        ' The model and the source share one definition, so only the values decide what transfers.
        Dim table As String = "CREATE TABLE Payment (Code TEXT(5) NOT NULL, Amount CURRENCY NULL, Rate DECIMAL(5,2) NULL, Ref GUID NULL, Receipt OLEOBJECT NULL)"
        Directory.CreateDirectory(Path.Combine(root, "ModelDB"))
        File.WriteAllText(Path.Combine(root, "ModelDB", "CGSale.G7"), "[GSale]" & vbCrLf & "TABLE=Payment" & vbCrLf)
        MakeDatabase(Path.Combine(root, "ModelDB", "GSale.mdb"), table)
        Dim db As String = Path.Combine(root, "DB", "GSale.mdb")
        MakeDatabase(db, table, "INSERT INTO Payment (Code, Amount, Rate, Ref) VALUES ('1', 12.35, 2.5, '{6F9619FF-8B86-D011-B42D-00C04FC964FF}')")
        ' Row 2's binary Receipt is added through a DAO recordset instead of SQL; row 1 leaves
        ' Receipt NULL.
        Dim source As DAO.Database = New DAO.DBEngine().OpenDatabase(db)
        Dim receipts As DAO.Recordset = source.OpenRecordset("Payment")
        receipts.AddNew()
        receipts.Fields("Code").Value = "2"
        receipts.Fields("Receipt").Value = New Byte() {1, 2}
        receipts.Update()
        receipts.Close()
        source.Close()
        SuiteFolders.Register()
        ' Under the French culture the comma is the decimal separator; the expected 12.35 and 2.5
        ' show the values survive that setting.
        Using New FrenchCulture()
            ' The test's own command line reaches the form as Command(), which it refuses before it works interactively.
            Dim refusal = Threading.Tasks.Task.Run(Function() Answer("OK"))
            Try
                Using host As New FormHost(Function() New TransferDataBase.Form1())
                    Assert.StartsWith("Invalid parameter in command line", refusal.Result)
                    GB.G7Path = root
                    Dim form As TransferDataBase.Form1 = CType(host.Form, TransferDataBase.Form1)
                    host.Invoke(Sub() form.txtPath.Text = db)
                    host.Invoke(Sub() form.cmdTransferToNewDatabase.PerformClick())
                    Dim result As String = host.Invoke(Function() form.txtResult.Text)
                    Assert.Contains("[Payment] Receipt : dbLongBinary not transferred", result)
                    Assert.Contains("Done with errors --> " & Path.ChangeExtension(db, ".new.mdb"), result)
                End Using
            Finally
                GB.Init(True)
            End Try
        End Using
        ' The binary row still arrives with its other columns empty, and the braced GUID comes
        ' back lower-case without braces.
        Assert.Equal({"1|12.35|2.5|6f9619ff-8b86-d011-b42d-00c04fc964ff", "2|||"},
                     Rows(Path.ChangeExtension(db, ".new.mdb"), "SELECT Code, Amount, Rate, Ref FROM Payment ORDER BY Code"))
    End Sub

    ''' <summary>The check of a copy of the site's general database (data's DB\gdata.mdb) against the model the suite ships (G7Path\ModelDB\gdata.mdb and Cgdata.G7, made by setup).</summary>
    <Fact>
    Public Sub BatchCheck_OfTheSitesGeneralDatabase_WithTheShippedModel()
        Dim install As New SuiteInstall()
        Directory.CreateDirectory(Path.Combine(install.Folder, "INI"))
        Directory.CreateDirectory(Path.Combine(install.Folder, "DB"))
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "INI", "GBasic.ini"), Path.Combine(install.Folder, "INI", "GBasic.ini"))
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "DB", "gdata.mdb"), Path.Combine(install.Folder, "DB", "gdata.mdb"))
        ' G7Path points at the shared data folder, so the shipped model is used, while GPath and
        ' the log live in the throwaway folder.
        install.WriteFolders(SuiteFolders.DataFolder, "G7Path")
        install.WriteFolders(install.Folder, "GPath", "GCurrentPath", "GLocalPath")
        Assert.Equal(0, install.Run("TransferDataBase.exe", "batch gdata"))
        Assert.Matches(" I Database is OK : .*DB.gdata\.mdb", File.ReadAllText(Path.Combine(install.Folder, "Log", "TransferDataBase.log")))
    End Sub

    ''' <summary>A blank line in the table list does not end it: the tables listed after it are checked too.</summary>
    <Fact>
    Public Sub BatchCheck_ChecksTheTablesListedAfterABlankLine()
        Dim install As New SuiteInstall()
        ' A second TOP row duplicates the fixed one, which only PriceGroup's primary key in the
        ' model refuses; an error therefore shows that PriceGroup, listed after the blank line,
        ' was checked.
        MakeInstallation(install.Folder, "INSERT INTO PriceGroup VALUES ('TOP', NULL)")
        File.WriteAllText(Path.Combine(install.Folder, "ModelDB", "CGData.G7"), "[GData]" & vbCrLf & "TABLE=Company" & vbCrLf & vbCrLf & "TABLE=PriceGroup" & vbCrLf)
        install.WriteFolders(install.Folder, "G7Path", "GPath", "GCurrentPath", "GLocalPath")
        Assert.Equal(0, install.Run("TransferDataBase.exe", "batch GData"))
        Assert.Matches(" E .*DB.GData\.mdb Database has some errors", File.ReadAllText(Path.Combine(install.Folder, "Log", "TransferDataBase.log")))
    End Sub
End Class
