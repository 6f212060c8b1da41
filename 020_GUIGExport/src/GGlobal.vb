' Entry point of the export program. The command line chooses the mode: with no argument it runs
' GGUIExport.Init, the connection dialog and then the main form. With an argument it runs one
' export batch unattended through RunAutomatic. UI, MMessage, Config and MHelp are shared state,
' and only the interactive path creates the GGUIExport that fills them. UpgradeSupport holds one
' global object per library, used by both paths.
Imports GGExport
Imports GData
Imports GBasic
Imports GBasicCS
Imports GUIGExport.GDeclaration

Friend Module GGlobal

    Public UI As GGUIExport
    Public MMessage As GMMessage
    Public Config As GConfig
    Public MHelp As GMHelp

    ''' <summary>
    ''' Windows Forms requires the single-threaded apartment for the main thread.
    ''' </summary>
    <STAThread()> Public Sub main()
        ' The exception handler is activated before any form or library is touched.
        HandleException.ActivateExceptionHandler()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' GetProcessesByName includes this process, so UBound > 0 means another copy is running.
        ' For example, one other instance gives two entries, UBound 1, and main returns; Finally
        ' still runs.
        Try
            ' S'il existe une instance précédente, on quitte
            ' l'application peut etre lancée une seule fois
            If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process. _
                                GetCurrentProcess.ProcessName)) > 0 Then Return
            ' Command() returns the raw argument string; an empty one selects the interactive
            ' path.
            If Command() = "" Then
                'Appel du Main de mon Application juste avant le ApplicationRun,
                'car il definit la Global GUI dans la classe Global de mon projet
                UI = New GGUIExport()

                ' Appel à InitApp
                If UI.Init() = True Then
                    ' The main form starts only when the connection dialog returns OK; a failed
                    ' Init or a cancelled dialog ends the program here.
                    If (New frmConnect).ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        ' Lancement de la form principale
                        System.Windows.Forms.Application.Run(frmMain.DefInstance)
                    End If
                End If
            Else
                ' Lancement automatique du process
                RunAutomatic()
            End If

        Finally

            ' Runs on every exit, including the early return for a second instance and exceptions.
            Torvozo.Internationalization.ResourceFileManager.MyInstance.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Each step runs only if every earlier step left OK True, so the first failure skips the rest.
    ''' </summary>
    Private Function RunAutomatic() As Boolean
        'DESCRIPTION:   Partie principale du programme Auto
        '                   Déroulement des opérations et affichage des erreurs

        '-PARAMETRES-----------------------------------------------------------------

        '-RESULTAT-------------------------------------------------------------------
        ' Success or Fail
        '----------------------------------------------------------------------------

        Dim SCompany As New GBString
        Dim OK As Boolean
        Dim SParam As New GBString
        Dim SCompanyCode As String = ""
        Dim SBatchCode As String = ""
        Dim BATCH As New GBatch
        Dim CashierDate As New GBDate

        Dim Cashier As New GCashier

        Dim MyIcon As New NotifyIcon

        Dim MyFrm As New frmConnect

        SCompany.Value = Command()
        ' The argument is split at the comma into a company code and a batch code, as in
        ' "company,batch".
        SCompany.Separate(",", SCompanyCode, SBatchCode, CompareMethod.Binary)

        ' Without a batch code nothing else runs apart from showing and then disposing the tray
        ' icon.
        OK = (SBatchCode <> "")

        ' The connection form is created only to lend its icon to the tray icon.
        MyIcon.Icon = MyFrm.Icon
        MyIcon.Visible = True

        If OK Then
            OK = UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.Init(True)
        End If

        If OK Then
            MyIcon.Text = UpgradeSupport.GGPLApplication_definst.GetApplicationName(GPLApplication.ApplicationEnum.GuiGExport)

            ' A pseudo-cashier with code AUTO and the trimmed company code is given to GGEXP
            ' before the database connection is made.
            Cashier.CompanyCode.Value = Trim(SCompanyCode)
            Cashier.Code.Value = "AUTO"
            Cashier.Name.Value = "Automatic"
            UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.Cashier = Cashier

            OK = UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.ConnectDBUnderCompany()

            ' Loads the company record into GGEXP.Company.
            If OK Then OK = UpgradeSupport.GDataGDGlobal_definst.GD.FindCompany(Cashier.CompanyCode, UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.Company)
        End If

        ' Vérif saison courante (OrderID:2336)
        Dim lLogFile As GBasic.GLogFile
        Dim lLogFileName As String
        ' If the active season is not the current one, a line is written to log\GUIGGExport.log
        ' under G7Path and the run stops with False.
        If OK AndAlso Not UpgradeSupport.GBasicGBGlobal_definst.GB.IsSeasonCurrent Then
            lLogFile = New GBasic.GLogFile
            lLogFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\log\GUIGGExport.log"
            lLogFile.Init(lLogFileName)
            lLogFile.Log("La saison active n'est pas la saison courante, le traitement d'export " & Trim(SBatchCode) & " est stoppé", True, True)
            lLogFile.CloseLog()
            OK = False
        End If

        If OK Then
            SParam.Value = Trim(SBatchCode)
            ' Looks the batch up by its trimmed code within the cashier's company.
            OK = BATCH.Find(Cashier.CompanyCode, SParam)
        End If

        If OK Then
            ' The batch itself must allow automatic runs; otherwise it stops here.
            OK = BATCH.AllowAutomatic.Value
        End If

        ' The tooltip becomes "application name: batch code". Batches that need dates get GGEXP's
        ' default running dates before Run.
        If OK Then
            MyIcon.Text = Trim(MyIcon.Text) & ": " & BATCH.Code.Value

            ' ===> TTP 2043
            If BATCH.NeedDates() Then
                ' FMA/501 : Poussée des modifications passées dans l'objet
                UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.SetDefaultRunningDates(BATCH)
            End If
            ' <=== TTP 2043

            OK = BATCH.Run()
        End If
        ' Disposing removes the tray icon on success and on failure alike.
        MyIcon.Dispose()
        RunAutomatic = OK
    End Function

End Module

''' <summary>
''' Each field is created once, when the module is first used, and is shared by both modes.
''' </summary>
Friend Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GGExportGGExportGlobal_definst As New GGExport.GGExportGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication
End Module
