''' <summary>
''' Gives access to one shared GGWGSDControl. Any new GWGSDCGlobal creates it only if none exists
''' yet, and the property returns that same instance.
''' </summary>
Public Class GWGSDCGlobal
    Public ReadOnly Property GWGSDC() As GWGSDControl.GGWGSDControl
        Get
            Return GGlobal.GWGSDCI
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        If GGlobal.GWGSDCI Is Nothing Then
            GGlobal.GWGSDCI = New GWGSDControl.GGWGSDControl
        End If
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
