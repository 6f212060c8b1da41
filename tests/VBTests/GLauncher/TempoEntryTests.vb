Imports System.IO
Imports System.Reflection
Imports GBasic

''' <summary>
''' GLauncher Card debit &lt;amount&gt; | credit: a Temposki card in the reader (a TC42 terminal played by
''' CardTerminal, reader 1 of this machine's GDevice.ini) found in its lot (the site grants the Temposki cards), debited in its window
''' up to the lot's limit, or credited with a returned ticket scanned in its window, and written back on the card.
''' </summary>
<Collection("GDevice")>
Public Class TempoEntryTests
    Implements IClassFixture(Of CardTerminal)

    ''' <summary>One terminal for the class: the card systems' readers start once a process, on its port.</summary>
    Private ReadOnly terminal As CardTerminal

    Public Sub New(ByVal terminal As CardTerminal)
        Me.terminal = terminal
    End Sub

    Private Shared Sub Clean()
        CardSite.Run("GData", "DELETE FROM ViewSupport WHERE CompanyCode='1' AND Support_Code='CARDL'")
        CardSite.Run("GData", "DELETE FROM Support WHERE CompanyCode='1' AND Code='CARDL'")
        For Each table As String In {"QuarterTempo", "PeriodTempo", "TicketTempo"}
            CardSite.Run("GTEMPO", "DELETE FROM " & table & " WHERE CompanyCode='1' AND ManagementModel_Code='TPL'")
        Next
        CardSite.Run("GTEMPO", "DELETE FROM Barcode WHERE Ticket_Code='DTAP1' AND Ticket_Usage=1")
        CardSite.Run("GTEMPO", "DELETE FROM ManagementModel WHERE CompanyCode='1' AND Code='TPL'")
        For Each table As String In {"Period", "PeriodType"}
            CardSite.Run("GData", "DELETE FROM " & table & " WHERE CompanyCode='1' AND Calendar_Code='TPL'")
        Next
        CardSite.Run("GData", "DELETE FROM Calendar WHERE CompanyCode='1' AND Code='TPL'")
        CardSite.Run("GCard", "DELETE FROM CardGroup WHERE CompanyCode='1' AND InternalRef=9901")
    End Sub

    <Fact>
    Public Sub Debit_TakesTheLotsLimitOffTheCardInTheReader_AndWritesItBack()
        Clean()
        Dim track As String = InReader({"Card", "debit", "30"},
            Sub(window)
                ContractLauncher.Click(window, window.cmdOK)
                Assert.Equal("debit=5", MessageBoxes.Answer("OK"))
            End Sub)
        ' Written back: debited today, 15.00 left.
        Assert.Equal(GGBasic.ConvertDateToAJJJ(Today) & "10" & "001500", track.Substring(21, 12))
    End Sub

    ''' <summary>
    ''' A ticket of yesterday (barcode number 97) returned from 00:00: its 40.00 less its rule's half hour
    ''' used (a quarter at 0.50 until 00:15, one at 0.40 until its end at 00:30), whatever the hour of the run.
    ''' </summary>
    <Fact>
    Public Sub Credit_AddsTheScannedTicketsUnusedPriceToTheCardInTheReader_AndWritesItBack()
        Clean()
        CardSite.Run("GData", "INSERT INTO Calendar (CompanyCode, Code, Type, Label, PeriodType_Code) VALUES ('1', 'TPL', 3, 'Temposki', 'HIGH')")
        CardSite.Run("GData", "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1', 'TPL', 3, 'HIGH', 'Haute saison')")
        CardSite.Run("GData", "INSERT INTO Period (CompanyCode, Calendar_Code, Calendar_Type, StartDate, EndDate, PeriodType_Code) VALUES ('1', 'TPL', 3, current_date - 1, current_date + 1, 'HIGH')")
        CardSite.Run("GTEMPO", "INSERT INTO TicketTempo (CompanyCode, CardType, ManagementModel_Code, Ticket_Code, Ticket_Usage, StartHour, EndHour, Calculate, MaxMinutePerDay, MinMinutePerDay, StartSkiStartHour) VALUES ('1', 5, 'TPL', 'DTAP1', 1, '1899-12-30 00:00:00', '1899-12-30 00:30:00', 0, 60, 0, 0)")
        CardSite.Run("GTEMPO", "INSERT INTO PeriodTempo (CompanyCode, CardType, ManagementModel_Code, Ticket_Code, Ticket_Usage, PeriodType_CalType, PeriodType_CalCode, PeriodType_Code, AmountTicket, MinPayment) VALUES ('1', 5, 'TPL', 'DTAP1', 1, 3, 'TPL', 'HIGH', 40, 10)")
        CardSite.Run("GTEMPO", "INSERT INTO QuarterTempo (CompanyCode, CardType, ManagementModel_Code, Ticket_Code, Ticket_Usage, PeriodType_CalType, PeriodType_CalCode, PeriodType_Code, Hour, AmountQuarterHour) " &
                     "VALUES ('1', 5, 'TPL', 'DTAP1', 1, 3, 'TPL', 'HIGH', '1899-12-30 00:15:00', 0.5), ('1', 5, 'TPL', 'DTAP1', 1, 3, 'TPL', 'HIGH', '1899-12-30 00:30:00', 0.4)")
        CardSite.Run("GTEMPO", "INSERT INTO Barcode (Ticket_Code, Ticket_Usage, Ticket_BarCode) VALUES ('DTAP1', 1, 97)")
        ' Cash desk 01, yesterday, ticket 97, quarter 01 (00:00), second 000, and the check digit.
        Dim code As String = "01" & GGBasic.ConvertDateToAJJJ(Today.AddDays(-1)) & "97" & "01" & "000"
        code &= CStr((10 - code.Select(Function(c, i) Val(c) * If(i Mod 2 = 0, 3, 1)).Sum() Mod 10) Mod 10)
        Dim track As String = InReader({"Card", "credit"},
            Sub(window)
                ' Scanned: the code and Enter in the barcode box, as the form previews the keys.
                window.Invoke(Sub()
                                  window.txtBarCode.Text = code
                                  GetType(GTempo.frmCard).GetMethod("frmCard_KeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(window, {window, New KeyPressEventArgs(ChrW(Keys.Return))})
                              End Sub)
                ContractLauncher.Click(window, window.cmdOK)
                Assert.Equal("credit=39,1", MessageBoxes.Answer("OK"))
            End Sub)
        ' Written back: credited today, 20.00 + 39.10.
        Assert.Equal(GGBasic.ConvertDateToAJJJ(Today), track.Substring(17, 4))
        Assert.Equal("005910", track.Substring(27, 6))
    End Sub

    ''' <summary>Annuler in the Temposki window: no message box (there is no error), the launcher ends.</summary>
    <Fact>
    Public Sub Cancel_ShowsNoMessageBox_AndTheLauncherEnds()
        Clean()
        InReader({"Card", "credit"},
            Sub(window)
                ContractLauncher.Click(window, window.cmdCancel)
                Assert.Throws(Of TimeoutException)(Function() MessageBoxes.Answer("OK", 5000))
            End Sub)
    End Sub

    ''' <summary>The launcher on Args (in French, as the desk runs it) with a card of the lot in the reader; Work works its Temposki window. Gives the card's data written back.</summary>
    Private Function InReader(ByVal Args() As String, ByVal Work As Action(Of GTempo.frmCard)) As String
        Dim local As String = Path.Combine(Path.GetTempPath(), "TempoEntry-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(local, "LocalIni"))
        File.WriteAllLines(Path.Combine(local, "LocalIni", "GDevice.ini"), {"[Device]", "NumberOfReader=1", "[Reader1]", "Type=1", "Name=TC42", "Param=COM8,9600,n,8,1", "TimeOut=2", "CardSupport=1"})
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", "GTC42.ini"), Path.Combine(local, "LocalIni", "GTC42.ini"))
        CardSite.Run("GData", "INSERT INTO Support (CompanyCode, Code, Label) VALUES ('1', 'CARDL', 'Carte')")
        CardSite.Run("GData", "INSERT INTO ViewSupport (CompanyCode, Support_Code, ReaderCode, ReaderSource) VALUES ('1', 'CARDL', '1', '4')")
        CardSite.Run("GTEMPO", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Valid, ControlNbCard, UpdateCDTime, DefaultCDTime, MaxCDTime, TicketMaxReturn, ReturnInvalidCard, InvalidCardOther, ReturnToDate, YearReference, NewDateEnd, Calendar_CompanyCode, Calendar_Type, Calendar_Code, Ticket_CompanyCode, Ticket_Code, Ticket_Usage, ControlUniqueTicket) " &
                     "VALUES ('1', 5, 'TPL', 'Temposki', 1, 0, 0, 0, 0, 0, 0, 0, '2030-01-01', 2030, '2030-12-31', '1', 3, 'TPL', '1', 'TMPO', 1, 0)")
        ' The lot of cards 1 to 99: a new card gets 20 on it, and 5 at most is debited.
        CardSite.Run("GCard", "INSERT INTO CardGroup (CompanyCode, InternalRef, CardGroupType, CardSystem_Code, NumberingType, OwnerCompanyCode, CardType, FirstCardNumber, LastCardNumber, Label, Valid, InputSecretCode, ManagementModel_CompanyCode, ManagementModel_Type, ManagementModel_Code, FamilyCard, InitialCredit, MaxDebitForCard, CurrencyCode, OneDebitOnly) " &
                     "VALUES ('1', 9901, 1, 1, 2, '1', 5, 1, 99, 'Temposki', 1, 0, '1', 5, 'TPL', 0, 20, 5, 'EUR', 0)")
        Environment.SetEnvironmentVariable("COM8", terminal.Port.PortName)
        terminal.Track = "==00105000009" & Today.AddMonths(6).ToString("MMyy") & "0000" & "0000" & "1" & "0" & "000000"
        terminal.Track &= CInt(New GBGlobal().GB.CalcCWISO2(terminal.Track)).ToString("0000")
        Try
            LibraryLauncher.LocalPath = local
            Using New FrenchCulture()
                LibraryLauncher.WithMagneticCardSystem("CARDL",
                    Sub()
                        LibraryLauncher.Start(Args)
                        Work(ContractLauncher.WaitForm(Of GTempo.frmCard)())
                        LibraryLauncher.WaitEnded()
                    End Sub)
            End Using
            Return terminal.Track
        Finally
            LibraryLauncher.LocalPath = Nothing
            Clean()
            SuiteFolders.Register()
            Directory.Delete(local, True)
        End Try
    End Function
End Class
