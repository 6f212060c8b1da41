' Declares the enumerations shared by the stock GUI: object kinds, flow edit states, the domain
' ids used by its forms and messages, and the global message ids.
Option Strict Off
Option Explicit On

Public Class GDeclaration

    Public Enum EObjectType
        EList = 0
        EArticle = 1
        EStock = 2
        EFlow = 3
        EReportModel = 4
        EFlowBook = 5
        EReportCriteria = 6
        EArticleTicket = 7
        EContingent = 8
        EContingentBook = 9
    End Enum

    Public Enum EFlowState
        ''' <summary>
        ''' No values are given, so the members run from 0 to 3 in the order listed.
        ''' </summary>
        EAlreadyCreated
        EToBeUpdated
        EToBeCreated
        EToBeDeleted
    End Enum


    'LES ID SONT REGROUPES GGUI + GUI + GUIStock
    Public Enum EGUIStockDomain
        ''' <summary>
        ''' Only the first member is numbered; the rest follow on consecutively (EfrmConnect = 2
        ''' through EContingentBook = 16), so inserting a member shifts every later id.
        ''' </summary>
        EfrmMain = 1
        EfrmConnect
        EfrmConfig
        EfrmCriteria
        EfrmArticleList
        ESingleObjectTypeName
        EfrmStock
        EfrmStockList
        EGlobalMessage
        EFlowBook
        EfrmFlowBook
        EPluralObjectTypeName
        EfrmContingentList
        EfrmContingent
        EfrmContingentReport
        EContingentBook
    End Enum

    Public Enum EGlobalMessage
        EQuantity
        ETicket
        EReason
        EFrom
        ETo
        EAdjustment
        EConsolidation
        ETotal
        EComparison
        ESaleFlowType
        ETickets
    End Enum


    Public Sub New()
        MyBase.New()
    End Sub

End Class
