' Exposes one shared GGInvoicing held in GGlobal.GII, creating it at first construction and then
' setting GGlobal.InitOK to False.
Option Strict Off
Option Explicit On

Public Class GIGlobal

    Public ReadOnly Property GI() As GGInvoicing
        Get
            GI = GGlobal.GII
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        If GGlobal.GII Is Nothing Then
            GGlobal.GII = New GGInvoicing
            GGlobal.InitOK = False
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
