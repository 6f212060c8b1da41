Option Strict Off
Option Explicit On

Imports System.Xml
Imports GBasic

''' <summary>
''' The server's answer to a request: its status (the answer's Status: Success, Warning or Error;
''' ERR_COMMUNICATION when it could not be had), what was sent and received, the answer read
''' (HSHAnswer) and the error told (GBError: the answer's Message, or the communication's failure).
''' </summary>
Public Class GResponseView
    Public Enum StatusEnum
        ERR_SUCCESS = 0
        ERR_WARNING = 1
        ERR_ERROR = 2
        ERR_COMMUNICATION = 3
    End Enum

    Public Property Status As StatusEnum = StatusEnum.ERR_ERROR
    Public Property StrSend As String = ""
    Public Property StrResponse As String = ""
    Public Property HSHAnswer As GHSHAnswer
    Public Property GBError As New GError()

    Friend Sub New(ByVal StrSend As String)
        Me.StrSend = StrSend
    End Sub

    Friend Sub SetError(ByVal Status As StatusEnum, ByVal GBError As GError)
        Me.Status = Status
        Me.GBError = GBError
    End Sub

    Friend Sub ReadAnswer(ByVal Response As String)
        StrResponse = If(Response, "")
        Dim document As New XmlDocument()
        Try
            document.LoadXml(StrResponse)
        Catch ex As XmlException
            GBError.InitWithString("Invalid HS2 answer", EErrorLevel.EError, "GResponseView", "ReadAnswer", ex.Message, StrResponse)
            Status = StatusEnum.ERR_ERROR
            Exit Sub
        End Try
        Dim root As XmlElement = document.DocumentElement
        Select Case root.GetAttribute("Status")
            Case "Success" : Status = StatusEnum.ERR_SUCCESS
            Case "Warning" : Status = StatusEnum.ERR_WARNING
            Case Else : Status = StatusEnum.ERR_ERROR
        End Select
        HSHAnswer = New GHSHAnswer(root)
        If Status <> StatusEnum.ERR_SUCCESS Then
            GBError.InitWithString(root.GetAttribute("Message"), If(Status = StatusEnum.ERR_WARNING, EErrorLevel.EErrorWarning, EErrorLevel.EError), "GResponseView", "ReadAnswer", root.GetAttribute("Status"))
        End If
    End Sub
End Class

''' <summary>The answer document HSHAnswer: one Inquiry element per question asked.</summary>
Public Class GHSHAnswer
    Private ReadOnly mvarRoot As XmlElement

    Friend Sub New(ByVal Root As XmlElement)
        mvarRoot = Root
    End Sub

    ''' <summary>The answer to the inquiry of this type; Nothing when there is none.</summary>
    Public Function GetInquiry(ByVal InquiryType As GGlobal.EACHS2InquiryType) As GInquiry
        For Each e As XmlElement In mvarRoot.SelectNodes("Inquiry")
            If e.GetAttribute("Type") = InquiryType.ToString() Then Return New GInquiry(e)
        Next
        Return Nothing
    End Function
End Class

''' <summary>An inquiry's answer: the tickets it found (Ticket elements).</summary>
Public Class GInquiry
    Private ReadOnly mvarElement As XmlElement

    Friend Sub New(ByVal Element As XmlElement)
        mvarElement = Element
    End Sub

    Public Function GetFirstTicket() As GTicket
        Dim e As XmlElement = CType(mvarElement.SelectSingleNode("Ticket"), XmlElement)
        If e Is Nothing Then Return Nothing
        Return New GTicket(e)
    End Function
End Class

''' <summary>A ticket of an answer and its permissions (Permission elements), read one after the other.</summary>
Public Class GTicket
    Private ReadOnly mvarPermissions As XmlNodeList
    Private mvarIndex As Integer

    Friend Sub New(ByVal Element As XmlElement)
        mvarPermissions = Element.SelectNodes("Permission")
    End Sub

    Public Function GetNumberOfPermission() As Integer
        Return mvarPermissions.Count
    End Function

    Public Function GetFirstPermission() As GPermission
        mvarIndex = 0
        Return GetNextPermission()
    End Function

    ''' <summary>The next permission; Nothing after the last.</summary>
    Public Function GetNextPermission() As GPermission
        If mvarIndex >= mvarPermissions.Count Then Return Nothing
        mvarIndex += 1
        Return New GPermission(CType(mvarPermissions(mvarIndex - 1), XmlElement))
    End Function
End Class

''' <summary>A permission of a ticket: its UPID, the suite's ticket (code and id) it was sold as, whether it is blocked.</summary>
Public Class GPermission
    Private ReadOnly mvarElement As XmlElement

    Friend Sub New(ByVal Element As XmlElement)
        mvarElement = Element
    End Sub

    Public ReadOnly Property UPID As String
        Get
            Return mvarElement.GetAttribute("UPID")
        End Get
    End Property

    Public ReadOnly Property IsBlocked As Boolean
        Get
            Return mvarElement.GetAttribute("Blocked") = "1"
        End Get
    End Property

    Public Function GetG7TicketCode() As String
        Return mvarElement.GetAttribute("TicketCode")
    End Function

    Public Function GetG7TicketId() As Integer
        Return CInt(Val(mvarElement.GetAttribute("TicketId")))
    End Function
End Class
