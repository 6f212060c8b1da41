Option Strict Off
Option Explicit On

Imports GUIGExport.GDeclaration

''' <summary>
''' The export program's settings: the folder the exports write their files in (GGExport.ini) and
''' the picture behind the main window (GUIGExport.ini [Parameters] Picture).
''' </summary>
Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>The texts of the window (message domain EUIEDfrmConfig).</summary>
    Private Enum EfrmConfig
        ETitle = 1
        ElblExportPath = 2
        ElblPicture = 3
        ECmdOK = 4
        ECmdCancel = 5
    End Enum

    Friend WithEvents lblExportPath As New Label
    Friend WithEvents txtExportPath As New TextBox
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
        lblExportPath.SetBounds(10, 14, 120, 20)
        txtExportPath.SetBounds(135, 10, 315, 22)
        lblPicture.SetBounds(10, 48, 120, 20)
        txtPicture.SetBounds(135, 44, 315, 22)
        cmdOK.SetBounds(135, 88, 100, 30)
        cmdCancel.SetBounds(250, 88, 100, 30)
        cmdCancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lblExportPath, txtExportPath, lblPicture, txtPicture, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Function Caption(ByVal Id As EfrmConfig) As String
        Return GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConfig, Id)
    End Function

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Caption(EfrmConfig.ETitle)
        lblExportPath.Text = Caption(EfrmConfig.ElblExportPath)
        lblPicture.Text = Caption(EfrmConfig.ElblPicture)
        cmdOK.Text = Caption(EfrmConfig.ECmdOK)
        cmdCancel.Text = Caption(EfrmConfig.ECmdCancel)
        txtExportPath.Text = UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.ExportPath
        txtPicture.Text = GGlobal.UI.PictureName
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If Not UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP.SaveExportPath(txtExportPath.Text.Trim()) OrElse
            Not GGlobal.Config.WriteString("Parameters", "Picture", txtPicture.Text.Trim()) Then
            GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, False, "")
            Return
        End If
        GGlobal.UI.PictureName = txtPicture.Text.Trim()
        DialogResult = DialogResult.OK
    End Sub
End Class
