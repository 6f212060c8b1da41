Option Explicit On
Option Strict On

''' <summary>
''' Asks for a barcode: the scanner (a keyboard wedge) or the keyboard types it in, Enter takes it.
''' Its texts are the driver's messages (domain EReadBarCode).
''' </summary>
Friend Class frmReadBarCode
    Inherits Form

    Private Enum ELabel
        ELCaption = 0
        ELlblBarCode = 1
        ELcmdOK = 2
        ELcmdCancel = 3
    End Enum

    Friend WithEvents lblBarCode As New Label With {.Location = New Drawing.Point(8, 12), .AutoSize = True}
    Friend WithEvents txtBarCode As New TextBox With {.Location = New Drawing.Point(8, 32), .Width = 280}
    Friend WithEvents cmdOK As New Button With {.Location = New Drawing.Point(112, 64), .Width = 85, .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Location = New Drawing.Point(203, 64), .Width = 85, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ClientSize = New Drawing.Size(296, 96)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        TopMost = True
        Controls.AddRange(New Control() {lblBarCode, txtBarCode, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Shared Function Message(ByVal Code As ELabel) As String
        Return MMessage.FindMessage(EGDrvBarCodeDomain.EReadBarCode, Code)
    End Function

    Private Sub frmReadBarCode_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Message(ELabel.ELCaption)
        lblBarCode.Text = Message(ELabel.ELlblBarCode)
        cmdOK.Text = Message(ELabel.ELcmdOK)
        cmdCancel.Text = Message(ELabel.ELcmdCancel)
        ActiveControl = txtBarCode
    End Sub

    ''' <summary>Shows the window until a barcode is taken: the barcode, "" when the operator cancels.</summary>
    Public Function Display() As String
        If ShowDialog() <> DialogResult.OK Then Return ""
        Return txtBarCode.Text.Trim()
    End Function
End Class
