Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The login: a cashier of the site's company with his password (GD.Connect). OK ends the dialog
''' with Program.Cashier and Program.Company set; a refused login shows why and stays open.
''' </summary>
Friend Class frmConnect
    Inherits Form

    Friend WithEvents txtUser As New TextBox With {.Location = New Point(120, 12), .Width = 140}
    Friend WithEvents txtPassword As New TextBox With {.Location = New Point(120, 40), .Width = 140, .UseSystemPasswordChar = True}
    Friend WithEvents cmdOK As New Button With {.Location = New Point(104, 76)}
    Friend WithEvents cmdCancel As New Button With {.Location = New Point(186, 76)}

    Public Sub New()
        Text = "GLauncher"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(280, 112)
        cmdOK.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        Controls.AddRange(New Control() {New Label With {.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode), .Location = New Point(12, 15)},
                                         New Label With {.Text = "Mot de passe", .Location = New Point(12, 43)},
                                         txtUser, txtPassword, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim CashDesk As New GCashDesk
        Dim FoundCompany As New GCompany
        Dim FoundCashier As New GCashier
        ' The company is the one GData was started for (GD.CompanyCode), not one typed in; the
        ' login is tried only if that company is found.
        If GDataGlobal.GD.FindCompany(GDataGlobal.GD.CompanyCode, FoundCompany) AndAlso
           GDataGlobal.GD.Connect(FoundCompany.Code, New GBString(txtUser.Text), New GBString(txtPassword.Text), True, FoundCashier, CashDesk) Then
            Program.Company = FoundCompany
            Program.Cashier = FoundCashier
            ' Setting DialogResult on a modal form closes it and makes ShowDialog return OK to
            ' Program.Main.
            DialogResult = DialogResult.OK
        Else
            GUI.GErrorMessage.Display(GDataGlobal.GD.Error)
        End If
    End Sub
End Class
