''' <summary>
''' Creates one default instance of each listed global class for use across the assembly.
''' </summary>
Friend Module UpgradeSupport
	Friend GSGLobal_definst As New GSGLobal
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	Friend GDataGDGlobal_definst As New GData.GDGlobal
	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
End Module
