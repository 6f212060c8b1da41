' Builds a throwaway installation for G7Version.exe and checks its default install, its chained
' upgrades and the version comparison behind them. MakeG7Path fills the installation's G7Path with
' GBasic.ini, the GDevice.INI model and four model databases that sqlite3 rebuilds from the
' repository's SQL scripts. Each test then writes the registry folders it needs through
' SuiteInstall and lays down the old local files and version stamp it starts from. It runs the
' program under Mono and reads back INI files, the log and the databases. Expected rows are
' written as their columns joined by '|'.
Imports System.IO
Imports G7Version

''' <summary>
''' The installer and converter (G7Version.exe) on a computer of its own (SuiteInstall) whose
''' installation folder G7Path holds the models the suite ships: MODELLOCALINI (data/), ModelAdmin
''' and ModelLocalDB (db/mdb/G7Path).
''' </summary>
Public Class G7VersionTests

    ''' <summary>
    ''' The repository root, one level above the data folder; the model databases' SQL scripts live
    ''' under its db\mdb\G7Path.
    ''' </summary>
    Private Shared ReadOnly Repository As String = Path.GetDirectoryName(SuiteFolders.DataFolder)

    ''' <summary>An installation folder holding the shipped models and GBasic.ini.</summary>
    Private Shared Function MakeG7Path(ByVal install As SuiteInstall) As String
        Dim g7 As String = Path.Combine(install.Folder, "G7")
        Directory.CreateDirectory(Path.Combine(g7, "INI"))
        Directory.CreateDirectory(Path.Combine(g7, "MODELLOCALINI"))
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "INI", "GBasic.ini"), Path.Combine(g7, "INI", "GBasic.ini"))
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", "GDevice.INI"), Path.Combine(g7, "MODELLOCALINI", "GDevice.INI"))
        ' The paths use '/' so that one string names both the model file and its script (model &
        ' ".sql"); each model's subfolder is created below before the database is built.
        For Each model As String In {"ModelAdmin/GAdmin.mdb", "ModelLocalDB/GTransmission.mdb", "ModelLocalDB/GControlSale.mdb", "ModelLocalDB/GGQuery.mdb"}
            Dim target As String = Path.Combine(g7, model)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            ' -bail makes sqlite3 stop at the first failing statement; the script is fed through
            ' standard input rather than on the command line.
            Dim info As New ProcessStartInfo("sqlite3", "-bail """ & target & """") With {.UseShellExecute = False, .RedirectStandardInput = True}
            Using sqlite As Process = Process.Start(info)
                sqlite.StandardInput.Write(File.ReadAllText(Path.Combine(Repository, "db", "mdb", "G7Path", model & ".sql")))
                ' Closing standard input ends sqlite3's input so it can exit; without it
                ' WaitForExit would block.
                sqlite.StandardInput.Close()
                ' Waiting makes the database file complete before the next model is built or the
                ' installer reads it.
                sqlite.WaitForExit()
            End Using
        Next
        Return g7
    End Function

    <Fact>
    Public Sub DefaultInstall_MakesTheLocalDataFromTheModels()
        Dim install As New SuiteInstall()
        Dim g7 As String = MakeG7Path(install)
        ' Only G7Path and GLocalPath are set; the asserts below expect -installdef to write GPath
        ' and GCurrentPath itself, both equal to G7Path.
        install.WriteFolders(g7, "G7Path", "GLocalPath")

        ' Exit code 0 is success; the local INI files and the LOCALDB databases are then expected
        ' to come from MODELLOCALINI and ModelLocalDB.
        Assert.Equal(0, install.Run("G7Version.exe", "-installdef"))

        Assert.Equal(g7, install.ReadFolder("GPath"))
        Assert.Equal(g7, install.ReadFolder("GCurrentPath"))
        Assert.Contains("Version=18.0.0", File.ReadAllText(Path.Combine(g7, "LocalIni", "GDevice.INI")))
        Assert.True(File.Exists(Path.Combine(g7, "LOCALDB", "GTransmission.mdb")))
        Assert.True(File.Exists(Path.Combine(g7, "LOCALDB", "GControlSale.mdb")))
        ' The season of the copied administration database runs from today for a year.
        Dim season As String = Rows(Path.Combine(g7, "Admin", "GAdmin.mdb"), "SELECT StartDate, EndDate FROM Season").Single()
        ' Both bounds are at midnight: the season runs from today 00:00:00 to the same date a year
        ' later, formatted as the row's text.
        Assert.Equal(Date.Today.ToString("yyyy-MM-dd HH:mm:ss") & "|" & Date.Today.AddYears(1).ToString("yyyy-MM-dd HH:mm:ss"), season)
        Assert.Contains("Fin G7Version", File.ReadAllText(Path.Combine(g7, "Log", "G7Version.log")))
    End Sub

    <Fact>
    Public Sub Upgrade_RunsEachConversionAfterTheOldVersion_AndStampsTheNewOne()
        Dim install As New SuiteInstall()
        Dim g7 As String = MakeG7Path(install)
        ' All four folders point at G7Path, so every converted file is looked for under g7.
        install.WriteFolders(g7, "G7Path", "GLocalPath", "GPath", "GCurrentPath")
        ' A computer left at 4.2.0: its devices, sale settings and transmission database of then.
        Directory.CreateDirectory(Path.Combine(g7, "LocalIni"))
        ' The version in GDevice.INI is where the upgrade starts. Each conversion from above 4.2.0
        ' up to 18.0.0 is applied in turn, and the version notes on the asserts below check them
        ' one by one.
        File.WriteAllText(Path.Combine(g7, "LocalIni", "GDevice.INI"), "[Ixnorel]" & vbCrLf & "Version=4.2.0" & vbCrLf)
        File.WriteAllText(Path.Combine(g7, "LocalIni", "GUISALE.INI"), "[SaleTommorrow]" & vbCrLf & "Hour=20:00:00" & vbCrLf & "[Invoicing]" & vbCrLf & "Automatic=1" & vbCrLf)
        Dim transmission As String = Path.Combine(g7, "LOCALDB", "GTransmission.mdb")
        ' The transmission database is built by hand in its 4.2.0 shape: NetworkPath without
        ' UseFtp, and an IXNOREL stamp of 4.2.0.
        MakeDatabase(transmission, "CREATE TABLE TransmissionConfig (NetworkPath VARCHAR(50) NULL)", "INSERT INTO TransmissionConfig VALUES ('\\central\exchange')",
                     "CREATE TABLE IXNOREL (VersionNumber VARCHAR(20) NULL, VersionDate DATETIME NULL)", "INSERT INTO IXNOREL VALUES ('4.2.0', NULL)")
        Directory.CreateDirectory(Path.Combine(g7, "Admin"))
        File.Copy(Path.Combine(g7, "ModelAdmin", "GAdmin.mdb"), Path.Combine(g7, "Admin", "GAdmin.mdb"))
        ' GAdmin and GGQuery start as copies of the current models, so the checks below look only
        ' at their new stamps.
        File.Copy(Path.Combine(g7, "ModelLocalDB", "GGQuery.mdb"), Path.Combine(g7, "LOCALDB", "GGQuery.mdb"))

        Assert.Equal(0, install.Run("G7Version.exe", "-admin"))

        Dim sale As New GBasic.GConfig(Path.Combine(g7, "LocalIni", "GUISALE.INI"))
        Dim value As String = Nothing
        sale.ReadString("Tape", "BarCodeTemposki", "", value)
        Assert.Equal("(2,80)", value) ' 4.3
        sale.ReadString("Database", "GUISale", "", value)
        Assert.Equal("guiSale.mdb", value) ' 10.0
        sale.ReadString("ValidityStartDate", "Hour", "", value)
        Assert.Equal("20:00:00", value) ' 10.0 then 11.0
        sale.ReadString("Invoicing", "SAutomatic", "", value)
        Assert.Equal("1", value) ' 11.0
        sale.ReadString("DefaultPads", "AdditionalProducts", "none", value)
        Assert.Equal("none", value) ' added by 8.0, removed by 12.0
        ' 5.1 adds UseFtp, 11.0 widens NetworkPath; the row is kept and the new version stamped.
        Assert.Equal({"\\central\exchange|False"}, Rows(transmission, "SELECT NetworkPath, UseFtp FROM TransmissionConfig"))
        ' Rows cannot show a column's width, so DAO reads the field definition; 128 is the widened
        ' size.
        Assert.Equal(128, New DAO.DBEngine().OpenDatabase(transmission).TableDefs("TransmissionConfig").Fields("NetworkPath").Size)
        Assert.Equal("18.0.0", Rows(transmission, "SELECT VersionNumber FROM IXNOREL").Single())
        Assert.Equal("18.0.0", Rows(Path.Combine(g7, "Admin", "GAdmin.mdb"), "SELECT VersionNumber FROM IXNOREL").Single())
        Assert.Equal("18.0.0", Rows(Path.Combine(g7, "LOCALDB", "GGQuery.mdb"), "SELECT VersionNumber FROM IXNOREL").Single())
        Dim devices As New GBasic.GConfig(Path.Combine(g7, "LocalIni", "GDevice.INI"))
        devices.ReadString("Ixnorel", "Version", "", value)
        Assert.Equal("18.0.0", value)
        devices.ReadString("Display", "Message", "", value)
        Assert.Equal("Merci et à bientôt", value) ' 11.0, French in GBasic.ini
    End Sub

    ''' <summary>
    ''' The conversion to 17 on a central aux cash desk: the site's general database (a copy of data's
    ''' DB\gdata.mdb in GPath) names this computer's desk (its key, Installation\KM), here made a central
    ''' aux: the administration database stays local (backed up), none is copied to GCurrentPath.
    ''' </summary>
    <Fact>
    Public Sub Upgrade17_OnTheSitesCentralAuxDesk_KeepsGAdminLocal()
        Dim install As New SuiteInstall()
        Dim g7 As String = MakeG7Path(install)
        Dim site As String = Path.Combine(install.Folder, "Site")
        Dim gdata As String = Path.Combine(site, "DB", "gdata.mdb")
        Directory.CreateDirectory(Path.GetDirectoryName(gdata))
        Directory.CreateDirectory(Path.Combine(site, "INI"))
        File.Copy(Path.Combine(g7, "INI", "GBasic.ini"), Path.Combine(site, "INI", "GBasic.ini"))
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "DB", "gdata.mdb"), gdata)
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(gdata)
        ' Makes desk 001 of company 1 a central aux desk in the site's general database.
        db.Execute("UPDATE CashDesk SET CashDeskType_Code='1-AUX' WHERE CompanyCode='1' AND Code='001'")
        db.Close()
        install.WriteFolders(g7, "G7Path", "GLocalPath")
        ' GPath and GCurrentPath name the site, apart from G7Path; a copied GAdmin would land in
        ' Site\Admin, and the test expects it to stay absent.
        install.WriteFolders(site, "GPath", "GCurrentPath")
        ' The machine key is desk 001's own LockKey, so the program matches this computer to that
        ' desk and sees it as a central aux.
        install.WriteMachineKey(Rows(gdata, "SELECT LockKey FROM CashDesk WHERE CompanyCode='1' AND Code='001'").Single())
        Directory.CreateDirectory(Path.Combine(g7, "LocalIni"))
        ' Starting at 16.0.0 puts the conversion to 17 on the upgrade path.
        File.WriteAllText(Path.Combine(g7, "LocalIni", "GDevice.INI"), "[Ixnorel]" & vbCrLf & "Version=16.0.0" & vbCrLf)
        Directory.CreateDirectory(Path.Combine(g7, "Admin"))
        File.Copy(Path.Combine(g7, "ModelAdmin", "GAdmin.mdb"), Path.Combine(g7, "Admin", "GAdmin.mdb"))

        Assert.Equal(0, install.Run("G7Version.exe", "-admin"))

        Assert.Contains("V17 Skip copy of GAdmin on Central Aux.", File.ReadAllText(Path.Combine(g7, "Log", "G7Version.log")))
        Assert.False(File.Exists(Path.Combine(site, "Admin", "GAdmin.mdb")))
        ' The local GAdmin is kept, and a backup of it is written beside it.
        Assert.True(File.Exists(Path.Combine(g7, "Admin", "GAdmin.mdb.backup")))
    End Sub

    ''' <summary>The conversion to 15 of a computer without a season gives the root control-sale database (LOCALDB\GControlSale.mdb) its cash states' comment.</summary>
    <Fact>
    Public Sub Upgrade15_WithoutASeason_AddsTheCommentToTheRootControlSaleDatabase()
        Dim install As New SuiteInstall()
        Dim g7 As String = MakeG7Path(install)
        ' GPath and GCurrentPath equal G7Path and no season is set up, so the database converted
        ' is the root LOCALDB one.
        install.WriteFolders(g7, "G7Path", "GLocalPath", "GPath", "GCurrentPath")
        Directory.CreateDirectory(Path.Combine(g7, "LocalIni"))
        File.WriteAllText(Path.Combine(g7, "LocalIni", "GDevice.INI"), "[Ixnorel]" & vbCrLf & "Version=14.0.0" & vbCrLf)
        Dim controlSale As String = Path.Combine(g7, "LOCALDB", "GControlSale.mdb")
        ' CCashState has no Comment column yet, and its single row R1 must survive the column
        ' being added.
        MakeDatabase(controlSale, "CREATE TABLE CCashState (InternalRef VARCHAR(20) NULL)", "INSERT INTO CCashState VALUES ('R1')",
                     "CREATE TABLE IXNOREL (VersionNumber VARCHAR(20) NULL, VersionDate DATETIME NULL)", "INSERT INTO IXNOREL VALUES ('14.0.0', NULL)")
        Directory.CreateDirectory(Path.Combine(g7, "Admin"))
        File.Copy(Path.Combine(g7, "ModelAdmin", "GAdmin.mdb"), Path.Combine(g7, "Admin", "GAdmin.mdb"))

        Assert.Equal(0, install.Run("G7Version.exe", "-admin"))

        ' The empty second field shows that Comment now exists and is empty for the old row.
        Assert.Equal({"R1|"}, Rows(controlSale, "SELECT InternalRef, Comment FROM CCashState"))
        Assert.Equal("18.0.0", Rows(controlSale, "SELECT VersionNumber FROM IXNOREL").Single())
    End Sub

    ''' <summary>
    ''' Expects 1, -1 or 0 for greater, smaller or equal. 10.0.0 beats 9.0.0 as numbers, even though
    ''' "10" sorts before "9" as text. 11.5.0 beats 11.3.0 at the second part. The malformed
    ''' versions here ("", two parts, an empty first part) give 255.
    ''' </summary>
    <Theory>
    <InlineData("10.0.0", "9.0.0", 1)>
    <InlineData("4.2.0", "18.0.0", -1)>
    <InlineData("11.5.0", "11.3.0", 1)>
    <InlineData("18.0.0", "18.0.0", 0)>
    <InlineData("", "18.0.0", 255)>
    <InlineData("18.0", "18.0.0", 255)>
    <InlineData(".1.0", "18.0.0", 255)>
    Public Sub CompareVersion_ComparesEachPartAsANumber(ByVal actual As String, ByVal model As String, ByVal expected As Integer)
        Assert.Equal(expected, MainG7Version.CompareVersion(actual, model))
    End Sub
End Class
