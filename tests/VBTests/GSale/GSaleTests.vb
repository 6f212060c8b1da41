' Exercises a cash state of company 29 for cashier U1, model M1 and cash desk 05 through the
' shared GGSale. A cash state must be created or connected before any operation is written, and
' StopCashDesk closes it and files its database under the accounting date. RecordSale writes one
' transaction as three operations. The stopped cash state is then reconnected by its key, position
' and date and read back. Dispose disconnects and removes the company's database folder, so each
' test starts with no cash state.
Imports System.IO
Imports GBasic
Imports GSale

''' <summary>
''' A cash state of company 29 (cashier U1, model M1, cash desk 05) opened, written and stopped as
''' 086's accounting adjustment does it, then read back as 013 and 072 read one.
''' </summary>
<Collection("GData")>
Public Class GSaleTests
    Implements IDisposable

    ''' <summary>
    ''' Shared GBString keys passed to every cash-state call; the reconnections below set the same
    ''' values field by field.
    ''' </summary>
    Private Shared ReadOnly Company As New GBString("29"), User As New GBString("U1"), Model As New GBString("M1"), Desk As New GBString("05")
    Private ReadOnly GSL As GGSale = New GSLGlobal().GSL
    ''' <summary>
    ''' The company's folder under DB, where the cash state's databases appear; Dispose deletes it
    ''' whole.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "DB"), "29")

    Public Sub New()
        SuiteFolders.Register()
        Assert.True(GSL.Init(), GBasicGlobal.GB.Error.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disconnects before deleting the folder that holds the cash state's files.
        GSL.DisconnectSCashState()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub

    ''' <summary>The rows 086 writes for one customer: the transaction's header, a ticket, its payment.</summary>
    Friend Shared Sub RecordSale(ByVal GSL As GGSale, ByVal Customer As String, ByVal Amount As Double)
        ' One GSOperation is reused for the three rows, and fields set for one row stay on the
        ' next unless reset: the ticket and the payment carry the customer code CC1, and the
        ' payment carries the ticket's amount.
        Dim op As New GSOperation()
        ' InternalRef goes 1, 2, 3 for the header, the ticket and the payment; all three share
        ' transaction code 1.
        op.InternalRef = 1
        op.TransactionCode = 1
        op.OperationType = GSale.GDeclaration.EOperation.EOPTransaction
        op.ContractCustomerCode.Value = Customer
        Assert.True(GSL.AddNewUpdateSOperation(op, 1, True), GBasicGlobal.GB.Error.ToString())
        op.InternalRef += 1
        op.OperationType = GSale.GDeclaration.EOperation.EOPTicket
        op.TicketCompanyCode.Value = "29"
        op.TicketCode.Value = "FORFAIT"
        op.TicketMinUnit = 1
        op.Usage = 1
        op.Quantity = 2
        op.Amount.Value = Amount
        op.PriceGroupCode.Value = "PUB"
        ' Ticket row: quantity 2 of FORFAIT, amount Amount, price group PUB.
        Assert.True(GSL.AddNewUpdateSOperation(op, 1, True))
        Dim info As New GSSaleMoreInfo()
        info.Code.Value = "NAT"
        info.Info.Value = "FR"
        info.NumOrder = 2
        info.Store.Value = True
        ' The more-info is attached to the ticket just written with order 2; the reading test
        ' finds it with that order and not with order 1.
        Assert.True(op.AddNewSSaleMoreInfo(info, True))
        op.InternalRef += 1
        op.OperationType = GSale.GDeclaration.EOperation.EOPPayment
        op.PaymentTypeCode.Value = "CB"
        op.Quantity = 0
        ' Quantity and ticket code are cleared so the payment row does not repeat the ticket's;
        ' the amount is kept.
        op.TicketCode.Value = ""
        Assert.True(GSL.AddNewUpdateSOperation(op, 1, True))
        ' The header was written with 0: it receives the payment's amount afterwards.
        Dim header As New GSOperation()
        ' The header is found again by InternalRef 1 and updated in place.
        Assert.True(GSL.FindSOperation(1, header))
        header.Amount.Value = Amount
        Assert.True(header.Update(True))
    End Sub

    <Fact>
    Public Sub ASaleRecordedInANewCashState_IsReadBackOnceTheCashStateIsStopped()
        ' No cash state exists for this key before the test creates one.
        Assert.False(GSL.GetCurrentSCashState(Company, User, Model, Desk))
        Assert.True(GSL.CreateCurrentSCashState(Company, User, Model, Desk), GBasicGlobal.GB.Error.ToString())
        ' A second start finds the cash state open (086 then refuses to adjust).
        Assert.True(GSL.GetCurrentSCashState(Company, User, Model, Desk))
        Dim reference As String = GSL.SCashState.InternalRef.Value
        Assert.NotEqual("", reference)
        RecordSale(GSL, "CC1", 60)

        Dim accountingDate As New GBDate(New Date(2025, 1, 15))
        ' Stopping gives position 1 and moves the database from the company folder into a
        ' subfolder named by the accounting date as yyyyMMdd, with the position appended to the
        ' file name.
        Assert.True(GSL.StopCashDesk(accountingDate), GBasicGlobal.GB.Error.ToString())
        Assert.Equal(1, GSL.SCashState.PositionNumber)
        Assert.True(File.Exists(Path.Combine(Path.Combine(Folder, "20250115"), "29-U1-M1-05-1.mdb")))
        Assert.False(File.Exists(Path.Combine(Folder, "29-U1-M1-05.mdb")))
        GSL.DisconnectSCashState()
        ' A stopped cash state is no longer current, so Get finds none.
        Assert.False(GSL.GetCurrentSCashState(Company, User, Model, Desk))

        ' 013 finds it again by its cashier, model, cash desk, position and accounting date.
        Dim scs As New GSCashState()
        scs.CompanyCode.Value = "29" : scs.UserCode.Value = "U1" : scs.CashDeskModelCode.Value = "M1" : scs.CashDeskCode.Value = "05"
        scs.PositionNumber = 1
        ' Reconnection needs the position and the accounting date besides the four key fields; it
        ' brings back the same InternalRef.
        Assert.True(GSL.ConnectSCashState(scs, accountingDate), GBasicGlobal.GB.Error.ToString())
        Assert.Equal(reference, scs.InternalRef.Value)
        Assert.Equal(GSale.GDeclaration.ECashStateStatus.ECSStopped, CType(scs.Status, GSale.GDeclaration.ECashStateStatus))
        Dim ticket As New GSOperation()
        ' InternalRef 2 is the ticket row RecordSale wrote.
        Assert.True(GSL.FindSOperation(2, ticket))
        Assert.Equal("FORFAIT", ticket.TicketCode.Value)
        Assert.Equal(60.0, ticket.Amount.Value)
        Assert.Equal(2, ticket.Quantity)
        Assert.Equal("CC1", ticket.ContractCustomerCode.Value)
        Dim sold As Integer
        ' The 2 units of FORFAIT sold at usage 1 are what GetNotAlreadyStoredQuantity returns.
        Assert.True(GSL.GetNotAlreadyStoredQuantity(New GBString("FORFAIT"), 1, sold))
        Assert.Equal(2, sold)

        ' 072 walks the transaction: its payment apart, the ticket with its more-infos.
        Dim op As New GSOperation(), kinds As New List(Of String)
        ' Walks transaction 1 from its first operation; each FindNext call is given a fresh
        ' GSOperation to fill, and the loop ends when none is left.
        Assert.True(GSL.SCashState.FindFirstSOperationFromTransactionEx(1, GSale.GDeclaration.FindFirstSOperationFromTransactionModeEnum.None, op))
        Do
            ' Payment and sale are told apart by the operation type; any other type is counted as
            ' header.
            kinds.Add(If(GSL.IsPaymentOperation(op.OperationType), "payment", If(GSL.IsSaleOperation(op.OperationType), "sale", "header")))
            op = New GSOperation()
        Loop While GSL.FindNextSOperationFromTransaction(op)
        Assert.Equal("header,sale,payment", String.Join(",", kinds))
        Dim infos As List(Of GSSaleMoreInfo) = Nothing
        Assert.True(ticket.FindAllSSaleMoreInfos(infos, False, New GBString("NAT"), 2))
        Assert.Equal("FR", infos(0).Info.Value)
        ' The same code with order 1 finds nothing, so the order takes part in the lookup.
        Assert.False(ticket.FindAllSSaleMoreInfos(infos, False, New GBString("NAT"), 1))
    End Sub

    <Fact>
    Public Sub WithoutACashStateInHand_OperationsAreRefused_AndAStoppedOneIsNotFoundUnderAnotherPosition()
        GSL.DisconnectSCashState()
        GBasicGlobal.GB.Error.Clear()
        Dim op As New GSOperation()
        op.InternalRef = 1
        ' Without a connected cash state the write is refused and leaves a message in GB.Error.
        Assert.False(GSL.AddNewUpdateSOperation(op, 1, True))
        Assert.NotEqual("", GBasicGlobal.GB.Error.message.Message)
        Assert.False(GSL.StopCashDesk(New GBDate(Today)))

        Assert.True(GSL.CreateCurrentSCashState(Company, User, Model, Desk))
        ' A newly created cash state holds no operation 7.
        Assert.False(GSL.FindSOperation(7, op))
        Assert.True(GSL.StopCashDesk(New GBDate(New Date(2025, 1, 15))))
        Dim scs As New GSCashState()
        scs.CompanyCode.Value = "29" : scs.UserCode.Value = "U1" : scs.CashDeskModelCode.Value = "M1" : scs.CashDeskCode.Value = "05"
        scs.PositionNumber = 2
        ' The stopped cash state has position 1; asking for position 2 on the same date fails and
        ' leaves SCashState empty.
        Assert.False(GSL.ConnectSCashState(scs, New GBDate(New Date(2025, 1, 15))))
        Assert.Null(GSL.SCashState)
    End Sub
End Class
