''' <summary>
''' Holds one shared global object for each referenced library; GServerKT reaches article, data and
''' rental services through these fields, e.g. GART configuration and GRent rental calls.
''' </summary>
Friend Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GGArticleGArticleGlobal_definst As New GGArticle.GArticleGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
    Friend GGQueryGGQGlobal_definst As New GGQuery.GGQGlobal
    Friend DrariRiaGRentGlobal_definst As New DrariRia.GRentGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication
End Module
