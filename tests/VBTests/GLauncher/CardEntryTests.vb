Imports GBasic

''' <summary>
''' GLauncher Card: a counter-mark card given by its data as the magnetic card system reads it is
''' found with its model (the card system's default for the type), shown in its window, and a use
''' of it counted on the data the desk writes back. The site grants the counter-mark cards.
''' </summary>
Public Class CardEntryTests

    Private Shared Sub Clean()
        CardSite.Run("GGCardSystem", "DELETE FROM CardSystemCardType WHERE CompanyCode='1' AND CardSystem_Code=1 AND CardType=0")
        CardSite.Run("GARDAVAN", "DELETE FROM ManagementModel WHERE CompanyCode='1' AND Code='CM9'")
    End Sub

    <Fact>
    Public Sub Card_ShowsTheCardAndItsSaleParameters_AndCountsAUse()
        SuiteFolders.Register()
        Clean()
        CardSite.Run("GGCardSystem", "INSERT INTO CardSystemCardType (CompanyCode, CardSystem_Code, CardType, DefaultMMCode) VALUES ('1', 1, 0, 'CM9')")
        CardSite.Run("GARDAVAN", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, SwallingCard, Validity, Valid, MinPerOperation, MaxQuantity, MaxPerDay, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, PriceGroup_CompanyCode, PriceGroup_Code) VALUES ('1', 0, 'CM9', 'Deux par jour', 0, 0, 1, 0, 10, 2, '1', 'TMPO', 1, '1', 'PGM3')")
        Try
            LibraryLauncher.WithMagneticCardSystem("CARD",
                Sub()
                    Dim data As String = "==00100000009" & Today.AddMonths(6).ToString("MMyy") & "004" & "01" & GGBasic.ConvertDateToAJJJ(Today) & "01" & "00" & "000"
                    data &= CInt(New GBGlobal().GB.CalcCWISO2(data)).ToString("0000")
                    LibraryLauncher.Start("Card", data, "1")
                    LibraryLauncher.ClickOn(LibraryLauncher.WaitForWindow("frmCard"), "cmdOK")
                    Dim shown As String = MessageBoxes.Answer("OK")
                    LibraryLauncher.WaitEnded()
                    Assert.Contains("CM9 Deux par jour", shown)
                    Assert.Contains("IsEnabled=True", shown)
                    Assert.Contains("PriceGroups=PGM3", shown)
                    Assert.Contains("MaxQuantity=2", shown)
                    Assert.Contains("Card===00100000009" & Today.AddMonths(6).ToString("MMyy") & "00502", shown)
                End Sub)
        Finally
            Clean()
        End Try
    End Sub
End Class
