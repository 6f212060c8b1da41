' Returns the shared GSelsaRen object from GGlobal as the GBCard card component, so every caller
' gets that one instance.
Imports GBCard 'PROVISOIRE

Public Module GLSTGMGlobal

    '************************************************************
    '** IMPORTANT: GetCardComponent FUNCTION                   **
    '************************************************************
    Function GetCardComponent() As GBCard.GCardComponent
        GetCardComponent = GGlobal.GSTGMLI
    End Function

End Module
