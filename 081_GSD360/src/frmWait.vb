''' <summary>
''' Modal dialog that holds the user while the print head temperature climbs. CheckTemperature reads
''' the temperature once and opens the dialog only when the read succeeds and the current value is
''' below the maximum. While the dialog is open, its timer polls UpdateTemperature, which moves the
''' progress bar and closes the dialog once the maximum is reached. The exit button also closes the
''' dialog early.
''' </summary>
Friend Class frmWait

    Private Const MyDomain As Integer = GGlobal.EGSD360Domain.EGSDWait

    Private Enum ELabel
        ELCaption
        ELlblWait
        ELcmdExit
    End Enum

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Friend Shared Sub CheckTemperature()
        Dim current, max As Integer
        ' If the read fails, no dialog is shown, so callers continue as if the head were ready.
        If GetCo370().CO_ReadHeadTemperature(current, max) = GKDLibCS.CO_ERROR.NOERROR And current < max Then
            Using window As New frmWait
                window.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ' The timer is stopped before closing, so no tick queries the device while the form is
        ' going away.
        tmrWait.Enabled = False
        Me.Close()
    End Sub

    Private Sub frmWait_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = MMessage.FindMessage(MyDomain, ELabel.ELCaption)
        lblWait.Text = MMessage.FindMessage(MyDomain, ELabel.ELlblWait)
        cmdExit.Text = MMessage.FindMessage(MyDomain, ELabel.ELcmdExit)
        tmrWait.Enabled = True
    End Sub

    Private Sub UpdateTemperature()
        Dim current, max As Integer
        If GetCo370().CO_ReadHeadTemperature(current, max) = GKDLibCS.CO_ERROR.NOERROR Then
            With pbWait
                .Minimum = 0
                .Maximum = max
                ' ProgressBar rejects a Value above Maximum, so an overshoot is clamped: with
                ' current 80 and max 70, the bar shows 70 while the tooltip still shows 80 / 70.
                If current > max Then
                    .Value = max
                Else
                    .Value = current
                End If
            End With
            ToolTip1.SetToolTip(pbWait, current & " / " & max)
            ' A failed read skips this whole block, so the bar keeps its last value and the timer
            ' keeps polling.
            If current >= max Then
                tmrWait.Enabled = False
                Me.Close()
            End If
        End If
    End Sub

    Private Sub tmrWait_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrWait.Tick
        UpdateTemperature()
    End Sub
End Class
