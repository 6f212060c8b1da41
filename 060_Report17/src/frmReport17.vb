' Menu form for specific reports: on load it wraps the status bar and builds the window title from
' the active season label and the cashier code, and its menu items either open a modal dialog or
' close the form. Each Popup handler forwards to its Click handler, so opening the menu runs the
' same action as clicking it.
Imports VB = Microsoft.VisualBasic

Friend Class frmReport17
    Inherits System.Windows.Forms.Form
    Public MyStatusBar As GUI.GStatusBar

    Private Sub frmReport17_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' MyStatusBar is public but set only here, so any code reading it before Load sees
        ' Nothing.
        MyStatusBar = New GUI.GStatusBar(StatBar)
        Me.Text = "TORVOZO - Etats spécifiques : " & GBasicGBGlobal_definst.GB.ActiveSeasonLabel & " [GALMELIN :  " & UI.Cashier.Code.Value & "]"
    End Sub

    Public Sub mnuOrigine_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOrigine.Popup
        mnuOrigine_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuOrigine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOrigine.Click
        Dim f As New frmOrigine
        ' ShowDialog blocks until the dialog closes, and a form shown modally is hidden rather
        ' than disposed on close, so the explicit Dispose releases it.
        f.ShowDialog()
        f.Dispose()
    End Sub

    Public Sub mnuQuit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Popup
        mnuQuit_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Click
        Me.Close()
    End Sub

    Public Sub mnuToutCompris_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToutCompris.Popup
        mnuToutCompris_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuToutCompris_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToutCompris.Click
        Dim f As New frmToutCompris
        f.ShowDialog()
        f.Dispose()
    End Sub
End Class
