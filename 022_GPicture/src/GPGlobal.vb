''' <summary>
''' Exposes one shared GGPicture. The first instance of this class creates it and clears InitOK so
''' that Init runs its setup; later instances reuse the same object.
''' </summary>
Public Class GPGlobal
    Public ReadOnly Property GP() As GGPicture
        Get
            GP = GPI
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        If GPI Is Nothing Then
            GPI = New GGPicture
            InitOK = False
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
