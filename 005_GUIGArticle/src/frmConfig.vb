' Edits the path of the main window's background picture in a fixed dialog. Load fills the box
' from UI.PictureName, the browse button can replace it, and OK trims the path, stores it in
' UI.PictureName and Config, then applies it. Cancel closes without touching either.
Option Strict Off
Option Explicit On

''' <summary>
''' The article program's settings: the background picture of the main window, saved in
''' GUIGArticle.ini [Parameters] Picture (the one GGUIGArticle.Init reads).
''' </summary>
Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    Private WithEvents lblPicture As New System.Windows.Forms.Label
    Private WithEvents txtPicture As New System.Windows.Forms.TextBox
    Private WithEvents cmdSearch As New System.Windows.Forms.Button
    Private WithEvents cmdOK As New System.Windows.Forms.Button
    Private WithEvents cmdCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        lblPicture.SetBounds(12, 15, 120, 20)
        txtPicture.SetBounds(135, 12, 300, 23)
        cmdSearch.SetBounds(440, 11, 30, 25)
        cmdSearch.Text = "..."
        cmdOK.SetBounds(135, 50, 101, 30)
        cmdCancel.SetBounds(260, 50, 101, 30)
        ' This DialogResult closes the dialog without a click handler.
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Controls.AddRange(New System.Windows.Forms.Control() {lblPicture, txtPicture, cmdSearch, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        ClientSize = New System.Drawing.Size(482, 92)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConfig, 0)
        lblPicture.Text = MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConfig, 1)
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        txtPicture.Text = UI.PictureName
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Dim fileName As String = txtPicture.Text
        ' The box changes only when PicBrowser returns True, so a cancelled browse keeps the typed
        ' path.
        If GUI.GGUI.PicBrowser(fileName) Then txtPicture.Text = fileName
    End Sub

    ''' <summary>Saves the picture and shows it at once behind the main window, as its Load would.</summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Trimming turns a blank box into "", which removes the picture below.
        UI.PictureName = Trim(txtPicture.Text)
        Config.WriteString("Parameters", "Picture", UI.PictureName)
        ' For an admin cashier the picture is only saved, not applied now.
        If Not UI.Cashier.IsAdmin() Then
            Try
                ' FromFile throws for a missing or unreadable file. The handler then clears the
                ' background, but the bad name stays saved.
                frmArticle.DefInstance.BackgroundImage = If(UI.PictureName = "", Nothing, System.Drawing.Image.FromFile(UI.PictureName))
            Catch
                frmArticle.DefInstance.BackgroundImage = Nothing
            End Try
        End If
        ' OK tells the caller of ShowDialog that the setting changed.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
