Option Strict Off
Option Explicit On

''' <summary>
''' The loyalty card dialogs' common part: the number's label, its box (the dialog's own, given to
''' Place), OK (enabled once a number is there) and Cancel. On OK the number, as CardNumber reads
''' it, becomes NumCard; Cancel leaves NumCard empty.
''' </summary>
Friend Class frmAllocateLG7
    Inherits System.Windows.Forms.Form

    Public frmMain As System.Windows.Forms.Form
    Public NumCard As New GBasic.GBString

    Friend WithEvents lblNumCard As New System.Windows.Forms.Label
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend WithEvents cmdCancel As New System.Windows.Forms.Button
    Private WithEvents NumCardBox As System.Windows.Forms.Control

    Public Sub New()
        MyBase.New()
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(330, 90)
        lblNumCard.SetBounds(10, 14, 120, 20)
        cmdOK.SetBounds(154, 52, 80, 27)
        cmdOK.Name = "cmdOK"
        cmdCancel.SetBounds(240, 52, 80, 27)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    ''' <summary>Puts the dialog's number box beside its label, before the buttons.</summary>
    Protected Sub Place(ByVal Box As System.Windows.Forms.Control)
        NumCardBox = Box
        Box.SetBounds(135, 12, 185, 22)
        Controls.AddRange(New System.Windows.Forms.Control() {lblNumCard, Box, cmdOK, cmdCancel})
    End Sub

    ''' <summary>The number NumCard gets for the one typed.</summary>
    Protected Overridable Function CardNumber(ByVal Typed As String) As String
        Return Typed
    End Function

    ''' <summary>The buttons' texts, then the dialog's own Load (its title, label and box), then OK's state.</summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        NumCard.Value = ""
        MyBase.OnLoad(e)
        UpdateContext()
    End Sub

    Private Sub NumCardBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumCardBox.TextChanged
        UpdateContext()
    End Sub

    Private Sub UpdateContext()
        cmdOK.Enabled = Trim(NumCardBox.Text) <> ""
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        NumCard.Value = CardNumber(Trim(NumCardBox.Text))
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
