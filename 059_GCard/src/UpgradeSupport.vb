' Creates one shared instance of each library's global object as Friend fields, so that code in
' this assembly reaches those libraries, such as the card system and client globals, through one
' module-wide reference.
Option Strict Off
Option Explicit On

Friend Module UpgradeSupport
	Friend GCGlobal_definst As New GCGlobal
    Friend GPictureGPGlobal_definst As New GPicture.GPGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    ''' <summary>
    ''' Declared As Object, so its members are resolved late-bound.
    ''' </summary>
    Friend GGGUISaleGUISaleGlobal_definst As Object = New GGGUISale.GUISaleGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
    Friend GGCardSystemGCSGlobal_definst As New GGCardSystem.GCSGlobal
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal

End Module
