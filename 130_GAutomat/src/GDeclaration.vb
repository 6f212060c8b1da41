Option Strict Off
Option Explicit On

''' <summary>The kiosk engine's enumerations.</summary>
Public Module GDeclaration

    ''' <summary>The languages of the kiosk's screens.</summary>
    Public Enum ELanguageAutomat
        eFranca = 0
    End Enum

    ''' <summary>The kiosk screen the customer is on.</summary>
    Public Enum EContext
        eContextTicketChoice = 0
        eContextPayment = 1
        eContextReservation = 2
    End Enum

    ''' <summary>The kind of ticket printer of the kiosk ([Automat] PrinterType).</summary>
    Public Enum EAutPrinterType
        eAutPrinterNone = 0
        eAutPrinterTicket = 1
        eAutPrinterFiscal = 2
    End Enum

    ''' <summary>Which number of a reservation the customer typed.</summary>
    Public Enum EReservationNumberType
        ''' <summary>The back office's confirmation number (GDta [Order].ConfirmationNumber).</summary>
        eRESERVATION_NUMBER_DTA = 0
        ''' <summary>The web shop's order number (GDta [Order].OrderID).</summary>
        eRESERVATION_NUMBER_WEBSHOP = 1
    End Enum

    Public Enum GetReservationsStatus
        eRESERVATION_OK = 0
        eRESERVATION_NOT_FOUND = 1
        ''' <summary>The order already went into a cash state (its AccountingDate is set).</summary>
        eRESERVATION_ALREADY_PRODUCED = 2
        eRESERVATION_ERROR = 3
    End Enum
End Module
