' Tests the cash desk's transaction service against a back office started by a shell script, on
' sales of company 72 recorded directly in the cash state. The constructor starts that back
' office, initialises GBasic, GData, GSale and the client layer in that order, wipes company 72's
' rows and inserts the reference rows whose ExternalRef values, after their "CAT1|" prefix, are
' the ids the order must carry (P1, PC1, CC1). Each test records transaction 7 with RecordSale,
' closes it through GTransactionService.MyInstance, then reads back what the service wrote into
' the ticket's more-info rows (ORDID, CNFNR, PRULE) or asks the back office for the order it
' received. Dispose undoes the shared state: the cash state, the company 72 rows, the company's
' folder, the photo file and GGlobal.lastPriceRule.
Imports System.Drawing
Imports System.IO
Imports GBasic
Imports GSale
Imports GDTAServices
Imports Torvozo.CashDeskServices
Imports Torvozo.Services
Imports GACDTA

''' <summary>
''' 072's transaction service as the cash desk calls it (GTransactionService.MyInstance), on a cash
''' state of company 72 (cashier U1, model M1, cash desk 05) whose transaction 7 sells two units of
''' the back office's product P1 of catalogue CAT1 (ticket DTAP1, a controlled ticket on data
''' carriers 1-1000 and 1-1001) in its price category PC1 (price group DTAPG) to its consumers CC1
''' (customer type DTAAD), against the back office's stand-in (stubs/dta).
''' </summary>
<Collection("GData")>
Public Class GTransactionServiceTests
    Implements IDisposable

    ''' <summary>
    ''' The company code every query's WHERE clause, the cash state and the client lookups use; the
    ''' SQL strings repeat it as the literal '72'.
    ''' </summary>
    Private Shared ReadOnly Company As New GBString("72")
    Private ReadOnly GSL As GGSale = New GSLGlobal().GSL
    ''' <summary>
    ''' Dispose removes this folder with all its content when it exists.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "DB"), "72")
    ''' <summary>
    ''' The photo test writes its JPEG here; its PHOTO more-info "p72" names this file, since the
    ''' sent image's length must equal this file's size.
    ''' </summary>
    Private ReadOnly Photo As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "TempPhoto"), "p72.jpg")

    Public Sub New()
        SuiteFolders.Register()
        ' Runs the back office's start script with bash and waits for it to end before any layer
        ' is initialised; the path is wrapped in quotes so a folder with spaces stays one
        ' argument.
        Using p As Process = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(Path.GetDirectoryName(SuiteFolders.DataFolder), "stubs", "dta", "start.sh") & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        ' Each layer is initialised before the next; a failure fails the constructor, and so the
        ' test, with that layer's error text.
        Assert.True(GBasicGlobal.GB.Init(True))
        Assert.True(GData.GDataGlobal.GD.Init(), GData.GDataGlobal.GD.Error.ToString())
        Assert.True(GSL.Init(), GBasicGlobal.GB.Error.ToString())
        Assert.True(GGCLient.GGCLientGlobal.GGC.Init(False, ""), GBasicGlobal.GB.Error.ToString())
        ' Clears company 72's rows first, so the inserts below start from none even when an
        ' earlier run stopped before its Dispose.
        Clean()
        ' The consumer category the order item must carry is the part after the bar, CC1.
        Data("INSERT INTO CustomerType (CompanyCode, Code, Label, ExternalRef) VALUES ('72', 'DTAAD', 'Adulte', 'CAT1|CC1')")
        Data("INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, CustomerType_CompanyCode, CustomerType_Code, ExternalRef, DepositAllowed) VALUES ('72', 'DTAP1', 1, 1, 'Forfait journée', '72', 'DTAAD', 'CAT1|P1', 0)")
        Data("INSERT INTO PriceGroup (CompanyCode, Code, Label, Group_CompanyCode, Group_Type, Group_Code, ExternalRef) VALUES ('72', 'DTAPG', 'Tarif public', '72', 'P', 'DTAPG', 'CAT1|PC1')")
        ' The DTAV group of type V is what marks DTAP1 as a controlled ticket; the GroupTicket
        ' insert below links DTAP1 to both DTAV and the price group DTAPG.
        Data("INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label, ExternalRef) VALUES ('72', 'V', 'DTAV', 'Billets contrôlés', '72|DTACONTROLLED')")
        Data("INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('72', '72', 'P', 'DTAPG', '72', 'DTAP1', 1), ('72', '72', 'V', 'DTAV', '72', 'DTAP1', 1)")
        ' CTNUM holds the data carriers RecordSale adds; ORDID, CNFNR and PRULE are the codes the
        ' service writes, which the tests read back; PHOTO is of type 8 with its own external
        ' reference.
        Data("INSERT INTO MoreInfo (CompanyCode, Code, Label, MIType, ExternalRef) VALUES ('72', 'CTNUM', 'Support', 0, NULL), ('72', 'ORDID', 'Commande', 0, NULL), ('72', 'CNFNR', 'Confirmation', 0, NULL), ('72', 'PRULE', 'Règle de prix', 0, NULL), ('72', 'PHOTO', 'Photo', 8, 'CAT1|AT-IMG|PHOTO')")
        ' Opens the cash state that RecordSale's operations go into and that Close's transaction 7
        ' is looked up in; Dispose disconnects it.
        Assert.True(GSL.CreateCurrentSCashState(Company, New GBString("U1"), New GBString("M1"), New GBString("05")), GBasicGlobal.GB.Error.ToString())
    End Sub

    ''' <summary>
    ''' Runs a statement on GData and fails the test with GData's error text when it returns False.
    ''' </summary>
    Private Shared Sub Data(ByVal query As String)
        Assert.True(GData.GDataGlobal.GD.ExecuteQuery(query), GData.GDataGlobal.GD.Error.ToString())
    End Sub
    ''' <summary>
    ''' The same for the client layer, whose error text is read from GBasic.
    ''' </summary>
    Private Shared Sub Client(ByVal query As String)
        Assert.True(GGCLient.GGCLientGlobal.GGC.ExecuteQuery(query), GBasicGlobal.GB.Error.ToString())
    End Sub

    ''' <summary>
    ''' Deletes company 72's rows from every reference table the constructor fills and from the
    ''' client table.
    ''' </summary>
    Private Shared Sub Clean()
        For Each table As String In {"CustomerType", "Ticket", "PriceGroup", "TGroup", "GroupTicket", "MoreInfo"}
            Data("DELETE FROM " & table & " WHERE CompanyCode='72'")
        Next
        Client("DELETE FROM Client WHERE CompanyCode='72'")
    End Sub

    ''' <summary>
    ''' xUnit calls this after each test, so every test starts without the previous test's rows,
    ''' files or price rule.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GSL.DisconnectSCashState()
        Clean()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        If File.Exists(Photo) Then File.Delete(Photo)
        ' Cleared so a rule set by one test is not recorded on the next test's units.
        GDTAServices.GGlobal.lastPriceRule = Nothing
    End Sub

    ''' <summary>Records transaction 7: its header, the two units of DTAP1 on their data carriers, its payment.</summary>
    Private Function RecordSale(Optional ByVal ClientCode As String = "") As GSOperation
        ' The header of transaction 7; Close passes the same number as the TransactionView's Id
        ' "7".
        Dim op As New GSOperation()
        op.InternalRef = GBasicGlobal.GB.InternalRef()
        op.TransactionCode = 7
        op.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
        Assert.True(GSL.AddNewUpdateSOperation(op, 1, True), GBasicGlobal.GB.Error.ToString())
        Dim ticket As New GSOperation()
        ticket.InternalRef = GBasicGlobal.GB.InternalRef()
        ticket.TransactionCode = 7
        ticket.OperationType = GSale.GDeclaration.EOperation.EOPTicket
        ticket.TicketCompanyCode.Value = "72"
        ticket.TicketCode.Value = "DTAP1"
        ticket.TicketMinUnit = 1
        ticket.Usage = 1
        ' Two units at 30 each: the payment of 60 below and the order's total price both come from
        ' 2 × 30.
        ticket.Quantity = 2
        ticket.TicketPrice.Value = 30
        ticket.PriceGroupCode.Value = "DTAPG"
        ticket.Voucher.Value = "V72"
        ticket.StartValidityDate.Value = New Date(2025, 12, 20)
        ' The client's company is set only when a client code is given, so an anonymous sale
        ' leaves both empty.
        ticket.ClientCompanyCode.Value = If(ClientCode = "", "", "72")
        ticket.ClientCode.Value = ClientCode
        Assert.True(GSL.AddNewUpdateSOperation(ticket, 1, True))
        ' NumOrder 1 and 2 number the units; the service's ORDID, CNFNR and PRULE entries come
        ' back with the same numbers.
        AddInfo(ticket, "CTNUM", "1-1000", 1)
        AddInfo(ticket, "CTNUM", "1-1001", 2)
        Dim payment As New GSOperation()
        payment.InternalRef = GBasicGlobal.GB.InternalRef()
        payment.TransactionCode = 7
        payment.OperationType = GSale.GDeclaration.EOperation.EOPPayment
        payment.Amount.Value = 60
        payment.ClientCompanyCode.Value = ticket.ClientCompanyCode.Value
        payment.ClientCode.Value = ClientCode
        Assert.True(GSL.AddNewUpdateSOperation(payment, 1, True))
        Return ticket
    End Function

    Private Shared Sub AddInfo(ByVal op As GSOperation, ByVal code As String, ByVal info As String, ByVal numOrder As Short)
        Dim mi As New GSSaleMoreInfo()
        mi.Code.Value = code
        mi.Info.Value = info
        mi.NumOrder = numOrder
        mi.Store.Value = True
        Assert.True(op.AddNewSSaleMoreInfo(mi, True), GBasicGlobal.GB.Error.ToString())
    End Sub

    Private Shared Function Infos(ByVal op As GSOperation, ByVal code As String) As List(Of String)
        Dim list As List(Of GSSaleMoreInfo) = Nothing
        op.FindAllSSaleMoreInfos(list, False, New GBString(code), 0)
        ' When no row matches, the list can stay Nothing; If turns that into an empty list so
        ' callers can assert emptiness, and each entry reads "NumOrder:Info", such as "1:1-1000".
        Return If(list, New List(Of GSSaleMoreInfo)).ConvertAll(Function(i) i.NumOrder & ":" & i.Info.Value)
    End Function

    Private Shared Function Close() As ValidationView
        ' Closes transaction 7 for user U1 of company 72 with an empty shift.
        Return GTransactionService.MyInstance.CloseTransaction(New LoginView("72", "U1", "fr"), New ShiftView(), New TransactionView() With {.Id = "7"})
    End Function

    ''' <summary>The order the back office received for the operation (its ORDID).</summary>
    Private Shared Function SentOrder(ByVal op As GSOperation) As SalesService.Order
        ' Takes the first ORDID entry, such as "1:<id>", and keeps the part after the colon as the
        ' order id.
        Dim id As String = Infos(op, "ORDID")(0).Split(":"c)(1)
        Return GAccessControlDTA.GetSalesService().GetOrder(New SalesService.GetOrderRequest() With {.OrderId = id}).Order
    End Function

    <Fact>
    Public Sub CloseTransaction_SendsTheOrder_AndKeepsItsNumbersOnEachUnit()
        Dim ticket As GSOperation = RecordSale()

        Dim result As ValidationView = Close()

        Assert.True(result.Value, result.Message)
        Dim orderIds As List(Of String) = Infos(ticket, "ORDID")
        ' One ORDID entry per unit, numbered 1 and 2 like the carriers.
        Assert.Equal(2, orderIds.Count)
        Assert.StartsWith("1:", orderIds(0))
        Assert.StartsWith("2:", orderIds(1))
        ' Only unit 1's confirmation is checked: "CNF" followed by exactly six digits.
        Assert.Matches("^1:CNF\d{6}$", Infos(ticket, "CNFNR")(0))
        Dim order As SalesService.Order = SentOrder(ticket)
        Assert.Equal("V72", order.VoucherNumber)
        Assert.Equal(60D, order.TotalPrice.Amount)
        Dim item As SalesService.TicketOrderItem = Assert.IsType(Of SalesService.TicketOrderItem)(Assert.Single(order.OrderItems))
        Assert.Equal({"P1", "PC1", "CC1"}, {item.ProductId, item.PriceCategoryId, item.ConsumerCategoryId})
        Assert.Equal(2UL, item.Quantity)
        ' Each ticket item's first identification is the data carrier; "1-1000" comes back as chip
        ' id 1 and serial number 1000.
        Dim carriers = item.TicketItems.Select(Function(t) CType(t.Identifications(0), SalesService.DataCarrierDescriptor)).ToList()
        Assert.Equal({"1-1000", "1-1001"}, carriers.Select(Function(c) c.ChipId & "-" & c.SerialNumber))
        ' The Luhn number sent must be the one GSDControl computes for the same carrier.
        Assert.Equal(New GSDControl.DataCarrierIdView("1-1000").LuhnNumber, carriers(0).LuhnNumber)
        ' The product's fixed attributes, typed by the back office's attribute types.
        Assert.Equal("Domaine complet", CType(item.Attributes.Single(Function(a) a.Key = "ZONE").Value, SalesService.StringAttributeValue).Value)
        Assert.Equal(3, CType(item.Attributes.Single(Function(a) a.Key = "LEVEL").Value, SalesService.IntAttributeValue).Value)
    End Sub

    ''' <summary>The cash desk example's part: its sale recorded, the plug-in loaded by name, the sale closed in the cash state's transaction.</summary>
    <Fact>
    Public Sub CashDeskExample_ClosesItsSaleThroughThePlugIn_AndTheBackOfficeReceivesTheOrder()
        ' The example records the same sale itself, two units at 30 on the two carriers, and
        ' returns the transaction's code.
        Dim code As Long = CashDeskExample.Program.RecordSale("72", "DTAP1", "DTAPG", 2, 30, {"1-1000", "1-1001"})
        ' The service is loaded by its assembly-qualified type name, as a cash desk loads a
        ' plug-in.
        Dim service As TransactionService = CashDeskExample.Program.LoadTransactionService("GDTAServices.GTransactionService, GDTAServices")

        Dim result As ValidationView = CashDeskExample.Program.CloseSale(service, New LoginView("72", "U1", "fr"), code)

        Assert.True(result.Value, result.Message)
        Dim order As SalesService.Order = CashDeskExample.Program.ReceivedOrder(code)
        Assert.Equal(60D, order.TotalPrice.Amount)
        Dim item As SalesService.TicketOrderItem = Assert.IsType(Of SalesService.TicketOrderItem)(Assert.Single(order.OrderItems))
        Assert.Equal({"P1", "1-1000", "1-1001"}, {item.ProductId}.Concat(item.TicketItems.Select(Function(t) CType(t.Identifications(0), SalesService.DataCarrierDescriptor)).Select(Function(c) c.ChipId & "-" & c.SerialNumber)))
    End Sub

    ''' <summary>The cash desk example, started as a user starts it, for a cash desk the company lacks: it stops with GData's error.</summary>
    <Fact>
    Public Sub CashDeskExample_OfAnUnknownCashDesk_PrintsWhyItStops()
        Dim example As String = Path.Combine(Path.GetDirectoryName(SuiteFolders.DataFolder), "072_GDTAServices", "example", "bin", "Debug", "net48", "CashDeskExample.exe")
        ' Runs the built example under mono with a cash desk NODESK that company 72 lacks,
        ' capturing its standard error.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & example & """ 72 U1 NODESK DTAP1 DTAPG 1 30") With {.UseShellExecute = False, .RedirectStandardError = True})
            ' Standard error is read to its end before WaitForExit, so a full pipe cannot leave
            ' the child blocked while the test waits.
            Assert.Contains("NODESK", p.StandardError.ReadToEnd())
            p.WaitForExit()
            Assert.Equal(1, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub CloseTransaction_OfAProductTheBackOfficeRefuses_FailsAndKeepsNoOrderNumber()
        ' Points the ticket at a product id the back office does not know.
        Data("UPDATE Ticket SET ExternalRef='CAT1|NOPRODUCT' WHERE CompanyCode='72'")
        Dim ticket As GSOperation = RecordSale()

        Dim result As ValidationView = Close()

        Assert.False(result.Value)
        Assert.Contains("Unknown product NOPRODUCT", result.Message)
        ' A refused close leaves no order number on any unit.
        Assert.Empty(Infos(ticket, "ORDID"))
    End Sub

    <Fact>
    Public Sub CloseTransaction_OfACustomersSale_CreatesTheContactOnce_AndOrdersForIt()
        Client("INSERT INTO Client (CompanyCode, Code, Name, SurName, Address1, PostCode, Town, Sex, Mailing, NPAI) VALUES ('72', 'C72', 'MARTIN', 'Lea', '3 rue Haute', '73000', 'Chambery', 'F', 1, 0)")
        Dim ticket As GSOperation = RecordSale("C72")

        ' The first close creates the back office contact for client C72.
        Assert.True(Close().Value)

        Dim found As New GGCLient.GClient()
        Assert.True(GGCLient.GGCLientGlobal.GGC.FindClient(Company, New GBString("C72"), found))
        ' After the close, the client's external reference holds the contact's Guid.
        Assert.True(GAccessControlDTA.IsGuid(found.CExternalRef.Value))
        Dim contact = CType(GAccessControlDTA.GetContactService().GetContact(New ContactService.GetContactRequest() With {.ContactId = found.CExternalRef.Value}).Contact, ContactService.B2CContact)
        Assert.Equal({"MARTIN", "Lea"}, {contact.LastName, contact.FirstName})
        ' The client row's Sex 'F' reaches the contact as Female.
        Assert.Equal(ContactService.GenderTypeEnum.Female, contact.Gender)
        Assert.Equal(found.CExternalRef.Value, SentOrder(ticket).ContactId)

        ' The next sale to her updates the same contact.
        Dim second As GSOperation = RecordSale("C72")
        Assert.True(Close().Value)
        Dim again As New GGCLient.GClient()
        Assert.True(GGCLient.GGCLientGlobal.GGC.FindClient(Company, New GBString("C72"), again))
        ' The second close reuses the stored reference instead of creating another contact.
        Assert.Equal(found.CExternalRef.Value, again.CExternalRef.Value)
    End Sub

    <Fact>
    Public Sub CloseTransaction_SendsTheUnitsPhoto_AsAnImageAttribute()
        Directory.CreateDirectory(Path.GetDirectoryName(Photo))
        ' An 8 × 6 image whose size the back office must report back.
        Using bmp As New Bitmap(8, 6)
            bmp.Save(Photo, Imaging.ImageFormat.Jpeg)
        End Using
        Dim ticket As GSOperation = RecordSale()
        ' Only unit 1 gets a photo, so unit 2 is sent with no attributes at all.
        AddInfo(ticket, "PHOTO", "p72", 1)

        Assert.True(Close().Value)

        Dim item As SalesService.TicketOrderItem = CType(SentOrder(ticket).OrderItems(0), SalesService.TicketOrderItem)
        Dim picture As SalesService.Attribute = item.TicketItems(0).Attributes.Single(Function(a) a.Key = "PHOTO")
        Dim image As SalesService.Image = CType(picture.Value, SalesService.ImageAttributeValue).Image
        Assert.Equal({8UL, 6UL}, {image.Width, image.Height})
        Assert.Equal(New FileInfo(Me.Photo).Length, CLng(image.Length))
        Assert.Null(item.TicketItems(1).Attributes)
    End Sub

    <Fact>
    Public Sub AddProductOperation_RecordsTheAppliedPriceRule_OnEachUnitOfTheNextSale()
        ' Any object with a Name property serves as the last applied rule; its Name is what gets
        ' recorded.
        GDTAServices.GGlobal.lastPriceRule = New With {.Name = "WEEKEND"}
        Dim ticket As GSOperation = RecordSale()
        Dim header As New GSOperation()
        Assert.True(GSL.FindNextOperation(header))

        Dim result As ValidationView = GTransactionService.MyInstance.AddProductOperation(New LoginView(), New ShiftView(), New TransactionView() With {.Id = "7"}, New ProductOperationView())

        Assert.True(result.Value)
        ' The rule name is written once per unit, under each unit's number.
        Assert.Equal({"1:WEEKEND", "2:WEEKEND"}, Infos(ticket, "PRULE"))
    End Sub
End Class
