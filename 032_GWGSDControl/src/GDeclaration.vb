''' <summary>
''' GDeclaration file
''' </summary>
''' <remarks></remarks>
Public Module GDeclaration

#Region "EReportControl name"
    ''' <summary>
    ''' ShowReport builds a request only for ERCNRestPoint.
    ''' </summary>
    Public Enum EReportControlName
        ERCNRestPoint
    End Enum
#End Region

#Region "EGWGSDControlDomain"
    ''' <summary>
    ''' Positions are the domain numbers passed to FindMessage. frmShowReport hard-codes 0, so its
    ''' member must stay first.
    ''' </summary>
    Enum EGWGSDControlDomain
        EGWGSDCDfrmShowReport
        EGWGSDCDfrmGetParameters
        EGWGSDCDfrmDisplay
        EGWGSDCDfrmBlockKC
    End Enum
#End Region

#Region "ECallWindow"
    Enum ECallWindow
        ECWSale 'callby report
    End Enum
#End Region

#Region "DisplayActionEnum"
    ''' <summary>
    ''' Actions to perform after a read of one or more chipcards
    ''' </summary>
    ''' <remarks></remarks>
    Enum DisplayActionEnum
        ''' <summary>
        ''' Returned by Display, and the values follow the declaration order.
        ''' </summary>
        Quit
        ReadAnother
        CancelPermission
        RefundPermission
        ReloadPermission
        RecycleOne
        RecyclePermission
    End Enum
#End Region

End Module
