Option Strict Off
Option Explicit On

Imports System.IO
Imports GBasic

''' <summary>
''' The sale screen's local database (the GGUISale object), as the administration reads it: the
''' season's GLocalPath\LOCALDB\season\guiSale.mdb (its name from GLocalPath\LocalIni\GUISALE.INI
''' [Database] GUISale; made from G7Path\ModelLocalDB when the season has none yet), whose table
''' SCashStateControl holds a control row for each cash state the cash desk opened.
''' Failures are recorded on GB.Error and answered with False.
''' </summary>
Public Class GGUISale
    Private mvarMDB As GMDBDAO

    Private Shared ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property

    ''' <summary>Starts GB and opens the season's sale database. Runs once.</summary>
    Public Function Init() As Boolean
        If mvarMDB IsNot Nothing Then Return True
        If Not GB.Init(True) Then Return False
        Dim fileName As String = ""
        Call New GConfig(GB.GLocalPath & "\LocalIni\GUISALE.INI").ReadString("Database", "GUISale", "guiSale.mdb", fileName)
        Dim folder As String = Path.Combine(Path.Combine(GB.GLocalPath, "LOCALDB"), GB.ActiveSeasonCode)
        Dim file As String = Path.Combine(folder, fileName)
        Try
            Directory.CreateDirectory(folder)
            If Not IO.File.Exists(file) Then IO.File.Copy(Path.Combine(Path.Combine(GB.G7Path, "ModelLocalDB"), fileName), file)
        Catch ex As Exception
            GB.Error.InitWithString(ex.Message, EErrorLevel.EError, "GGUISale", "Init", file, ex.Message)
            Return False
        End Try
        Dim db As New GMDBDAO()
        If Not db.Init(file) Then Return False
        mvarMDB = db
        Return True
    End Function

    Friend Function Base(ByVal Method As String) As GMDBDAO
        If mvarMDB Is Nothing Then GB.Error.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GUISale", EErrorLevel.EError, "GGUISale", Method, "", "", GMDB.ERR_CONNECTION)
        Return mvarMDB
    End Function

    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Dim db As GMDBDAO = Base("ExecuteQuery")
        Return db IsNot Nothing AndAlso db.ExecuteQuery(Query)
    End Function
    ''' <summary>Runs a query; Result is its DAO recordset (closed by the caller), Nbr its count.</summary>
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As DAO.Recordset, ByRef Nbr As Integer) As Boolean
        Dim db As GMDBDAO = Base("ExecuteQueryWithResult")
        Return db IsNot Nothing AndAlso db.ExecuteQueryWithResult(Query, Result, Nbr)
    End Function
End Class

''' <summary>A cash state's control row (table SCashStateControl of the sale database).</summary>
Public Class GSCashStateControl
    Public CompanyCode As New GBString
    Public InternalRef As New GBString
    Public UserCode As New GBString
    Public CashDeskModelCode As New GBString
    Public CashDeskCode As New GBString
    Public PositionNumber As Integer
    Public AccountingDate As New GBDate
    Public Status As Short

    ''' <summary>The control row of the company's cash state InternalRef into Control; False when there is none.</summary>
    Public Shared Function FindSCashStateControlFromInternalRef(ByVal CompanyCode As GBString, ByVal InternalRef As GBString, ByRef Control As GSCashStateControl) As Boolean
        Dim db As GMDBDAO = GUISaleGlobal.Instance.Base("FindSCashStateControlFromInternalRef")
        If db Is Nothing Then Return False
        Dim rs As DAO.Recordset = Nothing
        Dim nbr As Integer
        If Not db.ExecuteQueryWithResult("SELECT * FROM SCashStateControl", rs, nbr) Then Return False
        Try
            Do While Not rs.EOF
                If GBString.ConvertFromSQL(rs.Fields("CompanyCode").Value) = CompanyCode.Value AndAlso GBString.ConvertFromSQL(rs.Fields("InternalRef").Value) = InternalRef.Value Then
                    Control.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
                    Control.InternalRef.SQLToVB(rs.Fields("InternalRef").Value)
                    Control.UserCode.SQLToVB(rs.Fields("UserCode").Value)
                    Control.CashDeskModelCode.SQLToVB(rs.Fields("CashDeskModelCode").Value)
                    Control.CashDeskCode.SQLToVB(rs.Fields("CashDeskCode").Value)
                    Control.PositionNumber = CInt(rs.Fields("PositionNumber").Value)
                    Control.AccountingDate.SQLToVB(rs.Fields("AccountingDate").Value)
                    Control.Status = CShort(rs.Fields("Status").Value)
                    Return True
                End If
                rs.MoveNext()
            Loop
        Finally
            rs.Close()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True when the cash state in hand in the sale library (GSL, read from its file) is the one
    ''' this row controls: same cashier, model, cash desk, position, accounting date and status.
    ''' Otherwise False, with what differs on GB.Error.
    ''' </summary>
    Public Function VerifySCashStateFromSCashStateControl() As Boolean
        Dim s As GSale.GSCashState = New GSale.GSLGlobal().GSL.SCashState
        Dim differs As String = ""
        If s Is Nothing Then
            differs = "SCashState"
        ElseIf s.UserCode.Value <> UserCode.Value Then
            differs = "UserCode"
        ElseIf s.CashDeskModelCode.Value <> CashDeskModelCode.Value Then
            differs = "CashDeskModelCode"
        ElseIf s.CashDeskCode.Value <> CashDeskCode.Value Then
            differs = "CashDeskCode"
        ElseIf s.PositionNumber <> PositionNumber Then
            differs = "PositionNumber"
        ElseIf s.AccountingDate.Value <> AccountingDate.Value Then
            differs = "AccountingDate"
        ElseIf s.Status <> Status Then
            differs = "Status"
        End If
        If differs = "" Then Return True
        GBasicGlobal.GB.Error.InitWithString(differs & " <> SCashStateControl", EErrorLevel.EErrorWarning, "GSCashStateControl", "VerifySCashStateFromSCashStateControl", InternalRef.Value)
        Return False
    End Function
End Class

''' <summary>Each part's handle on the sale screen's database: every instance gives the same GGUISale.</summary>
Public Class GUISaleGlobal
    Private Shared ReadOnly mvarGGUISale As New GGUISale()

    Friend Shared ReadOnly Property Instance() As GGUISale
        Get
            Return mvarGGUISale
        End Get
    End Property
    Public ReadOnly Property GGUISale() As GGUISale
        Get
            Return mvarGGUISale
        End Get
    End Property
End Class
