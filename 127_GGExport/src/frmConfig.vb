Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The settings window of the export and import programs: the folder of the engine's files (in the
''' engine's settings) and the picture behind the program's main window (the program's settings,
''' [Parameters] Picture). Its texts are the messages of the program's domain Domain; the program's
''' own frmConfig gives it these.
''' </summary>
Public Class frmConfig
    Inherits Form

    ''' <summary>The texts of the window.</summary>
    Private Enum EfrmConfig
        ETitle = 1
        ElblFolder = 2
        ElblPicture = 3
        ECmdOK = 4
        ECmdCancel = 5
    End Enum

    Protected Friend WithEvents lblFolder As New Label
    Protected Friend WithEvents txtFolder As New TextBox
    Protected Friend WithEvents lblPicture As New Label
    Protected Friend WithEvents txtPicture As New TextBox
    Protected Friend WithEvents cmdOK As New Button
    Protected Friend WithEvents cmdCancel As New Button

    Private ReadOnly mvarMessage As GMMessage
    Private ReadOnly mvarDomain As Integer
    Private ReadOnly mvarEngine As GGFileEngine
    Private ReadOnly mvarConfig As GConfig
    Private ReadOnly mvarPicture As Func(Of String)
    Private ReadOnly mvarSetPicture As Action(Of String)

    ''' <param name="Config">The program's settings.</param>
    ''' <param name="Picture">Reads the program's picture; SetPicture changes it.</param>
    Public Sub New(ByVal Message As GMMessage, ByVal Domain As Integer, ByVal Engine As GGFileEngine, ByVal Config As GConfig, ByVal Picture As Func(Of String), ByVal SetPicture As Action(Of String))
        MyBase.New()
        mvarMessage = Message
        mvarDomain = Domain
        mvarEngine = Engine
        mvarConfig = Config
        mvarPicture = Picture
        mvarSetPicture = SetPicture
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(460, 130)
        lblFolder.SetBounds(10, 14, 120, 20)
        txtFolder.SetBounds(135, 10, 315, 22)
        lblPicture.SetBounds(10, 48, 120, 20)
        txtPicture.SetBounds(135, 44, 315, 22)
        cmdOK.SetBounds(135, 88, 100, 30)
        cmdCancel.SetBounds(250, 88, 100, 30)
        cmdCancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lblFolder, txtFolder, lblPicture, txtPicture, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Function Caption(ByVal Id As EfrmConfig) As String
        Return mvarMessage.FindMessage(mvarDomain, Id)
    End Function

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Caption(EfrmConfig.ETitle)
        lblFolder.Text = Caption(EfrmConfig.ElblFolder)
        lblPicture.Text = Caption(EfrmConfig.ElblPicture)
        cmdOK.Text = Caption(EfrmConfig.ECmdOK)
        cmdCancel.Text = Caption(EfrmConfig.ECmdCancel)
        txtFolder.Text = mvarEngine.Folder
        txtPicture.Text = mvarPicture()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If Not mvarEngine.SaveFolder(txtFolder.Text.Trim()) OrElse
            Not mvarConfig.WriteString("Parameters", "Picture", txtPicture.Text.Trim()) Then
            GUI.GErrorMessage.Display(GB.Error, False, "")
            Return
        End If
        mvarSetPicture(txtPicture.Text.Trim())
        DialogResult = DialogResult.OK
    End Sub
End Class
