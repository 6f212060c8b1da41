''' <summary>The one shared global object of each library the reports reach.</summary>
Friend Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal

    ' The same objects under the other names the report files use.
    Friend ReadOnly Property GBasicGBGlobal As GBasic.GBGlobal = GBasicGBGlobal_definst
    Friend ReadOnly Property GDataGDGlobal As GData.GDGlobal = GDataGDGlobal_definst
    Friend ReadOnly Property GB As GBasic.GGBasic = GBasicGBGlobal_definst.GB
    Friend ReadOnly Property GD As GData.GGData = GDataGDGlobal_definst.GD
    Friend ReadOnly Property GGC As GGCLient.GGGCLient = GGCLientGGCGlobal_definst.GGC
End Module
