Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The states library's entry object (GSGLobal.GSTA): Init opens the GState database, then the
''' states screens run their queries and keep the insurance tables through it. Error_Renamed holds
''' the class, method and key of the last failure.
''' </summary>
''' <remarks>
''' GPath\INI\GSTATE.ini [Database] DSN names the database (default GState). A DSN not registered
''' yet is registered as the Access database GPath\DB\GState.mdb.
''' </remarks>
Public Class GGState
    Public Error_Renamed As New GError()
    Private mvarDSN As String = ""

    Public ReadOnly Property DSN() As String
        Get
            Return mvarDSN
        End Get
    End Property

    ''' <summary>Starts the basic library, reads GSTATE.ini and opens the database. Runs once.</summary>
    Public Function Init() As Boolean
        If InitOK Then Return True
        Dim GB As GGBasic = UpgradeSupport.GBasicGBGlobal_definst.GB
        Dim Config As New GConfig()
        Dim Dsn As New GDsn()
        Dim BaseType As EDBDriverType

        If Not GB.Init(True) Then
            Error_Renamed = GB.Error
            Return False
        End If
        Config.Init(GB.GPath & "\INI\GSTATE.ini")
        Config.ReadString("Database", "DSN", "GState", mvarDSN, False)
        If Not Dsn.Find(mvarDSN, BaseType) Then
            Dsn.InitAccess(mvarDSN, GB.GPath & "\DB\GState.mdb")
            Dsn.AddNew(False)
        End If
        If Not ConnectGState() Then
            Error_Renamed.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & mvarDSN, EErrorLevel.EErrorFatal, "GGState", "Init", mvarDSN, GB.Error.System)
            Return False
        End If
        InitOK = True
        Return True
    End Function

    Public Function ConnectGState() As Boolean
        Return MDB.Init(mvarDSN)
    End Function

    Public Sub DisconnectGState()
        MDB.Dispose()
    End Sub

    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Return MDB.ExecuteQuery(Query)
    End Function

    ''' <summary>The rates of the insurance split for the duration Assu.duree.</summary>
    Public Function FindInsuranceRate(ByRef Assu As GASSU) As Boolean
        Return MAssu.FindAssByDuree(Assu)
    End Function

    Public Function DelAllInsuredDay() As Boolean
        Return MAssu.DeleteAllInsuredDay(True)
    End Function
    Public Function AddnewInsDay(ByRef InDa As GinsuredDay) As Boolean
        Return MAssu.AddnewInsuredDay(InDa, True)
    End Function
    Public Function FindFirstValForInsDay(ByRef Valas As GValJourAss) As Boolean
        Return MAssu.FindFirstValAss(Valas)
    End Function
    Public Function FindNextValForInsDay(ByRef Valas As GValJourAss) As Boolean
        Return MAssu.FindNextValAss(Valas)
    End Function
    Public Function FindValForInsDayByPG(ByRef Valas As GValJourAss) As Boolean
        Return MAssu.FindValAssByPG(Valas)
    End Function

    Public Function DeleteAllTmp() As Boolean
        Return MAssu.DeleteAllTmp(True)
    End Function
    Public Function AddnewTmp(ByRef Astmp As AssTmp) As Boolean
        Return MAssu.AddnewTmp(Astmp, True)
    End Function
    Public Function UpdateTmp(ByRef Astmp As AssTmp) As Boolean
        Return MAssu.UpdateTmp(Astmp, True)
    End Function
    Public Function FindTmp(ByRef Astmp As AssTmp) As Boolean
        Return MAssu.FindTmp(Astmp)
    End Function
End Class

''' <summary>The library's shared objects.</summary>
Friend Module GGlobal
    Friend GSTT As GGState
    Friend InitOK As Boolean
    Friend MDB As New GMDB()
    Friend MAssu As New GMASSU()
    Friend log As New GLogFile()
End Module
