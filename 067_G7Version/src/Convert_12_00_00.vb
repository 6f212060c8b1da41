''' <summary>
''' Deletes the DefaultPads key AdditionalProducts through the GUISale ini callback.
''' </summary>
Module Convert_12_00_00

    Sub Conversion_12_00_00()
        UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    End Sub

    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        VConfig.DeleteKey("DefaultPads", "AdditionalProducts")
    End Sub

End Module
