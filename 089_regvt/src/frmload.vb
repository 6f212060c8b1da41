' Startup form. On load it initialises the shared libraries, reading settings from regvt.ini under
' the G7 path, and checks the operator code and the season. Go stays enabled only if all of these
' checks pass. Go sets the action to "Remi", runs ControlePV, then hides this form and shows the
' processing form modally.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GBD = GBasic.GBGlobal
Imports GDT = GData.GDGlobal
Imports GGC = GGCLient.GGCGlobal
Imports GAC = GAccount.GAGlobal
Friend Class FrmLoad
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' End stops the whole application at once.
	''' </summary>
	Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        End
	End Sub

    Private Sub CmdGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdGo.Click
        ' Go is disabled first so that further clicks during the run cannot start the work again.
        CmdGo.Enabled = False

        General.Action = "Remi"
        ControlePV()
        Me.Hide()
        ' ShowDialog blocks until the processing form closes, and only then does this form close.
        FrmPrcss.DefInstance.ShowDialog()
        Me.Close()
    End Sub

	Private Sub FrmLoad_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim IniPath As String
        System.Windows.Forms.Application.EnableVisualStyles()
		GBasicGBGlobal_definst.GB.Init(True)
		IniPath = GBasicGBGlobal_definst.GB.G7Path & "\specific\interfac\regvt.ini"
		' A failed ini or operator-code check disables Go and exits before the later libraries are
		' initialised.
		If init(IniPath) = False Then 
			MsgBox("fichier d'initialisation manquant", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            CmdGo.Enabled = False
            Exit Sub
        End If
        GDataGDGlobal_definst.GD.Init()
        GGCLientGGCGlobal_definst.GGC.Init(False, "")
        If NumExploit(CCode.Value) = False Then
            MsgBox("code exploitant inconnu", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly)
            CmdGo.Enabled = False
            Exit Sub
        End If

        ' A season mismatch does not exit, unlike the checks above, so GA.Init still runs while Go
        ' stays disabled.
        If GBasicGBGlobal_definst.GB.IsSeasonCurrent = False Then
            MsgBox("La saison active n'est pas la saison courante", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly)
            CmdGo.Enabled = False


        End If
        GAccountGAGlobal_definst.GA.Init(CCode)

	End Sub
End Class
