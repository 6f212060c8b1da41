Option Strict Off
Option Explicit On

''' <summary>One shared instance per library the invoicing files reach.</summary>
Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
End Module
