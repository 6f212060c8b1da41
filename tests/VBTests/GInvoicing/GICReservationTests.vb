' Runs a reservation contract's invoicing from follow-up to validated down-payment invoice. The
' reservations, resources and reservation data live in the database reached through GGR. The
' constructor recreates contract TIV at price 50 with tax TI20, a customer and two group
' reservations; Dispose removes these together with the resources and unit that the resource test
' adds. Each test reads the follow-up totals and tries to invoice; the first also validates and
' checks that the reservations point to the invoice.
Imports GBasic
Imports VBTests.InvoicingData

''' <summary>
''' A reservation contract customer's invoicing, as GUIInvoicing drives GICReservation: a group
''' contract bills each reservation's head count for its duration at the contract's price (50 an
''' hour a head), in a down-payment invoice whose validation marks the reservations invoiced.
''' </summary>
<Collection("GData")>
Public Class GICReservationTests
    Implements IDisposable

    ''' <summary>One for the process, as the invoicing program holds it: each new one becomes the shared one, uninitialised.</summary>
    Private Shared ReadOnly ICV As New GICReservation.GGICReservation()
    ''' <summary>
    ''' Each read builds a new GGRGlobal and returns its GGR.
    ''' </summary>
    Private Shared ReadOnly Property GGR() As GGResource.GGGResource
        Get
            Return New GGResource.GGRGlobal().GGR
        End Get
    End Property

    Public Sub New()
        SuiteFolders.Register()
        KeepConfig()
        Assert.True(ICV.Init(Company), GBasicGlobal.GB.Error.ToString())
        SetSeason()
        Clean()
        AddTax()
        ' CType 1 is the group contract that the first two tests use; the third test switches it
        ' to 0.
        Exec(GD.RallaVel, "DELETE FROM Contract WHERE Code='TIV'",
             "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, CType, Price, Tax_CompanyCode, TaxCode, Duration, DurationUnit) VALUES ('1','TIV','Groupes',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,1,50,'1','TI20',1,4)")
        AddCustomer("TIV", GData.GDeclaration.EContractCUType.ECUTRContract, "TIV")
        ' Reservation 99001 has 10 heads for 2 h and 99002 has 4 heads for 1.5 h.
        Exec(GGR, "DELETE FROM Reservation WHERE Customer_Code='TIV'",
             "INSERT INTO Reservation (CompanyCode, InternalRef, Customer_Code, StartDate, EndDate, GroupNumber) VALUES ('1',99001,'TIV','2026-01-10 10:00','2026-01-10 12:00',10), ('1',99002,'TIV','2026-01-15 14:00','2026-01-15 15:30',4)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreConfig()
        Clean()
        Exec(GGR, "DELETE FROM Reservation WHERE Customer_Code='TIV'")
        Exec(GD.RallaVel, "DELETE FROM Contract WHERE Code='TIV'")
        ' The resources, their reservation links and the unit are only created by the
        ' resource-contract test.
        Exec(GGR, "DELETE FROM ResourceReservation WHERE Resource_Code LIKE 'TI%'", "DELETE FROM Resource WHERE Code LIKE 'TI%'")
        Exec(GD, "DELETE FROM Unit WHERE Code='TIH'")
    End Sub

    Private Function FollowUp() As GICReservation.GContractFollowup
        Dim CF As New GICReservation.GContractFollowup()
        Assert.True(ICV.FindContractFollowup(Company, New GBString("TIV"), CF), GBasicGlobal.GB.Error.ToString())
        Assert.True(CF.Generate(), GBasicGlobal.GB.Error.ToString())
        Return CF
    End Function

    <Fact>
    Public Sub DownPaymentInvoice_BillsHeadsTimesHoursAtTheContractPrice_AndValidationMarksTheReservations()
        Dim CF As GICReservation.GContractFollowup = FollowUp()
        ' 10 × 2 = 20 and 4 × 1.5 = 6 head-hours, so 26 × 50 = 1300. Nothing is invoiced yet, so
        ' the rest is the whole 1300.
        Assert.Equal({1300.0, 0.0, 1300.0}, {CF.DTurnOver.Value, CF.DTurnOverInvoice.Value, CF.InvoiceRest.Value})

        Dim nb As Short = 0
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 1, 31)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb), GBasicGlobal.GB.Error.ToString())
        Assert.Equal(1, nb)
        ' One line per reservation, with head-hours as the quantity at 50 and tax rate 20 from
        ' TI20: 20 × 50 = 1000 and 6 × 50 = 300.
        Assert.Equal({"20|50|1000|20", "6|50|300|20"}, Table(GI, "SELECT Quantity, UnitPrice, Amount, TaxRate FROM InvoiceDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIV') ORDER BY Num"))
        ' The invoice is IType 7 and unvalidated (status 1), for the full 1300.
        Assert.Equal({"7|1|1300"}, Table(GI, "SELECT IType, Status, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIV'"))

        Dim Invoice = GI.GetAllInvoices(CF.ContractCustomer).Single()
        Assert.True(CF.ValidateInvoice(Invoice, True), GBasicGlobal.GB.Error.ToString())
        ' Validation writes the invoice's code onto both reservations.
        Assert.Equal({Invoice.Code.Value, Invoice.Code.Value}, Table(GGR, "SELECT Invoice_Code FROM Reservation WHERE Customer_Code='TIV' ORDER BY InternalRef"))
        CF = FollowUp()
        ' Afterwards the follow-up counts all 1300 as invoiced and leaves no rest.
        Assert.Equal({1300.0, 1300.0, 0.0}, {CF.DTurnOver.Value, CF.DTurnOverInvoice.Value, CF.InvoiceRest.Value})
    End Sub

    <Fact>
    Public Sub AGroupContractInSeconds_BillsLikeTheSameLengthInHours()
        ' Changes the contract's length to 3600 of unit 2; per the test name that is seconds, so
        ' one hour as before.
        Exec(GD.RallaVel, "UPDATE Contract SET Duration=3600, DurationUnit=2 WHERE Code='TIV'")
        Dim CF As GICReservation.GContractFollowup = FollowUp()
        Assert.Equal(1300.0, CF.DTurnOver.Value)
        Dim nb As Short = 0
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 1, 31)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb), GBasicGlobal.GB.Error.ToString())
        ' The quantities and amounts are the same as with the original length.
        Assert.Equal({"20|50|1000", "6|50|300"}, Table(GI, "SELECT Quantity, UnitPrice, Amount FROM InvoiceDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIV') ORDER BY Num"))
    End Sub

    <Fact>
    Public Sub AResourceContract_WhoseFirstReservationsTicketHasNoUnit_FailsItsFollowUpAndItsInvoice()
        ' CType 0 makes the contract bill through each reservation's resource ticket.
        Exec(GD.RallaVel, "UPDATE Contract SET CType=0 WHERE Code='TIV'")
        ' TIR1 has unit TIH and TIR2 has none.
        Exec(GD, "INSERT INTO Unit (CompanyCode, Code, Label, RefUnit, NumberOfRefUnit) VALUES ('1','TIH','Heure',4,1)",
             "INSERT INTO Ticket (CompanyCode, Code, MinUnit, Label, Unit_CompanyCode, Unit_Code, Tax_CompanyCode, TaxCode) VALUES ('1','TIR1',1,'Salle','1','TIH','1','TI20'), ('1','TIR2',1,'Court',NULL,NULL,'1','TI20')")
        ' The first reservation, 99001, is booked on TIR2, the ticket without a unit.
        Exec(GGR, "INSERT INTO Resource (CompanyCode, Code, Label, Ticket_Code, Ticket_MinUnit) VALUES ('1','TIR1','Salle','TIR1',1), ('1','TIR2','Court','TIR2',1)",
             "INSERT INTO ResourceReservation (CompanyCode, Resource_Code, Reservation_InternalRef) VALUES ('1','TIR2',99001), ('1','TIR1',99002)")
        ' Built by hand rather than through FollowUp, because FollowUp would assert that Generate
        ' succeeds.
        Dim CF As New GICReservation.GContractFollowup()
        Assert.True(ICV.FindContractFollowup(Company, New GBString("TIV"), CF), GBasicGlobal.GB.Error.ToString())
        Assert.False(CF.Generate())
        Dim nb As Short = 0
        ' Invoicing fails too: nb stays 0 and no invoice row is left for the customer.
        Assert.False(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 1, 31)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb))
        Assert.Equal(0, nb)
        Assert.Empty(Table(GI, "SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIV'"))
    End Sub
End Class
