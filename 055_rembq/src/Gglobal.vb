''' <summary>
''' Holds one shared GBasic.GBGlobal instance used by the form.
''' </summary>
Module Gglobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
End Module
'--------------------------------------------------------------------------
