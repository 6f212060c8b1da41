Option Strict On
Option Explicit On
Option Compare Binary
Imports GBasic.GDeclaration

''' <summary>
''' One stock article (table Article, keyed by CompanyCode and Code) with the tickets whose sales
''' move its stocks; reading and writing the database is left to MArticle and MArticleTicket.
''' </summary>
Public Class GArticle
    Private mvarCompanyCode As New GBasic.GBString
    Private mvarCode As New GBasic.GBString
    Private mvarLabel As New GBasic.GBString

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode.Value = Value.Value
        End Set
    End Property
    Public Property Code() As GBasic.GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCode.Value = Value.Value
        End Set
    End Property
    Public Property Label() As GBasic.GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarLabel.Value = Value.Value
        End Set
    End Property

    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal Code As GBasic.GBString) As Boolean
        Return MArticle.Find(CompanyCode, Code, Me)
    End Function

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        Return MArticle.AddNew(Me, GCommit)
    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return MArticle.Update(Me, GCommit)
    End Function

    ''' <summary>
    ''' The article's tickets go first, then the article, in one transaction when GCommit is True.
    ''' </summary>
    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Delete = True
        If GCommit Then Delete = GGStock.BeginTransaction()
        If Delete Then Delete = DeleteAllTickets(False)
        If Delete Then Delete = MArticle.Delete(Me, False)
        If GCommit Then GGStock.EndTransaction(Delete)
    End Function

    Public Function GetTicketList(ByRef list As GBasic.GGenericCollection(Of GArticleTicket)) As Boolean
        Return MArticleTicket.GetArticleTicketList(CompanyCode, Code, list)
    End Function

    Public Function DeleteAllTickets(ByVal GCommit As Boolean) As Boolean
        Return MArticleTicket.DeleteAllTicketsFromArticle(CompanyCode, Code, GCommit)
    End Function

    ''' <summary>
    ''' Links the ticket to this article: its article keys are overwritten with the article's.
    ''' </summary>
    Public Function AddNewTicket(ByVal ticket As GArticleTicket, ByVal GCommit As Boolean) As Boolean
        ticket.Article_CompanyCode.Value = CompanyCode.Value
        ticket.Article_Code.Value = Code.Value
        Return MArticleTicket.AddNew(ticket, GCommit)
    End Function
End Class

''' <summary>
''' A ticket (company, code and minimum unit) whose sales move the stocks of an article, and the
''' way they move them (table ArticleTicket).
''' </summary>
Public Class GArticleTicket
    Private mvarArticle_CompanyCode As New GBasic.GBString
    Private mvarArticle_Code As New GBasic.GBString
    Private mvarTicketCompanyCode As New GBasic.GBString
    Private mvarTicketCode As New GBasic.GBString
    Private mvarTicketMinUnit As Integer
    Private mvarSaleFlowType As ESaleFlowType

    Public Property Article_CompanyCode() As GBasic.GBString
        Get
            Article_CompanyCode = mvarArticle_CompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarArticle_CompanyCode.Value = Value.Value
        End Set
    End Property
    Public Property Article_Code() As GBasic.GBString
        Get
            Article_Code = mvarArticle_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarArticle_Code.Value = Value.Value
        End Set
    End Property
    Public Property TicketCompanyCode() As GBasic.GBString
        Get
            TicketCompanyCode = mvarTicketCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarTicketCompanyCode.Value = Value.Value
        End Set
    End Property
    Public Property TicketCode() As GBasic.GBString
        Get
            TicketCode = mvarTicketCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarTicketCode.Value = Value.Value
        End Set
    End Property
    Public Property TicketMinUnit() As Integer
        Get
            TicketMinUnit = mvarTicketMinUnit
        End Get
        Set(ByVal Value As Integer)
            mvarTicketMinUnit = Value
        End Set
    End Property
    Public Property SaleFlowType() As ESaleFlowType
        Get
            SaleFlowType = mvarSaleFlowType
        End Get
        Set(ByVal Value As ESaleFlowType)
            mvarSaleFlowType = Value
        End Set
    End Property

    ''' <summary>
    ''' The stock movement of a sold quantity given as a stock decrease (-3 for 3 sold): a
    ''' consumption ticket takes it out of the stock, a provisioning ticket puts it in.
    ''' </summary>
    Public Function GetSaleFlowQuantity(ByVal quantity As Integer) As Integer
        If SaleFlowType = ESaleFlowType.EProvisioning Then Return -quantity
        Return quantity
    End Function
End Class

''' <summary>
''' Message domains of the server texts: the global errors and the server manager's name.
''' </summary>
Public Enum ServerMessageType
    EError = EDomain.EGlobalError
    EName = EDomain.EServerManager
End Enum
