Option Strict Off
Option Explicit On

''' <summary>
''' The library's shared state: the invoicing object GIGlobal hands out, its database and its
''' data managers (GGInvoicing's constructor creates them), and the message domains.
''' </summary>
Public Module GGlobal
    Public GII As GGInvoicing
    Public InitOK As Boolean
    Public MDB As GBasic.GMDB
    Public MMessage As GBasic.GMMessage
    Public MInvoice As GMInvoice
    Public MPayment As GMPayment
    Public MFollowUp As GMFollowUp
    Friend MLetter As GMLetter
    ''' <summary>The date format of the SQL the invoice calculation groups dates by.</summary>
    Public DATEFORM As String = ""

    ''' <summary>Message domains of the errors the payment and commission classes raise.</summary>
    Public Enum EError
        EMandatory = 1
        ENotFound = 2
        EHaveChild = 6
    End Enum
End Module

''' <summary>The invoicing object for files that import GInvoicing.</summary>
Public Module GInvoicingGlobal
    Public ReadOnly Property GI() As GGInvoicing
        Get
            Return New GIGlobal().GI
        End Get
    End Property
End Module
