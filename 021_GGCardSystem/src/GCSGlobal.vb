Option Strict Off
Option Explicit On

''' <summary>The card-system library's one GGGCardSystem (GGCS), as its callers reach it.</summary>
Public Class GCSGlobal
    Public ReadOnly Property GGCS() As GGGCardSystem
        Get
            Return GGCardSystemGlobal.GGCS
        End Get
    End Property
End Class

Public Module GGCardSystemGlobal
    Public ReadOnly Property GGCS() As GGGCardSystem
        Get
            If GGlobal.GGCSI Is Nothing Then GGlobal.GGCSI = New GGGCardSystem
            Return GGlobal.GGCSI
        End Get
    End Property
End Module
