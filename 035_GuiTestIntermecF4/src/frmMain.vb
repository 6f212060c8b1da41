Imports System.IO
Imports System.Threading
Imports System.IO.Ports

Friend Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' If this is still Nothing on the first activation, frmMain_Activated fills it from the
	''' command line before opening the port.
	''' </summary>
	Public PortName As String

    ''' <summary>
    ''' Declared WithEvents so that MyComm_DataReceived and MyComm_ErrorReceived are bound to
    ''' whichever port object OpenPort assigns here.
    ''' </summary>
    Private WithEvents MyComm As SerialPort

    Public Function OpenPort(ByVal strPortName As String) As Boolean
        Try
            ' The line runs at 38400 baud, 8 data bits, no parity and one stop bit; any exception
            ' while creating or opening the port is shown and turned into a False return.
            MyComm = New SerialPort(strPortName, 38400, Parity.None, 8, StopBits.One)
            With MyComm
                ' This buffer size also sets the largest file LoadFile will accept.
                .WriteBufferSize = 32768
                ' With a threshold of one, DataReceived can be raised as soon as a single byte is
                ' waiting.
                .ReceivedBytesThreshold = 1
                .Open()
            End With
        Catch ex As Exception
            Dim Message As String = ex.Message
            MessageBox.Show("Erreur OpenPort " & strPortName & vbCrLf & Message)
            Return False
        End Try
        Return True
    End Function

    Public Sub ClosePort()
        ' Exceptions are swallowed, so closing a port that was never created or failed to open
        ' does nothing.
        Try
            MyComm.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Send(ByVal strdata As String)
        ' Sending silently does nothing when the port is missing or closed.
        If MyComm Is Nothing OrElse Not MyComm.IsOpen Then Return
        With MyComm
            ' Unread received bytes are discarded before writing, then FlushComm blocks until the
            ' output buffer has drained.
            .DiscardInBuffer()
            .Write(strdata)
            FlushComm()
        End With
    End Sub

    Private Sub FlushComm()
        With MyComm
            ' The loop polls every 50 ms and holds the calling thread, usually the UI thread,
            ' until the driver has sent everything.
            Do While .BytesToWrite > 0
                Thread.Sleep(50)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' A header naming the file and its byte length goes out first, then the raw bytes. For
    ''' example, a 1200-byte file "a.txt" sends CR, FILE&amp; LOAD "a.txt",1200, CR.
    ''' </summary>
    Private Function LoadFile(ByVal strPathname As String) As Boolean
        Dim Buffer() As Byte
        Dim FileLen As Long
        Dim FileName As String

        If MyComm Is Nothing OrElse Not MyComm.IsOpen Then Return False
        Try
            Dim FileInfo As New IO.FileInfo(strPathname)
            FileLen = FileInfo.Length
            FileName = FileInfo.Name
        Catch ex As Exception
            MessageBox.Show("Imopossile d'ouvrir le fichier <" & strPathname & "> n'existe pas!" & vbCrLf & ex.Message)
            Return False
        End Try

        ' The whole file is written in one call, so its size must lie between 1 and
        ' WriteBufferSize (32768); an empty file is refused too.
        If (FileLen > MyComm.WriteBufferSize) Or (FileLen = 0) Then
            MessageBox.Show("Impossible de charger le fichier : taille du fichier incorrecte (max: " & CStr(MyComm.WriteBufferSize) & ")")
            Return False
        End If

        Me.Cursor = Cursors.WaitCursor            ' Afficher un curseur de sablier

        Send(vbCr & "FILE& LOAD """ & FileName & """," & FileLen & vbCr)
        ' The 500 ms pause comes between the header and the data.
        Thread.Sleep(500)

        ' Transferer le fichier au terminal
        Dim fstream As New FileStream(strPathname, FileMode.Open, FileAccess.Read)
        ReDim Buffer(CInt(fstream.Length) - 1)
        fstream.Read(Buffer, 0, CInt(fstream.Length))
        fstream.Close()
        ' The data is written without FlushComm; the following 500 ms sleep is the only wait
        ' before returning.
        MyComm.Write(Buffer, 0, Buffer.Length)

        Thread.Sleep(500)
        Me.Cursor = Cursors.Default         ' Re'metre le curseur a sa forme initiale
        Return True

    End Function

    Private Sub Display(ByVal msg As String)
        ' Calls from the serial thread are re-queued on the UI thread with BeginInvoke and return
        ' at once.
        If txtDisplay.InvokeRequired Then
            txtDisplay.BeginInvoke(New Action(Of String)(AddressOf Display), msg)
            Return
        End If
        With txtDisplay
            ' Putting the caret at the end and replacing the empty selection appends msg without
            ' rewriting the whole text.
            .SelectionStart = Len(.Text)
            .SelectedText = msg
        End With
    End Sub

    Private Sub Display(ByVal format As String, ByVal ParamArray params() As Object)
        Display(String.Format(format, params))
    End Sub

    ''' <summary>
    ''' Removes the last nbchar characters. For example, with "abc" and nbchar 1, Start is 2, so the
    ''' selection begins at "c".
    ''' </summary>
    Private Sub DeleteChar(Optional ByVal nbchar As Integer = 1)
        Dim Start As Integer

        If txtDisplay.InvokeRequired Then
            txtDisplay.BeginInvoke(New Action(Of Integer)(AddressOf DeleteChar), nbchar)
            Return
        End If
        If Len(txtDisplay.Text) = 0 Then Return         'Rien a faire s'il n'y a pas de caracteres dans txtDisplay
        Start = Len(txtDisplay.Text) - nbchar
        ' Start is clamped to zero, so asking for more characters than exist clears the text.
        If Start < 0 Then Start = 0
        Dim Length As Integer = Len(txtDisplay.Text) - Start + 1
        txtDisplay.SelectionStart = Start
        txtDisplay.SelectionLength = Length
        txtDisplay.SelectedText = ""
    End Sub


    Private Sub ClearDisplay()
        txtDisplay.Text = ""
    End Sub

    ''' <summary>
    ''' The terminal's reply to IMAGES or FILES comes back through MyComm_DataReceived into the
    ''' freshly cleared display.
    ''' </summary>
    Private Sub RefreshList()
        ClearDisplay()
        Send(vbCr & CStr(IIf(chkViewImage.CheckState = CheckState.Checked, "IMAGES", "FILES")) & vbCr)
    End Sub

    Private Sub chkViewImage_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkViewImage.CheckStateChanged
        RefreshList()
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ClearDisplay()
    End Sub

    Private Sub cmdLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoad.Click
        Dim dlg As New OpenFileDialog
        With dlg
            .ShowReadOnly = False
            .Filter = "Tous les fichiers (*.*)|*.*"
            .FilterIndex = 1
            If .ShowDialog() = DialogResult.OK Then
                ' The list is refreshed only when LoadFile reports success.
                If LoadFile(.FileName) Then
                    RefreshList()
                End If
            End If
        End With
    End Sub

    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        ' Envoyer un redemarage
        Send(vbCr & "REBOOT" & vbCr)
        ' Closing the form raises FormClosed, which closes the port after REBOOT has been flushed.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Serial events arrive on a background thread; Display and DeleteChar pass each txtDisplay
    ''' update to the UI thread, in the order received.
    ''' </summary>
    Private Sub MyComm_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles MyComm.DataReceived
        ' Lecture des caracteres recus
        Dim msg As String
        ' ReadExisting returns whatever has arrived so far, which can be a partial reply.
        msg = MyComm.ReadExisting()
        If msg.IndexOf(Chr(8)) >= 0 Then
            'Si le message contient BACKSPACE, (x08), on efface le dernier caractere ecrit
            For i As Integer = 0 To msg.Length - 1
                Dim c As Char = msg(i)
                ' Characters are handled one at a time so deletions happen in order. For example,
                ' "ab", backspace, "c" leaves "ac".
                If c = Chr(8) Then DeleteChar(1) Else Display(c)
            Next
            Return
        End If

        ' Sinon, ajoute le message dans txtDisplay
        Display(msg)
    End Sub

    Private Sub MyComm_ErrorReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles MyComm.ErrorReceived
        Display("<Erreur reception {0}>", e.EventType)
    End Sub

    Private Sub frmMain_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Static ft_activation_done As Boolean
        ' The static flag limits initialisation to the first activation; later activations return
        ' here.
        If ft_activation_done Then Exit Sub
        ft_activation_done = True

        ' Initialisation
        CheckForIllegalCrossThreadCalls = False
        If PortName Is Nothing Then PortName = Command()
        If OpenPort(PortName) Then
            ' Reboot du terminal
            Send("^[^*GOODBYE^]")
            ' The 1000 ms wait comes before the list is requested.
            Thread.Sleep(1000)
            ' Affiche la liste des fichiers
            RefreshList()
        End If
    End Sub

    Private Sub frmMain_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If chkTerminal.CheckState = CheckState.Checked Then
            ' In terminal mode each typed character is sent as a one-character string.
            Send(eventArgs.KeyChar)
        End If
    End Sub

    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ClosePort()
    End Sub

    Private Sub chkTerminal_Click(sender As Object, e As EventArgs) Handles chkTerminal.Click
        If chkTerminal.Checked Then
            ' Focus moves to txtDisplay only when the box becomes checked.
            txtDisplay.Focus()
        End If
    End Sub

End Class
