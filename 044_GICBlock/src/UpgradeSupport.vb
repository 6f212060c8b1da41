''' <summary>
''' Creates one global object per library. Module code reaches shared services such as GB and GD
''' through these.
''' </summary>
Module UpgradeSupport
    Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
End Module
