''' <summary>
''' Holds two public enumerations shared across the program: one names domain forms, the other
''' selects between two window modes.
''' </summary>
Public Module GDeclaration
#Region "Enumeration"
    Public Enum EValteDorDomain
        EGWGCSDfrmAllocateLG7KD
        EGWGCSDfrmAllocateLG7BC
        EGWGCSDfrmCardSystemList
        EGWGCSDmdiCardSystem
    End Enum
    Public Enum EWindowMode
        EWMClient
        EWMSale
    End Enum
#End Region
End Module
