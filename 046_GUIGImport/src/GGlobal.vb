' Starts the program and picks its mode. With no command-line arguments it initializes GGUIImport,
' shows the connection dialog and, on OK, runs the main form. With arguments it runs an unattended
' import whose only visible element is a tray icon. The unattended path chains its steps through
' one Boolean, each running only if the previous one succeeded. A second copy exits at once, and
' the resource manager is disposed on every path out of main.
Option Strict Off
Option Explicit On
Imports Torvozo.Internationalization
Module GGlobal


    Public UI As GGUIImport
    Public MMessage As GBasic.GMMessage
    Public Config As GBasic.GConfig
    Public MHelp As GBasic.GMHelp

    <STAThread()>
    Public Sub main()

        Call GBasicCS.HandleException.ActivateExceptionHandler()

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Try
            ' The process list includes this process, so an upper bound above zero means another
            ' copy is already running; Exit Sub still passes through the Finally block.
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
                Exit Sub
            End If

            Dim B As Boolean
            If Command() = "" Then
                UI = New GGUIImport
                ''''''''''''''''''''''''
                ' interface   d'import
                ''''''''''''''''''''''''
                B = UI.Init()
                If B Then
                    Dim F As New frmConnect
                    ' Cancelling the connection dialog ends the program without opening the main
                    ' form.
                    If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Application.Run(frmMain.DefInstance)
                    End If
                End If
            Else
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' traitement automatique
                ' ne doit pas avoir d'interface utilisateur
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                B = RunAutomatic()
            End If
        Finally
            ResourceFileManager.MyInstance.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Returns false unless every step succeeds and the import itself reports success.
    ''' </summary>
    Private Function RunAutomatic() As Boolean

        Dim LResultat As Boolean
        Dim LParam As New GBasic.GBString
        Dim LCompanyCodeParam As String = ""
        Dim LModeParam As String = ""
        Dim LAutomatic As Boolean 'mode automatique de traitement
        Dim LCashier As New GData.GCashier
        Dim LCashDesk As New GData.GCashDesk
        Dim LCompany As New GData.GCompany
        Dim LLockKey As New GBasic.GBString
        Dim LNotifier As New NotifyIcon
        Dim frmC As New frmConnect

        LParam.Value = Command()

        ' The argument is split at the comma into company code and mode; with no mode part
        ' LAutomatic is false and nothing is processed.
        Call LParam.Separate(",", LCompanyCodeParam, LModeParam, CompareMethod.Binary)
        LAutomatic = LModeParam <> ""

        'donner une icone au composant NotifyIcon
        LNotifier.Icon = frmC.Icon
        LNotifier.Visible = True

        If LAutomatic Then
            LAutomatic = GGImportGGImportGlobal_definst.GGIMP.Init(True)
        End If

        If LAutomatic Then
            LCashier.CompanyCode.Value = Trim(LCompanyCodeParam)
            ' Unattended runs always connect as the cashier code ADMIN for the given company.
            LCashier.Code.Value = "ADMIN"
            LAutomatic = GDataGDGlobal_definst.GD.FindCompany(LCashier.CompanyCode, LCompany)
        End If

        If LAutomatic Then
            LAutomatic = GBasicGBGlobal_definst.GB.LockKey(LLockKey)
        End If

        If LAutomatic Then
            LAutomatic = GDataGDGlobal_definst.GD.FindCashDeskWithLockKey(LCompany.Code, LLockKey, LCashDesk)
        End If

        If LAutomatic Then
            ' The result of InitAfterConnect is not checked, so the chain goes on even if it
            ' fails.
            Call GGImportGGImportGlobal_definst.GGIMP.InitAfterConnect(LCashier, LCashDesk, LCompany)
        End If

        If LAutomatic Then
            If Not GBasicGBGlobal_definst.GB.IsSeasonCurrent() Then
                'si la saison active n'est pas la saison eourante , on stoppe le traitement d'import
                Dim LLogFile As New GBasic.GLogFile
                Dim LLogFilePath As String

                ' The stop is recorded in GUIGGImport.log under the log folder of G7Path before
                ' the chain is ended.
                LLogFilePath = GBasicGBGlobal_definst.GB.G7Path & "\log\GUIGGImport.log"

                Call LLogFile.Init(LLogFilePath)
                LLogFile.Log("La saison active n'est pas la saison courante, le traitement d'import " & Trim(LModeParam) & " est stoppé", True, True)
                Call LLogFile.CloseLog()

                LAutomatic = False

            End If
        End If

        If LAutomatic Then
            LResultat = GGImportGGImportGlobal_definst.GGIMP.RunAutomatic(Trim(LModeParam))
        End If

        Call LNotifier.Dispose()

        Return LResultat

    End Function

End Module
