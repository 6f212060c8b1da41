Imports GBCard

Public Module GHobbiesGlobal

    ''' <summary>
    ''' Retourne le composant CARTE pour l'application GHOBBIES
    ''' </summary>
    ''' <returns>Le composant CARTE </returns>
    ''' <remarks></remarks>
    Public Function GetCardComponent() As GCardComponent
        ' Always the same GGlobal instance; no new component is created here.
        Return GHOI
    End Function
End Module
