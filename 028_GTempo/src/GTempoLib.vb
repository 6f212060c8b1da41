' Exposes the shared GTEMPI card component both as a module function and as a shared class
' function.
Option Strict Off
Option Explicit On

Public Module GTempoGlobal
    Public Function GetCardComponent() As GBCard.GCardComponent
        Return GTEMPI
    End Function
End Module

Public Class GTempoClassGlobal
    Public Shared Function GetCardComponent() As GBCard.GCardComponent
        Return GTEMPI
    End Function
End Class
