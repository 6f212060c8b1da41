' Drives the import program GUIGImport both as a separate process and in-process through its
' windows, then judges it only by the ContractCustomer rows it leaves for company 1. Each test
' gets a fresh instance: the constructor clears the machine key, wipes the IMP rows and the import
' folder, seeds one stale IMP2 row and writes a three-line CSV. Dispose cleans again and puts the
' key back. Unattended runs go through Run, while interactive runs go through Login, the main
' window's FormHost and Quit, which must close that host before the test ends.
Imports System.IO
Imports System.Threading
Imports GBasic
Imports GUIGImport

''' <summary>
''' 046's import for company 1: unattended (GUIGImport.exe company,batch as the scheduler starts it,
''' on the cash desk of this machine's key) and interactive (its login, then its main window's
''' lists), on the import definitions db/GData/128_GGImport.sql ships: batch NIGHT imports the
''' contract customers of data\Import\customers.csv (code;name;town;kind, kind H or A translated to
''' HOTEL or AGENCE).
''' </summary>
<Collection("GData")>
Public Class GUIGImportTests
    Implements IDisposable

    ''' <summary>
    ''' SetMachineKey(Nothing) runs at construction, so each test starts without a key; the value it
    ''' returns is kept and handed back by the cash-desk test and by Dispose.
    ''' </summary>
    Private ReadOnly SiteKey As Object = SuiteFolders.SetMachineKey(Nothing)
    Private ReadOnly ImportFolder As String = Path.Combine(SuiteFolders.DataFolder, "Import")

    Public Sub New()
        SuiteFolders.Register()
        Assert.True(GBasicGlobal.GB.Init(True))
        Assert.True(GData.GDataGlobal.GD.Init(), GData.GDataGlobal.GD.Error.ToString())
        Clean()
        ' The seeded IMP2 row's name, town and kind differ from its CSV line, so an update shows;
        ' left alone it reads IMP2|Agence|Bourg|HOTEL.
        Data("INSERT INTO ContractCustomer (CompanyCode, Code, Name, Town, CustomerType) VALUES ('1', 'IMP2', 'Agence', 'Bourg', 'HOTEL')")
        Directory.CreateDirectory(ImportFolder)
        ' A header plus three lines: IMP1 with kind H is new, IMP2 with kind A matches the seeded
        ' row, and IMP3's kind Z has no translation.
        File.WriteAllText(Path.Combine(ImportFolder, "customers.csv"),
                          "code;name;town;kind" & vbCrLf & "IMP1;Hôtel des Neiges;Val;H" & vbCrLf & "IMP2;Agence Alpes;Crest;A" & vbCrLf & "IMP3;Inconnu;Nulle part;Z" & vbCrLf)
    End Sub

    Private Shared Sub Data(ByVal query As String)
        Assert.True(GData.GDataGlobal.GD.ExecuteQuery(query), GData.GDataGlobal.GD.Error.ToString())
    End Sub

    Private Shared Function Customers() As List(Of String)
        Dim rs As GMDBResultSet = Nothing, rows As New List(Of String)
        ' Only IMP rows are read, ordered by code, so the result compares directly with Imported;
        ' each value is trimmed before joining, giving rows such as IMP1|Hôtel des
        ' Neiges|Val|HOTEL.
        Assert.True(GData.GDataGlobal.GD.ExecuteQueryWithResultNoNbr("SELECT Code, Name, Town, CustomerType FROM ContractCustomer WHERE CompanyCode='1' AND Code LIKE 'IMP%' ORDER BY Code", rs))
        Do While Not rs.EOF
            rows.Add(String.Join("|", Enumerable.Range(0, 4).Select(Function(i) rs.rdoColumns(i).ToString().Trim())))
            rs.MoveNext()
        Loop
        Return rows
    End Function

    Private Sub Clean()
        Data("DELETE FROM ContractCustomer WHERE CompanyCode='1' AND Code LIKE 'IMP%'")
        ' The folder is deleted recursively, with anything the import left in it.
        If Directory.Exists(ImportFolder) Then Directory.Delete(ImportFolder, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        SuiteFolders.SetMachineKey(SiteKey)
    End Sub

    Private Shared Sub Run(ByVal arguments As String)
        ' The exit code is not checked; only a run longer than 60 seconds fails here, and the
        ' outcome is read from the table.
        Using p As Process = ProgramRun.StartProgram("GUIGImport.exe", arguments)
            Assert.True(p.WaitForExit(60000))
        End Using
    End Sub

    ''' <summary>
    ''' IMP1 is added (H becomes HOTEL) and IMP2 is overwritten (A becomes AGENCE); IMP3 is absent
    ''' because its line is rejected.
    ''' </summary>
    Private Shared ReadOnly Imported As String() = {"IMP1|Hôtel des Neiges|Val|HOTEL", "IMP2|Agence Alpes|Crest|AGENCE"}

    <Fact>
    Public Sub Unattended_OnThisMachinesCashDesk_ImportsTheBatch_AddingAndUpdatingRows_RejectingUntranslated()
        ' The site's key, which finds its cash desk 001 (db/GData/900_Site.sql).
        SuiteFolders.SetMachineKey(SiteKey)

        Run("1,NIGHT")

        Assert.Equal(Imported, Customers())
    End Sub

    <Fact>
    Public Sub Unattended_OnAMachineWithoutCashDesk_ImportsNothing()
        ' The key is still cleared from the constructor, so the seeded IMP2 row is the only one
        ' and stays unchanged.
        Run("1,NIGHT")

        Assert.Equal({"IMP2|Agence|Bourg|HOTEL"}, Customers())
    End Sub

    ''' <summary>Logs in as the program does (its window shown as a dialog) and opens the main window.</summary>
    Private Shared Function Login() As FormHost
        ' GGlobal.UI is set and initialised inside the host's factory, before frmConnect is built.
        Dim connect As New FormHost(Function()
                                        GGlobal.UI = New GGUIImport()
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
        ' An OK result means the login was accepted; this host is disposed before a new one wraps
        ' frmMain.DefInstance.
        Assert.Equal(DialogResult.OK, connect.Invoke(Function() f.DialogResult))
        connect.Dispose()
        Return New FormHost(Function() frmMain.DefInstance)
    End Function

    ''' <summary>Closes the main window, answering its question with Yes.</summary>
    Private Shared Sub Quit(ByVal main As FormHost)
        main.WaitFor(Function() FormHost.Closable(main.Form))
        ' BeginInvoke keeps the test thread free while the closing question box is open; the loop
        ' below answers it.
        main.Form.BeginInvoke(New Action(AddressOf main.Form.Close))
        Dim limit As Date = Now.AddSeconds(20)
        Do Until main.Closed
            Dim yes As Button = Nothing
            ' An InvalidOperationException while searching the open forms is ignored, and the next
            ' pass, 100 ms later, looks again.
            Try
                ' The question's box: its Yes is the button that does not cancel.
                yes = main.Invoke(Function() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(f)).
                                      SelectMany(Function(f) f.Controls.OfType(Of Button)()).FirstOrDefault(Function(b) b.DialogResult <> DialogResult.Cancel))
            Catch ex As InvalidOperationException
            End Try
            If yes IsNot Nothing Then main.Invoke(Sub() yes.PerformClick())
            ' The close has 20 seconds in all, counted from the Close request.
            If Now > limit Then Throw New TimeoutException("the main window did not close")
            Thread.Sleep(100)
        Loop
    End Sub

    <Fact>
    Public Sub Interactive_RunsTheBatchFromItsList_ThenQuitsOnYes()
        Dim main As FormHost = Login()
        Try
            Assert.Contains("[ADMIN]", main.Invoke(Function() main.Form.Text))
            Assert.Equal("Lots d'import", main.Invoke(Function() CType(main.Form, frmMain).mnuBatch.Text))
            main.Invoke(Sub() CType(main.Form, frmMain).ToolStripButtonBatch.PerformClick())
            ' The toolbar button opens the batch list as the main window's single MDI child.
            main.WaitFor(Function() main.Form.MdiChildren.Length = 1)
            Dim batches As Form = main.Invoke(Function() main.Form.MdiChildren(0))
            main.Invoke(Sub()
                            Dim g As DataGridView = batches.Controls.OfType(Of DataGridView)().Single()
                            ' The NIGHT row is chosen by its trimmed Code cell; the toolbar is
                            ' picked excluding StatusStrip, which also derives from ToolStrip.
                            g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("Code").Value).Trim() = "NIGHT").Cells(0)
                            batches.Controls.OfType(Of ToolStrip)().Single(Function(s) Not TypeOf s Is StatusStrip).Items.OfType(Of ToolStripButton)().Single(Function(b) b.Text = "Lancer").PerformClick()
                        End Sub)
            ' One line has no translation: the batch ends in failure, the others are written.
            Assert.Equal("NIGHT: en échec", main.Invoke(Function() batches.Controls.OfType(Of StatusStrip)().Single().Items(0).Text))
            Assert.Equal(Imported, Customers())
        Finally
            Quit(main)
        End Try
    End Sub
    <Fact>
    Public Sub Interactive_Configuration_MovesTheImportFolder_InItsSettings()
        Dim ini As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "INI"), "GGImport.ini")
        Dim programIni As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "INI"), "GUIGImport.ini")
        ' Both ini files are read before login so that the Finally block can restore them whatever
        ' the test changed.
        Dim saved As String = File.ReadAllText(ini), programSaved As String = File.ReadAllText(programIni)
        Dim main As FormHost = Login()
        Try
            ' Clicking through BeginInvoke lets the test go on to wait for frmConfig instead of
            ' blocking in the click.
            main.Form.BeginInvoke(New Action(Sub() CType(main.Form, frmMain).mnuConfig.PerformClick()))
            main.WaitFor(Function() Application.OpenForms.OfType(Of frmConfig)().Any(Function(f) FormHost.Shown(f)))
            main.Invoke(Sub()
                            Dim config As frmConfig = Application.OpenForms.OfType(Of frmConfig)().Single()
                            Assert.Equal(GGImport.GGImportGlobal.Instance.ImportPath, config.txtImportPath.Text)
                            config.txtImportPath.Text = ImportFolder & "2"
                            config.cmdOK.PerformClick()
                        End Sub)
            main.WaitFor(Function() Not Application.OpenForms.OfType(Of frmConfig)().Any())
            Dim written As String = ""
            ' OK must have written the new folder under Parameters/ImportPath in GGImport.ini and
            ' also updated the running GGImportGlobal instance.
            Assert.True(New GConfig(ini).ReadString("Parameters", "ImportPath", "", written))
            Assert.Equal(ImportFolder & "2", written)
            Assert.Equal(ImportFolder & "2", GGImport.GGImportGlobal.Instance.ImportPath)
        Finally
            ' The main window is closed first, then the saved ini texts are written back.
            Quit(main)
            File.WriteAllText(ini, saved)
            File.WriteAllText(programIni, programSaved)
        End Try
    End Sub
End Class
