' GStock holds one stock record's keys and owner fields and passes each persistence call to the
' MStock, MFlow and MArticleTicket modules. It passes itself or its key fields along with a
' GCommit flag. Flows and linked stocks are read with FindFirst/FindNext pairs, where the First
' call must come before any Next. Delete chains several module calls inside one optional
' transaction. The GDeclaration module holds the numbered enumerations for domains, flow types and
' report settings.
Imports GBasic
Imports GData

Public Class GStock
    ''' <summary>
    ''' Every field starts as its own GBString instance, so Clone and AddNewFlow can read .Value
    ''' without a null check unless a setter stored Nothing.
    ''' </summary>
    Private mvarCompanyCode As GBString = New GBString
    Private mvarCode As GBString = New GBString
    Private mvarLabel As GBString = New GBString
    Private mvarArticle_CompanyCode As GBString = New GBString
    Private mvarArticle_Code As GBString = New GBString
    Private mvarOwnerUserCode As GBString = New GBString
    Private mvarOwnerCashDeskCompanyCode As GBString = New GBString
    Private mvarOwnerCashDeskCode As GBString = New GBString
    Private mvarOwnerCashDeskModelCompanyCode As GBString = New GBString
    Private mvarOwnerCashDeskModelCode As GBString = New GBString
    Private mvarOwnerCompanyCode As GBString = New GBString

    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal value As GBString)
            mvarCompanyCode = value
        End Set
    End Property

    Public Property Code() As GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal value As GBString)
            mvarCode = value
        End Set
    End Property

    Public Property Label() As GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal value As GBString)
            mvarLabel = value
        End Set
    End Property

    Public Property Article_CompanyCode() As GBString
        Get
            Article_CompanyCode = mvarArticle_CompanyCode
        End Get
        Set(ByVal value As GBString)
            mvarArticle_CompanyCode = value
        End Set
    End Property

    Public Property Article_Code() As GBString
        Get
            Article_Code = mvarArticle_Code
        End Get
        Set(ByVal value As GBString)
            mvarArticle_Code = value
        End Set
    End Property

    Public Property OwnerUserCode() As GBString
        Get
            OwnerUserCode = mvarOwnerUserCode
        End Get
        Set(ByVal value As GBString)
            mvarOwnerUserCode = value
        End Set
    End Property

    Public Property OwnerCashDeskCompanyCode() As GBString
        Get
            OwnerCashDeskCompanyCode = mvarOwnerCashDeskCompanyCode
        End Get
        Set(ByVal value As GBString)
            mvarOwnerCashDeskCompanyCode = value
        End Set
    End Property

    Public Property OwnerCashDeskCode() As GBString
        Get
            OwnerCashDeskCode = mvarOwnerCashDeskCode
        End Get
        Set(ByVal value As GBString)
            mvarOwnerCashDeskCode = value
        End Set
    End Property

    Public Property OwnerCashDeskModelCompanyCode() As GBString
        Get
            OwnerCashDeskModelCompanyCode = mvarOwnerCashDeskModelCompanyCode
        End Get
        Set(ByVal value As GBString)
            mvarOwnerCashDeskModelCompanyCode = value
        End Set
    End Property

    Public Property OwnerCashDeskModelCode() As GBString
        Get
            OwnerCashDeskModelCode = mvarOwnerCashDeskModelCode
        End Get
        Set(ByVal value As GBString)
            mvarOwnerCashDeskModelCode = value
        End Set
    End Property

    Public Property OwnerCompanyCode() As GBString
        Get
            OwnerCompanyCode = mvarOwnerCompanyCode
        End Get
        Set(ByVal value As GBString)
            mvarOwnerCompanyCode = value
        End Set
    End Property

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        Return MStock.AddNew(Me, GCommit)
    End Function

    ''' <summary>
    ''' With GCommit True, all steps share one GGStock transaction, and each inner call gets False
    ''' so it does not commit on its own.
    ''' </summary>
    Public Function Delete(ByVal GCommit As Boolean) As Boolean

        ' Starting at True lets the chain run when no transaction is requested. Each later step
        ' runs only while every earlier one returned True.
        Delete = True
        If GCommit Then
            Delete = GGStock.BeginTransaction()
        End If
        ' Flows are unlinked, then deleted, before the stock row. If DeleteFlowFromStock returns
        ' False, MStock.Delete is skipped and the function returns False.
        If Delete Then
            Delete = MFlow.UnlinkFlowFromStock(Me, False)
        End If
        If Delete Then
            Delete = MFlow.DeleteFlowFromStock(Me, False)
        End If
        If Delete Then
            Delete = MStock.Delete(Me, False)
        End If
        ' EndTransaction gets the final combined result, including the case where BeginTransaction
        ' itself returned False.
        If GCommit Then
            GGStock.EndTransaction(Delete)
        End If

    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return MStock.Update(Me, GCommit)
    End Function

    ''' <summary>
    ''' Copies each field's Value into the new instance's own GBString objects rather than sharing
    ''' the field objects.
    ''' </summary>
    Public Function Clone() As GStock
        Dim GGet As GStock = New GStock
        GGet.CompanyCode.Value = Me.CompanyCode.Value
        GGet.Code.Value = Me.Code.Value
        GGet.Label.Value = Me.Label.Value
        GGet.Article_CompanyCode.Value = Me.Article_CompanyCode.Value
        GGet.Article_Code.Value = Me.Article_Code.Value
        GGet.OwnerUserCode.Value = Me.OwnerUserCode.Value
        GGet.OwnerCashDeskModelCompanyCode.Value = Me.OwnerCashDeskModelCompanyCode.Value
        GGet.OwnerCashDeskModelCode.Value = Me.OwnerCashDeskModelCode.Value
        GGet.OwnerCashDeskCompanyCode.Value = Me.OwnerCashDeskCompanyCode.Value
        GGet.OwnerCashDeskCode.Value = Me.OwnerCashDeskCode.Value
        GGet.OwnerCompanyCode.Value = Me.OwnerCompanyCode.Value
        Return GGet
    End Function

    ''' <summary>
    ''' The parameters shadow the CompanyCode and Code properties, so the lookup keys are the
    ''' arguments. This instance is passed as the third argument.
    ''' </summary>
    Public Function Find(ByVal CompanyCode As GBString, _
                         ByVal Code As GBString) As Boolean

        Return MStock.Find(CompanyCode, Code, Me)

    End Function

    ''' <summary>
    ''' Starts a flow iteration for this stock. FindNextFlow gets only the flow argument, so it
    ''' depends on this call having run first.
    ''' </summary>
    Public Function FindFirstFlow(ByRef flow As GFlow) As Boolean
        Return MFlow.FindFirstFlowFromStock(Me, flow)
    End Function

    Public Function FindNextFlow(ByRef flow As GFlow) As Boolean
        Return MFlow.FindNextFlowFromStock(flow)
    End Function

    ''' <summary>
    ''' Overwrites the flow's internal reference and its company and stock keys with this stock's
    ''' values. Any values the caller set there are discarded before MFlow.AddNew.
    ''' </summary>
    Public Function AddNewFlow(ByVal flow As GFlow, _
                               ByVal GCommit As Boolean) As Boolean
        flow.InternalRef = GGlobal.GBasicGBGlobal_definst.GB.InternalRef()
        flow.CompanyCode.Value = CompanyCode.Value
        flow.Stock_CompanyCode.Value = CompanyCode.Value
        flow.Stock_Code.Value = Me.Code.Value
        Return MFlow.AddNew(flow, GCommit)
    End Function

    ''' <summary>
    ''' Builds a GFlow carrying only the company code and internal reference as its key. No other
    ''' field is filled in before MFlow.Delete.
    ''' </summary>
    Public Function DeleteFlow(ByVal flowIRef As Double, _
                               ByVal GCommit As Boolean) As Boolean
        Dim flow As GFlow = New GFlow
        flow.CompanyCode.Value = CompanyCode.Value
        flow.InternalRef = flowIRef
        Return MFlow.Delete(flow, GCommit)
    End Function

    ''' <summary>
    ''' Linked stocks are looked up by this stock's company code and code. FindNextStockLinked then
    ''' continues from the returned stockLinked.
    ''' </summary>
    Public Function FindFirstStockLinked(ByRef stockLinked As GStock) As Boolean
        Return MStock.FindFirstStockLinked(CompanyCode, Code, stockLinked)
    End Function

    Public Function FindNextStockLinked(ByRef stockLinked As GStock) As Boolean
        Return MStock.FindNextStockLinked(stockLinked)
    End Function

    ''' <summary>
    ''' Tickets are keyed by the article fields, not by the stock code. Two stocks holding the same
    ''' article therefore get the same list.
    ''' </summary>
    Public Function GetTicketList(ByRef list As GGenericCollection(Of GArticleTicket)) As Boolean
        Return MArticleTicket.GetArticleTicketList(Me.Article_CompanyCode, Me.Article_Code, list)
    End Function

End Class

Public Module GDeclaration

    ''' <summary>
    ''' Friend limits this enumeration to the declaring assembly. Its values are set explicitly,
    ''' starting at 1.
    ''' </summary>
    Friend Enum EGlobalError
        EStockOwnerNotUnique = 1
    End Enum

    ''' <summary>
    ''' Members are numbered 1 to 10. Several share a name with an enumeration below, and
    ''' EGlobalError shares its name with the Friend enumeration above.
    ''' </summary>
    Public Enum EDomain
        EGlobalError = 1
        EFlowBookLevel = 2
        EFlowBookCriteria = 3
        EReportComparison = 4
        EFlowType = 5
        ESaleFlowType = 6
        EServerManager = 7
        EContingentBookLevel = 8
        EContingentBookCriteria = 9
        EContingent = 10
    End Enum

    ''' <summary>
    ''' ENone is 0, so an uninitialised EFlowType variable reads as ENone.
    ''' </summary>
    Public Enum EFlowType
        ENone = 0
        ESale = 1
        EManagement = 2
    End Enum

    ''' <summary>
    ''' This enumeration has no ENone member, so an uninitialised value reads as EConsumption (0).
    ''' </summary>
    Public Enum ESaleFlowType
        EConsumption = 0
        EProvisioning = 1
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so a default 0 value matches no comparison.
    ''' </summary>
    Public Enum EReportComparison
        EEgal = 1
        EDiff = 2
        EGreater = 3
        ELower = 4
        EGreaterEgal = 5
        ELowerEgal = 6
    End Enum

    Public Enum EReportType
        ENone = 0
        EFlowBook = 1
        EContingentBook = 2
    End Enum

    ''' <summary>
    ''' Levels and criteria types share names but not numbers: EArticle is 1 here and 2 in
    ''' EReportCriteriaType. Casting the integer from one enumeration to the other gives the wrong
    ''' member.
    ''' </summary>
    Public Enum EReportLevel
        ENone = 0
        EArticle = 1
        EOwnerUserCode = 2
        EOwnerCashDeskCode = 3
        EOwnerCashDeskModelCode = 4
        EOwnerCompanyCode = 5
        EFlowDate = 6
        EReasonCode = 7
        EInsertUserCode = 8
        EInsertCashDeskCode = 9
        EInsertCashDeskModelCode = 10
        EInsertCompanyCode = 11
        EContingent = 12
        ECalendar = 13
        EPeriod = 14
        EGroup = 15
        EB2B = 16
    End Enum

    ''' <summary>
    ''' ENone is 0, and the named criteria run from 1 to 19 without gaps.
    ''' </summary>
    Public Enum EReportCriteriaType
        ENone = 0
        EStock = 1
        EArticle = 2
        EReason = 3
        EInsertUserCode = 4
        EInsertCashDeskCode = 5
        EInsertCashDeskModelCode = 6
        EInsertCompanyCode = 7
        EOwnerUserCode = 8
        EOwnerCashDeskCode = 9
        EOwnerCashDeskModelCode = 10
        EOwnerCompanyCode = 11
        EQuantity = 12
        ELinkedStock = 13
        EFlowType = 14
        EContingent = 15
        ECalendar = 16
        EPriceCat = 17
        EGroup = 18
        EB2B = 19
    End Enum

End Module
