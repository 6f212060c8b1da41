Option Strict Off
Option Explicit On

''' <summary>
''' Gives a loyalty key card to its client: the number is chosen among NumBadges (the badges the
''' caller offers) or typed, and becomes NumCard on OK; Cancel leaves NumCard empty.
''' </summary>
Friend Class frmAllocateLG7KD
    Inherits System.Windows.Forms.Form

    Private Enum EfrmAllocateLG7KD
        ETitle
        ElblNumCard
    End Enum

    Public frmMain As System.Windows.Forms.Form
    Public NumBadges As Collection
    Public NumCard As New GBasic.GBString

    Friend WithEvents lblNumCard As New System.Windows.Forms.Label
    Friend WithEvents cboNumCard As New System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend WithEvents cmdCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(330, 90)
        lblNumCard.SetBounds(10, 14, 120, 20)
        cboNumCard.SetBounds(135, 12, 185, 22)
        cboNumCard.Name = "cboNumCard"
        cmdOK.SetBounds(154, 52, 80, 27)
        cmdOK.Name = "cmdOK"
        cmdCancel.SetBounds(240, 52, 80, 27)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Controls.AddRange(New System.Windows.Forms.Control() {lblNumCard, cboNumCard, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub frmAllocateLG7KD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7KD, EfrmAllocateLG7KD.ETitle)
        lblNumCard.Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7KD, EfrmAllocateLG7KD.ElblNumCard)
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        NumCard.Value = ""
        If NumBadges IsNot Nothing Then
            For Each Badge As Object In NumBadges
                cboNumCard.Items.Add(CStr(Badge))
            Next
            If cboNumCard.Items.Count > 0 Then cboNumCard.SelectedIndex = 0
        End If
        UpdateContext()
    End Sub

    Private Sub cboNumCard_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNumCard.TextChanged
        UpdateContext()
    End Sub

    Private Sub UpdateContext()
        cmdOK.Enabled = Trim(cboNumCard.Text) <> ""
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        NumCard.Value = Trim(cboNumCard.Text)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
