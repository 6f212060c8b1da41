Imports GData

Partial Public Class GDataTests
    ''' <summary>A service the cashier's profile lacks: GUICard's frmConnect shows GD.Error, which holds GSafe's refusal.</summary>
    <Fact>
    Public Sub Allow_RefusedService_PutsGSafesReasonOnGDError()
        Dim company As GCompany = Nothing, cashier As GCashier = Nothing
        Assert.True(Login("ADMIN", "ADMIN", company, cashier), GD.Error.ToString())
        Assert.False(cashier.Allow("SGDAdvertUpd"))
        Assert.Equal("Ce profil n'a pas accès à ce service", GD.Error.message.Message)
    End Sub
End Class
