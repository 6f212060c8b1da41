Module Convert_07_00_00
    Public Sub Conversion_07_00_00()
        ' Adds the Duplicate tape key to every sale-screen settings file.
        Call UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    End Sub
    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        ' autre accessoire de duplicata
        Call VConfig.WriteString("Tape", "Duplicate", "(2,81)")
    End Sub
End Module
