Option Strict Off
Option Explicit On

''' <summary>
''' The states program's shared settings and messages, and its start: GGUIState.Init, the accounts
''' of the company GData found, then the main window.
''' </summary>
Module GGlobal
    Public Config As GBasic.GConfig
    Public MMessage As GBasic.GMMessage

    <STAThread()> Public Sub Main()
        If Not New GGUIState().Init() Then Exit Sub
        If Not GAccountGAGlobal_definst.GA.Init(GDataGDGlobal_definst.GD.CompanyCode) Then
            MsgBox("Erreur initialisation GACCOUNT")
            Exit Sub
        End If
        Application.Run(MDIaccueil.DefInstance)
    End Sub
End Module
