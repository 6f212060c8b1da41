' Tests GData's configuration record, a login done the way the programs' connection form does it,
' and the refusal of a group without a label. The GGData instance is started once for the class by
' StartGData and shared by every test. The configuration tests run inside a GData transaction that
' their Finally always ends with False, whatever assertion fails. Login fills the company and
' cashier through ByRef arguments, so the login tests can inspect both after a success or a
' refusal.
Imports GBasic
Imports GData

''' <summary>GData's configuration record, a login as the programs' frmConnect make it, and a mandatory field, on the GData stand-in.</summary>
<Collection("GData")>
Public Class GDataTests

    ''' <summary>
    ''' Set when the class is first used; an Init failure throws from the shared initialiser, so
    ''' every test of the class fails with GData's error text.
    ''' </summary>
    Private Shared ReadOnly GD As GGData = StartGData()

    Private Shared Function StartGData() As GGData
        SuiteFolders.Register()
        Dim gd As GGData = New GDGlobal().GD
        If Not gd.Init() Then Throw New InvalidOperationException("GData did not start: " & gd.Error.ToString())
        Return gd
    End Function

    <Fact>
    Public Sub ConfigRecord_IsAddedUpdatedAndReadBack_AndOnlyOneIsRead()
        ' The DELETE and every write below run inside this transaction, which the Finally ends
        ' with False even when an assertion throws.
        Assert.True(GD.BeginTransaction())
        Try
            Assert.True(GD.ExecuteQuery("DELETE FROM Config"))
            Dim config As New GData.GConfig()
            config.MainCurrency_CompanyCode.Value = "1"
            config.MainCurrency_Code.Value = "EUR"
            config.TermPayment_Code.Value = "TERME"
            config.UseControlTicketNumber.Value = True
            config.StartDate.Value = New Date(2024, 12, 1)
            config.EndDate.Value = New Date(2025, 4, 30)
            Assert.True(GMConfig.AddNew(config, True), GD.Error.ToString())

            Dim found As New GData.GConfig()
            Assert.True(GMConfig.Find(found))
            Assert.Equal("TERME", found.TermPayment_Code.Value)
            Assert.True(found.UseControlTicketNumber.Value)
            ' A field never set reads back as False and an unset code as "".
            Assert.False(found.NewFontsCodingUnit.Value)
            Assert.Equal(New Date(2025, 4, 30), found.EndDate.Value)
            Assert.Equal("", found.BlockingReason_Code.Value)

            config.TermPayment_Code.Value = "CREDIT"
            config.EndValidityList_Code.Value = "FINVAL"
            config.StartDate.Value = New Date(2025, 12, 1)
            ' The update changes three fields; Find must return all three new values.
            Assert.True(GMConfig.Update(config, False))
            found = New GData.GConfig()
            Assert.True(GMConfig.Find(found))
            Assert.Equal("CREDIT", found.TermPayment_Code.Value)
            Assert.Equal("FINVAL", found.EndValidityList_Code.Value)
            Assert.Equal(New Date(2025, 12, 1), found.StartDate.Value)

            ' The table holds one record: a second one makes Find refuse.
            Assert.True(GMConfig.AddNew(config, False))
            ' With two records in the table, Find returns False.
            Assert.False(GMConfig.Find(New GData.GConfig()))
        Finally
            GD.EndTransaction(False)
        End Try
    End Sub

    ''' <summary>An update keeps the start date's time and the end date as AddNew stores them.</summary>
    <Fact>
    Public Sub ConfigRecord_Update_KeepsTheStartTime()
        Assert.True(GD.BeginTransaction())
        Try
            Assert.True(GD.ExecuteQuery("DELETE FROM Config"))
            Dim config As New GData.GConfig()
            config.MainCurrency_CompanyCode.Value = "1"
            config.MainCurrency_Code.Value = "EUR"
            config.StartDate.Value = New Date(2024, 12, 1)
            config.EndDate.Value = New Date(2025, 4, 30)
            Assert.True(GMConfig.AddNew(config, False), GD.Error.ToString())
            ' The new start date carries a time of 8:30, which Find must return unchanged.
            config.StartDate.Value = New Date(2025, 12, 1, 8, 30, 0)
            Assert.True(GMConfig.Update(config, False))
            Dim found As New GData.GConfig()
            Assert.True(GMConfig.Find(found))
            Assert.Equal(New Date(2025, 12, 1, 8, 30, 0), found.StartDate.Value)
        Finally
            GD.EndTransaction(False)
        End Try
    End Sub

    ''' <summary>
    ''' The login of a program's frmConnect (085_GUIGRental): the company, its services, the cashier
    ''' with his password, then the program's right.
    ''' </summary>
    Private Shared Function Login(ByVal user As String, ByVal password As String, ByRef company As GCompany, ByRef cashier As GCashier) As Boolean
        company = New GCompany()
        company.Code.Value = "1"
        ' Company "1" must exist; otherwise Login returns False with company filled but cashier
        ' left Nothing.
        If Not GD.FindCompany(company.Code, company) Then Return False
        ' The company's collection is built before Connect, in the connection form's order.
        company.BuildCollection()
        cashier = New GCashier()
        Dim cashDesk As New GCashDesk()
        ' Connect's result is Login's result; cashier is assigned before the call, so it exists
        ' even when the login is refused.
        Return GD.Connect(company.Code, New GBString(user), New GBString(password), True, cashier, cashDesk)
    End Function

    <Fact>
    Public Sub AdminLogin_IsGrantedTheProgramsRight_AndRefusedAnother()
        Dim company As GCompany = Nothing, cashier As GCashier = Nothing
        Assert.True(Login("ADMIN", "ADMIN", company, cashier), GD.Error.ToString())
        Assert.Equal("Société", company.Name.Value)
        Assert.True(cashier.Allow("SRental"))
        Assert.False(cashier.Allow("SGDAdvertUpd"))
        ' The company runs with the dongle; frmConnect lets its administrator through without it.
        Assert.True(company.WithDongle.Value)
        Assert.True(cashier.IsAdmin())
        ' After Disconnect, the right granted a moment ago is refused.
        cashier.Disconnect()
        Assert.False(cashier.Allow("SRental"))
    End Sub

    <Theory>
    <InlineData("ADMIN", "admin", "Mot de passe incorrect")>
    <InlineData("NOBODY", "ADMIN", "Utilisateur inconnu")>
    Public Sub Login_IsRefusedWithItsReason(ByVal user As String, ByVal password As String, ByVal reason As String)
        Dim company As GCompany = Nothing, cashier As GCashier = Nothing
        Assert.False(Login(user, password, company, cashier))
        Assert.Equal(reason, GD.Error.message.Message)
        ' The refused cashier holds no right.
        Assert.False(cashier.Allow("SRental"))
    End Sub

    <Fact>
    Public Sub GroupWithoutLabel_IsRefusedWithItsMessage()
        Dim group As New GGroup()
        group.CompanyCode.Value = "1"
        ' A random eight-character code, so repeated runs never find a group left by an earlier
        ' one.
        group.Code.Value = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
        group.GroupType_Code = GD.GetGroupTypeCode(EGroupTypeCode.ETypeGroupPrice)
        Assert.False(group.AddNew(True))
        Assert.Equal("Le libellé est obligatoire", GD.Error.message.Message)
        ' The refused AddNew wrote nothing.
        Assert.False(GD.FindGroup(group.CompanyCode, group.GroupType_Code, group.Code, New GGroup()))

        group.Label.Value = "Tarifs"
        Assert.True(group.AddNew(True), GD.Error.ToString())
        Try
            Dim found As New GGroup()
            Assert.True(GD.FindGroup(group.CompanyCode, group.GroupType_Code, group.Code, found))
            Assert.Equal("Tarifs", found.Label.Value)
        Finally
            ' Deleted in the Finally, so the group is removed even when the read-back assertions
            ' fail.
            CardSite.Run("GData", "DELETE FROM TGroup WHERE CompanyCode='1' AND Code='" & group.Code.Value & "'")
        End Try
    End Sub
End Class
