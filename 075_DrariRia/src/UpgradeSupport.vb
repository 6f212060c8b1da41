''' <summary>
''' Creates one instance of each referenced library's global class when the module is first used,
''' and exposes read-only properties that return the main global object of several libraries, so
''' other files can write GD, GART or GU without qualifying them. Each property reads its object
''' again on every call instead of caching it. Everything here is Friend, so only code in this
''' assembly reaches it.
''' </summary>
Module UpgradeSupport
'UPGRADE_INFO (#0200): Une ou plusieurs classes ont été affectées à des variables globales.
Friend GRentGlobal_definst As New GRentGlobal()
Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
Friend GDataGDGlobal_definst As New GData.GDGlobal()
Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal()
Friend GGArticleGArticleGlobal_definst As New GGArticle.GArticleGlobal()
Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal()
Friend GGQueryGGQGlobal_definst As New GGQuery.GGQGlobal()
Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()
Friend GWGClientGWGCGlobal_definst As New GWGClient.GWGCGlobal()
Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()
Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal()
Friend GGPLApplication_definst As New GPLApplication.GGPLApplication()
' The global objects the files name unqualified, through the instances above.
Friend ReadOnly Property GD() As GData.GGData
    Get
        Return GDataGDGlobal_definst.GD
    End Get
End Property
Friend ReadOnly Property GDev() As GDevice.GGDevice
    Get
        Return GDeviceGDevGlobal_definst.GDev
    End Get
End Property
Friend ReadOnly Property GART() As GGArticle.GGGArticle
    Get
        ' GART and GU are read through their class names, not through the matching instances
        ' created above.
        Return GGArticle.GArticleGlobal.GART
    End Get
End Property
Friend ReadOnly Property GGC() As GGCLient.GGGCLient
    Get
        Return GGCLientGGCGlobal_definst.GGC
    End Get
End Property
Friend ReadOnly Property GGQ() As GGQuery.GGGQuery
    Get
        Return GGQueryGGQGlobal_definst.GGQ
    End Get
End Property
Friend ReadOnly Property GU() As GUI.GGUI
    Get
        Return GUI.GUIGlobal.GU
    End Get
End Property
Friend ReadOnly Property GWGC() As GWGClient.GGWGClient
    Get
        Return GWGClientGWGCGlobal_definst.GWGC
    End Get
End Property
End Module
