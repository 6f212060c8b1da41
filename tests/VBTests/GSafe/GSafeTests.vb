' Tests GSafe profiles, services and rights against GData through one GGSafe started once for the
' class. Each test makes profiles and services whose codes come from NewCode, so Dispose can
' delete them all by pattern without touching other rows. GSA.Error holds the outcome of the last
' refused call, and the tests read its message, level or info right after that call.
Imports GBasic
Imports GSafe

''' <summary>GSafe's services and profiles against the GData and GMGSafe databases of the stand-in.</summary>
Public Class GSafeTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so Init runs once when the class is first used; a failed start throws rather than
    ''' returning a half-started object.
    ''' </summary>
    Private Shared ReadOnly GSA As GGSafe = StartGSafe()

    Private Shared Function StartGSafe() As GGSafe
        SuiteFolders.Register()
        Dim gsa As GGSafe = New GSGlobal().GSA
        If Not gsa.Init() Then Throw New InvalidOperationException("GSafe did not start: " & gsa.Error.ToString())
        Return gsa
    End Function

    ''' <summary>Removes the profiles, services and rights the tests made (codes of NewCode).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 'T' plus twelve underscores matches exactly the 13-character codes NewCode makes; rights
        ' go first because their rows name the profile and service codes.
        CardSite.Run("GData", "DELETE FROM Autorisation WHERE Profile_Code LIKE 'T____________' OR Service_Code LIKE 'T____________'")
        CardSite.Run("GData", "DELETE FROM Profile WHERE Code LIKE 'T____________'")
        CardSite.Run("GData", "DELETE FROM Service WHERE Code LIKE 'T____________'")
    End Sub

    Private Shared Function NewCode() As String
        ' Thirteen characters: T and the first 12 hex digits of a fresh GUID, so each call gives a
        ' new code.
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    Private Shared Function NewProfile(ByVal label As String) As GProfile
        Dim profile As New GProfile()
        profile.CompanyCode.Value = "1"
        profile.Code.Value = NewCode()
        profile.Label.Value = label
        Return profile
    End Function

    Private Shared Function Find(ByVal profile As GProfile) As GProfile
        Dim found As GProfile = Nothing
        ' Nothing means FindProfile found no profile for that company and code.
        Return If(GSA.FindProfile(profile.CompanyCode, profile.Code, found), found, Nothing)
    End Function

    ''' <summary>
    ''' As these rows show, a 32-digit flag with only its first eight digits set is a module, a
    ''' non-zero digit in places 9 to 13 makes a domain, and a non-zero digit in the last two places
    ''' makes an action even when digits 9 and 10 are set.
    ''' </summary>
    <Theory>
    <InlineData("12345678000000000000000000000000", GSafe.GDeclaration.EGSServiceLevel.EGSSLModule)>
    <InlineData("12345678AB0000000000000000000000", GSafe.GDeclaration.EGSServiceLevel.EGSSLDomain)>
    <InlineData("000000000000F0000000000000000000", GSafe.GDeclaration.EGSServiceLevel.EGSSLDomain)>
    <InlineData("12345678AB0000000000000000000005", GSafe.GDeclaration.EGSServiceLevel.EGSSLAction)>
    <InlineData("000000000000000000000000000000A0", GSafe.GDeclaration.EGSServiceLevel.EGSSLAction)>
    Public Sub ServiceLevel_IsClassedByItsFlagDigits(ByVal flag As String, ByVal level As GSafe.GDeclaration.EGSServiceLevel)
        Dim service As New GService()
        service.Flag.Value = flag
        Assert.Equal(level, service.Level())
    End Sub

    <Fact>
    Public Sub SavedProfile_IsReadBack()
        Dim profile As GProfile = NewProfile("Caisse")
        Dim inserted As Date = New Date(2024, 3, 9, 14, 5, 7)
        ' A time with seconds checks that the insert date is stored and read back to the second.
        profile.InsertDate.Value = inserted
        Assert.True(profile.AddNew(True), GSA.Error.ToString())
        Dim found As GProfile = Find(profile)
        Assert.NotNull(found)
        Assert.Equal("Caisse", found.Label.Value)
        Assert.Equal(inserted, found.InsertDate.Value)

        profile.Label.Value = "Caisse centrale"
        ' Update with True rewrites the label under the same code, so the next Find sees the new
        ' one.
        Assert.True(profile.Update(True), GSA.Error.ToString())
        Assert.Equal("Caisse centrale", Find(profile).Label.Value)
        Assert.True(profile.Delete(True))
        Assert.Null(Find(profile))
    End Sub

    <Fact>
    Public Sub ProfileSql_FollowsTheDriverType()
        Dim profile As GProfile = NewProfile("Accès")
        profile.InsertDate.Value = New Date(2024, 3, 9, 14, 5, 7)
        ' GGlobal.MDB's driver type decides how the profile's SQL is written; with EAccess the
        ' insert carries a #...# date literal.
        GGlobal.MDB.BaseType = EDBDriverType.EAccess
        Try
            ' Access dates (#...#) are not SQL Server's: the stand-in refuses the statement.
            Assert.False(profile.AddNew(True))
            Assert.Contains("#03/09/2024 14:05:07#", GSA.Error.Info)
        Finally
            GGlobal.MDB.BaseType = EDBDriverType.ESQLServer
        End Try
        ' The refused insert left no row, so the same profile, code included, can now be inserted
        ' under ESQLServer.
        Assert.Null(Find(profile))
        Assert.True(profile.AddNew(True), GSA.Error.ToString())
        Assert.NotNull(Find(profile))
    End Sub

    <Fact>
    Public Sub ProfileSavedInTheCallersTransaction_StaysOnlyWhenCommitted()
        Dim rolledBack As GProfile = NewProfile("Annulé")
        Assert.True(GGlobal.MDB.BeginTransaction())
        ' With False, AddNew joins the transaction just opened, so the row is visible inside it
        ' but gone after EndTransaction(False).
        Assert.True(rolledBack.AddNew(False))
        Assert.NotNull(Find(rolledBack))
        Assert.True(GGlobal.MDB.EndTransaction(False))
        Assert.Null(Find(rolledBack))

        Dim committed As GProfile = NewProfile("Validé")
        Assert.True(GGlobal.MDB.BeginTransaction())
        Assert.True(committed.AddNew(False))
        Assert.True(GGlobal.MDB.EndTransaction(True))
        Assert.NotNull(Find(committed))
    End Sub

    <Fact>
    Public Sub ProfileWithoutLabel_IsRefusedWithItsMessage()
        Dim profile As GProfile = NewProfile("")
        ' An empty label is refused, no row is written, and the message is left in GSA.Error.
        Assert.False(profile.AddNew(True))
        Assert.Equal("Le libellé du profil est obligatoire", GSA.Error.message.Message)
        Assert.Null(Find(profile))
    End Sub

    <Fact>
    Public Sub Profile_IsAllowedItsServicesOnly()
        Dim allowed As New GService(), other As New GService()
        allowed.Code.Value = NewCode()
        allowed.Label.Value = "Vente"
        allowed.Flag.Value = "12345678AB0000000000000000000005"
        Assert.True(allowed.AddNew(True), GSA.Error.ToString())
        other.Code.Value = NewCode()
        other.Label.Value = "Remboursement"
        Assert.True(other.AddNew(True), GSA.Error.ToString())

        Dim profile As GProfile = NewProfile("Vendeur")
        Assert.True(profile.AddNew(True))
        ' Only the first service is linked; the second gets no right.
        Assert.True(profile.LinkAutorisation(allowed, True), GSA.Error.ToString())

        Dim found As GProfile = Find(profile)
        Assert.True(found.Allow(allowed.Code.Value))
        ' Allow answers False for a service without a right and records a warning, not an error,
        ' with its message.
        Assert.False(found.Allow(other.Code.Value))
        Assert.Equal("Ce profil n'a pas accès à ce service", GSA.Error.message.Message)
        Assert.Equal(EErrorLevel.EErrorWarning, GSA.Error.Level)

        Dim service As GService = Nothing
        ' The service read back keeps its flag, whose non-zero last digit makes it an action, as
        ' in the theory above.
        Assert.True(GSA.FindService(allowed.Code, service))
        Assert.Equal(GSafe.GDeclaration.EGSServiceLevel.EGSSLAction, service.Level())
    End Sub
End Class
