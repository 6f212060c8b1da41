' Each construction ensures one shared GGSafe exists in GGlobal.GSI, creating it and clearing
' InitOK only the first time; GSA returns that shared instance.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

<ProgID("GSGlobal_NET.GSGlobal")> Public Class GSGlobal
    Public ReadOnly Property GSA() As GGSafe
        Get
            GSA = GGlobal.GSI
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        If GGlobal.GSI Is Nothing Then
            GGlobal.GSI = New GGSafe()
            GGlobal.InitOK = False
        End If

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
