' Gives callers access to one shared GGReportClient held in GGlobal.GRCI. The first construction
' creates it and sets GGlobal.InitOK to False; later instances reuse the same object and leave
' InitOK alone.
Option Strict Off
Option Explicit On

Public Class GRCGlobal
    Public ReadOnly Property GRC() As GGReportClient
        Get
            GRC = GGlobal.GRCI
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()

        If GGlobal.GRCI Is Nothing Then
            GGlobal.GRCI = New GGReportClient
            GGlobal.InitOK = False
        End If
    End Sub

    ' ======================================================
    ' Constructeur : initialisation des variables de classe
    ' ======================================================
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
