Imports System.IO
Imports GBasic

''' <summary>
''' GLauncher Card debit &lt;amount&gt;: a Temposki card in the reader (a TC42 terminal played by
''' CardTerminal, reader 1 of this machine's GDevice.ini) found in its lot (the site grants the Temposki cards), debited in its window
''' up to the lot's limit, and written back on the card.
''' </summary>
<Collection("GDevice")>
Public Class TempoEntryTests

    Private Shared Sub Clean()
        CardSite.Run("GData", "DELETE FROM ViewSupport WHERE CompanyCode='1' AND Support_Code='CARDL'")
        CardSite.Run("GData", "DELETE FROM Support WHERE CompanyCode='1' AND Code='CARDL'")
        CardSite.Run("GTEMPO", "DELETE FROM ManagementModel WHERE CompanyCode='1' AND Code='TPL'")
        CardSite.Run("GCard", "DELETE FROM CardGroup WHERE CompanyCode='1' AND InternalRef=9901")
    End Sub

    <Fact>
    Public Sub Debit_TakesTheLotsLimitOffTheCardInTheReader_AndWritesItBack()
        Dim local As String = Path.Combine(Path.GetTempPath(), "TempoEntry-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(local, "LocalIni"))
        File.WriteAllLines(Path.Combine(local, "LocalIni", "GDevice.ini"), {"[Device]", "NumberOfReader=1", "[Reader1]", "Type=1", "Name=TC42", "Param=COM8,9600,n,8,1", "TimeOut=2", "CardSupport=1"})
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", "GTC42.ini"), Path.Combine(local, "LocalIni", "GTC42.ini"))
        Clean()
        CardSite.Run("GData", "INSERT INTO Support (CompanyCode, Code, Label) VALUES ('1', 'CARDL', 'Carte')")
        CardSite.Run("GData", "INSERT INTO ViewSupport (CompanyCode, Support_Code, ReaderCode, ReaderSource) VALUES ('1', 'CARDL', '1', '4')")
        CardSite.Run("GTEMPO", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Valid, ControlNbCard, UpdateCDTime, DefaultCDTime, MaxCDTime, TicketMaxReturn, ReturnInvalidCard, InvalidCardOther, ReturnToDate, YearReference, NewDateEnd, Calendar_CompanyCode, Calendar_Type, Calendar_Code, Ticket_CompanyCode, Ticket_Code, Ticket_Usage, ControlUniqueTicket) " &
                     "VALUES ('1', 5, 'TPL', 'Temposki', 1, 0, 0, 0, 0, 0, 0, 0, '2030-01-01', 2030, '2030-12-31', '1', 3, 'CALM3', '1', 'TMPO', 1, 0)")
        ' The lot of cards 1 to 99: a new card gets 20 on it, and 5 at most is debited.
        CardSite.Run("GCard", "INSERT INTO CardGroup (CompanyCode, InternalRef, CardGroupType, CardSystem_Code, NumberingType, OwnerCompanyCode, CardType, FirstCardNumber, LastCardNumber, Label, Valid, InputSecretCode, ManagementModel_CompanyCode, ManagementModel_Type, ManagementModel_Code, FamilyCard, InitialCredit, MaxDebitForCard, CurrencyCode, OneDebitOnly) " &
                     "VALUES ('1', 9901, 1, 1, 2, '1', 5, 1, 99, 'Temposki', 1, 0, '1', 5, 'TPL', 0, 20, 5, 'EUR', 0)")
        Using terminal As New CardTerminal()
            Environment.SetEnvironmentVariable("COM8", terminal.Port.PortName)
            terminal.Track = "==00105000009" & Today.AddMonths(6).ToString("MMyy") & "0000" & "0000" & "1" & "0" & "000000"
            terminal.Track &= CInt(New GBGlobal().GB.CalcCWISO2(terminal.Track)).ToString("0000")
            Try
                LibraryLauncher.LocalPath = local
                LibraryLauncher.WithMagneticCardSystem("CARDL",
                    Sub()
                        LibraryLauncher.Start("Card", "debit", "30")
                        Dim window As GTempo.frmCard = ContractLauncher.WaitForm(Of GTempo.frmCard)()
                        ContractLauncher.Click(window, window.cmdOK)
                        Assert.Equal("debit=5", MessageBoxes.Answer("OK"))
                        LibraryLauncher.WaitEnded()
                    End Sub)
                ' Written back: debited today, 15.00 left.
                Assert.Equal(GGBasic.ConvertDateToAJJJ(Today) & "10" & "001500", terminal.Track.Substring(21, 12))
            Finally
                LibraryLauncher.LocalPath = Nothing
                Clean()
                SuiteFolders.Register()
                Directory.Delete(local, True)
            End Try
        End Using
    End Sub
End Class
