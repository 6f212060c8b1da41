''' <summary>
''' Calls CopyModelLocal for GDrvBarCode.Ini under LocalIni, then has UpdateAllGuiSaleIni apply
''' UpdateGuiSaleIni, which writes the Tape entry BarCodeTemposki as (2,80).
''' </summary>
Module Convert_04_03_00
    Public Sub Conversion_04_03_00()
        Call CopyModelLocal("LocalIni", "GDrvBarCode.Ini")
        Call UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    End Sub
    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        VConfig.WriteString("Tape", "BarCodeTemposki", "(2,80)")
    End Sub
End Module
