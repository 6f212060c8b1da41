''' <summary>
''' GUICard from its start (PlugInSite) for the plug-ins of 061 GARDAVAN, 028 GTempo, 052 SelsaRen and
''' 018 GLoyaltyMiles: the price group and tickets their models choose (the company's and ADMIN's
''' rights on their card types are the site's start rows).
''' </summary>
Public NotInheritable Class PlugInRights
    Implements IDisposable

    Public ReadOnly Site As PlugInSite

    Public Sub New()
        Clean()
        CardSite.Run("GData", "INSERT INTO PriceGroup (CompanyCode, Code, Label, Type, Calendar_CompanyCode, Calendar_Code, Calendar_Type) VALUES ('1', 'PGM3', 'Public', 1, '1', 'CALM3', 3), ('1', 'PGM3E', 'Enfant', 1, '1', 'CALM3', 3)")
        CardSite.Run("GData", "INSERT INTO Calendar (CompanyCode, Code, Type, Label, PeriodType_Code) VALUES ('1', 'CALM3', 3, 'Saison', 'HS')")
        CardSite.Run("GData", "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1', 'CALM3', 3, 'HS', 'Haute saison')")
        CardSite.Run("GData", "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Type) VALUES ('1', 'TMPO', 1, 9, 'Forfait Temposki', 0)")
        CardSite.Run("GData", "INSERT INTO TmpAllTicket (Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Ticket_Usage, Ticket_Label) VALUES ('1', 'TMPO', 1, 1, 'Forfait Temposki')")
        Site = New PlugInSite()
    End Sub

    Private Shared Sub Clean()
        ' Card systems another run left behind would be started (their readers) at the login.
        CardSite.RestoreCardSystems()
        CardSite.Run("GData", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('PGM3', 'PGM3E')")
        CardSite.Run("GData", "DELETE FROM TmpAllTicket WHERE Ticket_CompanyCode='1' AND Ticket_Code='TMPO'")
        CardSite.Run("GData", "DELETE FROM Ticket WHERE CompanyCode='1' AND Code='TMPO'")
        CardSite.Run("GData", "DELETE FROM PeriodType WHERE CompanyCode='1' AND Calendar_Code='CALM3'")
        CardSite.Run("GData", "DELETE FROM Calendar WHERE CompanyCode='1' AND Code='CALM3'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Site.Dispose()
        Clean()
    End Sub
End Class
