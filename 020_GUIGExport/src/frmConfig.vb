Option Strict Off
Option Explicit On

Imports GUIGExport.GDeclaration

''' <summary>
''' The export program's settings: the folder the exports write their files in (GGExport.ini) and
''' the picture behind the main window (GUIGExport.ini [Parameters] Picture).
''' </summary>
Friend Class frmConfig
    Inherits GGExport.frmConfig

    Public Sub New()
        MyBase.New(GGlobal.MMessage, EUIExportDomain.EUIEDfrmConfig, UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP, GGlobal.Config,
                   Function() GGlobal.UI.PictureName, Sub(Name) GGlobal.UI.PictureName = Name)
    End Sub
End Class
