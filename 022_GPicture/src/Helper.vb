' Picks a webcam and takes trimmed snapshots from it. The camera choice comes from the shared
' MyCamera settings, and each returned bitmap belongs to the caller.
Imports GBasicCS

Friend Module Helper

    Function GetWebCam() As WebCamDevice
        Dim devices() As WebCamDevice
        devices = WebCamDevice.GetAllDevices()
        If devices Is Nothing OrElse devices.Length = 0 Then
            GetWebCam = Nothing
            Exit Function
        End If

        ' NumDriver chooses the device only when it indexes an existing one. For example,
        ' NumDriver 2 with two devices falls back to devices(0).
        If MyCamera.NumDriver < devices.Length Then
            GetWebCam = devices(MyCamera.NumDriver)
        Else
            GetWebCam = devices(0)
        End If
    End Function
    Function CaptureBitmap(ByVal webcam As WebCamDevice) As System.Drawing.Bitmap
        Dim img As System.Drawing.Bitmap
        Dim newimg As System.Drawing.Bitmap

        img = webcam.CaptureBitmap()
        If img Is Nothing Then
            CaptureBitmap = Nothing
        Else
            newimg = Tool.TrimBitmap(img, 55, 55, 0, 0)
            ' Disposes the raw frame only when trimming produced a separate bitmap, so the
            ' returned image is never a disposed object.
            If newimg IsNot img Then img.Dispose()
            newimg.SetResolution(300, 300)
            CaptureBitmap = newimg
        End If

    End Function

End Module
