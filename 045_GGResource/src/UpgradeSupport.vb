''' <summary>
''' Holds one shared default instance of each global helper class; GReservation reads generated
''' InternalRef values from GBasicGBGlobal_definst.
''' </summary>
Friend Module UpgradeSupport
#Region "Upgrade Support "
	Friend GGRGlobal_definst As New GGRGlobal
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	Friend GDataGDGlobal_definst As New GData.GDGlobal
	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
#End Region
End Module
