''' <summary>
''' Default instances of the global objects of this project and of the GBasic, GData, GDevice,
''' GPicture and GSafe libraries, created when the module is first accessed.
''' </summary>
Friend Module UpgradeSupport


#Region " Support for changes to form variable types "


	Friend GCSGlobal_definst As New GCSGlobal

	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal

	Friend GDataGDGlobal_definst As New GData.GDGlobal

	Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal

	Friend GPictureGPGlobal_definst As New GPicture.GPGlobal

	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal


#End Region

End Module
