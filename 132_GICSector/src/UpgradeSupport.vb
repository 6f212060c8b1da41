''' <summary>
''' Shared instances of the library globals through which the sector code reaches GB, GD, GA and GI.
''' </summary>
Module UpgradeSupport
    Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal
End Module
