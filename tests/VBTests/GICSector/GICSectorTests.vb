' Runs the sector follow-up plug-in GGICSector the ways the invoicing program does and checks the
' workbooks it writes. Each test initialises the plug-in and points its OutputPath at a new
' temporary folder. It then records two sector customers and one standard customer with their
' sales. Dispose restores the path and deletes the folder, so every test starts with an empty
' output. Rows reads a workbook's written rows. Open runs a menu call on its own STA thread and
' returns the window once it answers, so the test thread can drive it with Invoke.
Imports System.IO
Imports GBasic
Imports VBTests.InvoicingData

''' <summary>
''' The sector follow-ups as GUIInvoicing drives GICSector (login or command line: Init; command
''' line "recap" and "sheets": RunAutoRecap, RunAutoFollowUp; menus: ShowSectorList, ShowConfig):
''' workbooks of the Excel stand-in made from the templates of data/DesignReport. The sectors TIS1
''' (sales of 200 and 30) and TIS2 (200, 50 paid at the sale), and TIX, a standard customer.
''' </summary>
<Collection("GData")>
Public Class GICSectorTests
    Implements IDisposable

    ''' <summary>One for the process, as the invoicing program holds it.</summary>
    Private Shared ReadOnly ICS As New GICSector.GGICSector()
    ''' <summary>
    ''' A new folder name for each test instance, so nothing from other runs is in it; Dispose
    ''' deletes it only if it was created.
    ''' </summary>
    Private ReadOnly Output As String = Path.Combine(Path.GetTempPath(), "GICSectorTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly SavedOutput As String

    Public Sub New()
        SuiteFolders.Register()
        Assert.True(ICS.Init(Company), GBasicGlobal.GB.Error.ToString())
        ' OutputPath is process-wide, so its value is kept here and put back in Dispose.
        SavedOutput = GICSector.GGlobal.OutputPath
        GICSector.GGlobal.OutputPath = Output
        SetSeason()
        Clean()
        AddTicket("TIS", "Forfait")
        AddCustomer("TIS1", GData.GDeclaration.EContractCUType.iContractSector, "")
        AddCustomer("TIS2", GData.GDeclaration.EContractCUType.iContractSector, "")
        AddCustomer("TIX", GData.GDeclaration.EContractCUType.GCTStandard, "")
        ' TIS1 gets 4 × 50 = 200 on 10 January and 30 on 11 January, and TIS2 gets 2 × 100 = 200
        ' with 50 paid at the sale. TIX buys 10 but, as a standard customer, gets no workbook.
        AddSales("TIS1", New Date(2026, 1, 10), "TIS1", "TIS", 4, 50.0)
        AddSales("TIS1B", New Date(2026, 1, 11), "TIS1", "TIS", 1, 30.0)
        AddSales("TIS2", New Date(2026, 1, 10), "TIS2", "TIS", 2, 100.0)
        AddSalePayment("TIS2", "TIS2", 50.0)
        AddSales("TIX", New Date(2026, 1, 10), "TIX", "TIS", 1, 10.0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GICSector.GGlobal.OutputPath = SavedOutput
        Clean()
        If Directory.Exists(Output) Then Directory.Delete(Output, True)
    End Sub

    ''' <summary>The rows of a workbook the stand-in wrote, but the edition date's.</summary>
    Private Function Rows(ByVal FileName As String) As String()
        ' Only lines starting with "Row." are rows. Row.2 holds the edition date, which changes
        ' with each run, so it is left out.
        Return File.ReadAllLines(Path.Combine(Output, FileName)).Where(Function(l) l.StartsWith("Row.") AndAlso Not l.StartsWith("Row.2=")).ToArray()
    End Function

    Private Shared Function Day(ByVal d As Date) As String
        ' Dates are formatted by GBDate, so the expected rows use the same format the program
        ' writes.
        Return New GBDate(d).DateFormatString()
    End Function

    <Fact>
    Public Sub Sheets_WriteOneWorkbookPerSector_ADayARow_WithItsTotals()
        Assert.True(ICS.RunAutoFollowUp(), GBasicGlobal.GB.Error.ToString())
        ' One workbook per sector customer, named by its code; TIX has none.
        Assert.Equal({"TIS1.xls", "TIS2.xls"}, Directory.GetFiles(Output).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Assert.Equal({"Row.1=Suivi du secteur TIS1 - Client TIS1", "Row.3=Date;Groupe;Chiffre d'affaires;Facturé;Reste à facturer",
                      "Row.4=" & Day(New Date(2026, 1, 10)) & ";;200;0;200", "Row.5=" & Day(New Date(2026, 1, 11)) & ";;30;0;30",
                      "Row.6=Total;;230;0", "Row.7=Déjà réglé;;0", "Row.8=Paiements à terme;;0", "Row.9=Reste à facturer;;230"}, Rows("TIS1.xls"))
        ' Skip(3) passes over the title, the header and TIS2's only day row. The 50 already
        ' settled leaves 200 − 50 = 150 to invoice.
        Assert.Equal({"Row.5=Total;;200;0", "Row.6=Déjà réglé;;50", "Row.7=Paiements à terme;;0", "Row.8=Reste à facturer;;150"}, Rows("TIS2.xls").Skip(3).ToArray())
    End Sub

    <Fact>
    Public Sub Recap_HasARowPerSector_AndTheirSums()
        Assert.True(ICS.RunAutoRecap(), GBasicGlobal.GB.Error.ToString())
        ' The total row sums the sectors: 230 + 200 = 430 turnover, 50 settled, and 230 + 150 =
        ' 380 to invoice.
        Assert.Equal({"Row.1=Récapitulatif des secteurs", "Row.3=Code;Nom;Chiffre d'affaires;Déjà réglé;Paiements à terme;Reste à facturer",
                      "Row.4=TIS1;Client TIS1;230;0;0;230", "Row.5=TIS2;Client TIS2;200;50;0;150", "Row.6=Total;;430;50;0;380"}, Rows("SectorRecap.xls"))
    End Sub

    <Fact>
    Public Sub Recap_FailsWithTheError_WhenTheTemplateIsMissing()
        Dim saved As String = GICSector.GGlobal.TemplatePath
        ' The template folder is pointed at the output folder so SectorRecap.xls can't be found
        ' there; Finally puts the path back for the other tests.
        GICSector.GGlobal.TemplatePath = Output
        Try
            Assert.False(ICS.RunAutoRecap())
            Assert.Contains("SectorRecap.xls", GBasicGlobal.GB.Error.ToString())
        Finally
            GICSector.GGlobal.TemplatePath = saved
        End Try
    End Sub

    ''' <summary>Runs the call on an STA thread, as the menu does, and waits for its window.</summary>
    Private Shared Function Open(Of T As Form)(ByVal Menu As Action, ByRef Dialog As Threading.Thread) As T
        ' Menu runs on a new STA thread, so the window it shows gets its own message loop and the
        ' test thread stays free.
        Dialog = New Threading.Thread(Sub() Menu())
        Dialog.SetApartmentState(Threading.ApartmentState.STA)
        Dialog.Start()
        Dim limit As Date = Now.AddSeconds(30)
        Do
            ' A form counts only once FormHost reports it shown and its handle exists, since
            ' Invoke needs a handle.
            Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) FormHost.Shown(x) AndAlso x.IsHandleCreated)
            If f IsNot Nothing Then
                ' The empty Invoke returns only once the form's thread is processing messages, so
                ' the window is ready for the test's calls.
                f.Invoke(New Action(Sub()
                                    End Sub))
                Return f
            End If
            ' After thirty seconds without the window, the wait ends with an error naming the form
            ' type.
            If Now > limit Then Throw New TimeoutException("no " & GetType(T).Name)
            Threading.Thread.Sleep(50)
        Loop
    End Function

    <Fact>
    Public Sub SectorList_ShowsTheSectors_AndWritesTheSheetsOfThoseSelected()
        Dim dialog As Threading.Thread = Nothing
        Dim list As GICSector.frmSectorList = Open(Of GICSector.frmSectorList)(Sub() ICS.ShowSectorList(), dialog)
        Dim limit As Date = Now.AddSeconds(10)
        ' The list fills after the window shows, so the items are polled for up to ten seconds
        ' before they are read.
        Do Until CInt(list.Invoke(Function() list.ListSector.Items.Count)) >= 2 OrElse Now > limit
            Threading.Thread.Sleep(50)
        Loop
        Dim shown As String() = list.Invoke(Function() list.ListSector.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(0).Text & "|" & i.SubItems(1).Text).ToArray())
        Assert.Equal({"TIS1|Client TIS1", "TIS2|Client TIS2"}, shown)
        list.Invoke(Sub()
                        ' Selecting only the second item, TIS2, and clicking Sheets is expected to
                        ' write only TIS2.xls into the output folder.
                        list.ListSector.Items(1).Selected = True
                        list.cmdSheets.PerformClick()
                    End Sub)
        Assert.Equal({"TIS2.xls"}, Directory.GetFiles(Output).Select(Function(f) Path.GetFileName(f)).ToArray())
        Assert.Contains(Output, CStr(list.Invoke(Function() list.lblDone.Text)))
        list.Invoke(Sub() list.cmdClose.PerformClick())
        ' Close ends ShowSectorList, which lets the dialog thread finish within the join's ten
        ' seconds.
        Assert.True(dialog.Join(10000))
    End Sub

    <Fact>
    Public Sub Settings_AreSavedWithTheRight_AndCannotBeWithout()
        ' Config is process-wide. It is swapped for a copy of the suite's GICSector.ini in the
        ' output folder, so saving writes only to the copy, and it is restored in Finally.
        Dim saved As GConfig = GICSector.GGlobal.Config
        Directory.CreateDirectory(Output)
        Dim ini As String = Path.Combine(Output, "GICSector.ini")
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "INI", "GICSector.ini"), ini)
        GICSector.GGlobal.Config = New GConfig(ini)
        Try
            Dim dialog As Threading.Thread = Nothing
            ' A window opened for a new GCashier is expected to leave OK disabled, and Cancel
            ' closes it without saving.
            Dim config As GICSector.frmConfig = Open(Of GICSector.frmConfig)(Sub() ICS.ShowConfig(New GData.GCashier()), dialog)
            Assert.False(CBool(config.Invoke(Function() config.cmdOK.Enabled)))
            config.Invoke(Sub() config.cmdCancel.PerformClick())
            Assert.True(dialog.Join(10000))

            Dim Cashier As GData.GCashier = Nothing, Desk As GData.GCashDesk = Nothing
            ' The ADMIN cashier connected through GD is passed to the second window, where OK is
            ' expected to be enabled and to save.
            Assert.True(GD.Connect(Company, New GBString("ADMIN"), New GBString("ADMIN"), True, Cashier, Desk), GD.Error.ToString())
            config = Open(Of GICSector.frmConfig)(Sub() ICS.ShowConfig(Cashier), dialog)
            config.Invoke(Sub()
                              config.txtOutput.Text = "Specific\Secteurs"
                              config.cmdOK.PerformClick()
                          End Sub)
            Assert.True(dialog.Join(10000))
            Assert.Equal("Specific\Secteurs", GICSector.GGlobal.OutputPath)
            ' Saving both updates OutputPath in memory and writes the Output key into the copied
            ' ini file.
            Assert.Contains("Output=Specific\Secteurs", File.ReadAllText(ini))
        Finally
            GICSector.GGlobal.Config = saved
        End Try
    End Sub
End Class
