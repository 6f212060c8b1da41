' Implements a printer driver that prints nothing and instead manages barcode permissions through
' the current access control. Edit asks the operator for a barcode only when the request has no
' serial number to check, and a blank entry fails the request with DeviceError. Cancel removes the
' permissions tied to a known serial. Both end with UpdateInProcess and return Request.Status.
Option Explicit On
Option Strict On

Imports GDevice
Imports GDevice.GDeclaration
Imports GSDControl
Imports GSDControl.GAccessControl
Imports GSDControl.GDeviceFamilyDefinition

Public Class GPrinterBarCode
    Inherits GPrinterDriver

    Public Sub New(ByVal Printer As GPrinter)
        MyBase.New(Printer)
    End Sub

    Public Overrides Function Init(bBatch As Boolean, ByRef errorMsg As String) As Boolean
        ' bBatch is ignored and errorMsg is left unchanged.
        Init = GGlobal.Init()
    End Function

    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Return GGlobal.ConfigureAndTest()
    End Function

    Public Overrides Function Edit(Request As GDevice.GRequest, ByRef StringToPrint As String) As ERequestStatus
        ' This stays Nothing when the request already carries a serial, and AddBarcodePermissions
        ' then receives Nothing.
        Dim barcodeToClaim As String = Nothing
        'If the serial number is set on the request we don't scan any barcode as we already have one
        If Request.SerialNumberToCheck Is Nothing OrElse String.IsNullOrEmpty(Request.SerialNumberToCheck.Value) Then
            Dim frm As New frmReadBarCode
            barcodeToClaim = frm.Display()
            frm.Dispose()
            ' Unlike ReadCard, the entry is not trimmed, so "  " is not treated as cancelled.
            If barcodeToClaim = "" Then
                Request.Status = ERequestStatus.DeviceError
                Request.UpdateInProcess()
                Return Request.Status
            End If
        End If


        ' Without an access control the status is left as it was on entry.
        If CurrentAccessControl IsNot Nothing Then
            Dim result = CurrentAccessControl.AddBarcodePermissions(Request, barcodeToClaim)
            'Barcode not matching any permission by company
            If result <> CreateBarcodePermissionsStatusEnum.BarcodeNotMatching Then
                Request.NumberOfPrinted = Request.Quantity
                Request.Status = ERequestStatus.Ok
            End If
        End If
        Request.UpdateInProcess()
        Return Request.Status
    End Function

    ''' <summary>
    ''' There is no device state to query, so the status is always Ok.
    ''' </summary>
    Public Overrides Function GetStatus() As ERequestStatus
        Return ERequestStatus.Ok
    End Function

    Public Overrides Function Cancel(Request As GDevice.GRequest) As ERequestStatus
        ' The known serial is copied into SerialNumber before cancelling; if the cancellation
        ' fails, the status is left unchanged.
        If Request.SerialNumberToCheck IsNot Nothing AndAlso Not String.IsNullOrEmpty(Request.SerialNumberToCheck.Value) Then
            Request.SerialNumber.Value = Request.SerialNumberToCheck.Value
            If CancelAllPermissionsInRequest(Request) Then
                Request.NumberOfPrinted = Request.Quantity
                Request.Status = ERequestStatus.Ok
            End If
        Else
            ' With no serial there is nothing to undo, so the request is simply reported as done.
            Request.NumberOfPrinted = Request.Quantity
            Request.Status = ERequestStatus.Ok
        End If
        Request.UpdateInProcess()
        Return Request.Status
    End Function

    Public Overrides Sub Dispose()
        System.GC.SuppressFinalize(Me)
    End Sub
End Class
