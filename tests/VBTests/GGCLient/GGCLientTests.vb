' Tests GGC's customer lookups and customer creation on company 29. The constructor initialises
' GGC and clears company 29's Client and BadgeHisto rows, and Dispose clears them again. Each test
' therefore starts and ends without them. Run fails the test with GB's error when a query does not
' succeed.
Imports GBasic
Imports GGCLient

''' <summary>
''' Customers of company 29 as the card and rental parts find them (059, 032, 075) and as the
''' loyalty web service (087) numbers and writes the ones it creates.
''' </summary>
<Collection("GData")>
Public Class GGCLientTests
    Implements IDisposable

    Private Shared ReadOnly Company As New GBString("29")

    Public Sub New()
        SuiteFolders.Register()
        Assert.True(GGC.Init(False, "GCard"), GBasicGlobal.GB.Error.ToString())
        Clean()
    End Sub

    Private Shared Sub Run(ByVal query As String)
        Assert.True(GGC.ExecuteQuery(query), GBasicGlobal.GB.Error.ToString())
    End Sub
    Private Shared Sub Clean()
        Run("DELETE FROM Client WHERE CompanyCode='29'")
        Run("DELETE FROM BadgeHisto WHERE CompanyCode='29'")
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    <Fact>
    Public Sub ACustomer_IsFoundWithItsFavouriteValidCard_AndAnUnknownOneIsNot()
        Run("INSERT INTO Client (CompanyCode, Code, Name, SurName, Town) VALUES ('29', 'K1', 'MARTIN', 'Paul', 'Annecy')")
        ' A-1 is valid but not favourite, and B-2 is favourite and valid but older. C-3 is
        ' favourite and newest but not valid. The current badge must be B-2.
        Run("INSERT INTO BadgeHisto (CompanyCode, NumBadge, Client_Code, CardSystemCode, CardType, Favourite, Valid, CreationDate) VALUES " &
            "('29', 'A-1', 'K1', 3, 12, 0, 1, '2025-01-01'), ('29', 'B-2', 'K1', 4, 12, 1, 1, '2024-01-01'), ('29', 'C-3', 'K1', 5, 12, 1, 0, '2025-02-01')")
        Dim client As New GClient()
        Assert.True(GGC.FindClient(Company, New GBString("K1"), client), GBasicGlobal.GB.Error.ToString())
        Assert.Equal("MARTIN", client.Name.Value)
        Assert.Equal("Annecy", client.Town.Value)
        Assert.Equal("B-2", client.CurrentBadgeHisto.NumBadge.Value)
        Assert.Equal(4, CInt(client.CurrentBadgeHisto.CardSystemCode))

        Dim badge As New GBadgeHisto()
        ' C-3 is found with False but not with True, which fits its Valid flag of 0.
        Assert.True(GGC.FindBadgeHistoFromSerialNumber(Company, New GBString("C-3"), False, badge))
        Assert.Equal("K1", badge.Client_Code.Value)
        Assert.False(GGC.FindBadgeHistoFromSerialNumber(Company, New GBString("C-3"), True, badge))

        Assert.False(GGC.FindClient(Company, New GBString("K9"), client))
        ' The same code under company 30 is not found.
        Assert.False(GGC.FindClient(New GBString("30"), New GBString("K1"), client))
    End Sub

    <Fact>
    Public Sub ANewCustomerOfACashDesk_TakesItsNextNumber_AndIsFoundByNameAndByChange()
        Dim session As New GMDB()
        ' One session serves every call below, so later reads see the insert.
        Assert.True(GGC.ConnectDB(session))
        ' Under prefix 05, only 050000041 is numeric. 0500000x and the 07 code are not counted,
        ' since the last number found is 41.
        Run("INSERT INTO Client (CompanyCode, Code, Name) VALUES ('29', '050000041', 'A'), ('29', '0500000x', 'B'), ('29', '070000099', 'C')")
        Dim last As Integer
        Assert.True(GGC.FindLastClientCodeInDB(New GBString("05"), last, session))
        Assert.Equal(41, last)

        ' One second back, so the modification-date search below catches the insert.
        Dim since As Date = Now.AddSeconds(-1)
        Dim client As New GClient()
        client.CompanyCode.Value = "29"
        ' 41 + 1 padded to seven digits gives 050000042.
        client.Code.Value = "05" & (last + 1).ToString("0000000")
        client.Name.Value = "DURAND"
        client.SurName.Value = "Anne"
        client.BirthDate.Value = New Date(1990, 5, 4)
        client.CardQuantity = GGCLient.GDeclaration.ECardQuantity.Multi
        Assert.True(client.AddNew(True, session), GBasicGlobal.GB.Error.ToString())
        Assert.True(GGC.FindLastClientCodeInDB(New GBString("05"), last, session))
        Assert.Equal(42, last)

        Dim found As List(Of GClient) = GGC.FindAllClientPerNameSurnameBirthdateMail("29", "DURAND", "Anne", New Date(1990, 5, 4), "", session)
        Assert.Equal("050000042", found.Single().Code.Value)
        Assert.Equal(GGCLient.GDeclaration.ECardQuantity.Multi, found(0).CardQuantity)
        ' A birth date one day off finds nobody.
        Assert.Empty(GGC.FindAllClientPerNameSurnameBirthdateMail("29", "DURAND", "Anne", New Date(1990, 5, 5), "", session))
        Assert.Equal("050000042", GGC.FindAllClientPerModificationDate("29", since, session).Single().Code.Value)
        session.Dispose()
    End Sub
End Class
