' Confirms the bank-deposit date. The form shows Gesept.dinit in a locked picker and unlocks it
' only after the password from BaseInter.DonneMdp is typed. OK then writes the picker's date back
' and closes the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GBD = GBasic.GBGlobal
Imports GAC = GAccount.GAGlobal
Friend Class FrmConfDate
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Filled on load with the date in Gesept.dinit before any change.
    ''' </summary>
    Public datesave As Date 'Renvoie la date traitée pour Rémise a la banque

    Private Sub CmdChDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdChDate.Click
        TxtMdp.Visible = True
        LblMdp.Visible = True
        ' With the button disabled, the password step cannot be restarted.
        CmdChDate.Enabled = False
        TxtMdp.Enabled = True
        TxtMdp.Focus()
    End Sub

    Private Sub CmndOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmndOK.Click
        If TxtMdp.Enabled = True Then
            ' A wrong password leaves the box enabled and the picker locked, so the user can try
            ' again.
            If TxtMdp.Text = BaseInter.DonneMdp Then
                DatePckr.Enabled = True
                DatePckr.Focus()
                TxtMdp.Enabled = False
            End If
        Else
            Cursor.Current = Cursors.WaitCursor

            ' This branch runs once the password box is disabled, as after a correct password. The
            ' picker's value replaces Gesept.dinit whether or not it was changed.
            Gesept.dinit.Value = DatePckr.Value
            Me.Close()

        End If 
    End Sub

    Private Sub FrmConfDate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.Default
        BaseInter.VraiRemise = True
        datesave = Gesept.dinit.Value
        TxtMdp.Visible = False
        LblMdp.Visible = False
        ' The picker starts on the current date and stays locked until CmndOK_Click accepts the
        ' password.
        DatePckr.Value = Gesept.dinit.Value
        DatePckr.Enabled = False
    End Sub


End Class
