' Represents one guarantee record as six wrapped fields: company code, internal reference, client
' code, payment type code, amount and comment. Saving, changing and removing the record are passed
' to the shared GMGuarantee manager held in GGlobal. The constructor first creates every wrapper
' and then resets the wrappers to empty strings and zeros. The manager reads the fields through
' the properties to build its SQL, and writes into them when it loads a row.
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports GBasic

Imports GData

<ProgId("GGuarantee_NET.GGuarantee")> Public Class GGuarantee

    Private mvarCompanyCode As GBasic.GBString     'local copy
    Private mvarInternalRef As GBasic.GBDouble     'local copy
    Private mvarClientCode As GBasic.GBString     'local copy
    Private mvarPaymentTypeCode As GBasic.GBString      'local copy
    Private mvarAmount As GBasic.GBDouble         'local copy
    Private mvarComment As GBasic.GBString        'local copy

    ''' <summary>
    ''' Returns the manager's result. The manager assigns a fresh InternalRef to this object before
    ''' it inserts, so InternalRef holds the stored key only after this call.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MGuarantee.AddNewGuarantee(Me, GCommit)
    End Function

    ''' <summary>
    ''' The row is found by CompanyCode and InternalRef, so both must match an existing row; only
    ''' the other four fields are written.
    ''' </summary>
    Public Function Update(Byref GCommit as boolean) As Boolean
        Update = GGlobal.MGuarantee.UpdateGuarantee(Me,GCommit)

    End Function

    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Dim Found As Boolean

        Found = True

        ' This call overwrites the initial True, so the validation result alone decides whether
        ' DeleteGuarantee runs. When it is False, nothing reaches the database.
        Found = ValidateDelete()
        If Found Then Found = GGlobal.MGuarantee.DeleteGuarantee(Me, GCommit)
        Delete = Found

    End Function

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property InternalRef() As GBasic.GBDouble
        Get
            InternalRef = mvarInternalRef
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarInternalRef = Value
        End Set
    End Property

    Public Property ClientCode() As GBasic.GBString
        Get
            ClientCode = mvarClientCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarClientCode = Value
        End Set
    End Property

    Public Property PaymentTypeCode() As GBasic.GBString
        Get
            PaymentTypeCode = mvarPaymentTypeCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPaymentTypeCode = Value
        End Set
    End Property

    Public Property Amount() As GBasic.GBDouble
        Get
            Amount = mvarAmount
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarAmount = Value
        End Set
    End Property

    Public Property Comment() As GBasic.GBString
        Get
            Comment = mvarComment
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarComment = Value
        End Set
    End Property

    ''' <summary>
    ''' No field is checked, so the result is True for every object.
    ''' </summary>
    Private Function Mandatory() As Boolean
        Dim Result As Boolean

        Result = True

        Mandatory = Result
    End Function

    ''' <summary>
    ''' Returns True in every case, so Delete always goes on to the manager.
    ''' </summary>
    Private Function ValidateDelete() As Boolean
        Dim Result As Boolean

        Result = True

        ValidateDelete = Result
    End Function

    Private Function ValidateAddNew() As Boolean
        Dim Result As Boolean

        Result = Mandatory()

        ValidateAddNew = Result
    End Function
    ''' <summary>
    ''' Must run after New has created each wrapper, because setting Value on a field that is still
    ''' Nothing would fail.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarCompanyCode.Value = ""
        mvarInternalRef.Value = 0
        mvarClientCode.Value = ""
        mvarPaymentTypeCode.Value = ""
        mvarComment.Value = ""
        mvarAmount.Value = 0
    End Sub
    ''' <summary>
    ''' Creating the wrappers and then resetting them gives each new guarantee empty strings and
    ''' zero amounts.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mvarCompanyCode = New GBasic.GBString()
        mvarInternalRef = New GBasic.GBDouble()
        mvarClientCode = New GBasic.GBString()
        mvarPaymentTypeCode = New GBasic.GBString()
        mvarAmount = New GBasic.GBDouble()
        mvarComment = New GBasic.GBString()

        Class_Initialize_Renamed()
    End Sub

End Class
