Option Strict Off
Option Explicit On

Imports GUIGImport.GDeclaration

''' <summary>
''' The import program's settings: the folder the imports read their files from (GGImport.ini) and
''' the picture behind the main window (GUIGImport.ini [Parameters] Picture).
''' </summary>
Friend Class frmConfig
    Inherits GGExport.frmConfig

    Public Sub New()
        MyBase.New(GGlobal.MMessage, EUIExportDomain.EUIEDfrmConfig, GGImportGGImportGlobal_definst.GGIMP, GGlobal.Config,
                   Function() GGlobal.UI.PictureName, Sub(Name) GGlobal.UI.PictureName = Name)
    End Sub

    ''' <summary>The import folder's box.</summary>
    Friend ReadOnly Property txtImportPath As TextBox
        Get
            Return txtFolder
        End Get
    End Property
End Class
