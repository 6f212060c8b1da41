' Initialises the shared services for the interactive mode. The constructor fills the module-level
' Config, MMessage and MHelp fields declared in GGlobal, and the finalizer clears them again. Init
' must follow New because it reads those objects. It brings up the application, GUI, export and
' data layers in order behind a splash screen. It then loads the message file named in
' GUIGExport.ini and treats the picture and help settings as optional.
Imports GBasicCS.HandleException
Friend Class GGUIExport

    ''' <summary>
    ''' Read by Init from the Picture key of the Parameters section, and set to empty when that read
    ''' fails.
    ''' </summary>
    Friend PictureName As String

    ''=== Class Events ======================================================

    Private Sub Class_Initialize_Renamed()
        ' These assignments go to GGlobal's module fields, not to instance fields, so every user
        ' of Config, MMessage and MHelp sees the objects created here.
        Config = New GBasic.GConfig
        MMessage = New GBasic.GMMessage
        MHelp = New GBasic.GMHelp
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        Config = Nothing
        MMessage = Nothing
        MHelp = Nothing
    End Sub
    ''' <summary>
    ''' Clears the shared module fields when this instance is finalized, whichever code is still
    ''' using them.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

	Public Function Init() As Boolean

		'DESCRIPTION :  Initialisation globale de l'application
		'               (utilisation des variables globales)
		'               Initialisation des composants Cyborg
		'				Initialisation des modules de l'application
		'				Initialisation de l'aide en ligne
		'				Necessaire pour les applications utilisant une aide en ligne

		'PARAMETRES : /

		'RESULTAT :  Vrai ou faux

		'-----------------------------------------------------------------------------

		Dim Status As Boolean
        Dim sFileName As String = ""
        Dim sHelpFileName As String = ""

        Init = False

        ' GU.Init sits on the left of AndAlso, so it runs even if the application layer failed;
        ' its result is combined with the earlier one.
        Status = UpgradeSupport.GGPLApplication_definst.Init()

        Status = UpgradeSupport.GUIGUIGlobal_definst.GU.Init() AndAlso Status

        ' The splash is shown whatever Status is and is unloaded before Init returns.
        UpgradeSupport.GUIGUIGlobal_definst.GU.ShowSplash(GPLApplication.ApplicationEnum.GuiGExport)

        If (Status) Then
            ' Interactive mode passes False here, whereas RunAutomatic passes True.
            Status = UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.Init(False)
        End If
        If (Status) Then
            Status = UpgradeSupport.GDataGDGlobal_definst.GD.Init()
        End If

        If (Status) Then
            ' The ini path is built under GB.GPath.
            Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\GUIGExport.ini")
        End If
        If (Status) Then
            ' The message file name from the Database section is resolved under G7Path, so a value
            ' "msg.dat" gives G7Path\msg.dat; MMessage.Init is skipped if the read failed.
            Status = Config.ReadString("Database", "Message", "", sFileName, False)
            sFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & sFileName
            If (Status) Then
                Status = MMessage.Init(sFileName)
            End If
            ' A failed read or a failed MMessage.Init is reported once, with the class and method
            ' names, and Init then returns False.
            If Not Status Then
                UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GUIGExport", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
        End If

        If (Status) Then
            Status = Config.ReadString("Parameters", "Picture", "", PictureName, False)
            ' A missing picture setting is tolerated: the name is emptied and Status is forced
            ' back to True.
            If Not Status Then
                PictureName = ""
                Status = True
            End If
        End If

        If Status Then
            ' The result of this read is ignored; MHelp.FileName is set only when a non-empty name
            ' comes back.
            Config.ReadString("Help", "HelpFile", "", sHelpFileName, False)
            If sHelpFileName <> "" Then
                MHelp.FileName = UpgradeSupport.GBasicGBGlobal_definst.GB.GHelpPath & "\" & sHelpFileName
            End If
        End If
        UpgradeSupport.GUIGUIGlobal_definst.GU.UnloadSplash()


        Init = Status
    End Function

End Class
