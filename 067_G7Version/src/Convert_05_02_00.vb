''' <summary>
''' Writes the NewClient Tape entry, (2,88), into the GUI sale INIs through UpdateAllGuiSaleIni.
''' </summary>
Module Convert_05_02_00
    Public Sub Conversion_05_02_00()
        Call UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)

    End Sub
    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        VConfig.WriteString("Tape", "NewClient", "(2,88)")
    End Sub

End Module
