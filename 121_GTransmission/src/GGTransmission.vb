Option Strict Off
Option Explicit On

Imports System.IO
Imports GBasic

''' <summary>
''' The transmission of the cash desk's stopped cash states to the central site (the GT object):
''' what was sent is kept in the season's transmission database
''' GLocalPath\LOCALDB\season\GTransmission.mdb (made from G7Path\ModelLocalDB\GTransmission.mdb),
''' table AccountState: each cash state sent, with the position and accounting date it was sent
''' under. Failures are recorded on GB.Error and answered with False.
''' </summary>
Public Class GGTransmission
    Private Const FILE_NAME As String = "GTransmission.mdb"
    Private mvarMDB As GMDB

    Private Shared ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property

    ''' <summary>Starts GB and opens the active season's transmission database (copied from the model when the season has none yet). Runs once.</summary>
    Public Function Init() As Boolean
        If mvarMDB IsNot Nothing Then Return True
        If Not GB.Init(True) Then Return False
        Dim folder As String = Path.Combine(Path.Combine(GB.GLocalPath, "LOCALDB"), GB.ActiveSeasonCode)
        Dim file As String = Path.Combine(folder, FILE_NAME)
        Try
            Directory.CreateDirectory(folder)
            If Not IO.File.Exists(file) Then IO.File.Copy(Path.Combine(Path.Combine(GB.G7Path, "ModelLocalDB"), FILE_NAME), file)
        Catch ex As Exception
            GB.Error.InitWithString(ex.Message, EErrorLevel.EError, "GGTransmission", "Init", file, ex.Message)
            Return False
        End Try
        Dim db As New GMDB()
        If Not db.InitAccess(file) Then Return False
        mvarMDB = db
        Return True
    End Function

    ''' <summary>The cash state InternalRef of the company as it was sent, into AccountState; False when it was not sent.</summary>
    Public Function FindAccountState(ByVal CompanyCode As GBString, ByVal InternalRef As GBString, ByRef AccountState As GAccountState) As Boolean
        If mvarMDB Is Nothing Then
            GB.Error.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GTransmission", EErrorLevel.EError, "GGTransmission", "FindAccountState", "", "", GMDB.ERR_CONNECTION)
            Return False
        End If
        Dim list As List(Of GAccountState) = GRecord.FindAll(Of GAccountState)(mvarMDB, "AccountState", GAccountState.Columns, "CompanyCode=? AND InternalRef=?", CompanyCode.Value, InternalRef.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        AccountState = list(0)
        Return True
    End Function
End Class

''' <summary>A cash state sent to the central site (table AccountState).</summary>
Public Class GAccountState
    Friend Shared ReadOnly Columns() As String = {"CompanyCode", "InternalRef", "PositionNumber", "AccountingDate"}

    Public Property CompanyCode As New GBString
    Public Property InternalRef As New GBString
    Public Property PositionNumber As Integer
    Public Property AccountingDate As New GBDate
End Class

''' <summary>Each part's handle on the transmission: every instance gives the same GGTransmission (GT).</summary>
Public Class GTGlobal
    Private Shared ReadOnly mvarGT As New GGTransmission()

    Public ReadOnly Property GT() As GGTransmission
        Get
            Return mvarGT
        End Get
    End Property
End Class
