Imports System.IO
Imports GBasic

''' <summary>
''' The company-change tool on a data folder of databases and the model scripts of its
''' installation folder (GB.G7Path, pointed at the test's folder once the form has read the registry).
''' </summary>
Public Class ChangeCompanyFormTests
    Implements IDisposable

    Private ReadOnly root As String = NewFolder()
    Private ReadOnly data As String = Path.Combine(root, "DB")

    Public Sub New()
        SuiteFolders.Register()
        WriteCodedScript(Path.Combine(root, "ModelDB", "CGData.JPA"), GTemplateTests.GDataScript)
        MakeDatabase(Path.Combine(data, "GData.mdb"), GTemplateTests.GDataTables.Concat({"INSERT INTO Company VALUES ('99', 'Alpine')", "INSERT INTO Season VALUES ('99', '1', NULL)"}).ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GB.Init(True)
    End Sub

    Private Function Start() As FormHost
        Dim host As New FormHost(Function() New GUIChangeCompany.frmMain())
        GB.G7Path = root
        ' The user types the folders: the scripts' (the buttons need it to exist) and the databases'.
        Directory.CreateDirectory(Path.Combine(root, "ModelDB", "Script"))
        host.Invoke(Sub() Form(host).txtScriptPath.Text = Path.Combine(root, "ModelDB", "Script"))
        host.Invoke(Sub() Form(host).txtDataPath.Text = data)
        Return host
    End Function

    Private Shared Function Form(ByVal host As FormHost) As GUIChangeCompany.frmMain
        Return CType(host.Form, GUIChangeCompany.frmMain)
    End Function

    <Fact>
    Public Sub ChangeCompany_Confirmed_RewritesTheCheckedDatabases()
        Using host As FormHost = Start()
            host.Invoke(Sub() Form(host).txtNewCompanyCode.Text = "7")
            host.Form.BeginInvoke(New Action(Sub() Form(host).cmdChangeAll.PerformClick()))
            Assert.Contains("Do you confirm", Answer("OK"))
            Assert.Equal("Process completed.", Answer("OK"))
        End Using
        Assert.Equal({"7|Alpine"}, Rows(Path.Combine(data, "GData.mdb"), "SELECT Code, Name FROM Company"))
        Assert.Equal({"7|1"}, Rows(Path.Combine(data, "GData.mdb"), "SELECT Company_Code, Code FROM Season"))
    End Sub

    <Fact>
    Public Sub ChangeCompany_CountsADatabaseWithoutScript_AndCancelChangesNothing()
        MakeDatabase(Path.Combine(data, "Season", "GStock.mdb"), "CREATE TABLE Stock (CompanyCode CHAR(5) NULL)")
        Using host As FormHost = Start()
            host.Form.BeginInvoke(New Action(Sub() Form(host).cmdChangeAll.PerformClick()))
            Answer("Cancel")
            Assert.Equal({"99|Alpine"}, Rows(Path.Combine(data, "GData.mdb"), "SELECT Code, Name FROM Company"))
            host.Form.BeginInvoke(New Action(Sub() Form(host).cmdChangeAll.PerformClick()))
            Answer("OK")
            Assert.Equal("Process completed." & vbCrLf & "1 errors.", Answer("OK"))
        End Using
        Assert.Equal({"666|Alpine"}, Rows(Path.Combine(data, "GData.mdb"), "SELECT Code, Name FROM Company"))
    End Sub

    ''' <summary>The tool as the site starts it: its model scripts are the suite's (G7Path\ModelDB\C&lt;db&gt;.JPA, made by setup); the user types a folder of copies.</summary>
    Private Shared Function StartOnCopies(ByVal folder As String, ByVal ParamArray databases() As String) As FormHost
        Directory.CreateDirectory(folder)
        For Each db As String In databases
            File.Copy(db, Path.Combine(folder, Path.GetFileName(db)))
        Next
        Dim host As New FormHost(Function() New GUIChangeCompany.frmMain())
        host.Invoke(Sub() Form(host).txtDataPath.Text = folder)
        Return host
    End Function

    <Fact>
    Public Sub ChangeCompany_OfACopyOfTheSitesDatabases_WithTheShippedScripts()
        Dim copy As String = Path.Combine(root, "Site")
        ' The site's databases that have a model (another test's work file would have no script).
        Dim site() As String = Directory.GetFiles(Path.Combine(SuiteFolders.DataFolder, "DB"), "*.mdb").Where(Function(db) File.Exists(Path.Combine(SuiteFolders.DataFolder, "ModelDB", Path.GetFileName(db)))).ToArray()
        Using host As FormHost = StartOnCopies(copy, site)
            host.Invoke(Sub() Form(host).txtOldCompanyCode.Text = "1")
            host.Invoke(Sub() Form(host).txtNewCompanyCode.Text = "2")
            host.Form.BeginInvoke(New Action(Sub() Form(host).cmdChangeAll.PerformClick()))
            Answer("OK")
            Assert.Equal("Process completed.", Answer("OK"))
        End Using
        Assert.Equal({"2"}, Rows(Path.Combine(copy, "gdata.mdb"), "SELECT Code FROM Company"))
        Assert.Equal({"2|001"}, Rows(Path.Combine(copy, "gdata.mdb"), "SELECT CompanyCode, Code FROM CashDesk"))
    End Sub

    ''' <summary>Compare of copies of the shipped models with their scripts: only the column added to one copy differs.</summary>
    <Fact>
    Public Sub CompareAll_OfTheShippedModels_FindsOnlyAColumnAddedToACopy()
        Dim models As String = Path.Combine(root, "Models")
        Using host As FormHost = StartOnCopies(models, Directory.GetFiles(Path.Combine(SuiteFolders.DataFolder, "ModelDB"), "*.mdb"))
            Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(Path.Combine(models, "gdata.mdb"))
            db.Execute("ALTER TABLE Company ADD COLUMN Extra TEXT(5)")
            db.Close()
            host.Form.BeginInvoke(New Action(Sub() Form(host).cmdCompareAll.PerformClick()))
            Assert.Equal("Process completed." & vbCrLf & "1 errors.", Answer("OK"))
            Assert.Contains("ERROR: Field not found in script: gdata.Company.Extra", File.ReadAllText(host.Invoke(Function() Form(host).GetTraceFilename())))
        End Using
    End Sub
End Class
