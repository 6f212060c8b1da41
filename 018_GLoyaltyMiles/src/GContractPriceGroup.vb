' Holds the settings of one contract price group: a company code, a code, an exclusive flag and a
' general Collection, each readable and replaceable through a property.
Imports GBasic

Friend Class GContractPriceGroup
    Private mvarCompanyCode As GBString 'local copy
    Private mvarCode As GBString 'local copy
    Private mvarExclusive As GBBoolean 'local copy
    Private mvarMilesCollection As Collection 'local copy

    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal vData As GBString)
            mvarCompanyCode = vData
        End Set
    End Property

    Public Property Code() As GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal vData As GBString)
            mvarCode = vData
        End Set
    End Property

    Public Property Exclusive() As GBBoolean
        Get
            Exclusive = mvarExclusive
        End Get
        Set(ByVal vData As GBBoolean)
            mvarExclusive = vData
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the caller's Collection reference itself, so later changes made through
    ''' either reference are seen by both.
    ''' </summary>
    Public Property MilesCollection() As Collection
        Get
            MilesCollection = mvarMilesCollection
        End Get
        Set(ByVal vData As Collection)
            mvarMilesCollection = vData
        End Set
    End Property

    ''' <summary>
    ''' Creates every wrapper and an empty Collection up front, so no property reads back Nothing
    ''' unless a caller assigns it.
    ''' </summary>
    Public Sub New()

        mvarCompanyCode = New GBString
        mvarCode = New GBString
        mvarExclusive = New GBBoolean
        mvarCompanyCode.Value = ""
        mvarCode.Value = ""
        mvarExclusive.Value = False
        mvarMilesCollection = New Collection

    End Sub

End Class
