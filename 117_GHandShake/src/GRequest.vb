Option Strict Off
Option Explicit On

Imports System.Xml
Imports GBasic

''' <summary>
''' A request to the HS2 server, from an issuer to a receiver: its inquiries (permissions,
''' transactions, counters of a ticket coded Coding, numbered UTID), sent as an XML document
''' HSHRequest whose Inquiry elements carry their Type, Coding, UTID and Options; Send gives the
''' server's answer (GResponseView).
''' </summary>
Public Class GRequest
    Private ReadOnly mvarDocument As New XmlDocument()
    Private ReadOnly mvarRoot As XmlElement

    ''' <summary>Inquiry; Test (is the issuer known to the server) or IsAlive (does the server answer).</summary>
    Friend Property RequestType As String
        Get
            Return mvarRoot.GetAttribute("Type")
        End Get
        Set(ByVal value As String)
            mvarRoot.SetAttribute("Type", value)
        End Set
    End Property

    Public Sub New(ByVal IssuerID As Integer, ByVal ReceiverID As Integer)
        mvarRoot = mvarDocument.CreateElement("HSHRequest")
        mvarDocument.AppendChild(mvarRoot)
        RequestType = "Inquiry"
        mvarRoot.SetAttribute("IssuerID", IssuerID.ToString())
        mvarRoot.SetAttribute("ReceiverID", ReceiverID.ToString())
    End Sub

    ''' <summary>Checks that the server answers the issuer and receiver of Config.</summary>
    Public Shared Function Test(ByVal Config As GConfig) As GResponseView
        Dim request As New GRequest(Config.HS2IssuerID, Config.HS2ReceiverID)
        request.RequestType = "Test"
        Return request.Send(Config)
    End Function

    Private Function AddInquiry(ByVal InquiryType As GGlobal.EACHS2InquiryType, ByVal Options As GGlobal.EACHS2InquiryOption) As XmlElement
        Dim inquiry As XmlElement = mvarDocument.CreateElement("Inquiry")
        inquiry.SetAttribute("Type", InquiryType.ToString())
        inquiry.SetAttribute("Options", CInt(Options).ToString())
        mvarRoot.AppendChild(inquiry)
        Return inquiry
    End Function

    Private Function AddTicketInquiry(ByVal InquiryType As GGlobal.EACHS2InquiryType, ByVal Coding As GGlobal.EACHS2Coding, ByVal UTID As String, ByVal Options As GGlobal.EACHS2InquiryOption) As XmlElement
        Dim inquiry As XmlElement = AddInquiry(InquiryType, Options)
        inquiry.SetAttribute("Coding", CInt(Coding).ToString())
        inquiry.SetAttribute("UTID", UTID)
        Return inquiry
    End Function

    ''' <summary>Asks the ticket's permissions of the status given.</summary>
    Public Sub AddInquiryPermissions(ByVal Coding As GGlobal.EACHS2Coding, ByVal UTID As String, ByVal Options As GGlobal.EACHS2InquiryOption, ByVal Status As GGlobal.EACHS2InquiryPermissionStatus)
        AddTicketInquiry(GGlobal.EACHS2InquiryType.GetPermissions, Coding, UTID, Options).SetAttribute("PermissionStatus", Status.ToString())
    End Sub

    ''' <summary>Asks the ticket's passages, from FromTime to ToTime (Nothing: no limit), at the lift DeviceId (Nothing: any).</summary>
    Public Sub AddInquiryTransactions(ByVal Coding As GGlobal.EACHS2Coding, ByVal UTID As String, ByVal Options As GGlobal.EACHS2InquiryOption, ByVal FromTime As Date?, ByVal ToTime As Date?, ByVal DeviceId As String)
        Dim inquiry As XmlElement = AddTicketInquiry(GGlobal.EACHS2InquiryType.GetTransactions, Coding, UTID, Options)
        If FromTime.HasValue Then inquiry.SetAttribute("From", FromTime.Value.ToString("s"))
        If ToTime.HasValue Then inquiry.SetAttribute("To", ToTime.Value.ToString("s"))
        If DeviceId IsNot Nothing Then inquiry.SetAttribute("DeviceId", DeviceId)
    End Sub

    ''' <summary>Asks the server's counters.</summary>
    Public Sub AddInquiryCounter(ByVal Options As GGlobal.EACHS2InquiryOption)
        AddInquiry(GGlobal.EACHS2InquiryType.GetCounter, Options)
    End Sub

    ''' <summary>The request's XML document.</summary>
    Public ReadOnly Property StrRequest As String
        Get
            Return mvarDocument.OuterXml
        End Get
    End Property

    ''' <summary>Sends the request to the server of Config, the way Config says, and gives its answer.</summary>
    Public Function Send(ByVal Config As GConfig) As GResponseView
        Return Send(Config.HS2ServerName.Value, Config.HS2ServerPort, Config.HS2TransmitType)
    End Function

    Friend Function Send(ByVal Server As String, ByVal Port As Integer, ByVal TransmitType As GGlobal.EACHS2TransmitType) As GResponseView
        Dim view As New GResponseView(StrRequest)
        Dim socket As New GSocket()
        Dim response As String = Nothing
        Dim err As New GError()
        Dim sent As Boolean
        If TransmitType = GGlobal.EACHS2TransmitType.Https Then
            sent = socket.PostHttps(Server, Port, StrRequest, response, err, 20000)
        Else
            sent = socket.SendAndReceive(Server, Port, StrRequest, response, err, 20000)
        End If
        If sent Then view.ReadAnswer(response) Else view.SetError(GResponseView.StatusEnum.ERR_COMMUNICATION, err)
        Return view
    End Function
End Class
