Public Class GDeclaration
    ''' <summary>
    ''' Members take values 0, 1, 2 in declaration order; inserting one renumbers those after it.
    ''' </summary>
    Public Enum EGICBDDomain
        EGICBContractFollowup
        EGICBfrmConfig
        EfrmTicketList
    End Enum
End Class

''' <summary>The message domain of the module's settings dialog.</summary>
Friend Enum EModule
    ICB = GDeclaration.EGICBDDomain.EGICBfrmConfig
End Enum
