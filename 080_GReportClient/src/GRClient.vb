' Holds one client record and one family record as GBasic wrapper values, which the report
' builders fill and then save through GGlobal.MRClient. Each wrapper field is created up front, so
' a new instance can take SQLToVB calls on every member without a null check. AddNew on either
' class passes the object itself to the matching insert method, which turns every field into SQL
' text; GCommit decides whether that insert opens its own transaction.
Option Strict Off
Option Explicit On

Friend Class GRClient
    ''' <summary>
    ''' Each field starts as a fresh wrapper, so GReport_Client can call SQLToVB on every property
    ''' of a new instance; assigning a property replaces the wrapper itself.
    ''' </summary>
    Private mvarCompanyCode As New GBasic.GBString
    Private mvarCode As New GBasic.GBString
    Private mvarName As New GBasic.GBString
    Private mvarSurname As New GBasic.GBString
    ''' <summary>
    ''' Address1 to Address4 read and write these four fields.
    ''' </summary>
    Private mvarAdress1 As New GBasic.GBString
    Private mvarAdress2 As New GBasic.GBString
    Private mvarAdress3 As New GBasic.GBString
    Private mvarAdress4 As New GBasic.GBString
    Private mvarPostCode As New GBasic.GBString
    Private mvarTown As New GBasic.GBString
    Private mvarContractCustomer_CompanyCode As New GBasic.GBString
    Private mvarContractCustomer_Code As New GBasic.GBString
    Private mvarClientType As New GBasic.GBString
    Private mvarCountry_ListCode As New GBasic.GBString
    Private mvarCExternalRef As New GBasic.GBString
    ''' <summary>
    ''' NPAI is the only boolean field here, and it is the one the insert formats with
    ''' GGlobal.MDB.BaseType.
    ''' </summary>
    Private mvarNPAI As New GBasic.GBBoolean

    ''' <summary>
    ''' Every property below only returns or replaces its backing field, with no validation or
    ''' conversion.
    ''' </summary>
    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property Code() As GBasic.GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCode = Value
        End Set
    End Property

    Public Property Name() As GBasic.GBString
        Get
            Name = mvarName
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarName = Value
        End Set
    End Property

    Public Property Surname() As GBasic.GBString
        Get
            Surname = mvarSurname
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarSurname = Value
        End Set
    End Property

    Public Property Address1() As GBasic.GBString
        Get
            Address1 = mvarAdress1
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAdress1 = Value
        End Set
    End Property

    Public Property Address2() As GBasic.GBString
        Get
            Address2 = mvarAdress2
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAdress2 = Value
        End Set
    End Property

    Public Property Address3() As GBasic.GBString
        Get
            Address3 = mvarAdress3
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAdress3 = Value
        End Set
    End Property

    Public Property Address4() As GBasic.GBString
        Get
            Address4 = mvarAdress4
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAdress4 = Value
        End Set
    End Property

    Public Property PostCode() As GBasic.GBString
        Get
            PostCode = mvarPostCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPostCode = Value
        End Set
    End Property

    Public Property Town() As GBasic.GBString
        Get
            Town = mvarTown
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarTown = Value
        End Set
    End Property

    Public Property ContractCustomer_CompanyCode() As GBasic.GBString
        Get
            ContractCustomer_CompanyCode = mvarContractCustomer_CompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarContractCustomer_CompanyCode = Value
        End Set
    End Property

    Public Property ContractCustomer_Code() As GBasic.GBString
        Get
            ContractCustomer_Code = mvarContractCustomer_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarContractCustomer_Code = Value
        End Set
    End Property

    Public Property ClientType() As GBasic.GBString
        Get
            ClientType = mvarClientType
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarClientType = Value
        End Set
    End Property

    Public Property Country_ListCode() As GBasic.GBString
        Get
            Country_ListCode = mvarCountry_ListCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCountry_ListCode = Value
        End Set
    End Property

    Public Property CExternalRef() As GBasic.GBString
        Get
            CExternalRef = mvarCExternalRef
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCExternalRef = Value
        End Set
    End Property

    Public Property NPAI() As GBasic.GBBoolean
        Get
            NPAI = mvarNPAI
        End Get
        Set(ByVal Value As GBasic.GBBoolean)
            mvarNPAI = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNewGRClient treats GCommit True as a request to open and close its own transaction and
    ''' False as running inside the caller's; the result is the insert's success flag, with error
    ''' details left in GGlobal.GRCI.Error.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRClient.AddNewGRClient(Me, GCommit)
    End Function
End Class

''' <summary>
''' GRFamily exposes its values as public fields rather than properties; each is created with New so
''' GReportFamily can fill them directly.
''' </summary>
Friend Class GRFamily
    Public CompanyCode As New GBasic.GBString
    Public Code As New GBasic.GBString
    Public Label As New GBasic.GBString
    Public FamilyType_ListCode As New GBasic.GBString
    Public FExternalRef As New GBasic.GBString
    ''' <summary>
    ''' Mailing and FamilyChef are the boolean fields, formatted with the database type on insert.
    ''' </summary>
    Public Mailing As New GBasic.GBBoolean
    Public Member_CompanyCode As New GBasic.GBString
    Public FamilyChef As New GBasic.GBBoolean
    Public FamilyLink_ListCode As New GBasic.GBString

    ''' <summary>
    ''' The object itself is passed on each call, so a caller reusing one GRFamily across rows
    ''' inserts whatever values it holds at call time.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRClient.AddNewGRFamily(Me, GCommit)
    End Function
End Class
