' Implements a barcode "reader" whose card operations have no physical effect. Reading means
' asking the operator for a barcode through a form. ReadCard returns the entered text and records
' an input-cancelled error when it is blank. ReadPermission uses the same prompt, then passes the
' code and company code to ReadPermissionsBarCode to build permission data. Configuration and
' initialization go to the shared GGlobal module, whose message store supplies the text for the
' error.
Option Explicit On
Option Strict On

Imports GDevice
Imports GDevice.GDeclaration
Imports GSDControl
Imports GSDControl.GAccessControl

Public Class GGDrvBarCode
    Inherits GReaderDriver
    Implements IReaderPermission

    ''' <summary>
    ''' Error domain that ReadCard reports its cancellation error under.
    ''' </summary>
    Const MyDomain As EGDrvBarCodeDomain = EGDrvBarCodeDomain.EGGDrvBarCode
    
    'Error
    Private Enum EnumGGDrvBarCode
        EInputCancelled = 0
    End Enum

    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        ' allowConfig is ignored, so the configuration dialog is shown on every call.
        ConfigureAndTest = GGlobal.ConfigureAndTest()
    End Function

    Public Overrides Function Init(ByVal Reader As GReader) As Boolean
        ' Reader is ignored, and GGlobal.Init returns at once after an earlier successful call, so
        ' each reader instance can call this.
        Init = GGlobal.Init()
    End Function

    ''' <summary>
    ''' There is no card to move, so insert, eject and write all report success.
    ''' </summary>
    Public Overrides Function InsertCard(ByVal PaperSource As EPaperSource) As Boolean
        Return True
    End Function

    Public Overrides Function EjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Return True
    End Function

    Public Overrides Function FollowEjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Return True
    End Function

    Public Overrides Function ReadCard(ByVal PaperSource As EPaperSource, ByRef strData As String, ByRef SerialNumber As String, _
                                       ByVal bWithEject As Boolean) As Boolean
        Dim frm As New frmReadBarCode
        Dim bOk As Boolean
        strData = frm.Display()
        frm.Dispose()

        ' Because of Trim, whitespace-only input counts as cancelled: "   " gives False and
        ' records the error, while strData still holds the untrimmed text.
        If Trim(strData) = "" Then
            bOk = False
            GBasicGBGlobal_definst.GB.Error.Init(MMessage, MyDomain, EnumGGDrvBarCode.EInputCancelled, , _
                                "GGDrvBarCode", "ReadCard")
        Else
            bOk = True
        End If
        Return bOk
    End Function

    Public Overrides Function WriteCard(ByVal PaperSource As EPaperSource, ByVal strData As String, ByRef SerialNumber As String, _
                                        ByVal bWithEject As Boolean) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' This body and InputReader's are empty, so both return the Boolean default, False.
    ''' </summary>
    Public Overrides Function DisplayReader(ByVal Messages As Collection) As Boolean

    End Function

    Public Overrides Function InputReader(ByVal Messages As Collection, ByRef strCode As String) As Boolean

    End Function

    ''' <summary>
    ''' There is nothing to release, so Dispose only suppresses finalization.
    ''' </summary>
    Public Overrides Sub Dispose()
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Function EndReadPermission(ByVal PaperSource As EPaperSource) As Boolean Implements IReaderPermission.EndReadPermission
        Return True
    End Function

    Public Function ReadPermission(ByVal CompanyCode As String, ByVal PaperSource As EPaperSource) As IReaderPermission.ReadPermissionData Implements IReaderPermission.ReadPermission
        Dim frm As New frmReadBarCode
        Dim strData As String

        ' Unlike ReadCard, a blank entry is not rejected here and is passed on as it is.
        strData = frm.Display()
        frm.Dispose()

        ' item starts as Nothing and is what ends up in the returned permission data.
        Dim item As DataCarrierIdView = Nothing
        Dim response = ReadPermissionsBarCode(CompanyCode, strData, item)

        ' On success the permissions are attached only when the list is non-empty; otherwise only
        ' the data carrier is returned.
        If response.RequestStatus.Value Then
            If response.Permissions IsNot Nothing AndAlso response.Permissions.Count > 0 Then
                Return _
                    New IReaderPermission.ReadPermissionData(item, response.Permissions.ToArray)
            Else
                Return New IReaderPermission.ReadPermissionData(item)
            End If
        End If
        ' A failed request status yields the NotReaded marker instead of partial data.
        Return _
            IReaderPermission.ReadPermissionData.NotReaded
    End Function
End Class
