''' <summary>
''' Creates one default global object per library, through which the reservation code calls GBasic,
''' GData, GGResource and GInvoicing.
''' </summary>
Module UpgradeSupport

    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GGResourceGGRGlobal_definst As New GGResource.GGRGlobal
    Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal

End Module
