' Holds one default instance of each referenced library's global class and exposes four read-only
' properties so other code can name GB, GU, GRent and GART without qualifying them. GB and GRent
' read through those instances, while GU and GART read a shared member on the class itself.
Option Strict Off
Option Explicit On

Module UpgradeSupport

    ''' <summary>
    ''' Each instance is created once, with New, when the module's type is first initialized.
    ''' </summary>
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GGArticleGArticleGlobal_definst As New GGArticle.GArticleGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend DrariRiaGRentGlobal_definst As New DrariRia.GRentGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication

    ' The global objects the files name unqualified, through the instances above.
    Friend ReadOnly Property GB() As GBasic.GGBasic
        Get
            Return GBasicGBGlobal_definst.GB
        End Get
    End Property
    Friend ReadOnly Property GU() As GUI.GGUI
        Get
            Return GUI.GUIGlobal.GU
        End Get
    End Property
    Friend ReadOnly Property GRent() As DrariRia.GDrariRia
        Get
            Return DrariRiaGRentGlobal_definst.GRent
        End Get
    End Property
    Friend ReadOnly Property GART() As GGArticle.GGGArticle
        Get
            Return GGArticle.GArticleGlobal.GART
        End Get
    End Property

End Module
