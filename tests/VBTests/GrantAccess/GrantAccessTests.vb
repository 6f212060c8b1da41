' Drives GrantAccess's frmMain as its start shows it: a FormHost builds the form, DisplayDefault
' runs on Load, and each test fills text boxes and presses buttons through Host.Invoke. Each test
' instance works in its own temporary folder, created in the constructor and deleted with its
' contents in Dispose, and creates Access databases there with DAO. Results are checked on the
' form, through the status strip's first item and the log text, and in the files themselves by
' reopening them with a new DBEngine. Buttons that ask a question first are pressed with
' BeginInvoke so the test thread can answer the box.
Imports System.IO
Imports DAO
Imports GrantAccess

''' <summary>
''' GrantAccess (039) through its form as its start shows it (DisplayDefault), on Access databases
''' (the Jet stand-in's files) made in a folder of its own.
''' </summary>
Public Class GrantAccessTests
    Implements IDisposable

    Private Const UsersDataRights As Integer = 244 ' read design, read, add, change, delete data
    ''' <summary>
    ''' Eight hex digits of a new GUID keep this instance's folder apart from the folders of other
    ''' runs.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "GrantAccess" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private ReadOnly Host As FormHost

    Public Sub New()
        SuiteFolders.Register()
        Directory.CreateDirectory(Folder)
        ' The start's DisplayDefault, run as the host's message loop shows the form.
        Host = New FormHost(Function()
                                ' The handler runs DisplayDefault when the form loads on the
                                ' host's thread, before any test reads or sets the form.
                                AddHandler frmMain.DefInstance.Load, Sub() frmMain.DefInstance.DisplayDefault()
                                Return frmMain.DefInstance
                            End Function)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
        Directory.Delete(Folder, True)
    End Sub

    Private ReadOnly Property Form() As frmMain
        Get
            Return CType(Host.Form, frmMain)
        End Get
    End Property

    Private Function Status() As String
        ' The first status item carries the outcome message that the tests compare with exact
        ' text.
        Return Host.Invoke(Function() Form.StatusStrip1.Items(0).Text)
    End Function

    ' A database with table T (N, Name) holding two rows.
    Private Function NewDatabase(ByVal Name As String) As String
        Dim FileName As String = Path.Combine(Folder, Name)
        ' Creates the subfolder that a name such as Sub\GBelow.mdb needs. For a plain name this is
        ' Folder itself, which already exists.
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        Dim Db As Database = New DBEngine().CreateDatabase(FileName, "")
        Db.Execute("CREATE TABLE T (N INTEGER, Name TEXT(20))")
        Db.Execute("INSERT INTO T VALUES (1, 'one')")
        Db.Execute("INSERT INTO T VALUES (2, 'two')")
        Db.Close()
        Return FileName
    End Function

    Private Shared Function Scalar(ByVal FileName As String, ByVal Sql As String) As Object
        Dim Db As Database = New DBEngine().OpenDatabase(FileName)
        Try
            ' The value is read before Finally closes the database.
            Return Db.OpenRecordset(Sql).Fields(0).Value
        Finally
            Db.Close()
        End Try
    End Function

    Private Shared Function UsersPermissions(ByVal FileName As String, ByVal Container As String, ByVal Document As String) As Integer
        Dim Db As Database = New DBEngine().OpenDatabase(FileName)
        Try
            Dim Doc As Document = Db.Containers(Container).Documents(Document)
            ' Setting UserName to Users makes Permissions return the rights of the Users group on
            ' that document.
            Doc.UserName = "Users"
            Return Doc.Permissions
        Finally
            Db.Close()
        End Try
    End Function

    ' Clicks a button whose job asks a question first, and answers the message box with Answer.
    Private Sub ClickAndAnswer(ByVal Button As Button, ByVal Answer As DialogResult)
        ' BeginInvoke returns at once, so the click's message box can block the form thread while
        ' this thread looks for the box.
        Host.Form.BeginInvoke(New Action(AddressOf Button.PerformClick))
        Dim Box As Form = Nothing
        Host.WaitFor(Function()
                         ' Any open form other than the main one is taken as the box, which holds
                         ' because the main form is the only other window.
                         Box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Host.Form)
                         Return Box IsNot Nothing
                     End Function)
        ' Setting DialogResult on a modal form closes it with that answer.
        Host.Invoke(Sub() Box.DialogResult = Answer)
        ' Waits until only the main form is left, so the click's job is past its question before
        ' the test goes on.
        Host.WaitFor(Function() Application.OpenForms.Count = 1)
    End Sub

    <Fact>
    Public Sub Create_WritesAnEmptyJet3Database_ShowsItsVersion_AndProposesItsScript()
        ' The script file only has to exist. With it in Script beside the new database, the form
        ' proposes it as CG plus the base name plus .txt, so GNew.mdb gives Script\CGNew.txt.
        Directory.CreateDirectory(Path.Combine(Folder, "Script"))
        File.WriteAllText(Path.Combine(Folder, "Script", "CGNew.txt"), "")
        Host.Invoke(Sub()
                        ' The folder is given with a trailing backslash, which the expected paths
                        ' below, such as Folder & "\GNew.mdb", rely on.
                        Form.txtEmptyDataBase.Text = Folder & "\"
                        Form.txtNewDatabase.Text = "GNew.mdb"
                        ' opt30 selects the version that is read back as "3.0".
                        Form.opt30.Checked = True
                        Form.cmdCreateEmptyDataBase.PerformClick()
                    End Sub)
        Assert.True(File.Exists(Path.Combine(Folder, "GNew.mdb")))
        Assert.Equal(Folder & "\GNew.mdb", Host.Invoke(Function() Form.txtOneDataBase.Text))
        Assert.Equal("3.0", Host.Invoke(Function() Form.txtVersion.Text))
        Assert.Equal(Folder & "\Script\CGNew.txt", Host.Invoke(Function() Form.txtScript.Text))
    End Sub

    <Fact>
    Public Sub Script_RunsItsStatements_WithViewsAsSavedQueries_AccessTagsStripped_AndSqlBlocksSkipped()
        Dim FileName As String = NewDatabase("GScript.mdb")
        Dim Script As String = Path.Combine(Folder, "CGScript.txt")
        ' Statements end at GO lines and may span lines, and the # line is skipped. The ACCESS
        ' tags are stripped so Beta is inserted, while the SQL block and its DELETE are not run.
        ' The view is saved as a query that returns only Beta, since only Beta's Code is over 1,
        ' and Client ends with 2 rows.
        File.WriteAllLines(Script, {"# clients", "CREATE TABLE Client (Code INTEGER, ", "Name TEXT(20))", "GO",
                                    "INSERT INTO Client VALUES (1, 'Alpha')", "GO",
                                    "<ACCESS>INSERT INTO Client VALUES (2, 'Beta')</ACCESS>", "GO",
                                    "CREATE VIEW ClientNames AS (SELECT Name FROM Client WHERE Code > 1)", "GO",
                                    "<SQL>", "DELETE FROM Client", "GO", "</SQL>"})
        Host.Invoke(Sub()
                        Form.txtOneDataBase.Text = FileName
                        Form.txtScript.Text = Script
                        Form.cmdApplyScript.PerformClick()
                    End Sub)
        Assert.Equal("Exécution terminée avec succès", Status())
        Assert.Equal(2L, Convert.ToInt64(Scalar(FileName, "SELECT COUNT(*) FROM Client")))
        Dim Db As Database = New DBEngine().OpenDatabase(FileName)
        Assert.Equal("Beta", Db.QueryDefs("ClientNames").OpenRecordset().Fields(0).Value)
        Db.Close()
    End Sub

    <Fact>
    Public Sub Script_ViewWhoseNameHoldsAs_IsSavedUnderItsWholeName()
        Dim FileName As String = NewDatabase("GView.mdb")
        Dim Script As String = Path.Combine(Folder, "CGView.txt")
        ' The name LastNames contains the letters "as", yet the query must still be saved under
        ' LastNames whole. It returns the one row with N over 1, "two".
        File.WriteAllLines(Script, {"CREATE VIEW LastNames AS (SELECT Name FROM T WHERE N > 1)", "GO"})
        Host.Invoke(Sub()
                        Form.txtOneDataBase.Text = FileName
                        Form.txtScript.Text = Script
                        Form.cmdApplyScript.PerformClick()
                    End Sub)
        Assert.Equal("Exécution terminée avec succès", Status())
        Dim Db As Database = New DBEngine().OpenDatabase(FileName)
        Assert.Equal("two", Db.QueryDefs("LastNames").OpenRecordset().Fields(0).Value)
        Db.Close()
    End Sub

    <Fact>
    Public Sub Script_WithAFailingStatement_IsRolledBackWhole()
        Dim FileName As String = NewDatabase("GFail.mdb")
        Dim Script As String = Path.Combine(Folder, "CGFail.txt")
        ' The second statement targets a table that does not exist, so the first statement's row
        ' must not remain.
        File.WriteAllLines(Script, {"INSERT INTO T VALUES (3, 'three')", "GO", "INSERT INTO Missing VALUES (1)", "GO"})
        Host.Invoke(Sub()
                        Form.txtOneDataBase.Text = FileName
                        Form.txtScript.Text = Script
                    End Sub)
        ' The failure shows a message box, which is answered OK before the error status is
        ' checked.
        ClickAndAnswer(Form.cmdApplyScript, DialogResult.OK)
        Host.WaitFor(Function() Form.StatusStrip1.Items(0).Text = "Erreur d'exécution !")
        ' T still holds its two original rows, so the insert of row 3 was undone together with the
        ' failed statement.
        Assert.Equal(2L, Convert.ToInt64(Scalar(FileName, "SELECT COUNT(*) FROM T")))
    End Sub

    <Fact>
    Public Sub Rights_GoToTheFolderOrTheFolderTree_AsRecursiveSays()
        Dim Top As String = NewDatabase("GTop.mdb")
        ' A database one folder down, which tells the recursive pass from the flat one.
        Dim Below As String = NewDatabase(Path.Combine("Sub", "GBelow.mdb"))
        ' The flat pass runs first: Below keeps dbSecFullAccess for Users, the rights it had when
        ' NewDatabase made it. The recursive pass then sets Below to the data rights as well.
        For Each Recursive As Boolean In {False, True}
            Host.Invoke(Sub()
                            Form.optDatabase_All.Checked = True
                            Form.txtAllDatabases.Text = Folder & "\"
                            Form.chkRecursive.Checked = Recursive
                            Form.cmdApplyRights.PerformClick()
                        End Sub)
            Assert.Equal("Les droits ont été appliqués", Status())
            Assert.Equal(UsersDataRights, UsersPermissions(Top, "Tables", "T"))
            ' On the database document itself, Users keep only the right to open it.
            Assert.Equal(CInt(PermissionEnum.dbSecDBOpen), UsersPermissions(Top, "Databases", "MSysDb"))
            Assert.Equal(If(Recursive, UsersDataRights, CInt(PermissionEnum.dbSecFullAccess)), UsersPermissions(Below, "Tables", "T"))
        Next
    End Sub

    <Fact>
    Public Sub Permissions_AreShownForEachGroupAndUser()
        Dim FileName As String = NewDatabase("GShow.mdb")
        Host.Invoke(Sub()
                        Form.txtOneDataBase.Text = FileName
                        ' Applying rights first gives Users 244 on T, the value the listing then
                        ' shows.
                        Form.cmdApplyRights.PerformClick()
                        Form.cmdDispTables.PerformClick()
                    End Sub)
        Dim Log As String = Host.Invoke(Function() Form.txtLog.Text)
        ' The log lists the table with its owner in brackets, then the groups and the users, each
        ' with its permission number and indented by two more spaces per level.
        Assert.Contains("  T (admin)" & vbCrLf & "    Groupes :" & vbCrLf & "      Admins = 1048575" & vbCrLf & "      Users = 244" & vbCrLf &
                        "    Utilisateurs :" & vbCrLf & "      admin = 1048575", Log)
    End Sub

    <Fact>
    Public Sub Unprotect_GivesEveryoneFullAccess_OnlyWhenConfirmed()
        Dim FileName As String = NewDatabase("GLocked.mdb")
        Host.Invoke(Sub()
                        Form.txtOneDataBase.Text = FileName
                        Form.cmdApplyRights.PerformClick()
                    End Sub)
        ' A No leaves the data rights applied above in place.
        ClickAndAnswer(Form.cmdUnprotect, DialogResult.No)
        Assert.Equal(UsersDataRights, UsersPermissions(FileName, "Tables", "T"))
        ClickAndAnswer(Form.cmdUnprotect, DialogResult.Yes)
        Host.WaitFor(Function() Form.StatusStrip1.Items(0).Text = "La base à été déprotégée")
        Assert.Equal(CInt(PermissionEnum.dbSecFullAccess), UsersPermissions(FileName, "Tables", "T"))
        Assert.Equal(CInt(PermissionEnum.dbSecFullAccess), UsersPermissions(FileName, "Databases", "MSysDb"))
    End Sub

    <Fact>
    Public Sub Compact_ConvertsAJet3DatabaseToJet4_KeepingItsRows()
        Dim Source As String = NewDatabase("GSource.mdb")
        Dim FileName As String = Path.Combine(Folder, "GOld.mdb")
        ' Compacting with dbVersion30 makes a Jet 3 copy for the form to convert.
        Call New DBEngine().CompactDatabase(Source, FileName, Options:=DatabaseTypeEnum.dbVersion30)
        Host.Invoke(Sub()
                        Form.txtOneDataBase.Text = FileName
                        Form.chkConvertJet40.Checked = True
                        Form.cmdCompactDatabase.PerformClick()
                    End Sub)
        Assert.Equal("Le compactage à été réalisé", Status())
        Dim Db As Database = New DBEngine().OpenDatabase(FileName)
        Assert.Equal("4.0", Db.Version)
        Db.Close()
        Assert.Equal(2L, Convert.ToInt64(Scalar(FileName, "SELECT COUNT(*) FROM T")))
    End Sub

    <Fact>
    Public Sub Tables_AreListedAsUserOrSystemTables()
        Dim FileName As String = NewDatabase("GList.mdb")
        Host.Invoke(Sub()
                        Form.txtOneDataBase.Text = FileName
                        Form.cmdApplyRights.PerformClick()
                        ' The checks below match single lines anywhere in the log, leading spaces
                        ' included.
                        Form.cmdTables.PerformClick()
                    End Sub)
        Dim Log As String = Host.Invoke(Function() Form.txtLog.Text)
        Assert.Contains("    Nombre de tables : 2", Log)
        Assert.Contains("        MSysACEs =>  (System -2147483646)", Log)
        Assert.Contains("        T =>  (Utilisateur)", Log)
    End Sub
End Class
