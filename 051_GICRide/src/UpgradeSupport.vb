''' <summary>
''' Creates one default instance of each library's global object, and GGICRide reaches the GB, GD,
''' GI, GA and GSD services through these.
''' </summary>
Module UpgradeSupport
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
End Module
