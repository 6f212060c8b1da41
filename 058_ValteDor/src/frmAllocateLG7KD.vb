Option Strict Off
Option Explicit On

''' <summary>
''' Gives a loyalty key card to its client: the number is chosen among NumBadges (the badges the
''' caller offers) or typed, and becomes NumCard on OK; Cancel leaves NumCard empty.
''' </summary>
Friend Class frmAllocateLG7KD
    Inherits frmAllocateLG7

    Private Enum EfrmAllocateLG7KD
        ETitle
        ElblNumCard
    End Enum

    Public NumBadges As Collection

    Friend WithEvents cboNumCard As New System.Windows.Forms.ComboBox With {.Name = "cboNumCard"}

    Public Sub New()
        MyBase.New()
        Place(cboNumCard)
    End Sub

    Private Sub frmAllocateLG7KD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7KD, EfrmAllocateLG7KD.ETitle)
        lblNumCard.Text = GGlobal.MMessage.FindMessage(GDeclaration.EValteDorDomain.EGWGCSDfrmAllocateLG7KD, EfrmAllocateLG7KD.ElblNumCard)
        If NumBadges IsNot Nothing Then
            For Each Badge As Object In NumBadges
                cboNumCard.Items.Add(CStr(Badge))
            Next
            If cboNumCard.Items.Count > 0 Then cboNumCard.SelectedIndex = 0
        End If
    End Sub
End Class
