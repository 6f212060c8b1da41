''' <summary>
''' Declares an enum of three domain values, numbered 0 to 2, inside GDeclaration.
''' </summary>
Public Class GDeclaration
    Public Enum EGICRDomain
        EGICRDContractFollowup = 0
        EGICRDfrmConfig = 1
        EGICRDfrmTicketList = 2
    End Enum
End Class
