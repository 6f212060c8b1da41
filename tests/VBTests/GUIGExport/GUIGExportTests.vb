Imports System.IO
Imports GBasic
Imports GUIGExport

''' <summary>
''' 020's export of company 1: unattended (GUIGExport.exe company,batch as the scheduler starts it)
''' and interactive (its login, then the batches in its main window), on the export definitions
''' db/GData/127_GGExport.sql ships: NIGHT (unattended: the contract customers, and the tickets of
''' the previous day) and MANUAL (the cashiers), writing into data\Export.
''' </summary>
<Collection("GData")>
Public Class GUIGExportTests
    Implements IDisposable

    Private ReadOnly ExportFolder As String = Path.Combine(SuiteFolders.DataFolder, "Export")

    Public Sub New()
        SuiteFolders.Register()
        Assert.True(GBasicGlobal.GB.Init(True))
        Assert.True(GData.GDataGlobal.GD.Init(), GData.GDataGlobal.GD.Error.ToString())
        Clean()
        Data("INSERT INTO ContractCustomer (CompanyCode, Code, Name, Town) VALUES ('1', 'EXP1', 'Hôtel Bellevue', 'Tignes')")
        Data("INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, InsertDate) VALUES ('1', 'EXPT', 1, 1, 'Forfait hier', '" & Today.AddDays(-1).ToString("yyyyMMdd") & " 10:30')")
    End Sub

    Private Shared Sub Data(ByVal query As String)
        Assert.True(GData.GDataGlobal.GD.ExecuteQuery(query), GData.GDataGlobal.GD.Error.ToString())
    End Sub

    Private Sub Clean()
        Data("DELETE FROM ContractCustomer WHERE CompanyCode='1' AND Code='EXP1'")
        Data("DELETE FROM Ticket WHERE CompanyCode='1' AND Code='EXPT'")
        Data("DELETE FROM Export WHERE CompanyCode='1' AND Code='TEST'")
        If Directory.Exists(ExportFolder) Then Directory.Delete(ExportFolder, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    Private Shared Function Run(ByVal arguments As String) As Integer
        Using p As Process = ProgramRun.StartProgram("GUIGExport.exe", arguments)
            Assert.True(p.WaitForExit(60000))
            Return p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub Unattended_RunsTheBatch_WritingEachExportsFile()
        Run("1,NIGHT")

        Dim customers As String() = File.ReadAllLines(Path.Combine(ExportFolder, "customers.csv"))
        Assert.Equal("code;name;town", customers(0).ToLowerInvariant())
        Assert.Contains("EXP1;Hôtel Bellevue;Tignes", customers)
        ' The tickets of the previous day, in a file named after it.
        Dim tickets As String() = File.ReadAllLines(Path.Combine(ExportFolder, "tickets_" & Today.AddDays(-1).ToString("yyyyMMdd") & ".csv"))
        Assert.Contains("EXPT;1;Forfait hier;" & Today.AddDays(-1).ToString("yyyy-MM-dd") & " 10:30:00", tickets)
    End Sub

    <Fact>
    Public Sub Unattended_RefusesABatchNotAllowedToRunAlone()
        Run("1,MANUAL")

        Assert.False(File.Exists(Path.Combine(ExportFolder, "cashiers.txt")))
    End Sub

    ''' <summary>Logs in as the program does (its window shown as a dialog) and opens the main window.</summary>
    Private Shared Function Login() As FormHost
        Dim connect As New FormHost(Function()
                                        GGlobal.UI = New GGUIExport()
                                        Assert.True(GGlobal.UI.Init(), GBasicGlobal.GB.Error.ToString())
                                        Return New frmConnect()
                                    End Function)
        Dim f As frmConnect = CType(connect.Form, frmConnect)
        connect.Invoke(Sub()
                           f.GcmbCompany.Text = "1"
                           f.mskUserCode.Text = "ADMIN"
                           f.mskPassword.Text = "ADMIN"
                           f.cmdOK.PerformClick()
                       End Sub)
        Assert.Equal(DialogResult.OK, connect.Invoke(Function() f.DialogResult))
        connect.Dispose()
        Return New FormHost(Function() frmMain.DefInstance)
    End Function

    Private Shared Function OpenList(ByVal main As FormHost, ByVal item As Func(Of frmMain, MenuItem)) As Form
        main.Invoke(Sub() item(CType(main.Form, frmMain)).PerformClick())
        main.WaitFor(Function() main.Form.MdiChildren.Length > 0)
        Return main.Invoke(Function() main.Form.MdiChildren(main.Form.MdiChildren.Length - 1))
    End Function

    Private Shared Function Grid(ByVal list As Form) As DataGridView
        Return list.Controls.OfType(Of DataGridView)().Single()
    End Function

    Private Shared Sub Click(ByVal list As Form, ByVal text As String)
        list.Controls.OfType(Of ToolStrip)().Single(Function(s) Not TypeOf s Is StatusStrip).Items.OfType(Of ToolStripButton)().Single(Function(b) b.Text = text).PerformClick()
    End Sub

    <Fact>
    Public Sub Interactive_DefinesAnExport_ThenRunsItsBatch()
        Using main As FormHost = Login()
            Assert.Contains("[ADMIN]", main.Invoke(Function() main.Form.Text))

            ' A third export of MANUAL, typed in the exports' list and saved.
            Dim exports As Form = OpenList(main, Function(m) m.mnuExport)
            main.Invoke(Sub()
                            Dim t As DataTable = CType(Grid(exports).DataSource, DataTable)
                            t.Rows.Add("MANUAL", "TEST", 2, "Devises", "SELECT Code, CodeIso FROM TCurrency WHERE CompanyCode=@COMPANY", "currencies.txt", "|", 0)
                            Click(exports, "Enregistrer")
                        End Sub)
            Assert.Equal("Enregistré", main.Invoke(Function() exports.Controls.OfType(Of StatusStrip)().Single().Items(0).Text))

            ' MANUAL run from the batches' list.
            Dim batches As Form = OpenList(main, Function(m) m.mnuBatch)
            main.Invoke(Sub()
                            Dim g As DataGridView = Grid(batches)
                            g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("Code").Value).Trim() = "MANUAL").Cells(0)
                            Click(batches, "Lancer")
                        End Sub)
            Assert.Equal("MANUAL: terminé", main.Invoke(Function() batches.Controls.OfType(Of StatusStrip)().Single().Items(0).Text))
        End Using

        Assert.Contains("ADMIN" & vbTab & "Administrateur", File.ReadAllLines(Path.Combine(ExportFolder, "cashiers.txt")))
        Assert.Contains("EUR|EUR", File.ReadAllLines(Path.Combine(ExportFolder, "currencies.txt")))
    End Sub
    <Fact>
    Public Sub Unattended_OutsideTheCurrentSeason_ExportsNothing_AndLogsWhy()
        Dim season As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "INI"), "GSeason.ini")
        Dim log As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "Log"), "GUIGGExport.log")
        Dim saved As String = File.ReadAllText(season)
        If File.Exists(log) Then File.Delete(log)
        Try
            File.WriteAllText(season, "[Season]" & vbCrLf & "Code=2025" & vbCrLf & "Label=Hiver" & vbCrLf & "CurrentCode=2026" & vbCrLf)
            Run("1,NIGHT")
        Finally
            File.WriteAllText(season, saved)
        End Try

        Assert.False(Directory.Exists(ExportFolder))
        Assert.Contains("traitement d'export NIGHT est stoppé", File.ReadAllText(log))
    End Sub
End Class
