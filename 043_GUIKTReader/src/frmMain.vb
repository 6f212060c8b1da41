''' <summary>
''' Main window whose menu captions come from the message catalogue in the frmMain domain. The
''' captions load on Load and reload after the configuration dialog only if the message language
''' changed. The About, Config, Download and Quit menus forward their Popup events to their Click
''' handlers. Download opens the serial port, calls LoadPPO and shows the download dialog modally.
''' It closes the port after LoadPPO fails or the dialog ends, but a failed OpenPort exits without
''' closing. About shows a fixed version box titled with the localized title. Quit closes the form,
''' which ends Application.Run in Main.
''' </summary>
Friend Class frmMain
	Private Enum EMsg
		ETitle = 0
		EmnuProgram
		EmnuKeyTerminal
		EmnuAbout
		EmnuConfig
		EmnuQuit
		EmnuDownload
	End Enum
	Const MSGDOM As [Global].EDomain = [Global].EDomain.EDfrmMain

	Public Sub New()
		MyBase.New()
		Call InitializeComponent()
	End Sub

	Private Sub LoadMessage()
        Me.Text = MMsg.GetMsg(MSGDOM, EMsg.ETitle)
        Me.mnuProgram.Text = MMsg.GetMsg(MSGDOM, EMsg.EmnuProgram)
        Me.mnuKeyTerminal.Text = MMsg.GetMsg(MSGDOM, EMsg.EmnuKeyTerminal)
        Me.mnuConfig.Text = MMsg.GetMsg(MSGDOM, EMsg.EmnuConfig)
        Me.mnuQuit.Text = MMsg.GetMsg(MSGDOM, EMsg.EmnuQuit)
        Me.mnuDownload.Text = MMsg.GetMsg(MSGDOM, EMsg.EmnuDownload)
        Me.mnuAbout.Text = MMsg.GetMsg(MSGDOM, EMsg.EmnuAbout)
    End Sub
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call LoadMessage()
    End Sub
	Public Sub mnuAbout_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Popup
        Call mnuAbout_Click(eventSender, eventArgs)
    End Sub
	Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        MsgBox("GUIKTReader" & " Version " & "1.1", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MMsg.GetMsg(MSGDOM, EMsg.ETitle))
    End Sub
	Public Sub mnuConfig_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Popup
        Call mnuConfig_Click(eventSender, eventArgs)
    End Sub
	Public Sub mnuConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Click
        Dim strPrevLanguage As String
        strPrevLanguage = MMsg.strLanguage
        Dim frm As New frmConfig
        frm.ShowDialog()
        frm.Dispose()
        If strPrevLanguage <> MMsg.strLanguage Then
            Call LoadMessage()
        End If
    End Sub
	Public Sub mnuDownload_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDownload.Popup
        Call mnuDownload_Click(eventSender, eventArgs)
    End Sub
	Public Sub mnuDownload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDownload.Click
        If OpenPort() = False Then Exit Sub
        If Not LoadPPO() Then
            ClosePort()
            Exit Sub
        End If
        Dim frm As New frmDownload
        frm.ShowDialog()
        frm.Dispose()
        ClosePort()
    End Sub
	Public Sub mnuQuit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Popup
        Call mnuQuit_Click(eventSender, eventArgs)
    End Sub
	Public Sub mnuQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Click
        Me.Close()
    End Sub
End Class
