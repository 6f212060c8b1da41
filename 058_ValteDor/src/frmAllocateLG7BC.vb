Option Strict Off
Option Explicit On

''' <summary>
''' Gives a loyalty barcode card to its client: the number scanned or typed (the keys of an AZERTY
''' keyboard's digit row are read as their digits) becomes NumCard on OK; Cancel leaves NumCard
''' empty. WindowMode tells whether the client window or the sale asks (its title).
''' </summary>
Friend Class frmAllocateLG7BC
    Inherits frmAllocateLG7

    Private Enum EfrmAllocateLG7BC
        ETitleClient
        ETitleSale
        ElblNumCard
    End Enum

    Public WindowMode As GDeclaration.EWindowMode

    Friend WithEvents txtNumCard As New System.Windows.Forms.TextBox With {.Name = "txtNumCard"}

    Public Sub New()
        MyBase.New()
        Place(txtNumCard)
    End Sub

    Private Sub frmAllocateLG7BC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7BC, IIf(WindowMode = GDeclaration.EWindowMode.EWMSale, EfrmAllocateLG7BC.ETitleSale, EfrmAllocateLG7BC.ETitleClient))
        lblNumCard.Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7BC, EfrmAllocateLG7BC.ElblNumCard)
    End Sub

    Protected Overrides Function CardNumber(ByVal Typed As String) As String
        Return GGCardSystemGCSGlobal_definst.GGCS.TransformBarCode(Typed)
    End Function
End Class
