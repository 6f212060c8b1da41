Option Strict Off
Option Explicit On

Imports System.Globalization
Imports GBasic
Imports GDevice

''' <summary>
''' The access control's state shared by the whole process (reached as GGSDC): which access
''' control the site runs, its database and its settings.
''' </summary>
''' <remarks>
''' GPath\INI\GSDControl.ini: [Database] DSN (default GData); [AccessControl] Type (0: none, 1: the
''' SD access server, 2: HS2), ControlId (this site's number in the permissions' ids, default 1)
''' and WebServerName (the server of the ride history pages); [Barcode] Print (1: tickets carry
''' the permissions' barcode), XPos, YPos, XDim, YDim, WritingDirection, Format and Style of that
''' barcode; [Chips] Types (the chip types the coders accept, by number, comma-separated).
''' </remarks>
Public Class GGSDControl
    Private Shared ReadOnly mvarInstance As New GGSDControl()

    Friend Shared ReadOnly Property Instance As GGSDControl
        Get
            Return mvarInstance
        End Get
    End Property

    Private mvarInitOK As Boolean
    Private mvarType As Integer
    Friend Property MDB As GMDB
    Friend Property Config As GConfig
    Friend Property ControlId As Integer = 1
    Public Property WebServerName As String = ""
    Public Property [Error] As New GError()

    ''' <summary>The site runs the SD access server.</summary>
    Public ReadOnly Property bSDControl As Boolean
        Get
            Return mvarType = 1
        End Get
    End Property
    ''' <summary>The site runs the HS2 access control.</summary>
    Public ReadOnly Property bHS2Control As Boolean
        Get
            Return mvarType = 2
        End Get
    End Property

    Friend ReadOnly Property SupportedChipTypes As List(Of EChipType)
        Get
            Dim list As New List(Of EChipType)
            Dim s As String = ""
            If Config IsNot Nothing Then Config.ReadString("Chips", "Types", "", s)
            For Each part As String In s.Split(","c)
                If IsNumeric(part) Then list.Add(CType(CInt(part), EChipType))
            Next
            If list.Count = 0 Then
                For Each c As EChipType In [Enum].GetValues(GetType(EChipType))
                    If c <> EChipType.Unknown Then list.Add(c)
                Next
            End If
            Return list
        End Get
    End Property

    ''' <summary>
    ''' Reads GSDControl.ini and opens the access control's database; the access control
    ''' (GAccessControl.CurrentAccessControl) is then the site's, or Nothing without one. Runs once.
    ''' </summary>
    Public Function Init() As Boolean
        If mvarInitOK Then Return True
        Dim gb As GGBasic = GBasicGlobal.GB
        Config = New GConfig(gb.ConcatDirectoryFile(gb.GPath, "INI\GSDControl.ini"))
        Dim dsn As String = "", name As String = ""
        Config.ReadString("Database", "DSN", "GData", dsn)
        Config.ReadInteger("AccessControl", "Type", 0, mvarType)
        Config.ReadInteger("AccessControl", "ControlId", 1, ControlId)
        Config.ReadString("AccessControl", "WebServerName", "", name)
        WebServerName = name
        If mvarType <> 0 Then
            Dim db As New GMDB()
            If Not db.Init(dsn) Then
                [Error].InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & dsn, EErrorLevel.EErrorFatal, "GGSDControl", "Init", dsn, gb.Error.System)
                Return False
            End If
            MDB = db
            GAccessControl.CurrentAccessControl = New GAccessControl()
        Else
            GAccessControl.CurrentAccessControl = Nothing
        End If
        mvarInitOK = True
        Return True
    End Function

    ''' <summary>Splits "chip-serial" or "chip-serial-key" (digits); False for any other text.</summary>
    Friend Shared Function SplitSerialNumber(ByVal Text As String, ByRef Chip As String, ByRef Serial As String, ByRef Key As Integer) As Boolean
        Dim parts() As String = If(Text, "").Trim().Split("-"c)
        If parts.Length < 2 OrElse parts.Length > 3 Then Return False
        For Each p As String In parts
            If p = "" OrElse Not p.All(AddressOf Char.IsDigit) Then Return False
        Next
        Chip = parts(0)
        Serial = parts(1)
        Key = If(parts.Length = 3, CInt(parts(2)), GGBasic.LuhnCheck(Chip, Serial))
        Return True
    End Function

    ''' <summary>
    ''' Checks a data carrier's number "chip-serial-key" (or "chip-serial"): Chip and Serial get
    ''' its parts and Key its Luhn key. False when it is not such a number or its key is wrong.
    ''' </summary>
    Public Shared Function CheckSerialNumber(ByVal SerialNumber As String, ByRef Chip As String, ByRef Serial As String, ByRef Key As Integer) As Boolean
        Dim c As String = "", s As String = "", k As Integer
        If Not SplitSerialNumber(SerialNumber, c, s, k) Then Return False
        Chip = c
        Serial = s
        Key = k
        Return k = GGBasic.LuhnCheck(c, s)
    End Function

    ''' <summary>
    ''' The address of the access server's ride history page for a data carrier, a control point
    ''' ("*": all), a cash desk and a period (dates as typed; empty: open).
    ''' </summary>
    Public Function MakeReqWebRideHistory(ByVal SerialNumber As String, ByVal ControlNumber As String, ByVal CashDeskNumber As String, ByVal StartDate As String, ByVal EndDate As String) As String
        Return "http://" & WebServerName & "/RideHistory?card=" & Uri.EscapeDataString(If(SerialNumber, "")) & _
            "&control=" & Uri.EscapeDataString(If(ControlNumber, "")) & "&cashdesk=" & Uri.EscapeDataString(If(CashDeskNumber, "")) & _
            "&start=" & Uri.EscapeDataString(WebDate(StartDate)) & "&end=" & Uri.EscapeDataString(WebDate(EndDate))
    End Function
    Private Shared Function WebDate(ByVal Text As String) As String
        If Not IsDate(Text) Then Return ""
        Return CDate(Text).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The serial number printed for the permission PermissionId on the data carrier SerialNumber ("" when unknown).</summary>
    Public Function MakePSNR(ByVal PermissionId As String, ByVal SerialNumber As String) As String
        If GAccessControl.CurrentAccessControl Is Nothing Then Return ""
        Dim p As PermissionView = GAccessControl.CurrentAccessControl.FindPermission(PermissionId)
        If p Is Nothing OrElse (SerialNumber <> "" AndAlso Not New DataCarrierIdView(p.SerialNumber).Equals(New DataCarrierIdView(SerialNumber))) Then Return ""
        Return p.PermissionSerialNumber
    End Function
End Class

''' <summary>The HS2 access control's reports.</summary>
Public Class GGSDHS2
    ''' <summary>
    ''' Writes the permissions and rides of a data carrier in a period (null dates: open) into a
    ''' report file of the temporary folder, named in FileName. False when the access control
    ''' can't be read.
    ''' </summary>
    Public Function MakeReportAllTransactions(ByRef FileName As String, ByVal CompanyCode As String, ByVal SerialNumber As String, ByVal StartDate As GBDate, ByVal EndDate As GBDate) As Boolean
        Dim ac As GAccessControl = GAccessControl.CurrentAccessControl
        If ac Is Nothing Then Return False
        Dim carrier As New DataCarrierIdView(SerialNumber)
        Dim permissions As PermissionResponseView = ac.ReadPermissions(CompanyCode, carrier)
        If Not permissions.RequestStatus.Value Then Return False
        Dim rides As List(Of KeyValuePair(Of String, Date)) = ac.FindRides(carrier.ToString(), If(StartDate.DateIsNull(), Date.MinValue, StartDate.Value), If(EndDate.DateIsNull(), Date.MaxValue, EndDate.Value.Date.AddDays(1)))
        If rides Is Nothing Then Return False
        Dim s As New Text.StringBuilder()
        s.AppendLine("<html><body><h3>" & Net.WebUtility.HtmlEncode(carrier.ToStringWithLuhnNumber()) & "</h3><table>")
        For Each p As PermissionView In permissions.Permissions
            s.AppendLine("<tr><td>" & Net.WebUtility.HtmlEncode(p.PermissionId) & "</td><td>" & Net.WebUtility.HtmlEncode(p.TicketCode) & "</td><td>" & p.StartValididityDate.ToString("g") & "</td><td>" & p.EndValidityDate.ToString("g") & "</td></tr>")
        Next
        s.AppendLine("</table><table>")
        For Each r As KeyValuePair(Of String, Date) In rides
            s.AppendLine("<tr><td>" & r.Value.ToString("g") & "</td><td>" & Net.WebUtility.HtmlEncode(r.Key) & "</td></tr>")
        Next
        s.AppendLine("</table></body></html>")
        Try
            FileName = IO.Path.Combine(IO.Path.GetTempPath(), "HS2_" & carrier.ToString() & ".html")
            IO.File.WriteAllText(FileName, s.ToString())
            Return True
        Catch ex As Exception
            GGSDControl.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GGSDHS2", "MakeReportAllTransactions", FileName, ex.Message)
            Return False
        End Try
    End Function
End Class

''' <summary>Each part's handle on the access control: every instance gives the same GGSDControl.</summary>
Public Class GSDGlobal
    Private Shared ReadOnly mvarHS2 As New GGSDHS2()

    Public ReadOnly Property GGSDC As GGSDControl
        Get
            Return GGSDControl.Instance
        End Get
    End Property
    Public ReadOnly Property GGSDHS2 As GGSDHS2
        Get
            Return mvarHS2
        End Get
    End Property
End Class

''' <summary>The access control's global object for files that name GSDControl.GGSDC.</summary>
Public Module GSDControlGlobal
    Public ReadOnly Property GGSDC As GGSDControl
        Get
            Return GGSDControl.Instance
        End Get
    End Property
End Module
