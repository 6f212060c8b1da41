Option Strict Off
Option Explicit On

''' <summary>SYSALIXComm's enumerations.</summary>
Public Module GDeclaration

    ''' <summary>
    ''' The two kinds of price groups of a commission contract (ContractPriceGroup.PGType): those
    ''' it sells with and those its commissions are invoiced on.
    ''' </summary>
    Public Enum ECPGType
        ECPGTSale = 0
        ECPGTInvoice = 1
    End Enum

    ''' <summary>The domains of SYSALIXComm's message file.</summary>
    Public Enum EGDGContractMessages
        EGDGCMContractType = 0
        EGDGCMError = 1
        EGDGCMContractMain = 3
        EGDGCMContractList = 4
    End Enum

End Module
