Option Strict Off
Option Explicit On

''' <summary>
''' The message domains (GDeclaration.EGTEMPODomain) under the names the ticket rule window uses:
''' its own texts and the two rule lists it offers.
''' </summary>
Public Module GTempoConst
    Public Enum EDialogBoxMessage
        ETempo = GDeclaration.EGTEMPODomain.EGTEMPOmdiTicketTempo
        TypeSkiStart = GDeclaration.EGTEMPODomain.EGTEMPOStartSkiRule
        TypeCalcul = GDeclaration.EGTEMPODomain.EGTEMPOCalculateRule
    End Enum
End Module
