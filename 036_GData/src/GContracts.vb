Option Strict Off
Option Explicit On

Imports System.Drawing
Imports GBasic

''' <summary>
''' A contract customer (table ContractCustomer): a company's business customer, its addresses
''' (B* for billing), its invoicing terms and the contract it holds (Contract_*), of the type
''' ContractType. With InvoicingWithGroup its invoices go by the groups GetInvoiceGroups gives.
''' </summary>
Public Class GContractCustomer
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Name As New GBString
    Public Property CustomerType As New GBString
    Public Property ContractType As EContractCUType
    Public Property Contract_CompanyCode As New GBString
    Public Property Contract_Code As New GBString
    Public Property Address1 As New GBString
    Public Property Address2 As New GBString
    Public Property Address3 As New GBString
    Public Property PostCode As New GBString
    Public Property Town As New GBString
    Public Property Country As New GBString
    Public Property Nationality As New GBString
    Public Property TelephonNumber As New GBString
    Public Property FaxNumber As New GBString
    Public Property Mail As New GBString
    Public Property ContactName As New GBString
    Public Property ContactSurName As New GBString
    Public Property BAddress1 As New GBString
    Public Property BAddress2 As New GBString
    Public Property BAddress3 As New GBString
    Public Property BPostCode As New GBString
    Public Property BTown As New GBString
    Public Property BCountry As New GBString
    Public Property BContactName As New GBString
    Public Property BMail As New GBString
    Public Property ExternalRef As New GBString
    Public Property ExternRef As New GBString
    Public Property ActivityCode As New GBString
    Public Property LegalStatus As New GBString
    Public Property TaxID As New GBString
    Public Property AccountCompanyCode As New GBString
    Public Property AccountCode As New GBString
    Public Property Group_Code As New GBString
    Public Property InvoicingWithGroup As New GBBoolean
    Public Property OrderEntry As New GBBoolean
    Public Property NumberOfVoucher As New GBBoolean
    Public Property DateOfPayment As New GBString
    Public Property DateOfPaymentType As New GBString
    Public Property BillingPeriod As New GBString
    Public Property DefaultPayment_CompanyCode As New GBString
    Public Property DefaultPayment As New GBString
    Public Property DunningDate_CompanyCode As New GBString
    Public Property DunningDate_Code As New GBString

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "CompanyCode", "Name") Then Return False
        Return GMData.Execute(GCommit, "GContractCustomer", "Update", GMData.UpdateQuery("ContractCustomer", Me, "CompanyCode", "Code"))
    End Function

    ''' <summary>The codes of the groups the customer is invoiced by (table ContractCustomerGroup).</summary>
    Public Function GetInvoiceGroups() As String()
        Dim t As DataTable = GMData.Query("SELECT Group_Code FROM ContractCustomerGroup" & GMData.Where("CompanyCode", CompanyCode, "ContractCustomer_Code", Code) & " ORDER BY Group_Code", "GContractCustomer", "GetInvoiceGroups")
        If t Is Nothing Then Return New String() {}
        Return t.Rows.Cast(Of DataRow)().Select(Function(r) GBString.ConvertFromSQL(r(0))).ToArray()
    End Function

    Private Shared Function List(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean, ByVal Condition As String) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Name FROM ContractCustomer WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True) & Condition, "Code", "CompanyCode", "Name")
    End Function
    Public Shared Function MakeItemList(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return List(Company, DisplaySuffix, "")
    End Function
    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return List(Company, DisplaySuffix, "")
    End Function
    ''' <summary>The customers that have a mail address (WithMail) or that have none.</summary>
    Public Shared Function MakeItemListWithMail(ByVal Company As GCompany, ByVal Sorted As Boolean, ByVal DisplaySuffix As Boolean, ByVal WithMail As Boolean) As GItemList
        Return List(Company, DisplaySuffix, If(WithMail, " AND Mail IS NOT NULL AND Mail<>''", " AND (Mail IS NULL OR Mail='')"))
    End Function
End Class

Public Class GCollectionGContractCustomer
    Inherits GGenericCollection(Of GContractCustomer)
End Class

''' <summary>
''' What every contract holds, whatever its component: its keys and label, its calendar, its
''' ticket group and its privileged price group. Each contract component has its own contract
''' class built on this one.
''' </summary>
Public MustInherit Class GAbstractGContract
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property InsertDate As New GBDate
    Public Property UpdateDate As New GBDate
    Public Property Calendar_CompanyCode As New GBString
    Public Property Calendar_Code As New GBString
    Public Property Calendar_Type As New GBInteger
    Public Property Group_CompanyCode As New GBString
    Public Property Group_Type As New GBString
    Public Property Group_Code As New GBString
    Public Property PriceGroup_CompanyCode As New GBString
    Public Property PrivilegedPriceGroup As New GBString
End Class

''' <summary>A standard contract (table Contract of the general database).</summary>
Public Class GContract
    Inherits GAbstractGContract
End Class

Public Class GCollectionGAbstractGContract
    Inherits GGenericCollection(Of GAbstractGContract)
End Class

''' <summary>
''' A contract component: the part of the suite that keeps one kind of contract (blocks,
''' commissions, rides, bed-days, reservations) in its own database. GData creates each from
''' its ProgID when the component's library is installed (GD.GDCB, GD.SYSALIXComm, ...).
''' </summary>
Public MustInherit Class GAbstractSYSALIXComponent
    ''' <summary>The DSN of the component's database, opened by ConnectDB.</summary>
    Public Property DSN As String = ""
    Public Property BaseType As EDBDriverType

    Public MustOverride Function Init() As Boolean
    Public MustOverride Function ConnectDB() As Boolean
    Public MustOverride Sub DisconnectDB()
    Public MustOverride Function BeginTransaction() As Boolean
    Public MustOverride Function EndTransaction(ByVal Result As Boolean) As Boolean
    Public MustOverride Function ExecuteQuery(ByVal Query As String) As Boolean
    Public MustOverride Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
        Dim nbr As Integer
        Return ExecuteQueryWithResult(Query, Result, nbr)
    End Function
    Public MustOverride Function FindAllContracts(ByVal Company As GCompany, ByRef List As GCollectionGAbstractGContract) As Boolean
    Public MustOverride Function FindContract(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Contract As GAbstractGContract) As Boolean
    Public MustOverride Function CreateContract() As GAbstractGContract
    Public MustOverride Function GetContractType() As EContractCUType
    Public MustOverride Function GetContractTypeName() As String
    Public MustOverride Function GetIcon() As Icon
    Public MustOverride Function IsAllowed(ByVal Cashier As GCashier) As Boolean
    Public MustOverride Function IsAllowed() As Boolean
    Public MustOverride Function IsUpdateAllowed(ByVal Cashier As GCashier) As Boolean
    Public MustOverride Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
    Public MustOverride Function MakeItemList(ByVal IsSortedByCodeAndCompanyCode As Boolean, ByVal bDisplayCompanyCode As Boolean, ByVal Query As String, ByVal CodeField As String, ByVal CompanyCodeField As String, ByVal LabelField As String) As GItemList
End Class

Public Class GCollectionGAbstractSYSALIXComponent
    Inherits GGenericCollection(Of GAbstractSYSALIXComponent)
End Class

''' <summary>
''' A contract component with a project of its own (commissions, rides, bed-days, reservations),
''' named Name: its ini file (GPath\INI\Name.ini) gives its message file ([Database] Message) and
''' its database ([Database] Name), its rights are Service and Service & "Upd", its contracts are
''' TContract and NewWindow opens its contract window. The steps the components share are here.
''' Each project keeps its own objects in its module (InitOK, Config, MMessage, MDB) and hands them
''' over through UseGlobals at each call, since every new instance replaces them: the last one
''' constructed is the one the module works with.
''' </summary>
Public MustInherit Class GSYSALIXComponent(Of TContract As {GAbstractGContract, New})
    Inherits GAbstractSYSALIXComponent

    ''' <summary>A step on the project's objects: InitOK and MDB by reference, as Init and ConnectDB set them.</summary>
    Protected Delegate Function GGlobalsStep(ByRef InitOK As Boolean, ByVal Config As GBasic.GConfig, ByVal MMessage As GMMessage, ByRef MDB As GMDB) As Boolean

    Public Error_Renamed As GError

    Private ReadOnly mvarName As String
    Private ReadOnly mvarService As String
    Private ReadOnly mvarContractType As EContractCUType
    Private ReadOnly mvarHelp As GMHelp
    Private ReadOnly mvarStartLibraries As Func(Of Boolean)
    Private ReadOnly mvarNewWindow As Func(Of Windows.Forms.Form)

    ''' <summary>
    ''' Help is the project's help (Nothing where it has none: Init then reads no help file);
    ''' StartLibraries starts the application and GUI libraries after the base library.
    ''' </summary>
    Protected Sub New(ByVal Name As String, ByVal Service As String, ByVal ContractType As EContractCUType, ByVal Help As GMHelp, ByVal StartLibraries As Func(Of Boolean), ByVal NewWindow As Func(Of Windows.Forms.Form))
        mvarName = Name
        mvarService = Service
        mvarContractType = ContractType
        mvarHelp = Help
        mvarStartLibraries = StartLibraries
        mvarNewWindow = NewWindow
    End Sub

    ''' <summary>Runs Steps on the project's objects (its module's InitOK, Config, MMessage and MDB).</summary>
    Protected MustOverride Function UseGlobals(ByVal Steps As GGlobalsStep) As Boolean

    ''' <summary>The project's messages and database connection as its module holds them now.</summary>
    Private Function Current() As (MMessage As GMMessage, MDB As GMDB)
        Dim now As (MMessage As GMMessage, MDB As GMDB)
        UseGlobals(Function(ByRef InitOK As Boolean, Config As GBasic.GConfig, MMessage As GMMessage, ByRef MDB As GMDB)
                       now = (MMessage, MDB)
                       Return True
                   End Function)
        Return now
    End Function

    ''' <summary>
    ''' Runs the start-up steps once per process: the base library, the ini file, the messages, the
    ''' database and the help file (where the project has one). The first failure is reported
    ''' through ErrorInitMessage.
    ''' </summary>
    Public Overrides Function Init() As Boolean
        Return UseGlobals(AddressOf InitSteps)
    End Function

    Private Function InitSteps(ByRef InitOK As Boolean, ByVal Config As GBasic.GConfig, ByVal MMessage As GMMessage, ByRef MDB As GMDB) As Boolean
        Dim MessageFileName As String = ""
        Dim DBName As String = ""
        Dim HelpFile As String = ""
        Dim OK As Boolean = True

        If Not InitOK Then
            OK = GB.Init(True)
            Error_Renamed = GB.Error

            If OK Then OK = mvarStartLibraries()
            If OK Then Config.Init(GB.GPath & "\INI\" & mvarName & ".ini")
            If OK Then
                OK = Config.ReadString("Database", "Message", "", MessageFileName)
                If OK Then OK = MMessage.Init(GB.G7Path & "\" & MessageFileName)
                If Not OK Then
                    GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " " & mvarName, Me.GetType.Name, "Init", MessageFileName)
                End If
            End If
            If OK Then
                Config.ReadString("Database", mvarName, "", DBName)
                DSN = DBName
                OK = ConnectDB()
                If Not OK Then
                    GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & mvarName, Me.GetType.Name, "Init", DBName)
                End If
            End If
            If OK AndAlso mvarHelp IsNot Nothing Then
                Config.ReadString("Help", "HelpFile", "GUIData.chm", HelpFile)
                mvarHelp.FileName = GB.GHelpPath & "\" & HelpFile
            End If
            InitOK = OK
        End If
        Return OK
    End Function

    Public Overrides Function ConnectDB() As Boolean
        Return UseGlobals(AddressOf Connect)
    End Function

    Private Function Connect(ByRef InitOK As Boolean, ByVal Config As GBasic.GConfig, ByVal MMessage As GMMessage, ByRef MDB As GMDB) As Boolean
        MDB = New GMDB
        Connect = MDB.Init(Me.DSN)
        Me.BaseType = MDB.BaseType
    End Function

    Public Overrides Sub DisconnectDB()
        UseGlobals(AddressOf Disconnect)
    End Sub

    Private Function Disconnect(ByRef InitOK As Boolean, ByVal Config As GBasic.GConfig, ByVal MMessage As GMMessage, ByRef MDB As GMDB) As Boolean
        If MDB IsNot Nothing Then MDB.Dispose()
        MDB = Nothing
        Return True
    End Function

    Public Overrides Function BeginTransaction() As Boolean
        Return Current().MDB.BeginTransaction
    End Function

    Public Overrides Function EndTransaction(ByVal Result As Boolean) As Boolean
        Return Current().MDB.EndTransaction(Result)
    End Function

    Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Return Current().MDB.ExecuteQueryWithResult(Query, Result, Nbr)
    End Function

    Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
        Return Current().MDB.ExecuteQuery(Query)
    End Function

    Public Overrides Function MakeItemList(ByVal IsSortedByCodeAndCompanyCode As Boolean, ByVal bDisplayCompanyCode As Boolean, ByVal Query As String, ByVal CodeField As String, ByVal CompanyCodeField As String, ByVal LabelField As String) As GItemList
        Return GItemList.MakeListCodeAndCompany(Current().MDB, IsSortedByCodeAndCompanyCode, bDisplayCompanyCode, Query, CodeField, CompanyCodeField, LabelField)
    End Function

    Public Overrides Function CreateContract() As GAbstractGContract
        Return New TContract
    End Function

    Public Overrides Function GetContractType() As EContractCUType
        Return mvarContractType
    End Function

    ''' <summary>Message 0 of domain 0 of the project's messages (loaded by Init) names the contract type.</summary>
    Public Overrides Function GetContractTypeName() As String
        Return Current().MMessage.FindMessage(0, 0)
    End Function

    Public Overrides Function GetIcon() As Icon
        ' The window is created only to read its icon and is closed straight away.
        Dim d As Windows.Forms.Form = mvarNewWindow()
        GetIcon = d.Icon
        d.Close()
    End Function

    Public Overrides Function IsAllowed(ByVal Cashier As GCashier) As Boolean
        Return Cashier.Allow(mvarService)
    End Function

    ''' <summary>Without a cashier, access depends only on whether the service exists.</summary>
    Public Overrides Function IsAllowed() As Boolean
        Dim Service As New GSafe.GService
        Return New GSafe.GSGlobal().GSA.FindService(New GBString(mvarService), Service)
    End Function

    Public Overrides Function IsUpdateAllowed(ByVal Cashier As GCashier) As Boolean
        Return Cashier.Allow(mvarService & "Upd")
    End Function
End Class
