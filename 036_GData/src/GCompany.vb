Option Strict Off
Option Explicit On

Imports GBasic
Imports GSafe

''' <summary>
''' A company (table Company): its identity and addresses, its mail server, its settings, and
''' the services it may use (the GSafe profile Profile_Code of the company), asked with Allow.
''' A company may also use the configuration (price groups, tickets, ...) of the company
''' ConfigCompanyCode, its configuration supplier.
''' </summary>
Public Class GCompany
    Public Property Code As New GBString
    Public Property Name As New GBString
    Public Property Address1 As New GBString
    Public Property Address2 As New GBString
    Public Property Address3 As New GBString
    Public Property PostCode As New GBString
    Public Property Town As New GBString
    Public Property Country As New GBString
    Public Property TelephonNumber As New GBString
    Public Property FaxNumber As New GBString
    Public Property Mail As New GBString
    Public Property ExternRef As New GBString
    Public Property Capital As New GBString
    Public Property ActivityCode As New GBString
    Public Property LegalStatus As New GBString
    Public Property TaxID As New GBString
    Public Property UseTax As New GBBoolean
    ''' <summary>The company's programs run only with the licence dongle (cashiers who are not administrators).</summary>
    Public Property WithDongle As New GBBoolean
    Public Property TermBookInfo_Code As New GBString
    Public Property PriceGroup_CompanyCode As New GBString
    Public Property PriceGroup_Code As New GBString
    Public Property B2BOrderBy As EOrderContractCustomer
    Public Property MailServerName As New GBString
    Public Property MailServerPort As Integer
    Public Property MailServerLogin As New GBString
    Public Property MailServerPwd As New GBString
    Public Property MailSSL As New GBBoolean
    Public Property AutomaticMoreInfoCancel As New GBBoolean
    Public Property ConfigCompanyCode As New GBString
    Public Property Profile_Code As New GBString

    Private mvarProfile As GProfile

    ''' <summary>Loads the services the company may use (its GSafe profile).</summary>
    Public Function BuildCollection() As Boolean
        mvarProfile = Nothing
        Return New GSGlobal().GSA.FindProfile(Code, Profile_Code, mvarProfile)
    End Function

    ''' <summary>True when the company may use the service (its services are loaded on first use).</summary>
    Public Function Allow(ByVal ServiceCode As String) As Boolean
        If mvarProfile Is Nothing AndAlso Not BuildCollection() Then Return False
        Return mvarProfile.Allow(ServiceCode)
    End Function

    ''' <summary>True when the company also uses the configuration of another company.</summary>
    Public Function IsOtherConfigSuppliers() As Boolean
        Return ConfigCompanyCode.Value <> "" AndAlso ConfigCompanyCode.Value <> Code.Value
    End Function

    ''' <summary>
    ''' The condition on a company code column selecting the company's configuration: "='1'", or
    ''' with WithSuppliers and a configuration supplier " IN ('1','2')". Its form suits SQL and
    ''' Crystal Reports formulas alike.
    ''' </summary>
    Public Function ConfigCodeToSQLEgal(ByVal WithSuppliers As Boolean) As String
        If WithSuppliers AndAlso IsOtherConfigSuppliers() Then Return " IN (" & Code.VBtoSQL() & "," & ConfigCompanyCode.VBtoSQL() & ")"
        Return Code.VBtoSQLEgal()
    End Function

    Public Function Update(ByRef GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "Name") Then Return False
        Return GMData.Execute(GCommit, "GCompany", "Update", GMData.UpdateQuery("Company", Me, "Code"))
    End Function

    ''' <summary>The company Code; Nothing when there is none.</summary>
    Public Shared Function GetCompanyByCode(ByVal Code As String) As GCompany
        Dim c As New GCompany()
        If GDI.FindCompany(New GBString(Code), c) Then Return c
        Return Nothing
    End Function
End Class

''' <summary>
''' A cashier (table Cashier): a user of the suite's programs within a company. Connect checks
''' the password and loads the rights of the cashier's GSafe profile (Profile_Code).
''' </summary>
Public Class GCashier
    ''' <summary>The invoicing mails a cashier asks for (InvoiceMailAlert, flags).</summary>
    Public Enum EMailAdvertType
        ByMailOK = 1
        ByMailError = 2
    End Enum

    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Name As New GBString
    Public Property Surname As New GBString
    Public Property Password As New GBString
    Public Property Mail As New GBString
    Public Property Profile_Code As New GBString
    ''' <summary>The cashier administers the company: every program opens for him (column Admin).</summary>
    Public Property Admin As New GBBoolean
    Public Property InvoiceMailAlert As Integer

    Friend Profile As GProfile

    ''' <summary>True when the cashier's profile allows the service (False before Connect); GSafe's refusal goes on GD.Error.</summary>
    Public Function Allow(ByVal ServiceCode As String) As Boolean
        If Profile Is Nothing Then Return False
        Return Profile.Allow(ServiceCode) OrElse GGData.CopyError(New GSGlobal().GSA.Error, GDI.Error)
    End Function

    Public Function IsAdmin() As Boolean
        Return Admin.Value
    End Function

    ''' <summary>True when Code and Password are those of an administrator cashier of any company.</summary>
    Public Function IsSuperAdmin() As Boolean
        Dim found As List(Of GCashier) = GMData.FindAll(Of GCashier)("SELECT * FROM Cashier" & GMData.Where("Code", Code, "Admin", True), "IsSuperAdmin")
        Return found IsNot Nothing AndAlso found.Exists(Function(c) c.Password.Value = Password.Value)
    End Function

    ''' <summary>Drops the rights loaded by Connect.</summary>
    Public Sub Disconnect()
        If Profile IsNot Nothing Then Profile.Disconnect()
        Profile = Nothing
    End Sub

    Public Shared Function MakeItemListWithoutCode(ByVal CompanyCode As GBString, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Surname+' '+Name AS Label FROM Cashier WHERE CompanyCode" & CompanyCode.VBtoSQLEgal(), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>
''' A cash desk (table CashDesk): a machine of a company, known by the key (LockKey) its
''' installation wrote in the registry.
''' </summary>
Public Class GCashDesk
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property LockKey As New GBString
    Public Property CashDeskModel_Code As New GBString
    ''' <summary>The central cash desk, which dispatches to the others.</summary>
    Public Property IsCentral As Boolean

    Public Function Update(ByRef GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "CompanyCode") Then Return False
        Return GMData.Execute(GCommit, "GCashDesk", "Update", GMData.UpdateQuery("CashDesk", Me, "CompanyCode", "Code"))
    End Function

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM CashDesk WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>
''' A sale profile (table CashDeskModel): what the cash desks of a model may sell, the price
''' groups it allows (CashDeskModelPriceGroup) and the companies it serves (CashDeskModelCompany).
''' </summary>
Public Class GCashDeskModel
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property ExternalRef As New GBString
    Public Property Geographic As New GBBoolean
    Public Property LockContractCustomer As New GBBoolean
    Public Property Valid As New GBBoolean

    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "CompanyCode", "Label") Then Return False
        Return GMData.Execute(GCommit, "GCashDeskModel", "AddNew", GMData.InsertRecord("CashDeskModel", Me))
    End Function

    ''' <summary>Makes the model serve Company, or every company when AllCompany.</summary>
    Public Function LinkCompany(ByRef Company As GCompany, ByRef AllCompany As GBBoolean, ByRef GCommit As Boolean) As Boolean
        Dim link As String = If(AllCompany IsNot Nothing AndAlso AllCompany.Value, "*", Company.Code.Value)
        Return GMData.Execute(GCommit, "GCashDeskModel", "LinkCompany",
            "DELETE FROM CashDeskModelCompany" & GMData.Where("CashDeskModel_CompanyCode", CompanyCode, "CashDeskModel_Code", Code, "Company_Code", link),
            LinkRow(link))
    End Function

    Private Function LinkRow(ByVal Company As String) As GInsert
        Dim i As GInsert = GMData.InsertRows("CashDeskModelCompany", "CashDeskModel_CompanyCode", "CashDeskModel_Code", "Company_Code")
        i.Rows.Rows.Add(CompanyCode.Value, Code.Value, Company)
        Return i
    End Function

    ''' <summary>The price groups the model allows.</summary>
    Public Function GetAllowedPGList(ByRef List As GCollectionGCodeAndCompany) As Boolean
        Dim t As DataTable = GMData.Query("SELECT PriceGroup_CompanyCode, PriceGroup_Code FROM CashDeskModelPriceGroup" & GMData.Where("CashDeskModel_CompanyCode", CompanyCode, "CashDeskModel_Code", Code), "GCashDeskModel", "GetAllowedPGList")
        If t Is Nothing Then Return False
        If List Is Nothing Then List = New GCollectionGCodeAndCompany()
        For Each r As DataRow In t.Rows
            List.Add(New GCodeAndCompany(GBString.ConvertFromSQL(r(1)), GBString.ConvertFromSQL(r(0))))
        Next
        Return True
    End Function

    Public Function UnLinkPriceGroup(ByRef PriceGroup As GPriceGroup, ByRef GCommit As Boolean) As Boolean
        Return GMData.Execute(GCommit, "GCashDeskModel", "UnLinkPriceGroup", "DELETE FROM CashDeskModelPriceGroup" & GMData.Where("CashDeskModel_CompanyCode", CompanyCode, "CashDeskModel_Code", Code, "PriceGroup_CompanyCode", PriceGroup.CompanyCode, "PriceGroup_Code", PriceGroup.Code))
    End Function

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GCashDeskModel)
        Return GGData.FindByExternalRef(Of GCashDeskModel)("CashDeskModel", ExternalRef)
    End Function

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM CashDeskModel WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>One database of a site profile: where the database Descriptor of this site is served.</summary>
Public Class GSiteProfileItem
    Public Property Descriptor As EDatabaseDescriptor
    Public Property Enabled As Boolean
    Public Property ServerName As String = ""
End Class

''' <summary>The databases a cash desk's site uses (table SiteProfileItem, by cash desk).</summary>
Public Class GSiteProfile
    Private ReadOnly mvarItems As New List(Of GSiteProfileItem)

    Public Function FindItem(ByVal Descriptor As EDatabaseDescriptor) As GSiteProfileItem
        Return mvarItems.Find(Function(i) i.Descriptor = Descriptor)
    End Function

    ''' <summary>The profile of this computer's cash desk; Nothing when the machine has no cash desk.</summary>
    Public Shared Function FindProfileOfCurrentCashDesk() As GSiteProfile
        Dim desk As GCashDesk = GDataProxy.GetThisComputerCashDesk()
        If desk Is Nothing Then Return Nothing
        Dim items As List(Of GSiteProfileItem) = GMData.FindAll(Of GSiteProfileItem)("SELECT * FROM SiteProfileItem" & GMData.Where("CashDesk_CompanyCode", desk.CompanyCode, "CashDesk_Code", desk.Code), "FindProfileOfCurrentCashDesk")
        If items Is Nothing Then Return Nothing
        Dim p As New GSiteProfile()
        p.mvarItems.AddRange(items)
        Return p
    End Function
End Class
