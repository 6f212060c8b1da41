Option Strict Off
Option Explicit On

''' <summary>The sale library's enumerations. Values stored in the cash states keep their numbers.</summary>
Public Module GDeclaration

    ''' <summary>The kinds of the operations of a cash state (SOperation.OperationType).</summary>
    Public Enum EOperation
        ''' <summary>The header of a transaction: its customer, voucher and total.</summary>
        EOPTransaction = 1
        ''' <summary>A ticket sold.</summary>
        EOPTicket = 2
        ''' <summary>A payment of a transaction.</summary>
        EOPPayment = 3
        EOPTicketDiscount = 4
        ''' <summary>A bed-day (lodging) contract's night.</summary>
        EOPBedDay = 5
        EPassExchange = 6
        EPassRefund = 7
        EMoneyRefund = 8
        Validation = 9
        ValidationWithBarcode = 10
    End Enum

    ''' <summary>How FindFirstSOperationFromTransactionEx orders a transaction's operations.</summary>
    Public Enum FindFirstSOperationFromTransactionModeEnum
        ''' <summary>As they were recorded.</summary>
        None = 0
    End Enum

    ''' <summary>The bits of a cash state's Status.</summary>
    <Flags()> Public Enum ECashStateStatus
        ECSOpened = 1
        ECSStopped = 2
        ECSTransmitted = 4
        ECSAccounted = 8
        ECSAdjusted = 32
    End Enum
End Module
