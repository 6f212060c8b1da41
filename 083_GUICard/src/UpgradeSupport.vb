Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Each field holds one instance of a subsystem global, shared by all code in this assembly. State
''' set through one reference, such as GC.MHelp, is seen everywhere. The field initializers create
''' the instances before any member of this module is first used, and they last for the whole
''' process. Creating an instance does not start its subsystem. GGUICard.Init calls each Init in a
''' fixed order, and a later subsystem is started only after the earlier ones report success.
''' </summary>
Module UpgradeSupport
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GBasicGBGlobal_definst As GBasic.GBGlobal = New GBasic.GBGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GDataGDGlobal_definst As GData.GDGlobal = New GData.GDGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GDeviceGDevGlobal_definst As GDevice.GDevGlobal = New GDevice.GDevGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GUIGUIGlobal_definst As GUI.GUIGlobal = New GUI.GUIGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GGCLientGGCGlobal_definst As GGCLient.GGCGlobal = New GGCLient.GGCGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GGCardSystemGCSGlobal_definst As GGCardSystem.GCSGlobal = New GGCardSystem.GCSGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend ValteDorGWGCSGlobal_definst As ValteDor.GWGCSGlobal = New ValteDor.GWGCSGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GCardGCGlobal_definst As GCard.GCGlobal = New GCard.GCGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GardeDexGWGCDGlobal_definst As GardeDex.GWGCDGlobal = New GardeDex.GWGCDGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GSafeGSGlobal_definst As GSafe.GSGlobal = New GSafe.GSGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GSaleGSLGlobal_definst As GSale.GSLGlobal = New GSale.GSLGlobal
    'UPGRADE_HELPER: Instancing for Module shares instances between projects. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B324D5FE-7A1F-4D79-AAA6-B72E9B0F2B17"'
    Friend GGPLApplication_definst As GPLApplication.GGPLApplication = New GPLApplication.GGPLApplication
End Module
