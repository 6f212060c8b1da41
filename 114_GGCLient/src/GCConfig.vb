Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A company's customer settings (table ClientConfig): how many cards a customer may hold, the
''' default card system, and the GData lists (code and company) of the customers' countries,
''' nationalities, headings and identity papers and of the orders' statuses, sources and
''' cancellation reasons.
''' </summary>
Public Class GCConfig
    Private Shared ReadOnly Columns() As String = {"CompanyCode", "CardQuantity", "CardSystemCode", "InfoListCountry", "ILCountry_CompanyCode", "InfoListNationality",
        "ILNationality_CompanyCode", "InfoListHeading", "ILHeading_CompanyCode", "InfoListIdentity", "ILIdentity_CompanyCode", "OrderStatusList", "OrderSourceList", "OrderCancelReasonList"}

    Public Property CompanyCode As New GBString
    Public Property CardQuantity As ECardQuantity
    Public Property CardSystemCode As New GBInteger
    Public Property InfoListCountry As New GBString
    Public Property ILCountry_CompanyCode As New GBString
    Public Property InfoListNationality As New GBString
    Public Property ILNationality_CompanyCode As New GBString
    Public Property InfoListHeading As New GBString
    Public Property ILHeading_CompanyCode As New GBString
    Public Property InfoListIdentity As New GBString
    Public Property ILIdentity_CompanyCode As New GBString
    Public Property OrderStatusList As New GBString
    Public Property OrderSourceList As New GBString
    Public Property OrderCancelReasonList As New GBString

    ''' <summary>Reads the settings of the company CompanyCode; False (settings unchanged) when it has none.</summary>
    Public Function Find(ByVal CompanyCode As GBString) As Boolean
        Dim list As List(Of GCConfig) = GRecord.FindAll(Of GCConfig)(GGCGlobal.Instance.Connection(Nothing, "Find"), "ClientConfig", Columns, "CompanyCode=?", CompanyCode.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        GRecord.CopyFrom(Me, list(0), Columns)
        Return True
    End Function
End Class

''' <summary>A web partner's login (table WebLogin): its password, its cash desk and its default contract.</summary>
Public Class GWebLogin
    Private Shared ReadOnly Columns() As String = {"Tenant", "UserName", "Password", "CashDeskNumber", "DefaultContractCode"}

    Public Property Tenant As New GBString
    Public Property UserName As New GBString
    Public Property Password As New GBString
    Public Property CashDeskNumber As New GBString
    Public Property DefaultContractCode As New GBString

    ''' <summary>Reads the login UserName of Tenant; False when there is none.</summary>
    Public Function Load(ByVal Tenant As String, ByVal UserName As String, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim list As List(Of GWebLogin) = GRecord.FindAll(Of GWebLogin)(GGCGlobal.Instance.Connection(MDB, "Load"), "WebLogin", Columns, "Tenant=? AND UserName=?", Tenant, UserName)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        GRecord.CopyFrom(Me, list(0), Columns)
        Return True
    End Function
End Class

''' <summary>The back office's (DTA) code DCode of an entry Code of a GData list (table DTATranslater).</summary>
Public Class GDTATranslater
    Private Shared ReadOnly Columns() As String = {"CompanyCode", "InfoList_Code", "Code", "DCode"}

    Public Property CompanyCode As New GBString
    Public Property InfoList_Code As New GBString
    Public Property Code As New GBString
    Public Property DCode As New GBString

    Public Function Find(ByVal CompanyCode As GBString, ByVal InfoList_Code As GBString, ByVal Code As GBString, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim list As List(Of GDTATranslater) = GRecord.FindAll(Of GDTATranslater)(GGCGlobal.Instance.Connection(MDB, "Find"), "DTATranslater", Columns, "CompanyCode=? AND InfoList_Code=? AND Code=?", CompanyCode.Value, InfoList_Code.Value, Code.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        GRecord.CopyFrom(Me, list(0), Columns)
        Return True
    End Function
End Class

''' <summary>The suite's list code FCode of a back-office code DCode of the kind TranslaterType (table FlexTranslater).</summary>
Public Class GFlexTranslater
    Private Shared ReadOnly Columns() As String = {"TranslaterType", "DCode", "FCode"}

    Public Property TranslaterType As New GBString
    Public Property DCode As New GBString
    Public Property FCode As New GBString

    Public Function Find(ByVal TranslaterType As GBString, ByVal DCode As GBString, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim list As List(Of GFlexTranslater) = GRecord.FindAll(Of GFlexTranslater)(GGCGlobal.Instance.Connection(MDB, "Find"), "FlexTranslater", Columns, "TranslaterType=? AND DCode=?", TranslaterType.Value, DCode.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        GRecord.CopyFrom(Me, list(0), Columns)
        Return True
    End Function
End Class
