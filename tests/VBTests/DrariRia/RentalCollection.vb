''' <summary>
''' The tests that load the rental library in the test process: DrariRia starts once a process
''' (GDrariRia.Init), so they share one shop, set up once.
''' </summary>
<CollectionDefinition("Rental")>
Public Class RentalCollection
    Implements ICollectionFixture(Of RentalShop)
End Class

''' <summary>The shop of the Rental tests, with the rental library started as the sale screen starts it.</summary>
Public NotInheritable Class RentalShop
    Implements IDisposable

    Friend ReadOnly Site As New RentalSite("S1")
    Public ReadOnly Rent As DrariRia.GDrariRia = New DrariRia.GRentGlobal().GRent
    Public ReadOnly Cashier As New GData.GCashier

    Public Sub New()
        Dim GD As GData.GGData = New GData.GDGlobal().GD
        Assert.True(GD.Init(), GD.Error.ToString())
        Dim company As New GBasic.GBString(RentalSite.Company)
        Assert.True(GD.Connect(company, New GBasic.GBString("ADMIN"), New GBasic.GBString("ADMIN"), True, Cashier, New GData.GCashDesk), GD.Error.ToString())
        Assert.True(Rent.Init(company, False), GBasic.GBasicGlobal.GB.Error.ToString())
        Rent.Cashier = Cashier
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Site.Dispose()
    End Sub
End Class

''' <summary>
''' The shop's culture, French, for the threads the test starts and its own: the rental library
''' reads back dates it wrote as dd/mm/yy.
''' </summary>
Public NotInheritable Class FrenchCulture
    Implements IDisposable

    Private ReadOnly saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly savedDefault As Globalization.CultureInfo = Globalization.CultureInfo.DefaultThreadCurrentCulture

    Public Sub New()
        Dim french As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("fr-FR")
        Globalization.CultureInfo.DefaultThreadCurrentCulture = french
        Threading.Thread.CurrentThread.CurrentCulture = french
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Globalization.CultureInfo.DefaultThreadCurrentCulture = savedDefault
        Threading.Thread.CurrentThread.CurrentCulture = saved
    End Sub
End Class
