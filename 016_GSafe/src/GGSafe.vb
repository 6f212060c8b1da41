Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GBasic

''' <summary>
''' The security library's entry object (GSGlobal.GSA): Init connects it, then services and
''' profiles are found through it, and its Error holds the last refusal or failure.
''' </summary>
''' <remarks>
''' GPath\INI\GSafe.ini [Database] names the database (DSN, default GData) and the message file
''' (Message, default Message\GMGSafe.mdb under G7Path).
''' </remarks>
<ProgID("GGSafe_NET.GGSafe")> Public Class GGSafe
    Private mvarError As New GError()

    Public Property [Error]() As GError
        Get
            Return mvarError
        End Get
        Set(ByVal Value As GError)
            mvarError = Value
        End Set
    End Property

    Public ReadOnly Property InitOK() As Boolean
        Get
            Return GGlobal.InitOK
        End Get
    End Property

    ''' <summary>
    ''' Starts the basic library, reads GSafe.ini, loads the messages and opens the database.
    ''' Runs once: later calls return True at once.
    ''' </summary>
    Public Function Init() As Boolean
        If GGlobal.InitOK Then Return True
        Dim GB As GGBasic = UpgradeSupport.GBasicGBGlobal_definst.GB
        Dim Value As String = ""

        If Not GB.Init(True) Then
            mvarError = GB.Error
            Return False
        End If
        GGlobal.Config = New GConfig()
        If Not GGlobal.Config.Init(GB.GPath & "\INI\GSafe.ini") Then
            mvarError.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GSafe.ini", EErrorLevel.EErrorFatal, "GGSafe", "Init", GGlobal.Config.Filename)
            Return False
        End If
        GGlobal.Config.ReadString("Database", "Message", "Message\GMGSafe.mdb", Value, False)
        GGlobal.MMessage = New GMMessage()
        If Not GGlobal.MMessage.Init(GB.G7Path & "\" & Value) Then
            mvarError.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GSafe", EErrorLevel.EErrorFatal, "GGSafe", "Init", Value, GB.Error.System)
            Return False
        End If
        GGlobal.Config.ReadString("Database", "DSN", "GData", Value, False)
        GGlobal.MDB = New GMDB()
        If Not GGlobal.MDB.Init(Value) Then
            mvarError.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & Value, EErrorLevel.EErrorFatal, "GGSafe", "Init", Value, GB.Error.System)
            Return False
        End If
        GGlobal.MProfile = New GMProfile()
        GProfile.InitMessages()
        GGlobal.InitOK = True
        Return True
    End Function

    ''' <summary>Fills Service with the service whose code is Name; False when there is none.</summary>
    Public Function FindService(ByRef Name As GBString, ByRef Service As GService) As Boolean
        FindService = GGlobal.MProfile.FindService(Name, Service)
    End Function

    ''' <summary>Fills Profile with the profile Code of CompanyCode and the services it may use.</summary>
    Public Function FindProfile(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Profile As GProfile) As Boolean
        If Profile Is Nothing Then Profile = New GProfile()
        FindProfile = GGlobal.MProfile.FindProfile(CompanyCode, Code, Profile)
        If FindProfile Then FindProfile = Profile.BuildCollection()
    End Function

    ''' <summary>Closes the database; Init may then run again.</summary>
    Public Sub Disconnect()
        If GGlobal.MDB IsNot Nothing Then GGlobal.MDB.Dispose()
        GGlobal.InitOK = False
    End Sub
End Class
