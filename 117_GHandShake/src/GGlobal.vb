Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The HS2 access-control server's interface (the Handshake requests): its codes, the library's start
''' (InitGlobal), the server's presence check (IsAlive) and the coding and UTID of a ticket's number.
''' A request is an XML document HSHRequest (Type, IssuerID, ReceiverID) holding Inquiry elements; the
''' server answers an XML document HSHAnswer (Status, Message) holding an Inquiry per question, its
''' tickets (Ticket) and their permissions (Permission), transactions (Transaction) or counters
''' (Counter). See GRequest, GResponseView.
''' </summary>
Public Class GGlobal

    ''' <summary>How a request reaches the server: the XML document alone over TCP, or posted over HTTPS.</summary>
    Public Enum EACHS2TransmitType
        Tcp = 0
        Https = 1
    End Enum

    ''' <summary>How a ticket's UTID is coded: the chip type of the number (GDevice's EChipType).</summary>
    Public Enum EACHS2Coding
        Unknown = 0
        SGETicket = 1
    End Enum

    ''' <summary>Which permissions an inquiry asks for.</summary>
    Public Enum EACHS2InquiryPermissionStatus
        All = 0
        Valid = 1
        Blocked = 2
    End Enum

    ''' <summary>An inquiry's options, flags that add up.</summary>
    <Flags>
    Public Enum EACHS2InquiryOption
        ''' <summary>The permissions as the lift system knows them (the base of every inquiry).</summary>
        BasicPermissionFromLiftTrackSystem = 1
        OptionSuppressPermissionDetail = 2
        OptionSuppressLiftDependentTicketProperties = 4
        OptionIgnoreBestBeforeValidityCheck = 8
        ''' <summary>Transactions: the refused passages too.</summary>
        OptionSuppressOrReturnErroneousTransactions = 16
        ''' <summary>Counters: the user counter too.</summary>
        Option_InquiryUserCounter = 32
        ''' <summary>No inquiry counter in the answer.</summary>
        SUPPRESSCOUNTER = 16384
    End Enum

    ''' <summary>What an inquiry asks (its Type in the request and the answer).</summary>
    Public Enum EACHS2InquiryType
        GetPermissions = 1
        GetTransactions = 2
        GetCounter = 3
    End Enum

    Private Shared ReadOnly mvarGB As New GBGlobal()

    Public Shared ReadOnly Property GB() As GGBasic
        Get
            Return mvarGB.GB
        End Get
    End Property

    ''' <summary>Starts the suite's base (GB); False when it can't.</summary>
    Public Shared Function InitGlobal() As Boolean
        Return GB.Init(True)
    End Function

    ''' <summary>Asks the server at Server:Port whether it answers (a request of type IsAlive over TCP).</summary>
    Public Shared Function IsAlive(ByVal Server As String, ByVal Port As Integer) As GResponseView
        Dim request As New GRequest(0, 0)
        request.RequestType = "IsAlive"
        Return request.Send(Server, Port, EACHS2TransmitType.Tcp)
    End Function

    ''' <summary>The coding of a ticket's number written ChipType-SerialNumber-CheckDigit: its chip type.</summary>
    Public Shared Function MakeCoding(ByVal SerialNumber As String) As EACHS2Coding
        Dim parts() As String = SerialNumber.Trim().Split("-"c)
        If parts.Length = 3 AndAlso IsNumeric(parts(0)) Then Return CType(CInt(parts(0)), EACHS2Coding)
        Return EACHS2Coding.Unknown
    End Function

    Public Shared Function MakeCoding(ByVal ChipType As GDevice.GDeclaration.EChipType) As EACHS2Coding
        Return CType(CInt(ChipType), EACHS2Coding)
    End Function

    ''' <summary>
    ''' The UTID of a ticket's number written ChipType-SerialNumber-CheckDigit: the number itself when its
    ''' check digit is right, else "".
    ''' </summary>
    Public Shared Function MakeUTID(ByVal SerialNumber As String) As String
        Dim parts() As String = SerialNumber.Trim().Split("-"c)
        If parts.Length <> 3 OrElse parts(2) <> GGBasic.LuhnCheck(parts(0), parts(1)).ToString() Then Return ""
        Return SerialNumber.Trim()
    End Function
End Class

''' <summary>A ticket as the server knows it: its coding and its UTID.</summary>
Public Class CodingAndUTID
    Public ReadOnly Coding As GGlobal.EACHS2Coding
    Public ReadOnly UTID As String

    Public Sub New(ByVal Coding As GGlobal.EACHS2Coding, ByVal UTID As String)
        Me.Coding = Coding
        Me.UTID = UTID
    End Sub
End Class

''' <summary>Shows the wait cursor on a form until disposed (Using New WaitCursor(Me)).</summary>
Public NotInheritable Class WaitCursor
    Implements IDisposable

    Private ReadOnly mvarForm As Form
    Private ReadOnly mvarCursor As Cursor

    Public Sub New(ByVal Form As Form)
        mvarForm = Form
        mvarCursor = Form.Cursor
        Form.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mvarForm.Cursor = mvarCursor
    End Sub
End Class
