Option Strict Off
Option Explicit On

''' <summary>
''' The customer library's enumerations. Values stored in the client database (card quantity,
''' mile operations) keep their numbers.
''' </summary>
Public Module GDeclaration

    ''' <summary>The order tables: orders being taken, and orders whose tickets were issued.</summary>
    Public Enum EOrderWorkTable
        ETCreate = 0
        ETCompleted = 2
    End Enum

    ''' <summary>The payment tables of the orders: payments being taken, and payments cashed.</summary>
    Public Enum EPaymentOrderWorkTable
        ETCreate = 0
        ETCompleted = 2
    End Enum

    ''' <summary>Why the customer screens are opened.</summary>
    Public Enum ECallMode
        ClientManagement = 0
    End Enum

    ''' <summary>How many cards a customer may hold (ClientConfig and Client.CardQuantity).</summary>
    Public Enum ECardQuantity
        One = 0
        Multi = 1
    End Enum

    ''' <summary>A customer's miles (loyalty points) gained or spent (MileHisto.OperationType).</summary>
    Public Enum EMileOperationType
        Credit = 0
    End Enum
End Module

''' <summary>The kinds of customer information rows (InfoType of the customer's info labels).</summary>
Public Enum GCast
    EIT2AS = 2
End Enum
