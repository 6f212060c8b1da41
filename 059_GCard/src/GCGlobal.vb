Option Strict Off
Option Explicit On

''' <summary>The card library's one GGCard (GC), as its callers reach it.</summary>
Public Class GCGlobal
    Public ReadOnly Property GC() As GGCard
        Get
            Return GGlobal.GCI
        End Get
    End Property
End Class
