' Exercises data templates and the company-code rewrite of model scripts inside a fresh temporary
' folder that the constructor makes GB's program, data and local paths once GB.Init has run.
' MakeTemplate builds a template folder whose gdata database holds one company and whose other
' databases each hold a Param row for company 1, and writes each database's coded model script
' under root\ModelDB, so loading and applying have scripts to read. One test applies such a
' template as company 42 and reads the copied databases and ini files back; a theory breaks one
' requirement at a time and expects Load to return Nothing; the last test rewrites company codes
' in a database through GScript.
Imports System.IO
Imports GBasic
Imports GTemplate

''' <summary>
''' Data templates (GTemplateData) and the company-code rewrite of the model scripts (GScript), in
''' a suite folder of their own: GB's folders point at it once GB.Init has read the registry, as
''' they would on a computer installed there.
''' </summary>
Public Class GTemplateTests
    Implements IDisposable

    ''' <summary>The databases every template holds (GTemplateData.CheckMandatoryFiles).</summary>
    Private Shared ReadOnly Databases() As String = {"gdata", "gsafe", "gdcblock", "braledor", "gdccomm", "gsdcontrol", "gcard", "ggcardsystem", "gtempo", "gclub", "gardavan", "gaction", "ghobbies", "selsaren", "gfreetime", "RallaVel", "SYSALIXRide", "GACDTA"}

    ''' <summary>A model script of GData: companies, seasons and a parameter table; its SQL Server part is not read.</summary>
    Friend Const GDataScript As String =
        "# GData model" & vbLf & "<ACCESS>" & vbLf &
        "CREATE TABLE [Company] (" & vbLf & vbTab & "Code" & vbTab & "char(5) NOT NULL," & vbLf & vbTab & "[Name]" & vbTab & "varchar(30) NULL" & vbLf & ")" & vbLf & "GO" & vbLf &
        "ALTER TABLE [Company] ADD CONSTRAINT PK_Company PRIMARY KEY (Code)" & vbLf & "GO" & vbLf &
        "CREATE TABLE [Season] (" & vbLf & vbTab & "[Company_Code]" & vbTab & "char(5) NOT NULL," & vbLf & vbTab & "[Code]" & vbTab & "char(5) NOT NULL," & vbLf & vbTab & "[StartDate]" & vbTab & "datetime NULL" & vbLf & ")" & vbLf & "GO" & vbLf &
        "ALTER TABLE [Season] ADD CONSTRAINT FK_Season_Company FOREIGN KEY ([Company_Code])" & vbLf & "REFERENCES [Company] (Code)" & vbLf & "GO" & vbLf &
        "CREATE INDEX IX_Season_Code ON Season ([Code])" & vbLf &
        "CREATE TABLE [Param] (" & vbLf & vbTab & "[CompanyCode]" & vbTab & "varchar(10) NULL," & vbLf & vbTab & "[Value]" & vbTab & "int NULL" & vbLf & ")" & vbLf & "GO" & vbLf &
        "CREATE TABLE [Ixnorel] (" & vbLf & vbTab & "[VersionNumber]" & vbTab & "varchar(20) NULL" & vbLf & ")" & vbLf & "GO" & vbLf &
        "</ACCESS>" & vbLf & "<SQL>" & vbLf &
        "CREATE TABLE [Company] (" & vbLf & vbTab & "Code" & vbTab & "char(5) NOT NULL" & vbLf & ")" & vbLf & "GO" & vbLf & "</SQL>"

    ''' <summary>
    ''' Jet SQL for the same four tables the ACCESS part of GDataScript declares, with the primary
    ''' and foreign keys written inline; MakeTemplate and the ChangeCompany test append their own
    ''' INSERT rows to these.
    ''' </summary>
    Friend Shared ReadOnly GDataTables() As String = {
        "CREATE TABLE Company (Code CHAR(5) NOT NULL PRIMARY KEY, Name VARCHAR(30) NULL)",
        "CREATE TABLE Season (Company_Code CHAR(5) NOT NULL REFERENCES Company (Code), Code CHAR(5) NOT NULL, StartDate DATETIME NULL)",
        "CREATE TABLE Param (CompanyCode VARCHAR(10) NULL, [Value] INTEGER NULL)",
        "CREATE TABLE Ixnorel (VersionNumber VARCHAR(20) NULL)"}

    ''' <summary>
    ''' A new folder for each test instance, because xUnit builds the class anew for every test.
    ''' </summary>
    Private ReadOnly root As String = NewFolder()

    ''' <summary>
    ''' GB.Init(True) must come first: the three path assignments after it then replace the folders
    ''' it set, so every lookup of G7Path, GPath and GLocalPath lands in root; the DB folder is
    ''' where the first test reads the applied databases back.
    ''' </summary>
    Public Sub New()
        SuiteFolders.Register()
        GB.Init(True)
        GB.G7Path = root
        GB.GPath = root
        GB.GLocalPath = root
        GB.ActiveSeasonCode = ""
        Directory.CreateDirectory(Path.Combine(root, "DB"))
    End Sub

    ''' <summary>
    ''' Runs GB.Init(True) again, the same call the constructor makes before overriding the paths.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GB.Init(True)
    End Sub

    ''' <summary>A template folder with its description, databases of company 1, devices and preferences, and the databases' scripts.</summary>
    Private Function MakeTemplate(ByVal name As String) As String
        ' Templates live under root\Templates\<name>, where GetAllTemplates finds the one the
        ' first test makes.
        Dim folder As String = Path.Combine(root, "Templates", name)
        Directory.CreateDirectory(Path.Combine(folder, "DeviceConfiguration"))
        Directory.CreateDirectory(Path.Combine(folder, "CashDeskPreferences", "001"))
        ' The name goes on the first line and the description on the second; the first test reads
        ' them back as Name and Description, and the theory deletes this file to make Load fail.
        File.WriteAllText(Path.Combine(folder, "Template.txt"), name & vbCrLf & "Winter data" & vbCrLf)
        ' A single [Company1] section for company 1; after the template is applied as 42, the copy
        ' in LocalIni reads Company=42.
        File.WriteAllText(Path.Combine(folder, "DeviceConfiguration", "GDevice.ini"), "[Company1]" & vbCrLf & "Company=1" & vbCrLf & "Name=Main" & vbCrLf)
        ' Preferences sit under 001; the first test expects them under LocalIni\GUISale\42\001
        ' after applying.
        File.WriteAllText(Path.Combine(folder, "CashDeskPreferences", "001", "GUIResaPreference.ini"), "[View]" & vbCrLf)
        ' Every name in Databases gets a database and a coded script, because the theory shows
        ' Load failing as soon as one database is gone.
        For Each db As String In Databases
            If db = "gdata" Then
                ' gdata holds exactly one company, code 1; the theory adds a second to make Load
                ' fail, so this single row is one of Load's conditions.
                MakeDatabase(Path.Combine(folder, "GPath", db & ".mdb"), GDataTables.Concat({
                    "INSERT INTO Company VALUES ('1', 'Alpine')", "INSERT INTO Season VALUES ('1', '1', NULL)",
                    "INSERT INTO Ixnorel VALUES ('" & GB.GetVersionNumber() & "')"}).ToArray())
                ' Scripts are written to root\ModelDB as C<db>.JPA, shared by all templates rather
                ' than stored in the template folder.
                WriteCodedScript(Path.Combine(root, "ModelDB", "C" & db & ".JPA"), GDataScript)
            Else
                ' Each other database has one Param row for company 1 in a char(5) column; applied
                ' as 42, the GACDTA copy reads 42|x.
                MakeDatabase(Path.Combine(folder, "GPath", db & ".mdb"), "CREATE TABLE Param (CompanyCode CHAR(5) NOT NULL, Label VARCHAR(30) NULL)", "INSERT INTO Param VALUES ('1', 'x')")
                ' The script declares CompanyCode as char(5), matching the table; the
                ' ChangeCompany test shows that only char(5) company columns are rewritten.
                WriteCodedScript(Path.Combine(root, "ModelDB", "C" & db & ".JPA"),
                    "CREATE TABLE [Param] (" & vbLf & vbTab & "[CompanyCode]" & vbTab & "char(5) NOT NULL," & vbLf & vbTab & "[Label]" & vbTab & "varchar(30) NULL" & vbLf & ")" & vbLf & "GO")
            End If
        Next
        Return folder
    End Function

    <Fact>
    Public Sub AppliedTemplate_IsCopiedInPlace_UnderTheNewCompanyCode()
        MakeTemplate("Alpine")

        ' Single() also proves that exactly one template was found under root\Templates.
        Dim template As GTemplateData = GTemplateData.GetAllTemplates().Single()
        Assert.Equal("Alpine", template.Name)
        Assert.Equal("Winter data", template.Description)
        Assert.True(template.ApplyTemplate("42"))

        ' The template's gdata was copied to root\DB under the same name, with company 1
        ' renumbered as 42.
        Assert.Equal({"42|Alpine"}, Rows(Path.Combine(root, "DB", "gdata.mdb"), "SELECT Code, Name FROM Company"))
        ' Season's Company_Code became 42 while its Code, also 1, stayed, so only company columns
        ' are rewritten.
        Assert.Equal({"42|1"}, Rows(Path.Combine(root, "DB", "gdata.mdb"), "SELECT Company_Code, Code FROM Season"))
        Assert.Equal({"42|x"}, Rows(Path.Combine(root, "DB", "GACDTA.mdb"), "SELECT CompanyCode, Label FROM Param"))
        Assert.Contains(vbCrLf & "Company=42" & vbCrLf, File.ReadAllText(Path.Combine(root, "LocalIni", "GDevice.ini")))
        Assert.True(File.Exists(Path.Combine(root, "LocalIni", "GUISale", "42", "001", "GUIResaPreference.ini")))
    End Sub

    <Theory>
    <InlineData("Template.txt")>
    <InlineData("GPath/selsaren.mdb")>
    <InlineData("a second company")>
    Public Sub Folder_IsNoTemplate_WithoutItsDescription_ADatabase_OrOneCompany(ByVal flaw As String)
        ' Every case starts from a complete template, so the first Load must succeed and the later
        ' Nothing comes from the flaw alone.
        Dim folder As String = MakeTemplate("Flawed")
        Assert.NotNull(GTemplateData.Load(folder))
        If flaw = "a second company" Then
            ' The template's gdata is opened directly through DAO to add company 2, leaving two
            ' companies where Load wants one.
            Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(Path.Combine(folder, "GPath", "gdata.mdb"))
            db.Execute("INSERT INTO Company VALUES ('2', 'Other')")
            db.Close()
        Else
            ' The flaw names a path relative to the template folder: its description file or one
            ' of its databases.
            File.Delete(Path.Combine(folder, flaw))
        End If
        Assert.Null(GTemplateData.Load(folder))
    End Sub

    <Fact>
    Public Sub ChangeCompany_RewritesTheOldCompanysCodeColumns_Only()
        ' The file name is written in mixed case; Jet file lookup on Windows ignores case, so this
        ' is the same kind of file as gdata.mdb.
        Dim mdb As String = Path.Combine(root, "DB", "GData.mdb")
        MakeDatabase(mdb, GDataTables.Concat({"INSERT INTO Company VALUES ('1', 'A')", "INSERT INTO Company VALUES ('2', 'B')",
            "INSERT INTO Season VALUES ('1', '1', NULL)", "INSERT INTO Season VALUES ('2', '1', NULL)", "INSERT INTO Param VALUES ('1', 1)"}).ToArray())
        ' CGData.JPA is the file LoadScript("GData") reads: the letter C, the script name, then
        ' .JPA.
        WriteCodedScript(Path.Combine(root, "ModelDB", "CGData.JPA"), GDataScript)
        Dim script As New GScript()

        Assert.True(script.LoadScript("GData"))
        ' Tables are named script.table, and only the ACCESS part of the script counts; the order
        ' is sorted here, since GetAllTables promises none.
        Assert.Equal({"GData.Company", "GData.Ixnorel", "GData.Param", "GData.Season"}, script.GetAllTables().Select(Function(t) t.ToString()).OrderBy(Function(t) t))
        ' The table is looked up in upper case and still found, so lookup ignores case.
        Dim season As DBTable = script.GetTable("GDATA.SEASON")
        ' Fields come back in the order the CREATE TABLE declares them.
        Assert.Equal({"Company_Code", "Code", "StartDate"}, season.Fields.Values.Select(Function(f) f.Name))
        ' Season's keys are its ALTER TABLE foreign key and its CREATE INDEX, each naming the
        ' field it covers.
        Assert.Equal({"FK_Season_Company Foreign Company_Code", "IX_Season_Code Index Code"},
                     season.Keys.Values.Select(Function(k) k.Name & " " & k.Type.ToString() & " " & String.Join(",", k.Fields.Values.Select(Function(f) f.Name))))
        Assert.True(script.ChangeCompany(mdb, "1", "42"))

        ' Company.Code and the char(5) company columns change for company 1 only; a code that is
        ' no company's, or a company column of another type, stays.
        Assert.Equal({"2|B", "42|A"}, Rows(mdb, "SELECT Code, Name FROM Company ORDER BY Code"))
        ' Company 2's season keeps its code, and Season.Code keeps 1 for both rows.
        Assert.Equal({"2|1", "42|1"}, Rows(mdb, "SELECT Company_Code, Code FROM Season ORDER BY Company_Code"))
        Assert.Equal({"1|1"}, Rows(mdb, "SELECT CompanyCode, [Value] FROM Param"))
    End Sub
End Class
