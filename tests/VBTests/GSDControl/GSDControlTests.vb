' Drives access control end to end against the GData database. Encode codes the card CARD with one
' permission per ticket through EncodeKeycard. Ride writes turnstile rows straight into
' AccessRide, and GetRideForInvoicing reads them back through ride filters built by Filter. The
' constructor must initialise GB, GGSDC and the GMDB before any of these, and Clear removes the
' card's rides and permissions both before and after each test, so every test starts with none.
' Collections are read from index 1.
Imports GBasic
Imports GDevice
Imports GSDControl

''' <summary>
''' The access control of the site (data/INI/GSDControl.ini) on the GData stand-in: the tickets a
''' keycard is coded with become permissions, whose rides, recorded by the turnstiles, are
''' invoiced by the contracts' sales (their ride filters), as GICRide asks for them.
''' </summary>
<Collection("GSDControl")>
Public Class GSDControlTests
    Implements IDisposable

    ''' <summary>
    ''' Every row the tests write carries this serial number, which is what lets Clear delete
    ''' exactly their rows.
    ''' </summary>
    Private Const CARD As String = "12-9876543"
    Private ReadOnly GGSDC As GGSDControl = New GSDGlobal().GGSDC
    Private ReadOnly MDB As New GMDB()

    Public Sub New()
        SuiteFolders.Register()
        Dim gb As GGBasic = New GBGlobal().GB
        Assert.True(gb.Init(True), gb.Error.ToString())
        Assert.True(GGSDC.Init(), GGSDC.Error.ToString())
        Assert.True(MDB.Init("GData"), gb.Error.ToString())
        Clear()
    End Sub

    Private Sub Clear()
        ' Only rows of CARD are deleted, rides first, then the card's permissions.
        MDB.ExecuteParameterQuery("DELETE FROM AccessRide WHERE SerialNumber=?", CARD)
        MDB.ExecuteParameterQuery("DELETE FROM AccessPermission WHERE SerialNumber=?", CARD)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clear()
        MDB.Dispose()
    End Sub

    ''' <summary>The card coded with one permission per ticket, as the coder's driver asks (GSDKeyD's ACEncodeKeycard).</summary>
    Private Function Encode(ByVal ParamArray Tickets() As String) As GRequest
        Dim r As New GRequest()
        r.Code.Value = "S1"
        r.CashDeskCode.Value = "C1"
        r.CompanyCode.Value = "1"
        r.SerialNumber.Value = CARD
        For Each t As String In Tickets
            ' Each ticket becomes one entry of usage 1, valid from today for 30 days;
            ' EncodeKeycard fills back each entry's PermissionUPID and PermissionSerialNumber,
            ' which the tests then read from the request.
            r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = t, .Usage = 1, .StartValidity = Today, .EndValidity = Today.AddDays(30)})
        Next
        Dim response As EncodeKeycardResponseView = GAccessControl.CurrentAccessControl.EncodeKeycard(Nothing, Nothing, r, False, False, True)
        ' A failed encoding fails the test here with GGSDC's error text, so callers get back only
        ' a coded request.
        Assert.True(response.Result, GGSDC.Error.ToString())
        Return r
    End Function

    Private Sub Ride(ByVal PermissionId As String, ByVal RideDate As Date)
        ' The turnstile code is bypassed: a row with control point T1 is inserted directly, so the
        ' test chooses each ride's time.
        Assert.True(MDB.ExecuteParameterQuery("INSERT INTO AccessRide (PermissionId, SerialNumber, RideDate, ControlPoint) VALUES (?,?,?,?)", PermissionId, CARD, RideDate, "T1"))
    End Sub

    Private Function Filter(ByVal PermissionId As String) As GRideFilter
        ' Every field is a fixed value that the invoicing views must echo back: price group PG,
        ' ticket DAY, usage 1, voucher V7.
        Return New GRideFilter With {.CardSerialNumber = CARD, .PermissionId = PermissionId, .PriceGroupCompanyCode = "1", .PriceGroupCode = "PG", .TicketCompanyCode = "1", .TicketCode = "DAY", .Usage = 1, .Voucher = "V7"}
    End Function

    <Fact>
    Public Sub RidesOfASale_AreInvoicedByDayOrByTicket_WithTheSalesPrices()
        Dim ac As GAccessControl = GAccessControl.CurrentAccessControl
        Assert.NotNull(ac)
        Assert.True(ac.Connect("1").Value)
        ' Two tickets give two permissions; only the first gets a filter, so the second checks
        ' that rides of a permission no sale asks for are left out.
        Dim r As GRequest = Encode("DAY", "WEEK")
        Dim sold As String = r.RTicketsCodes(1).PermissionUPID
        Dim other As String = r.RTicketsCodes(2).PermissionUPID
        Assert.NotEqual(sold, other)
        ' The turnstiles: two rides the first day, one the next, one out of the period, and a ride
        ' of the other permission, which no sale asks for.
        Ride(sold, New Date(2025, 2, 3, 9, 0, 0))
        Ride(sold, New Date(2025, 2, 3, 14, 30, 0))
        Ride(sold, New Date(2025, 2, 4, 10, 0, 0))
        Ride(sold, New Date(2025, 2, 6, 10, 0, 0))
        Ride(other, New Date(2025, 2, 3, 11, 0, 0))
        Dim filters As New GCollectionGRideFilter()
        filters.Add(Filter(sold))

        ' The period runs from the first ride day to two days later: the two rides of the first
        ' day and the one of the next day fall inside, the ride three days after the start does
        ' not.
        Dim byDay As GCollectionGRideView = ac.GetRideForInvoicing("1", New Date(2025, 2, 3), New Date(2025, 2, 5), IRide.RideForInvoicingModeEnum.RideForInvoicingModeDay, filters)
        Dim byTicket As GCollectionGRideView = ac.GetRideForInvoicing("1", New Date(2025, 2, 3), New Date(2025, 2, 5), IRide.RideForInvoicingModeEnum.RideForInvoicingModeTicket, filters)

        ' By day, the two same-day rides give one view, so there is one view per day with rides:
        ' two views, each dated at midnight of its day.
        Assert.Equal({New Date(2025, 2, 3), New Date(2025, 2, 4)}, byDay.Select(Function(v) v.RideDate).ToArray())
        Dim view As GRideView = byDay(1)
        Assert.Equal(sold, view.PermissionId)
        Assert.Equal(CARD, view.CardSerialNumber)
        Assert.Equal("PG", view.PriceGroupCode)
        Assert.Equal("DAY", view.TicketCode)
        Assert.Equal(1S, view.Usage)
        Assert.Equal("V7", view.Voucher)
        ' By ticket, all rides of the sold permission in the period give a single view, dated at
        ' the first ride day.
        Assert.Equal(1, byTicket.Count)
        Assert.Equal(New Date(2025, 2, 3), byTicket(1).RideDate)
    End Sub

    <Fact>
    Public Sub CodedPermissions_AreReadBack_AndACancelledRequestCancelsThem()
        Dim ac As GAccessControl = GAccessControl.CurrentAccessControl
        Dim r As GRequest = Encode("DAY")
        Dim id As String = r.RTicketsCodes(1).PermissionUPID
        Dim number As Integer, control As Integer
        ' Control and number are filled from the permission id alone; number is then checked
        ' against the permission read back.
        ac.DecodePermissionId(id, control, number)
        Assert.Equal(GGSDC.MakePSNR(id, CARD), r.RTicketsCodes(1).PermissionSerialNumber)

        ' PermissionsRawData, filled during encoding, holds the coded permissions; Single also
        ' asserts there is exactly one.
        Dim read As PermissionResponseView = PermissionResponseView.Deserialize(r.PermissionsRawData)
        Dim p As PermissionView = read.Permissions.Single()
        Assert.Equal(id, p.PermissionId)
        Assert.Equal(number, p.TicketNumber)
        Assert.True(p.IsValid)
        Assert.Equal(Today.AddDays(30), p.EndValidityDate)

        ' Cancelling the request cancels its permissions in the database, which FindPermission
        ' then reports.
        Assert.True(GAccessControl.CancelAllPermissionsInRequest(r))
        Assert.True(ac.FindPermission(id).IsCanceled)
    End Sub

    <Fact>
    Public Sub SerialNumbers_AreCheckedByTheirLuhnKey()
        Dim chip As String = "", serial As String = "", key As Integer
        ' Builds a serial from chip type 12 and the number with its check digit appended, which is
        ' the form CheckSerialNumber takes apart.
        Dim good As String = GGDevice.MakeSerialNumberWithCheckDigit(CType(12, EChipType), "9876543")
        Assert.True(GGSDControl.CheckSerialNumber(good, chip, serial, key))
        Assert.Equal({"12", "9876543"}, {chip, serial})
        Assert.Equal(GGBasic.LuhnCheck("12", "9876543"), key)
        ' (key + 1) Mod 10 is always a different digit, for example key 9 gives 0, so this serial
        ' carries a wrong key and must be refused.
        Assert.False(GGSDControl.CheckSerialNumber(CARD & "-" & ((key + 1) Mod 10), chip, serial, key))
        ' ABC-12 is refused as well, and its parts are not returned as valid.
        Assert.False(GGSDControl.CheckSerialNumber("ABC-12", chip, serial, key))
    End Sub
End Class
