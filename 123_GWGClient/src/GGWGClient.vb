Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The customers' window of the card and rental screens (the GWGC object): ShowClient lets the
''' user choose one of the company's customers, who becomes the customer the screens work on
''' (GGC.Client). Failures are recorded on GB.Error and answered with False.
''' </summary>
Public Class GGWGClient
    Private mvarInitOK As Boolean

    ''' <summary>Starts GB, the GUI and the customer library. Runs once.</summary>
    Public Function Init() As Boolean
        If mvarInitOK Then Return True
        mvarInitOK = GBasicGlobal.GB.Init(True) AndAlso GUI.GUIGlobal.GU.Init()
        Return mvarInitOK
    End Function

    ''' <summary>
    ''' Lists the company's customers (code, surname and name) and makes the one chosen GGC.Client,
    ''' its code in ClientCode; a cancelled choice changes neither. The other switches and
    ''' arguments, which the full customer window took, are not used by this list.
    ''' </summary>
    Public Function ShowClient(ByVal Owner As Object, ByVal CompanyCode As GBString, ByVal Switch1 As Boolean, ByVal Switch2 As Boolean, ByVal Switch3 As Boolean, ByVal Switch4 As Boolean, ByVal Switch5 As Boolean, ByVal Switch6 As Boolean, ByRef ClientCode As GBString, ByVal CallMode As GGCLient.GDeclaration.ECallMode, ByVal Argument1 As Object, ByVal Argument2 As String, ByVal Argument3 As Boolean, ByVal Argument4 As Integer, ByVal Argument5 As Object) As Boolean
        Dim GGC As GGCLient.GGGCLient = New GGCLient.GGCGlobal().GGC
        Dim clients As List(Of GGCLient.GClient) = GGC.FindAllClientPerModificationDate(CompanyCode.Value, New Date(1900, 1, 1), GGC.BASE)
        If clients Is Nothing Then Return False
        Dim lines As New List(Of String)
        For Each c As GGCLient.GClient In clients
            lines.Add(c.Code.Value & "  " & c.SurName.Value & " " & c.Name.Value)
        Next
        Dim chosen() As Object = GUI.GUIGlobal.GU.AskItems(lines, New List(Of String), "", "", SelectionMode.One, False, True, Nothing)
        If chosen Is Nothing OrElse chosen.Length = 0 Then Return False
        GGC.Client = clients(lines.IndexOf(CStr(chosen(0))))
        If ClientCode IsNot Nothing Then ClientCode.Value = GGC.Client.Code.Value
        Return True
    End Function
End Class

''' <summary>The customers' window (GWGC), as its callers reach it.</summary>
Public Class GWGCGlobal
    Private Shared ReadOnly mvarGWGC As New GGWGClient()

    Public ReadOnly Property GWGC() As GGWGClient
        Get
            Return mvarGWGC
        End Get
    End Property
End Class

Public Module GWGClientGlobal
    Public ReadOnly Property GWGC() As GGWGClient
        Get
            Return New GWGCGlobal().GWGC
        End Get
    End Property
End Module
