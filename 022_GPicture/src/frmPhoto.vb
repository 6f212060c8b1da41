' Shows a live webcam preview, captures one frame, saves it as a JPEG on OK, and reports the
' outcome through GGlobal.ShowResult. Load sets the result to Cancel, loads the captions and binds
' the webcam to picCapture. Capture puts the raw frame in picControl and a copy, dithered for
' Epson monochrome printers, in picShow. Each button sets UnloadedByCode and a result, then hides
' the form, refreshes frmMain and closes. The Closing handler uses UnloadedByCode to tell button
' exits from user closes, and blocks user closes when Obligatory is set.
Imports System.ComponentModel
Imports System.Drawing
Imports GBasicCS
Imports GDeclaration
Imports GGlobal
Imports GDevice
Imports System.Drawing.Imaging
Friend Class frmPhoto
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Must be set before any button is clicked, since every button handler calls frmMain.Refresh.
	''' </summary>
	Public frmMain As Form
	' "frmMain" is the form who've activate frmPhoto.
	
    Public Obligatory As Boolean
    Public FileName As String
	
    Public Printer As GDevice.GPrinter
	
	''' <summary>
	''' Set only after a successful capture; cmdOK uses it to choose between saving and reporting
	''' Cancel.
	''' </summary>
	Private OKCapture As Boolean
	
	
	''' <summary>
	''' Each value is a message index passed with group 1 to FindMessage; 7 and 8 are not used.
	''' </summary>
	Private Enum ELabel
		EcmdOK = 0
		EcmdCancel = 1
		EcmdCancelOperation = 2
		EfraEquipment = 3
		ElblControl = 4
		EfraPrint = 5
		EcmdCapture = 6
		EcmdCancelAll = 9
	End Enum
	
	Private UnloadedByCode As Boolean
	''' <summary>
	''' The form hides first so that frmMain repaints before Close runs.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
		UnloadedByCode = True
        GGlobal.ShowResult = GDeclaration.EGPShowResult.EGPCancel
		Me.Hide()
        frmMain.Refresh()
        Me.Close()
	End Sub
	
	Private Sub cmdCancelAll_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancelAll.Click
		UnloadedByCode = True
        GGlobal.ShowResult = GDeclaration.EGPShowResult.EGPCancelAll
		Me.Hide()
        frmMain.Refresh()
        Me.Close()
	End Sub
	
	Private Sub cmdCancelOperation_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancelOperation.Click
		UnloadedByCode = True
        GGlobal.ShowResult = GDeclaration.EGPShowResult.EGPCancelOperation
		Me.Hide()
        frmMain.Refresh()
        Me.Close()
	End Sub
	
	
	Private _webcam As WebCamDevice
    Private Sub cmdCapture_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCapture.Click

        ' A Nothing result leaves the previews and OKCapture unchanged.
        Dim b As Bitmap = Helper.CaptureBitmap(_webcam)
        If b IsNot Nothing Then
            picControl.Image = b
            ' Only the copy is dithered, so the frame that OK saves from picControl stays as
            ' captured.
            Dim c As Bitmap = New Bitmap(b)
            If Printer IsNot Nothing Then
                If Printer.PrinterType.PictureType = GDevice.GDeclaration.EPictureType.EpsonMonochrome Then
                    BitmapDither.FloydSteinbergDither(c, 1)
                End If
            End If
            picShow.Image = c
            OKCapture = True
            UpdateContext()
            Me.cmdOk.Focus()
        End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOk.Click
		UnloadedByCode = True
        If OKCapture Then
            picControl.Image.Save(IO.Path.GetFullPath(FileName), ImageFormat.Jpeg) ' GDI+ takes the path as it is: Mono maps its \ first
            GGlobal.ShowResult = GDeclaration.EGPShowResult.EGPOK
        Else
            ' This branch runs only when Obligatory is False, because otherwise OK stays disabled
            ' until a capture.
            GGlobal.ShowResult = GDeclaration.EGPShowResult.EGPCancel
        End If
		Me.Hide()
        frmMain.Refresh()
        Me.Close()
	End Sub

    Private Sub frmPhoto_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        cmdCapture.Focus()
    End Sub

	Private Sub frmPhoto_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
		OKCapture = False
        ' The result stays Cancel unless a button changes it.
        GGlobal.ShowResult = GDeclaration.EGPShowResult.EGPCancel
		pctPhoto.BackColor = System.Drawing.SystemColors.Control
		LoadMessage()		
        _webcam = Helper.GetWebCam()
        ' If the preview cannot be bound, the device is dropped so that UpdateContext disables
        ' Capture.
        If _webcam IsNot Nothing AndAlso Not _webcam.ShowWindow(picCapture) Then
            _webcam = Nothing
        End If
        UpdateContext()
	End Sub
	
	Private Sub frmPhoto_Closing(ByVal eventSender As Object, ByVal eventArgs As CancelEventArgs) Handles MyBase.Closing
		' This branch handles a close that did not come from a button, such as the window's close
		' box.
		If UnloadedByCode = False Then
			If Obligatory Then
				eventArgs.Cancel = True
				Exit Sub
			Else
                GGlobal.ShowResult = GDeclaration.EGPShowResult.EGPCancel
                If _webcam IsNot Nothing Then
                    _webcam.Stop()
                    _webcam = Nothing
                End If
			End If
		End If
	End Sub

    Private Sub frmPhoto_Closed(sender As Object, e As System.EventArgs) Handles MyBase.Closed
        ' Button exits skip the stop in Closing, so the webcam is released here.
        If _webcam IsNot Nothing Then
            _webcam.Stop()
            _webcam = Nothing
        End If
    End Sub
	
	Private Sub LoadMessage()
		Me.cmdOk.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.EcmdOK))
		Me.cmdCancel.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.EcmdCancel))
		Me.cmdCancelOperation.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.EcmdCancelOperation))
		Me.fraEquipment.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.EfraEquipment))
		Me.fraPicturePrint.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.EfraPrint))
		Me.cmdCapture.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.EcmdCapture))
		Me.lblControlPicture.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.ElblControl))
		Me.cmdCancelAll.Text = GGlobal.MMessage.FindMessage(1, CInt(ELabel.EcmdCancelAll))
	End Sub
	
	Private Sub UpdateContext()
        ' Example: Obligatory True with no capture gives OK disabled; after a capture, OK is
        ' enabled.
        cmdCapture.Enabled = _webcam IsNot Nothing
        Dim enableOK As Boolean
		If Obligatory Then
            enableOK = OKCapture
            cmdCancel.Visible = False
            cmdCancelAll.Visible = False
        Else
            enableOK = True
            cmdCancel.Visible = True
            cmdCancelAll.Visible = True
        End If
		If enableOK Then
			cmdOk.Enabled = True
		Else
			cmdOk.Enabled = False
		End If
	End Sub
	
	Private Sub tmrActivate_Tick(sender As Object, e As EventArgs) Handles tmrActivate.Tick
        ' The timer fires once: it disables itself before moving focus.
        tmrActivate.Enabled = False
		cmdCapture.Focus()
	End Sub
End Class
