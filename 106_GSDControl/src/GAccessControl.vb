Option Strict Off
Option Explicit On

Imports GBasic
Imports GDevice

''' <summary>
''' The site's access control, as the cash desk sees it: the permissions it sells onto data
''' carriers (keycards, barcode tickets), which the turnstiles check and whose rides they record.
''' Its permissions, rides and blocks are kept in the access control's database (tables
''' AccessPermission, AccessRide, AccessBlock). CurrentAccessControl is Nothing when the site has
''' none (GSDControl.ini [AccessControl] Type 0): the devices then print and code without it.
''' </summary>
Public Class GAccessControl

    ''' <summary>What an access control can do beside selling permissions.</summary>
    Public Enum AccessControlFeaturesEnum
        ''' <summary>Block single permissions of a carrier (not only the whole carrier).</summary>
        AccessControlFiltering = 1
        ''' <summary>Invoice the rides of contracts.</summary>
        RideInvoicing = 2
    End Enum

    ''' <summary>The site's access control (set by GGSDC.Init); Nothing without one.</summary>
    Public Shared Property CurrentAccessControl As GAccessControl

    Private Shared ReadOnly Property SD As GGSDControl
        Get
            Return GGSDControl.Instance
        End Get
    End Property
    Private Shared ReadOnly Property MDB As GMDB
        Get
            Return GGSDControl.Instance.MDB
        End Get
    End Property

    Private Function Fail(ByVal Method As String) As ValidationView
        Dim e As GError = GBasicGlobal.GB.Error
        SD.Error.InitWithString(e.message.Message, EErrorLevel.EError, "GAccessControl", Method, e.Info, e.System, e.ErrNumber)
        Return New ValidationView(False, e.message.Message)
    End Function

    Public Function IsAccessControlFeatureSupported(ByVal Feature As AccessControlFeaturesEnum) As Boolean
        Return True
    End Function

    ''' <summary>Opens the access control for the company: its database answers.</summary>
    Public Function Connect(ByVal CompanyCode As String) As ValidationView
        If MDB Is Nothing OrElse Not MDB.TestConnection() Then Return Fail("Connect")
        Return New ValidationView(True)
    End Function

    ''' <summary>What the card library reads beside the permissions' layers (all of a carrier here).</summary>
    Public Shared Function GetBllReadFlags() As GKDLibCS.ReadFlags
        Return GKDLibCS.ReadFlags.AllLayers
    End Function

#Region "Permission ids"
    ''' <summary>A permission's id: the site's control id and the permission's number, "control-number".</summary>
    Public Shared Function MakePermissionId(ByVal ControlId As Integer, ByVal Number As Integer) As String
        Return ControlId & "-" & Number
    End Function
    ''' <summary>The site's control id (NumberRessource) and the permission's number (NumberControl) of an id.</summary>
    Public Sub DecodePermissionId(ByVal PermissionId As String, ByRef NumberRessource As Integer, ByRef NumberControl As Integer)
        Dim parts() As String = If(PermissionId, "").Split("-"c)
        NumberRessource = If(parts.Length > 0 AndAlso IsNumeric(parts(0)), CInt(parts(0)), 0)
        NumberControl = If(parts.Length > 1 AndAlso IsNumeric(parts(1)), CInt(parts(1)), 0)
    End Sub
#End Region

#Region "Permissions"
    Private Const PERMISSION_COLUMNS As String = "PermissionId, ControlId, PermissionNumber, CompanyCode, CashDeskCode, RequestCode, SerialNumber, Barcode, PermissionSerialNumber, TicketCompanyCode, TicketCode, Usage, Label, PriceGroupCompanyCode, PriceGroupCode, Voucher, B2BCustomerCompanyCode, B2BCustomerCode, B2CCustomerCode, TicketPrice, StartValidity, EndValidity, Status, StatusMessage, CreationDate"

    ''' <summary>A permission as its row gives it (and its last ride).</summary>
    Private Function ReadPermission(ByVal rs As GMDBResultSet) As PermissionView
        Dim s As Func(Of String, String) = Function(c) GBString.ConvertFromSQL(rs.rdoColumns(c))
        Dim p As New PermissionView()
        p.PermissionId = s("PermissionId")
        p.IssuerControlId = CInt(rs.rdoColumns("ControlId").Value)
        p.TicketNumber = CInt(rs.rdoColumns("PermissionNumber").Value)
        p.IssuerG7CompanyCode = s("CompanyCode")
        p.CashDeskCode = s("CashDeskCode")
        p.SerialNumber = s("SerialNumber")
        p.Barcode = s("Barcode")
        p.PermissionSerialNumber = s("PermissionSerialNumber")
        p.TicketCompanyCode = s("TicketCompanyCode")
        p.TicketCode = s("TicketCode")
        p.TicketUsage = CShort(rs.rdoColumns("Usage").Value)
        p.Label = s("Label")
        p.PriceGroupCompanyCode = s("PriceGroupCompanyCode")
        p.PriceGroupCode = s("PriceGroupCode")
        p.Voucher = s("Voucher")
        p.B2BCustomerCompanyCode = s("B2BCustomerCompanyCode")
        p.B2BCustomerCode = s("B2BCustomerCode")
        p.B2CCustomerCode = s("B2CCustomerCode")
        p.TicketPrice = If(IsDBNull(rs.rdoColumns("TicketPrice").Value), 0, CDbl(rs.rdoColumns("TicketPrice").Value))
        p.IsKnownTicketPrice = Not IsDBNull(rs.rdoColumns("TicketPrice").Value)
        p.StartValididityDate = If(IsDBNull(rs.rdoColumns("StartValidity").Value), Date.MinValue, CDate(rs.rdoColumns("StartValidity").Value))
        p.IsKnownStartValididityDate = Not IsDBNull(rs.rdoColumns("StartValidity").Value)
        p.EndValidityDate = If(IsDBNull(rs.rdoColumns("EndValidity").Value), Date.MinValue, CDate(rs.rdoColumns("EndValidity").Value))
        p.StatusCode = CType(CInt(rs.rdoColumns("Status").Value), PermissionView.StatusCodeEnum)
        p.StatusMsg = s("StatusMessage")
        If p.StatusCode = PermissionView.StatusCodeEnum.StatusCode_None AndAlso p.EndValidityDate <> Date.MinValue AndAlso p.EndValidityDate < Now Then p.StatusCode = PermissionView.StatusCodeEnum.StatusCode_Expired
        p.IsKnownB2BCustomer = p.B2BCustomerCode <> ""
        p.IsKnownB2CCustomer = p.B2CCustomerCode <> ""
        Dim rides As List(Of KeyValuePair(Of String, Date)) = FindRides(p.SerialNumber, Date.MinValue, Date.MaxValue, p.PermissionId)
        If rides IsNot Nothing AndAlso rides.Count > 0 Then p.LastUseDate = rides(rides.Count - 1).Value
        Return p
    End Function

    ''' <summary>The permissions of the rows Condition selects (its ? take Values); Nothing when the database fails.</summary>
    Private Function FindPermissions(ByVal Condition As String, ByVal ParamArray Values() As Object) As List(Of PermissionView)
        Dim rs As GMDBResultSet = Nothing
        If MDB Is Nothing OrElse Not MDB.ExecuteParameterQueryWithResult("SELECT " & PERMISSION_COLUMNS & " FROM AccessPermission WHERE " & Condition & " ORDER BY CreationDate, PermissionNumber", rs, Values) Then
            Fail("FindPermissions")
            Return Nothing
        End If
        Dim list As New List(Of PermissionView)
        Do While Not rs.EOF
            list.Add(ReadPermission(rs))
            rs.MoveNext()
        Loop
        Return list
    End Function

    ''' <summary>The permission PermissionId; Nothing when there is none.</summary>
    Public Function FindPermission(ByVal PermissionId As String) As PermissionView
        Dim list As List(Of PermissionView) = FindPermissions("PermissionId=?", PermissionId)
        If list Is Nothing OrElse list.Count = 0 Then Return Nothing
        Return list(0)
    End Function

    ''' <summary>The permissions on a data carrier (its number, or its barcode) that the company may see.</summary>
    Public Function ReadPermissions(ByVal CompanyCode As String, ByVal DataCarrier As DataCarrierIdView) As PermissionResponseView
        Dim r As New PermissionResponseView()
        Dim list As List(Of PermissionView) = FindPermissions("(SerialNumber=? OR Barcode=?)", DataCarrier.ToString(), DataCarrier.SerialNumber)
        If list Is Nothing Then
            r.RequestStatus = New ValidationView(False, SD.Error.message.Message)
        Else
            r.Permissions = list
        End If
        Return r
    End Function

    ''' <summary>
    ''' The permissions of a barcode read (a barcode ticket); DataCarrier gets the barcode's carrier.
    ''' RequestStatus is False when the barcode can't be looked for.
    ''' </summary>
    Public Shared Function ReadPermissionsBarCode(ByVal CompanyCode As String, ByVal Barcode As String, ByRef DataCarrier As DataCarrierIdView) As PermissionResponseView
        Dim ac As GAccessControl = CurrentAccessControl
        If ac Is Nothing OrElse String.IsNullOrEmpty(Barcode) Then Return New PermissionResponseView() With {.RequestStatus = New ValidationView(False)}
        DataCarrier = New DataCarrierIdView(EChipType.Unknown, Barcode.Trim())
        Return ac.ReadPermissions(CompanyCode, DataCarrier)
    End Function

    ''' <summary>The next number of a permission of this site.</summary>
    Private Function NextPermissionNumber() As Integer
        Dim rs As GMDBResultSet = Nothing
        If Not MDB.ExecuteParameterQueryWithResult("SELECT MAX(PermissionNumber) AS N FROM AccessPermission WHERE ControlId=?", rs, SD.ControlId) Then Return -1
        If rs.EOF OrElse IsDBNull(rs.rdoColumns("N").Value) Then Return 1
        Return CInt(rs.rdoColumns("N").Value) + 1
    End Function

    ''' <summary>
    ''' Records a permission for each ticket of the request on the data carrier SerialNumber
    ''' (Barcode: its barcode, if any), and gives each ticket code its permission's number. False
    ''' when the database fails (none is then kept).
    ''' </summary>
    Private Function AddPermissions(ByVal Request As GRequest, ByVal SerialNumber As String, ByVal Barcode As String) As Boolean
        Dim db As GMDB = MDB
        If db Is Nothing OrElse Not db.BeginTransaction() Then Return False
        Dim ok As Boolean = True
        For Each t As GRTicketCode In Request.RTicketsCodes
            Dim n As Integer = NextPermissionNumber()
            If n < 0 Then ok = False : Exit For
            Dim id As String = MakePermissionId(SD.ControlId, n)
            Dim psn As String = GGBasic.FormatSerialNumberWithLuhnKey(SD.ControlId.ToString("000") & n.ToString("000000000"), False)
            ok = db.ExecuteParameterQuery("INSERT INTO AccessPermission (" & PERMISSION_COLUMNS & ") VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)", _
                id, SD.ControlId, n, Request.CompanyCode.Value, Request.CashDeskCode.Value, Request.Code.Value, SerialNumber, Barcode, psn, _
                If(t.CompanyCode = "", Request.CompanyCode.Value, t.CompanyCode), t.TicketCode, t.Usage, t.TicketCode, "", "", "", _
                "", Request.ContractCustomerCode.Value, Request.ClientCode.Value, t.Price, t.StartValidity, t.EndValidity, CInt(PermissionView.StatusCodeEnum.StatusCode_None), "", Now)
            If Not ok Then Exit For
            t.PermissionSerialNumber = psn
            t.PermissionUPID = id
        Next
        db.EndTransaction(ok)
        If Not ok Then
            Fail("AddPermissions")
            For Each t As GRTicketCode In Request.RTicketsCodes
                t.PermissionSerialNumber = ""
                t.PermissionUPID = ""
            Next
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Makes the permissions of a ticket being printed and the barcode that carries them: the
    ''' request's tickets become permissions on a new barcode, and BarcodePrintData the barcode
    ''' field placed as GSDControl.ini [Barcode] says. Nothing to print when barcodes are not set
    ''' or the request sells no ticket; Error when the permissions can't be recorded.
    ''' </summary>
    Public Function CreateBarcodePermissions(ByVal Request As GRequest) As CreateBarcodePermissionsView
        Dim cfg As GConfig = SD.Config
        Dim print As Boolean
        cfg.ReadBoolean("Barcode", "Print", False, print)
        If Not print OrElse Request.RTicketsCodes Is Nothing OrElse Request.RTicketsCodes.Count = 0 Then Return New CreateBarcodePermissionsView(CreateBarcodePermissionsStatusEnum.NoBarcodePermission)
        If Request.IsDuplicate() AndAlso Request.BarcodeData <> "" Then
            Return BarcodeView(Request.BarcodeData)
        End If
        Dim n As Integer = NextPermissionNumber()
        If n < 0 Then
            Fail("CreateBarcodePermissions")
            Return New CreateBarcodePermissionsView(CreateBarcodePermissionsStatusEnum.Error)
        End If
        Dim code As String = GGBasic.FormatSerialNumberWithLuhnKey(SD.ControlId.ToString("000") & n.ToString("000000000") & Request.RTicketsCodes.Count.ToString("00"), False)
        If Not AddPermissions(Request, New DataCarrierIdView(EChipType.Unknown, code).ToString(), code) Then Return New CreateBarcodePermissionsView(CreateBarcodePermissionsStatusEnum.Error)
        Request.BarcodeData = code
        Return BarcodeView(code)
    End Function

    ''' <summary>The view of a barcode: its field from GSDControl.ini [Barcode], and its text in groups of four digits.</summary>
    Private Function BarcodeView(ByVal Code As String) As CreateBarcodePermissionsView
        Dim cfg As GConfig = SD.Config
        Dim v As New CreateBarcodePermissionsView(CreateBarcodePermissionsStatusEnum.Created)
        Dim f As New GRField()
        Dim i As Integer
        f.FieldType = EFieldType.AccessControlBarCode
        f.Info = Code
        cfg.ReadInteger("Barcode", "XPos", 0, i) : f.XPos = CShort(i)
        cfg.ReadInteger("Barcode", "YPos", 0, i) : f.YPos = CShort(i)
        cfg.ReadInteger("Barcode", "XDim", 2, i) : f.XDim = CShort(i)
        cfg.ReadInteger("Barcode", "YDim", 10, i) : f.YDim = CShort(i)
        cfg.ReadInteger("Barcode", "WritingDirection", EFieldWritingDirection.LeftRight, i) : f.WritingDirection = CShort(i)
        cfg.ReadInteger("Barcode", "Format", EFieldFormat.Code2of5Interleaved, i) : f.Format = CShort(i)
        cfg.ReadInteger("Barcode", "Style", 0, i) : f.Style = i
        v.BarcodePrintData = f
        Dim groups As New List(Of String)
        For k As Integer = 0 To Code.Length - 1 Step 4
            groups.Add(Code.Substring(k, Math.Min(4, Code.Length - k)))
        Next
        v.HumanReadableInformation = String.Join(" ", groups.ToArray())
        Return v
    End Function

    ''' <summary>
    ''' Adds the request's tickets as permissions on the barcode ticket Barcode (or, when Barcode is
    ''' Nothing, on the carrier the request names in SerialNumberToCheck). BarcodeNotMatching when
    ''' the barcode carries no permission of the company.
    ''' </summary>
    Public Function AddBarcodePermissions(ByVal Request As GRequest, ByVal Barcode As String) As CreateBarcodePermissionsStatusEnum
        Dim carrier As DataCarrierIdView = If(Barcode Is Nothing, New DataCarrierIdView(Request.SerialNumberToCheck.Value), New DataCarrierIdView(EChipType.Unknown, Barcode.Trim()))
        Dim found As PermissionResponseView = ReadPermissions(Request.CompanyCode.Value, carrier)
        If Not found.RequestStatus.Value Then Return CreateBarcodePermissionsStatusEnum.Error
        If Not found.Permissions.Any(Function(p) p.IssuerG7CompanyCode = Request.CompanyCode.Value) Then Return CreateBarcodePermissionsStatusEnum.BarcodeNotMatching
        Dim first As PermissionView = found.Permissions(0)
        If Not AddPermissions(Request, first.SerialNumber, first.Barcode) Then Return CreateBarcodePermissionsStatusEnum.Error
        Request.SerialNumber.Value = first.SerialNumber
        Return CreateBarcodePermissionsStatusEnum.Created
    End Function

    ''' <summary>Cancels what a request sold on its data carrier (Request.SerialNumber). False when the database fails.</summary>
    Public Shared Function CancelAllPermissionsInRequest(ByVal Request As GRequest) As Boolean
        Dim ac As GAccessControl = CurrentAccessControl
        If ac Is Nothing Then Return True
        Dim carrier As New DataCarrierIdView(Request.SerialNumber.Value)
        Dim ok As Boolean = MDB.ExecuteParameterQuery("UPDATE AccessPermission SET Status=? WHERE (SerialNumber=? OR Barcode=?) AND CompanyCode=? AND Status=?", _
            CInt(PermissionView.StatusCodeEnum.StatusCode_Canceled), carrier.ToString(), carrier.SerialNumber, Request.CompanyCode.Value, CInt(PermissionView.StatusCodeEnum.StatusCode_None))
        If Not ok Then ac.Fail("CancelAllPermissionsInRequest")
        Return ok
    End Function

    ''' <summary>Sets the status (and message) of the permissions Condition selects.</summary>
    Private Function SetStatus(ByVal Status As PermissionView.StatusCodeEnum, ByVal Message As String, ByVal Method As String, ByVal Condition As String, ByVal ParamArray Values() As Object) As ValidationView
        Dim all As New List(Of Object) From {CInt(Status), If(Message, "")}
        all.AddRange(Values)
        If MDB Is Nothing OrElse Not MDB.ExecuteParameterQuery("UPDATE AccessPermission SET Status=?, StatusMessage=? WHERE " & Condition, all.ToArray()) Then Return Fail(Method)
        Return New ValidationView(True)
    End Function

    ''' <summary>Blocks the permissions chosen, from Start to Stop, with a message for the turnstiles.</summary>
    Public Function BlockPermissions(ByVal CompanyCode As String, ByVal Permissions As GPermissionCollection, ByVal StartDate As Date, ByVal StopDate As Date, ByVal Message As String) As ValidationView
        Dim r As New ValidationView(True)
        For Each p As PermissionView In Permissions
            r = SetStatus(PermissionView.StatusCodeEnum.StatusCode_Blocked, Message, "BlockPermissions", "PermissionId=?", p.PermissionId)
            If Not r.Value Then Exit For
            If Not MDB.ExecuteParameterQuery("INSERT INTO AccessBlock (SerialNumber, PermissionId, CompanyCode, StartDate, EndDate, Message) VALUES (?,?,?,?,?,?)", p.SerialNumber, p.PermissionId, CompanyCode, StartDate, StopDate, Message) Then Return Fail("BlockPermissions")
        Next
        Return r
    End Function

    ''' <summary>Blocks a whole data carrier, from Start to Stop, with a message for the turnstiles.</summary>
    Public Function BlockDataCarrier(ByVal CompanyCode As String, ByVal DataCarrier As DataCarrierIdView, ByVal StartDate As Date, ByVal StopDate As Date, ByVal Message As String) As ValidationView
        Dim r As ValidationView = SetStatus(PermissionView.StatusCodeEnum.StatusCode_Blocked, Message, "BlockDataCarrier", "SerialNumber=? AND Status=?", DataCarrier.ToString(), CInt(PermissionView.StatusCodeEnum.StatusCode_None))
        If Not r.Value Then Return r
        If Not MDB.ExecuteParameterQuery("INSERT INTO AccessBlock (SerialNumber, PermissionId, CompanyCode, StartDate, EndDate, Message) VALUES (?,?,?,?,?,?)", DataCarrier.ToString(), "", CompanyCode, StartDate, StopDate, Message) Then Return Fail("BlockDataCarrier")
        Return r
    End Function
#End Region

#Region "Keycards"
    ''' <summary>The card layers' application of the access control's permissions.</summary>
    Public Const PERMISSION_COMPONENT As Integer = 1

    ' The data carrier's number comes from the request (the coder read it into Request.SerialNumber).

    ''' <summary>
    ''' Sells the request's tickets on the keycard the coder holds (Request.SerialNumber): one
    ''' permission each. EraseTRWNeeded when the card carried permissions no longer valid.
    ''' </summary>
    Public Function EncodeKeycard(ByVal Bll As Object, ByVal DataCarrier As Object, ByVal Request As GRequest, ByVal AutoRecycle As Boolean, ByVal DeleteExpiredLevels As Boolean, ByVal IsBatch As Boolean) As EncodeKeycardResponseView
        Dim carrier As New DataCarrierIdView(Request.SerialNumber.Value)
        Dim before As PermissionResponseView = ReadPermissions(Request.CompanyCode.Value, carrier)
        If Not before.RequestStatus.Value Then Return New EncodeKeycardResponseView(False)
        Dim expired As Boolean = before.Permissions.Any(Function(p) Not p.IsValid)
        If AutoRecycle AndAlso expired Then SetStatus(PermissionView.StatusCodeEnum.StatusCode_Canceled, "", "EncodeKeycard", "SerialNumber=? AND Status<>?", carrier.ToString(), CInt(PermissionView.StatusCodeEnum.StatusCode_Canceled))
        If Not AddPermissions(Request, carrier.ToString(), "") Then
            Request.Status = ERequestStatus.SystemError
            Request.StatusText = SD.Error.message.Message
            Return New EncodeKeycardResponseView(False)
        End If
        ' Each permission goes on the card, a layer of the site's control id holding its id until its
        ' end; with DeleteExpiredLevels the card's ended permission layers are deleted.
        Dim dc As GKDLibCS.RFDataCarrier = TryCast(DataCarrier, GKDLibCS.RFDataCarrier)
        Dim updater As GKDLibCS.IDataCarrierUpdater = TryCast(Bll, GKDLibCS.IDataCarrierUpdater)
        If dc IsNot Nothing AndAlso updater IsNot Nothing Then
            For Each l As GKDLibCS.RFLayer In dc.Layers
                If DeleteExpiredLevels AndAlso l.ApplicationNumber = PERMISSION_COMPONENT AndAlso l.ExpiryDate < Today Then l.ChangeLayerAction(GKDLibCS.LayerActionEnum.laeDelete)
            Next
            For Each t As GRTicketCode In Request.RTicketsCodes
                dc.NewLayer(PERMISSION_COMPONENT, SD.ControlId, If(t.EndValidity = Date.MinValue, Date.MaxValue.Date, t.EndValidity.Date), Text.Encoding.ASCII.GetBytes(t.PermissionUPID), True)
            Next
            Try
                updater.UpdateDataCarrier(dc)
            Catch ex As Exception
                ' Not on the card: the permissions just recorded are cancelled.
                SetStatus(PermissionView.StatusCodeEnum.StatusCode_Canceled, "", "EncodeKeycard", "RequestCode=? AND SerialNumber=?", Request.Code.Value, carrier.ToString())
                DevStatusAndInfo.UpdateRequestWithException(Request, ex)
                Return New EncodeKeycardResponseView(False)
            End Try
        End If
        Request.PermissionsRawData = ReadPermissions(Request.CompanyCode.Value, carrier).Serialize()
        Return New EncodeKeycardResponseView(True, expired)
    End Function

    ''' <summary>Cancels what the request sold on the keycard it names.</summary>
    Public Function CancelKeycard(ByVal Bll As Object, ByVal DataCarrier As Object, ByVal Request As GRequest) As Boolean
        Return CancelAllPermissionsInRequest(Request)
    End Function

    ''' <summary>Cancels every permission of the carrier the card library read (its directory's descriptor).</summary>
    Public Function RecycleDataCarrier(ByVal CompanyCode As String, ByVal Bll As Object, ByVal CardDirectory As Object) As ValidationView
        Dim carrier As New DataCarrierIdView(CallByName(CardDirectory, "Descriptor", CallType.Get))
        Return SetStatus(PermissionView.StatusCodeEnum.StatusCode_Canceled, "", "RecycleDataCarrier", "SerialNumber=?", carrier.ToString())
    End Function

    ''' <summary>Cancels one permission of the carrier.</summary>
    Public Function DeletePermissionOnDataCarrier(ByVal CompanyCode As String, ByVal Bll As Object, ByVal CardDirectory As Object, ByVal Permission As PermissionView) As ValidationView
        Return SetStatus(PermissionView.StatusCodeEnum.StatusCode_Canceled, "", "DeletePermissionOnDataCarrier", "PermissionId=?", Permission.PermissionId)
    End Function
#End Region

#Region "Rides"
    ''' <summary>The rides (permission id, date) of a data carrier in [From, To[, in date order; Nothing when the database fails.</summary>
    Friend Function FindRides(ByVal SerialNumber As String, ByVal [From] As Date, ByVal [To] As Date, Optional ByVal PermissionId As String = Nothing) As List(Of KeyValuePair(Of String, Date))
        Dim rs As GMDBResultSet = Nothing
        Dim values As New List(Of Object) From {SerialNumber, [From], [To]}
        If PermissionId IsNot Nothing Then values.Add(PermissionId)
        If MDB Is Nothing OrElse Not MDB.ExecuteParameterQueryWithResult("SELECT PermissionId, RideDate FROM AccessRide WHERE SerialNumber=? AND RideDate>=? AND RideDate<?" & If(PermissionId Is Nothing, "", " AND PermissionId=?") & " ORDER BY RideDate", rs, values.ToArray()) Then
            Fail("FindRides")
            Return Nothing
        End If
        Dim list As New List(Of KeyValuePair(Of String, Date))
        Do While Not rs.EOF
            list.Add(New KeyValuePair(Of String, Date)(GBString.ConvertFromSQL(rs.rdoColumns("PermissionId")), CDate(rs.rdoColumns("RideDate").Value)))
            rs.MoveNext()
        Loop
        Return list
    End Function

    ''' <summary>
    ''' The rides to invoice from StartDate to EndDate (whole days) for the sales Filters: in day
    ''' mode one view for each day a sale's permission rode, in ticket mode one view for each sale
    ''' whose permission rode (dated by its first ride). Each view takes its sale's price group,
    ''' ticket, usage and voucher. Nothing when the database fails.
    ''' </summary>
    Public Function GetRideForInvoicing(ByVal CompanyCode As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Mode As IRide.RideForInvoicingModeEnum, ByVal Filters As GCollectionGRideFilter) As GCollectionGRideView
        Dim views As New GCollectionGRideView()
        If Filters Is Nothing Then Return views
        For Each f As GRideFilter In Filters
            Dim rides As List(Of KeyValuePair(Of String, Date)) = FindRides(f.CardSerialNumber, StartDate.Date, EndDate.Date.AddDays(1), f.PermissionId)
            If rides Is Nothing Then Return Nothing
            If Mode = IRide.RideForInvoicingModeEnum.RideForInvoicingModeDay Then
                For Each d As Date In rides.Select(Function(r) r.Value.Date).Distinct()
                    views.Add(New GRideView(f, d))
                Next
            ElseIf rides.Count > 0 Then
                views.Add(New GRideView(f, rides(0).Value.Date))
            End If
        Next
        Return views
    End Function
#End Region
End Class
