' Tests GGResource reservations tomorrow on resource TRS1, size 10. Start initialises a GGR,
' clears rows left by earlier runs and adds TRS1; Dispose clears them again. Reserve writes a
' reservation and then links TRS1 for its people, and the link's result is what the tests check.
Imports GBasic
Imports GGResource

''' <summary>
''' Resources reserved as the invoicing of reservations (077) reaches the library: GGRGlobal.GGR.Init,
''' then the resource, customers and reservations written through their own classes. A reservation
''' takes its resource for its period: another customer finds it taken when the periods overlap and
''' free once the first period has ended; within a referent's reservation, customers share the
''' resource up to its size.
''' </summary>
Public Class ReservationTests
    Implements IDisposable

    Private Shared Function Start() As GGGResource
        SuiteFolders.Register()
        ' Each call builds a new GGRGlobal; Dispose does the same, since no instance is kept.
        Dim GGR As GGGResource = New GGRGlobal().GGR
        Assert.True(GGR.Init(), "GGResource")
        Clean(GGR)
        Dim Resource As New GResource
        Resource.CompanyCode.Value = "1"
        Resource.Code.Value = "TRS1"
        Resource.Label.Value = "Salle"
        Resource.MaxSize = 10
        Assert.True(Resource.AddNew(True))
        Return GGR
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean(New GGRGlobal().GGR)
    End Sub

    Private Shared Sub Clean(ByVal GGR As GGGResource)
        ' Link rows go first, then reservations, customers and resources, so no row is deleted
        ' while another still refers to it.
        For Each q As String In {"DELETE FROM ResourceReservation WHERE CompanyCode='1' AND Resource_Code='TRS1'",
                                 "DELETE FROM Reservation WHERE CompanyCode='1' AND Customer_Code LIKE 'TCU%'",
                                 "DELETE FROM Customer WHERE CompanyCode='1' AND Code LIKE 'TCU%'",
                                 "DELETE FROM Resource WHERE CompanyCode='1' AND Code IN ('TRS1','TRS2')"}
            Assert.True(GGR.ExecuteQuery(q), q)
        Next
    End Sub

    Private Shared Function Customer(ByVal Code As String, Optional ByVal Referent As String = "") As GCustomer
        ' The function's name is its return variable. With no referent, the referent's company
        ' stays empty too.
        Customer = New GCustomer
        Customer.CompanyCode.Value = "1"
        Customer.Code.Value = Code
        Customer.RefCustomer_Code.Value = Referent
        Customer.RefCustomer_CompanyCode.Value = If(Referent = "", "", "1")
        Assert.True(Customer.AddNew(True))
    End Function

    ''' <summary>A reservation of the customer from StartHour to EndHour tomorrow, within Mother when given; True when it got the resource for People.</summary>
    Private Shared Function Reserve(ByVal CustomerCode As String, ByVal StartHour As Integer, ByVal EndHour As Integer, ByVal People As Integer, Optional ByVal Mother As GReservation = Nothing) As Boolean
        Dim Reservation As New GReservation
        Dim Resource As New GResource
        Reservation.CompanyCode.Value = "1"
        Reservation.Customer_Code.Value = CustomerCode
        ' Tomorrow keeps both periods in the future.
        Reservation.StartDate.Value = Today.AddDays(1).AddHours(StartHour)
        Reservation.EndDate.Value = Today.AddDays(1).AddHours(EndHour)
        Reservation.GroupNumber.Value = People
        If Mother IsNot Nothing Then
            Reservation.Reservation_CompanyCode.Value = "1"
            ' The mother must already be added, so that its InternalRef is set.
            Reservation.Reservation_InternalRef = Mother.InternalRef
        End If
        Assert.True(Reservation.AddNew(True))
        ' The resource is not read back; only its company, code and size 10 are set for the link.
        Resource.CompanyCode.Value = "1"
        Resource.Code.Value = "TRS1"
        Resource.MaxSize = 10
        ' True when the link got the resource for People; False leaves the reason in GGR's error.
        Return Reservation.AddNewLinkResource(Resource, New GBInteger(People), New GBInteger(0), True)
    End Function

    <Fact>
    Public Sub ReservedResource_IsTakenForAnOverlappingPeriod_AndFreeAfterIt()
        Dim GGR As GGGResource = Start()
        Customer("TCU1")
        Customer("TCU2")

        ' The first reservation takes 10 to 12 for 4 people. 11 to 13 overlaps it and fails. 12 to
        ' 14 starts exactly when the first ends and succeeds, so touching periods do not clash.
        Assert.True(Reserve("TCU1", 10, 12, 4))
        Assert.False(Reserve("TCU2", 11, 13, 2))
        ' Class, method and message are joined with spaces for one comparison.
        Assert.Equal("GMGResource ResourceOccuped Ressource occupée", GGR.Error_Renamed.Class & " " & GGR.Error_Renamed.Method & " " & GGR.Error_Renamed.message.Message)
        Assert.True(Reserve("TCU2", 12, 14, 2))
    End Sub

    <Fact>
    Public Sub WithinAReferentsReservation_CustomersShareTheResource_UpToItsSize()
        Dim GGR As GGGResource = Start()
        Customer("TCU0")
        Customer("TCU1", "TCU0")
        Customer("TCU2", "TCU0")
        Dim Mother As New GReservation
        Mother.CompanyCode.Value = "1"
        Mother.Customer_Code.Value = "TCU0"
        Mother.StartDate.Value = Today.AddDays(1).AddHours(8)
        Mother.EndDate.Value = Today.AddDays(1).AddHours(18)
        ' The mother spans 8 to 18 and links no resource itself.
        Assert.True(Mother.AddNew(True))

        ' Within the mother, 6 people plus 5 would be 11 and exceed size 10, so the second fails
        ' in AutorisedReservation. 6 plus 4 reaches exactly 10 and fits.
        Assert.True(Reserve("TCU1", 10, 12, 6, Mother))
        Assert.False(Reserve("TCU2", 11, 12, 5, Mother))
        Assert.Equal("AutorisedReservation", GGR.Error_Renamed.Method)
        Assert.True(Reserve("TCU2", 11, 12, 4, Mother))
    End Sub

    <Fact>
    Public Sub FindMotherResources_ListsTheResourcesUnderAResource_AndReportsSuccess()
        ' Only TRS1 is needed here, so the returned GGR is dropped.
        Start()
        Dim Child As New GResource
        Child.CompanyCode.Value = "1"
        Child.Code.Value = "TRS2"
        Child.Label.Value = "Table"
        Child.MaxSize = 4
        Child.MotherResource_CompanyCode.Value = "1"
        Child.MotherResource_Code.Value = "TRS1"
        Assert.True(Child.AddNew(True))
        Dim Found As New Collection
        Assert.True(New GMGResource().FindMotherResources(New GBString("1"), New GBString("TRS1"), Found))
        ' A Visual Basic Collection starts at index 1.
        Assert.Equal("TRS2", CType(Found(1), GResource).Code.Value)
    End Sub

    ''' <summary>The ticket a resource sells, found by its code (a session table stands for the Ticket table).</summary>
    <Fact>
    Public Sub FindTicket_ReadsTheTicketsProductType()
        Dim GGR As GGGResource = Start()
        Assert.True(GGR.ExecuteQuery("CREATE TEMP TABLE Ticket (CompanyCode varchar(10), Code varchar(10), MinUnit smallint, MaxUnit smallint, Type smallint, Label varchar(50), " &
                                     "InsertDate timestamp, UpdateDate timestamp, ProductType_Code varchar(10), CustomerType_Code varchar(10), Unit_Code varchar(10))"))
        Try
            Assert.True(GGR.ExecuteQuery("INSERT INTO Ticket VALUES ('1', 'TTK1', 1, 4, 0, 'Salle une heure', '2025-01-10', '2025-01-10', 'PT1', 'CT1', 'H')"))
            Dim Ticket As New GData.GTicket
            ' FindTicket gets only the ticket code, not a company code.
            Assert.True(New GMGResource().FindTicket(New GBString("TTK1"), Ticket))
            Assert.Equal("PT1", Ticket.ProductType_Code.Value)
        Finally
            ' pg_temp is PostgreSQL's temporary schema for this session, so the drop only removes
            ' the session table.
            GGR.ExecuteQuery("DROP TABLE pg_temp.Ticket")
        End Try
    End Sub
End Class
