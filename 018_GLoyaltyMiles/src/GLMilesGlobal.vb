''' <summary>Gives the miles card component (GCard's GGCard.Allow asks for it by this name).</summary>
Public Module GLMilesGlobal
    Public Function GetCardComponent() As GBCard.GCardComponent
        Return GGlobal.GLMiles
    End Function
End Module
