Option Strict Off
Option Explicit On

Imports GDevice

''' <summary>
''' The progress of a device's firmware update, while the device (a driver's IFirmwareUpdatable)
''' loads it: the update runs on its own thread and the window follows the device's progress.
''' </summary>
Public Class frmFirmwareUpdate
    Inherits Form

    Private ReadOnly mvarDevice As IFirmwareUpdatable
    Private ReadOnly mvarUpdate As GFirmwareUpdate
    Private ReadOnly mvarProgress As New ProgressBar()
    Private ReadOnly mvarTimer As New Timer()
    Private mvarWorker As Threading.Thread
    Private mvarResult As Boolean

    Private Sub New(ByVal Device As IFirmwareUpdatable, ByVal Update As GFirmwareUpdate)
        mvarDevice = Device
        mvarUpdate = Update
        Text = GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFFirmwareTitle)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ControlBox = False
        ClientSize = New Size(360, 50)
        mvarProgress.SetBounds(12, 14, 336, 22)
        Controls.Add(mvarProgress)
        mvarTimer.Interval = 500
        AddHandler mvarTimer.Tick, AddressOf ShowProgress
    End Sub

    ''' <summary>Loads Update into Device, showing its progress; True when the device took it.</summary>
    Public Shared Function UpdateSingleFirmware(ByVal Device As IFirmwareUpdatable, ByVal Update As GFirmwareUpdate) As Boolean
        Using f As New frmFirmwareUpdate(Device, Update)
            f.ShowDialog()
            Return f.mvarResult
        End Using
    End Function

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        mvarWorker = New Threading.Thread(Sub() mvarResult = mvarDevice.ApplyFirmwareUpdate(mvarUpdate))
        mvarWorker.IsBackground = True
        mvarWorker.Start()
        mvarTimer.Start()
    End Sub

    Private Sub ShowProgress(ByVal sender As Object, ByVal e As EventArgs)
        Dim progress As FirmwareUpdateProgress = mvarDevice.GetFirmwareUpdateProgress()
        If progress IsNot Nothing Then mvarProgress.Value = Math.Max(0, Math.Min(100, progress.Progress))
        If Not mvarWorker.IsAlive Then
            mvarTimer.Stop()
            Close()
        End If
    End Sub
End Class
