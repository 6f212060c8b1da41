Option Strict Off
Option Explicit On

Imports GBasic

Namespace Global.GDta

    ''' <summary>
    ''' The back office's (DTA) order database: the web orders ([Order]), and the partners and
    ''' contracts that tie them to a cash desk, a cashier and a cash-desk model. GPath\INI\GDta.ini
    ''' [Database] DSN names it (by default GDta). One connection for the whole program.
    ''' </summary>
    Public NotInheritable Class GGDta
        Private Shared mvarMDB As GMDB
        Private Shared mvarDSN As String = ""

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property DSN() As String
            Get
                Return mvarDSN
            End Get
        End Property
        Public Shared ReadOnly Property BaseType() As EDBDriverType
            Get
                If mvarMDB Is Nothing Then Return EDBDriverType.ESQLServer
                Return mvarMDB.BaseType
            End Get
        End Property
        Friend Shared ReadOnly Property MDB() As GMDB
            Get
                If mvarMDB Is Nothing Then GBasicGlobal.GB.Error.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GDta", EErrorLevel.EError, "GGDta", "MDB", mvarDSN, "", GMDB.ERR_CONNECTION)
                Return mvarMDB
            End Get
        End Property

        ''' <summary>Reads GDta.ini and opens the order database (GB must be started). Runs once.</summary>
        Public Shared Function Init() As Boolean
            If mvarMDB IsNot Nothing Then Return True
            Dim config As New GConfig(GBasicGlobal.GB.GPath & "\INI\GDta.ini")
            config.ReadString("Database", "DSN", "GDta", mvarDSN)
            Dim db As New GMDB()
            If Not db.Init(mvarDSN) Then Return False
            mvarMDB = db
            Return True
        End Function

        Public Shared Function BeginTransaction() As Boolean
            Return MDB IsNot Nothing AndAlso mvarMDB.BeginTransaction()
        End Function
        Public Shared Function EndTransaction(ByVal GCommit As Boolean) As Boolean
            Return MDB IsNot Nothing AndAlso mvarMDB.EndTransaction(GCommit)
        End Function
        Public Shared Function ExecuteQuery(ByVal Query As String) As Boolean
            Return MDB IsNot Nothing AndAlso mvarMDB.ExecuteQuery(Query)
        End Function
        Public Shared Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
            Return MDB IsNot Nothing AndAlso mvarMDB.ExecuteQueryWithResultNoNbr(Query, Result)
        End Function
    End Class

    ''' <summary>
    ''' A web order (table [Order]): who sold it (partner, contract, ticket seller), for whom
    ''' (contact), its dates (AccountingDate is set once the order went into a cash state) and its
    ''' numbers (ConfirmationNumber is the ExternalRef of the customer order it became).
    ''' </summary>
    Public Class GOrder
        Public Property Partner_CompanyCode As New GBString
        Public Property Partner_Code As New GBString
        Public Property Contract_CompanyCode As New GBString
        Public Property Contract_Code As New GBString
        Public Property InternalRef As New GBString
        Public Property Contact_CompanyCode As New GBString
        Public Property Contact_ContactID As New GBString
        Public Property TicketSellerID As New GBString
        Public Property TicketSellerName As New GBString
        Public Property OrderDate As New GBDate
        Public Property AccountingDate As New GBDate
        Public Property InsertDate As New GBDate
        Public Property PaymentTransactionCode As New GBString
        Public Property VoucherNumber As New GBString
        Public Property OrderID As New GBString
        Public Property CanceledOrderId As New GBString
        Public Property ConfirmationNumber As New GBString
        Public Property DeliveryMode As Integer
    End Class

    ''' <summary>A web sales partner (table Partner): the cash desk and the cashier its orders are sold under.</summary>
    Public Class GPartner
        Private Shared ReadOnly Columns() As String = {"CompanyCode", "Code", "CashDeskCode", "UserCode"}

        Public Property CompanyCode As New GBString
        Public Property Code As New GBString
        Public Property CashDeskCode As New GBString
        Public Property UserCode As New GBString

        ''' <summary>Reads the partner Code of CompanyCode; False when there is none.</summary>
        Public Function Find(ByVal CompanyCode As GBString, ByVal Code As GBString) As Boolean
            Dim list As List(Of GPartner) = GGCLient.GRecord.FindAll(Of GPartner)(GGDta.MDB, "Partner", Columns, "CompanyCode=? AND Code=?", CompanyCode.Value, Code.Value)
            If list Is Nothing OrElse list.Count = 0 Then Return False
            GGCLient.GRecord.CopyFrom(Me, list(0), Columns)
            Return True
        End Function
    End Class

    ''' <summary>A web sales contract (table Contract): the cash-desk model its orders are sold under.</summary>
    Public Class GContract
        Private Shared ReadOnly Columns() As String = {"CompanyCode", "Code", "CashDeskModelCode"}

        Public Property CompanyCode As New GBString
        Public Property Code As New GBString
        Public Property CashDeskModelCode As New GBString

        ''' <summary>Reads the contract Code of CompanyCode; False when there is none.</summary>
        Public Function Find(ByVal CompanyCode As GBString, ByVal Code As GBString) As Boolean
            Dim list As List(Of GContract) = GGCLient.GRecord.FindAll(Of GContract)(GGDta.MDB, "Contract", Columns, "CompanyCode=? AND Code=?", CompanyCode.Value, Code.Value)
            If list Is Nothing OrElse list.Count = 0 Then Return False
            GGCLient.GRecord.CopyFrom(Me, list(0), Columns)
            Return True
        End Function
    End Class
End Namespace
