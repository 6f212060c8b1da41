' Returns the shared GGAction instance from GGlobal as a GCardComponent.
Option Strict Off
Option Explicit On

Imports GBCard

Public Module GActionGlobal
    Public Function GetCardComponent() As GCardComponent
        Return GACTI
    End Function
End Module
