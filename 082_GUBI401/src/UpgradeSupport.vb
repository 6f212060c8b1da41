''' <summary>
''' Creates one instance of each of five global classes from other libraries and keeps them in
''' Friend fields, so all code in this assembly shares the same instances.
''' </summary>
Module UpgradeSupport
	Friend GBasicGBGlobal_definst As GBasic.GBGlobal = New GBasic.GBGlobal
	Friend GDataGDGlobal_definst As GData.GDGlobal = New GData.GDGlobal
	Friend GDeviceGDevGlobal_definst As GDevice.GDevGlobal = New GDevice.GDevGlobal
	Friend GSDControlGSDGlobal_definst As GSDControl.GSDGlobal = New GSDControl.GSDGlobal
	Friend GSafeGSGlobal_definst As GSafe.GSGlobal = New GSafe.GSGlobal
End Module
