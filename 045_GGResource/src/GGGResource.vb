Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' The resource and reservation library's entry (GGRGlobal.GGR): Init reads GGResource.ini
''' ([Database] Message and GGResource, the DSN of the resources, customers and reservations;
''' [Reservation] Near, the step in minutes at which a period's occupancy is sampled), loads the
''' messages and opens the database; then queries and transactions on that database.
''' </summary>
Public Class GGGResource

    Public Error_Renamed As GError
    ''' <summary>The step, in minutes, at which AutorisedReservation samples a period.</summary>
    Public Near As Integer

    Public Function Init() As Boolean
        Dim Config As New GConfig
        Dim MessageFileName As String = ""
        Dim DSN As String = ""
        Dim NearText As String = ""
        Init = True

        If Not InitOK Then
            Init = GBasicGBGlobal_definst.GB.Init(True)
            Error_Renamed = GBasicGBGlobal_definst.GB.Error
            If Init Then
                Init = Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GGResource.ini")
                If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GGResource.ini", "GGGResource", "Init")
            End If
            If Init Then
                Config.ReadString("Database", "Message", "Message\GMGGResource.mdb", MessageFileName)
                Init = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & MessageFileName)
                If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GGResource", "GGGResource", "Init", MessageFileName)
            End If
            If Init Then
                Config.ReadString("Database", "GGResource", "GGResource", DSN)
                Init = MDB.Init(DSN)
                If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & DSN, "GGGResource", "Init", DSN)
            End If
            If Init Then
                Config.ReadString("Reservation", "Near", "15", NearText)
                Near = CInt(Val(NearText))
            End If
            InitOK = Init
        End If
    End Function

    Public Function BeginTransaction() As Boolean
        Return MDB.BeginTransaction()
    End Function

    Public Function EndTransaction(ByVal Result As Boolean) As Boolean
        Return MDB.EndTransaction(Result)
    End Function

    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Return MDB.ExecuteQuery(Query)
    End Function

    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Return MDB.ExecuteQueryWithResult(Query, Result, Nbr)
    End Function

    Public Function FindCustomer(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Customer As GCustomer) As Boolean
        Return MGResource.FindCustomer(CompanyCode, Code, Customer)
    End Function

    Public Sub New()
        MMessage = New GMMessage
        MDB = New GMDB
        MGResource = New GMGResource
        GGRI = Me
    End Sub

End Class

''' <summary>Each part's handle on the library: every instance gives the same GGGResource (GGR).</summary>
Public Class GGRGlobal
    Private Shared mvarGGR As GGGResource

    Public ReadOnly Property GGR() As GGGResource
        Get
            If mvarGGR Is Nothing Then mvarGGR = New GGGResource
            Return mvarGGR
        End Get
    End Property
End Class

''' <summary>
''' A reservation customer (table Customer): a customer referenced by another (RefCustomer) books
''' within its referent's reservations.
''' </summary>
Public Class GCustomer
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property RefCustomer_Code As New GBString
    Public Property RefCustomer_CompanyCode As New GBString

    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Return MGResource.AddNewCustomer(Me, GCommit)
    End Function

    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Return MGResource.UpdateCustomer(Me, GCommit)
    End Function

    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Return MGResource.DeleteCustomer(Me, GCommit)
    End Function
End Class
