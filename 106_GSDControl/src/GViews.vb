Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Xml.Serialization
Imports GBasic
Imports GDevice

''' <summary>The answer of the access control: Value tells whether it was done, ErrorMessage why not.</summary>
Public Class ValidationView
    Public Property Value As Boolean
    Public Property ErrorMessage As String = ""

    Public Sub New()
    End Sub
    Public Sub New(ByVal Value As Boolean, Optional ByVal ErrorMessage As String = "")
        Me.Value = Value
        Me.ErrorMessage = ErrorMessage
    End Sub
End Class

''' <summary>
''' A data carrier's identity: its chip type and serial number, written "chip-serial" (the Luhn
''' key, when a text has one, is checked and dropped).
''' </summary>
Public Class DataCarrierIdView
    Public Property ChipType As EChipType
    Public Property SerialNumber As String = ""

    Public Sub New()
    End Sub
    Public Sub New(ByVal ChipType As EChipType, ByVal SerialNumber As String)
        Me.ChipType = ChipType
        Me.SerialNumber = If(SerialNumber, "")
    End Sub
    ''' <summary>From its text "chip-serial" or "chip-serial-key"; a text without a chip is a barcode's number.</summary>
    Public Sub New(ByVal Text As String)
        Dim chip As String = "", serial As String = "", key As Integer
        If GGSDControl.SplitSerialNumber(Text, chip, serial, key) Then
            ChipType = CType(CInt(chip), EChipType)
            SerialNumber = serial
        Else
            SerialNumber = If(Text, "").Trim()
        End If
    End Sub
    ''' <summary>From a card library's descriptor (its text is the carrier's number).</summary>
    Public Sub New(ByVal Descriptor As Object)
        Me.New(If(Descriptor, "").ToString())
    End Sub

    ''' <summary>The Luhn check digit of chip and serial.</summary>
    Public ReadOnly Property LuhnNumber As Integer
        Get
            Return GGBasic.LuhnCheck(CInt(ChipType).ToString(), SerialNumber)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return CInt(ChipType) & "-" & SerialNumber
    End Function
    Public Function ToStringWithLuhnNumber() As String
        Return ToString() & "-" & LuhnNumber
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As DataCarrierIdView = TryCast(obj, DataCarrierIdView)
        Return o IsNot Nothing AndAlso o.ChipType = ChipType AndAlso o.SerialNumber = SerialNumber
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return ToString().GetHashCode()
    End Function
End Class

''' <summary>
''' A permission of the access control: a ticket sold on a data carrier, valid from its start to
''' its end, for a price group and customers, which the turnstiles let through; as the access
''' control tells it to the cash desk.
''' </summary>
Public Class PermissionView
    ''' <summary>What happened to the permission beside its validity.</summary>
    Public Enum StatusCodeEnum
        StatusCode_None = 0
        StatusCode_Canceled = 1
        StatusCode_Blocked = 2
        StatusCode_Expired = 3
    End Enum

    ''' <summary>A line of details (name and value) the access control adds.</summary>
    Public Class DisplayProperty
        Public Property Name As String = ""
        Public Property Value As String = ""
    End Class
    ''' <summary>A more-info value sold with the ticket (its company and code, see GData's more infos).</summary>
    Public Class MoreInfoProperty
        Public Property CompanyCode As String = ""
        Public Property Code As String = ""
        Public Property Value As String = ""
    End Class

    Public Property PermissionId As String = ""
    Public Property SerialNumber As String = ""
    Public Property PermissionSerialNumber As String = ""
    Public Property Barcode As String = ""
    Public Property StatusCode As StatusCodeEnum
    Public Property StatusMsg As String = ""
    Public Property DomainLabel As String = ""
    Public Property IssuerCompanyLabel As String = ""
    Public Property IssuerControlId As Integer
    Public Property IssuerG7CompanyCode As String = ""
    Public Property CashDeskCode As String = ""
    Public Property TicketCompanyCode As String = ""
    Public Property TicketCode As String = ""
    Public Property TicketUsage As Short
    Public Property TicketNumber As Integer
    Public Property Label As String = ""
    Public Property IsValidityDateAndHour As Boolean
    Public Property IsKnownStartValididityDate As Boolean = True
    Public Property StartValididityDate As Date
    Public Property EndValidityDate As Date
    Public Property IsDeposit As Boolean
    Public Property IsCapableLastUse As Boolean = True
    Public Property LastUseDate As Date
    Public Property PriceGroupCompanyCode As String = ""
    Public Property PriceGroupCode As String = ""
    Public Property IsKnownTicketPrice As Boolean = True
    Public Property TicketPrice As Double
    Public Property IsKnownB2BCustomer As Boolean = True
    Public Property B2BCustomerCompanyCode As String = ""
    Public Property B2BCustomerCode As String = ""
    Public Property Voucher As String = ""
    Public Property IsKnownB2CCustomer As Boolean = True
    Public Property B2CCustomerCode As String = ""
    Public Property DisplayProperties As New List(Of DisplayProperty)
    Public Property MoreInfoProperties As New List(Of MoreInfoProperty)

    Public ReadOnly Property IsCanceled As Boolean
        Get
            Return StatusCode = StatusCodeEnum.StatusCode_Canceled
        End Get
    End Property
    Public ReadOnly Property IsAlreadyUsed As Boolean
        Get
            Return LastUseDate <> Date.MinValue
        End Get
    End Property
    ''' <summary>Neither cancelled nor blocked, and not past its end.</summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return StatusCode = StatusCodeEnum.StatusCode_None AndAlso (EndValidityDate = Date.MinValue OrElse EndValidityDate >= Now)
        End Get
    End Property
    ''' <summary>A valid permission not used yet can be cancelled (and refunded).</summary>
    Public ReadOnly Property IsCancelable As Boolean
        Get
            Return IsValid AndAlso Not IsAlreadyUsed
        End Get
    End Property
    Public Function IsRefundable() As Boolean
        Return IsCancelable
    End Function
    ''' <summary>A permission can be sold again on its carrier once it has ended or been used.</summary>
    Public ReadOnly Property IsReloadable As Boolean
        Get
            Return StatusCode <> StatusCodeEnum.StatusCode_Blocked
        End Get
    End Property
    ''' <summary>A permission no longer valid can be deleted from its carrier.</summary>
    Public ReadOnly Property IsDeleteable As Boolean
        Get
            Return Not IsValid
        End Get
    End Property

    Public Function GetDisplayProperties() As DisplayProperty()
        Return DisplayProperties.ToArray()
    End Function
    Public Function GetMoreInfoProperties() As MoreInfoProperty()
        Return MoreInfoProperties.ToArray()
    End Function

    ''' <summary>The permission in a few lines, for a ticket or a report.</summary>
    Public Function InfoDetail() As String
        Dim s As New Text.StringBuilder()
        s.AppendLine(Label & " (" & TicketCode & ")")
        s.AppendLine(PermissionId & " " & SerialNumber)
        s.AppendLine(StartValididityDate.ToString("g", CultureInfo.CurrentCulture) & " -> " & EndValidityDate.ToString("g", CultureInfo.CurrentCulture))
        If StatusMsg <> "" Then s.AppendLine(StatusMsg)
        Return s.ToString()
    End Function
End Class

''' <summary>The permissions the access control found for a data carrier, and whether it could look.</summary>
Public Class PermissionResponseView
    Public Property RequestStatus As New ValidationView(True)
    Public Property Permissions As New List(Of PermissionView)

    ''' <summary>The response as XML, as a request carries it (GRequest.PermissionsRawData).</summary>
    Public Function Serialize() As String
        Dim w As New IO.StringWriter(CultureInfo.InvariantCulture)
        Call New XmlSerializer(GetType(PermissionResponseView)).Serialize(w, Me)
        Return w.ToString()
    End Function
    ''' <summary>The response of Serialize's XML; Nothing for an empty or unreadable text.</summary>
    Public Shared Function Deserialize(ByVal Xml As String) As PermissionResponseView
        If String.IsNullOrEmpty(Xml) Then Return Nothing
        Try
            Return CType(New XmlSerializer(GetType(PermissionResponseView)).Deserialize(New IO.StringReader(Xml)), PermissionResponseView)
        Catch ex As InvalidOperationException
            Return Nothing
        End Try
    End Function
End Class

''' <summary>Permissions chosen on a data carrier (to block, cancel, refund).</summary>
Public Class GPermissionCollection
    Inherits GGenericCollection(Of PermissionView)
End Class

''' <summary>What the access control did for the barcode of a ticket being printed.</summary>
Public Enum CreateBarcodePermissionsStatusEnum
    ''' <summary>The permissions and their barcode were made: print BarcodePrintData.</summary>
    Created = 0
    ''' <summary>Nothing to print (no barcode set for the printers, or no ticket to control).</summary>
    NoBarcodePermission = 1
    ''' <summary>The permissions could not be made: the ticket must not be printed.</summary>
    [Error] = 2
    ''' <summary>The barcode read matches no permission of the company.</summary>
    BarcodeNotMatching = 3
End Enum

''' <summary>The barcode to print for the permissions of a request: its field, and its readable text.</summary>
Public Class CreateBarcodePermissionsView
    Public Property Status As CreateBarcodePermissionsStatusEnum
    Public Property BarcodePrintData As GRField
    Public Property HumanReadableInformation As String = ""

    Public Sub New(ByVal Status As CreateBarcodePermissionsStatusEnum)
        Me.Status = Status
    End Sub
End Class

''' <summary>What coding a keycard gave: Result, and whether its thermo-rewrite face must be erased.</summary>
Public Class EncodeKeycardResponseView
    Public ReadOnly Property Result As Boolean
    Public ReadOnly Property EraseTRWNeeded As Boolean

    Public Sub New(ByVal Result As Boolean, Optional ByVal EraseTRWNeeded As Boolean = False)
        Me.Result = Result
        Me.EraseTRWNeeded = EraseTRWNeeded
    End Sub
End Class

''' <summary>A chip type the coders accept for a company (GSDControl.ini [Chips] Types, for all companies).</summary>
Public Class GSupportedChipType
    Public Property ChipType As EChipType
    Public Property CompanyCode As String = ""

    ''' <summary>Reads the supported chip types.</summary>
    Public Class ChipTypeProxy
        ''' <summary>The chip types to enable on a coder, whatever the company.</summary>
        Public Function GetAllForAllCompanies() As EChipType()
            Return GGSDControl.Instance.SupportedChipTypes.ToArray()
        End Function
    End Class

    Public Shared ReadOnly Proxy As New ChipTypeProxy()
End Class
