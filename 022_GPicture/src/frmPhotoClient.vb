' A dialog that shows a live webcam preview, takes a snapshot and saves it as a JPEG to the
' caller's PathFile. Load finds the camera and starts the preview, and Capture puts a frame in
' picDisplay and enables OK. OK saves the image and closes without asking. A close after an
' unsaved capture asks for confirmation. Closing stops the camera, hides the form and refreshes
' frmMain, and the caller is left to dispose it.
Imports VB = Microsoft.VisualBasic
Imports GBasicCS

Friend Class frmPhotoClient

    Private Enum ELabel
        ETitle
        EcmdOK
        EcmdCancel
        EcmdCapture

        ''' <summary>
        ''' These values are message ids looked up under the EGDPfrmPhotoClient domain.
        ''' </summary>
        EmsgCancelTitle = 6
        EmsgCancelQuestion = 7
    End Enum

    Public frmMain As Form
    Public PathFile As GBasic.GBString

    Dim modify As Boolean
    Dim OKCapture As Boolean
    Private _webcam As WebCamDevice
    ' ----------------------------------------------------------------
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdCapture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCapture.Click
        Dim img As System.Drawing.Bitmap
        img = Helper.CaptureBitmap(_webcam)
        ' With no frame, OKCapture stays unchanged, so OK keeps its earlier state.
        If img Is Nothing Then Exit Sub
        OKCapture = True
        modify = True
        picDisplay.Image = img
        UpdateContext()
        cmdOK.Focus()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If OKCapture Then
            ' Image.Save does not create folders, so GB.Temp is created before the save.
            GBasicGBGlobal_definst.GB.MakeDirectory(GBasicGBGlobal_definst.GB.Temp)
            picDisplay.Image.Save(IO.Path.GetFullPath(PathFile.Value), Imaging.ImageFormat.Jpeg) ' GDI+ takes the path as it is: Mono maps its \ first
        End If
        ' Clearing modify stops Closing from asking whether to discard the capture that was just
        ' saved.
        modify = False
        Me.Close()
    End Sub

    Private Sub frmPhotoClient_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Errors are ignored so that a failed focus call cannot raise while the form activates.
        On Error Resume Next
        cmdCapture.Focus()
    End Sub

    Private Sub frmPhotoClient_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()
        OKCapture = False
        modify = False
        _webcam = Helper.GetWebCam()
        If Not _webcam Is Nothing Then
            ' If the preview cannot attach, the device is dropped, and UpdateContext then disables
            ' Capture.
            If Not _webcam.ShowWindow(Me.picCapture) Then _webcam = Nothing
        End If
        UpdateContext()
    End Sub
    Private Sub LoadMessage()
        Me.Text = MMessage.FindMessage(EGDDomain.EGDPfrmPhotoClient, ELabel.ETitle)
        cmdOK.Text = MMessage.FindMessage(EGDDomain.EGDPfrmPhotoClient, ELabel.EcmdOK)
        cmdCancel.Text = MMessage.FindMessage(EGDDomain.EGDPfrmPhotoClient, ELabel.EcmdCancel)
        cmdCapture.Text = MMessage.FindMessage(EGDDomain.EGDPfrmPhotoClient, ELabel.EcmdCapture)
    End Sub
    Private Sub UpdateContext()
        cmdCapture.Enabled = Not _webcam Is Nothing
        cmdOK.Enabled = OKCapture
    End Sub
    Private Sub frmPhotoClient_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Value As MsgBoxResult


        If modify = True Then
            Value = MsgBox( _
                MMessage.FindMessage(EGDDomain.EGDPfrmPhotoClient, ELabel.EmsgCancelQuestion), _
                MsgBoxStyle.Question + _
                MsgBoxStyle.YesNo, _
                MMessage.FindMessage(EGDDomain.EGDPfrmPhotoClient, ELabel.EmsgCancelTitle))
            ' Answering No keeps the form open with the capture intact. Answering Yes closes it
            ' and discards the capture.
            e.Cancel = (Value = vbNo)
        End If

        If e.Cancel = False Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not _webcam Is Nothing Then
                _webcam.Stop()
                _webcam = Nothing
            End If
            Me.Hide()
            frmMain.Refresh()
        End If
    End Sub

    Private Sub frmPhotoClient_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Stops the device only if a reference is still held, because Closing sets it to Nothing
        ' after stopping it.
        If Not _webcam Is Nothing Then
            _webcam.Stop()
            _webcam = Nothing
        End If
    End Sub


End Class
