' Configuration dialog for the background picture path. Load clears Modify and fills the captions
' from the message table. Clicking the path box or a successful browse marks a change. OK saves
' the path to the "Parameters" section, keeps it on the UI object and, for non-admin cashiers,
' reloads the main window background. Cancel sets Cal so that the Closing handler can ask before
' discarding a pending change.
Option Strict Off
Option Explicit On

Friend Class frmConfig
	Inherits System.Windows.Forms.Form
	
#Region "members"

    ''' <summary>
    ''' Each value is the message ID passed to FindMessage in the config domain, so the numbers must
    ''' match the message table.
    ''' </summary>
    Private Enum ELabel
        ETitle = 0
        ELOK = 1
        ELCancel = 2
        ELHelp = 3
        EPathPict = 4
        EcmdSearch = 5
        Edt = 6
        EPicture = 7
    End Enum

    Const CCASHDESK As Short = 0
    Const CLABEL As Short = 1
    Const CPATH As Short = 2
    Const CMODEM As Short = 3
    Const CCURRENT As Short = 4

    Private CardConfigs As New Collection

    ''' <summary>
    ''' Becomes true once the path box is clicked or a file is browsed; OK saves only when it is
    ''' set.
    ''' </summary>
    Private Modify As Boolean
    ''' <summary>
    ''' Set only by Cancel, so the discard prompt appears only for a close that comes from Cancel.
    ''' </summary>
    Private Cal As Boolean
    Private dt As String

#End Region

#Region "Form Code"

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Cal = True
        Close()
    End Sub

#Region "button Code"

    Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdHelp.Click

        Call GGlobal.MHelp.DisplayTopic(CInt(Handle.ToInt32()), "GUICard_Configuration.htm")
    End Sub
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim OK As Boolean

        OK = True
        If Modify Then
            Cursor = System.Windows.Forms.Cursors.Default

            GGlobal.Config.WriteString("Parameters", "Picture", mskLogo.Text)
            ' The trimmed path goes to the UI object, while the untrimmed text is the value
            ' written to the config.
            GGlobal.UI.PictureName = Trim(mskLogo.Text)

            ' For admin sessions the setting is saved but the current background is left alone.
            If Not GGlobal.UI.Cashier.IsAdmin Then
                If (GGlobal.UI.PictureName = "") = False Then
                    Try
                        ' FromFile throws on a missing or unreadable file; the Catch then clears
                        ' the background instead.
                        GGlobal.MDIMainWindow.BackgroundImage = Image.FromFile(GGlobal.UI.PictureName)
                    Catch
                        GGlobal.MDIMainWindow.BackgroundImage = Nothing
                    End Try
                Else
                    GGlobal.MDIMainWindow.BackgroundImage = Nothing
                End If
            End If

            Cursor = System.Windows.Forms.Cursors.WaitCursor
        End If
        ' OK is never set to False, so this always closes.
        If OK Then Me.Close()
    End Sub
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click

        ' A chosen file sets Modify; a cancelled browser leaves it as it was.
        If GUI.GGUI.PicBrowser(mskLogo.Text) Then Modify = True
    End Sub

#End Region
    Private Sub frmConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Modify = False
        LoadMessage()
        mskLogo.Text = GGlobal.UI.PictureName
    End Sub

    Private Sub LoadMessage()

        Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, CInt(ELabel.ETitle))
        cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, CInt(ELabel.ELOK))
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, CInt(ELabel.ELCancel))
        CmdHelp.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, CInt(ELabel.ELHelp))
        lblPathPict.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, CInt(ELabel.EPathPict))
        cmdSearch.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, CInt(ELabel.EcmdSearch)) & " ..."
        dt = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, CInt(ELabel.Edt)) & " ..."
    End Sub

    Private Sub frmConfig_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' If the user answers No, the close is cancelled and Cal is cleared, so a later OK closes
        ' without a prompt.
        If Modify And Cal Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                Cal = False
            End If
        End If
    End Sub

    Private Sub mskLogo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLogo.Click
        ' A click counts as a change even if the text stays the same.
        Modify = True
    End Sub

#End Region


    
End Class
