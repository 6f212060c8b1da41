''' <summary>
''' Holds a nested enumeration whose single member is EGICRContractFollowup.
''' </summary>
Public Class GDeclaration

    Public Enum EGICRDDomain
        EGICRContractFollowup
    End Enum

End Class
