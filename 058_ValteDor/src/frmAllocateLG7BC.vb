Option Strict Off
Option Explicit On

''' <summary>
''' Gives a loyalty barcode card to its client: the number scanned or typed (the keys of an AZERTY
''' keyboard's digit row are read as their digits) becomes NumCard on OK; Cancel leaves NumCard
''' empty. WindowMode tells whether the client window or the sale asks (its title).
''' </summary>
Friend Class frmAllocateLG7BC
    Inherits System.Windows.Forms.Form

    Private Enum EfrmAllocateLG7BC
        ETitleClient
        ETitleSale
        ElblNumCard
    End Enum

    Public frmMain As System.Windows.Forms.Form
    Public WindowMode As GDeclaration.EWindowMode
    Public NumCard As New GBasic.GBString

    Friend WithEvents lblNumCard As New System.Windows.Forms.Label
    Friend WithEvents txtNumCard As New System.Windows.Forms.TextBox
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
        txtNumCard.SetBounds(135, 12, 185, 22)
        txtNumCard.Name = "txtNumCard"
        cmdOK.SetBounds(154, 52, 80, 27)
        cmdOK.Name = "cmdOK"
        cmdCancel.SetBounds(240, 52, 80, 27)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Controls.AddRange(New System.Windows.Forms.Control() {lblNumCard, txtNumCard, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub frmAllocateLG7BC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7BC, IIf(WindowMode = GDeclaration.EWindowMode.EWMSale, EfrmAllocateLG7BC.ETitleSale, EfrmAllocateLG7BC.ETitleClient))
        lblNumCard.Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7BC, EfrmAllocateLG7BC.ElblNumCard)
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        NumCard.Value = ""
        UpdateContext()
    End Sub

    Private Sub txtNumCard_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNumCard.TextChanged
        UpdateContext()
    End Sub

    Private Sub UpdateContext()
        cmdOK.Enabled = Trim(txtNumCard.Text) <> ""
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        NumCard.Value = GGCardSystemGCSGlobal_definst.GGCS.TransformBarCode(Trim(txtNumCard.Text))
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
