Option Strict Off
Option Explicit On

Imports GUIGImport.GDeclaration

''' <summary>
''' The import program's settings: the folder the imports read their files from (GGImport.ini) and
''' the picture behind the main window (GUIGImport.ini [Parameters] Picture).
''' </summary>
Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>The texts of the window (message domain EUIEDfrmConfig).</summary>
    Private Enum EfrmConfig
        ETitle = 1
        ElblImportPath = 2
        ElblPicture = 3
        ECmdOK = 4
        ECmdCancel = 5
    End Enum

    Friend WithEvents lblImportPath As New Label
    Friend WithEvents txtImportPath As New TextBox
    Friend WithEvents lblPicture As New Label
    Friend WithEvents txtPicture As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(460, 130)
        lblImportPath.SetBounds(10, 14, 120, 20)
        txtImportPath.SetBounds(135, 10, 315, 22)
        lblPicture.SetBounds(10, 48, 120, 20)
        txtPicture.SetBounds(135, 44, 315, 22)
        cmdOK.SetBounds(135, 88, 100, 30)
        cmdCancel.SetBounds(250, 88, 100, 30)
        cmdCancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lblImportPath, txtImportPath, lblPicture, txtPicture, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Function Caption(ByVal Id As EfrmConfig) As String
        Return GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConfig, Id)
    End Function

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Caption(EfrmConfig.ETitle)
        lblImportPath.Text = Caption(EfrmConfig.ElblImportPath)
        lblPicture.Text = Caption(EfrmConfig.ElblPicture)
        cmdOK.Text = Caption(EfrmConfig.ECmdOK)
        cmdCancel.Text = Caption(EfrmConfig.ECmdCancel)
        txtImportPath.Text = GGImportGGImportGlobal_definst.GGIMP.ImportPath
        txtPicture.Text = GGlobal.UI.PictureName
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If Not GGImportGGImportGlobal_definst.GGIMP.SaveImportPath(txtImportPath.Text.Trim()) OrElse
            Not GGlobal.Config.WriteString("Parameters", "Picture", txtPicture.Text.Trim()) Then
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, False, "")
            Return
        End If
        GGlobal.UI.PictureName = txtPicture.Text.Trim()
        DialogResult = DialogResult.OK
    End Sub
End Class
