' Carries one information detail record for an invoice and writes it through MInvoice. AddNew
' first runs ValidateAddNew, which uses Mandatory to require both a company code and an invoice
' code. If either is missing, an error is registered with GII.Error_Renamed and nothing is
' written. UpdateAdjustment calls MInvoice.UpdateAdjustmentInformationDetail directly, with no
' validation. The constructor sets defaults, leaving the date and the tax rate null rather than
' zero.
Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' The ProgId attribute registers the class for COM under this identifier, so changing it breaks
''' COM callers that create the class by that name.
''' </summary>
<System.Runtime.InteropServices.ProgId("GInformationDetail_NET.GInformationDetail")> _
Public Class GInformationDetail
    Private mvarCompanyCode As New GBString 'C?5
    Private mvarInvoice_Code As New GBString 'C?3
    Private mvarIDType As GDeclaration.EInformationDetailType 'I1 = EInformationDetailType
    Private mvarNum As Integer '?4
    Private mvarInformationDate As New GBDate 'D?8
    Private mvarReference As New GBString 'C?20
    Private mvarLabel As New GBString 'C?50
    Private mvarQuantity As New GBDouble 'N?22.1
    Private mvarUnitPrice As New GBDouble 'N?21.6
    Private mvarTaxRate As New GBDouble 'N?7.3
    Private mvarAmount As New GBDouble 'N?21.6
    Private mvarVoucher As New GBString 'C12
    Private mvarAdjustment As New GBBoolean 'B

    ''' <summary>
    ''' Error numbers handed to GII.Error_Renamed.Init by Mandatory; the value passed tells which
    ''' required code was empty.
    ''' </summary>
    Private Enum Error_Renamed
        EMandatoryCompanyCode = 0
        EMandatoryInvoiceCode = 1
    End Enum

    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property Invoice_Code() As GBString
        Get
            Invoice_Code = mvarInvoice_Code
        End Get
        Set(ByVal Value As GBString)
            mvarInvoice_Code = Value
        End Set
    End Property

    Public Property IDType() As GDeclaration.EInformationDetailType
        Get
            IDType = mvarIDType
        End Get
        Set(ByVal Value As GDeclaration.EInformationDetailType)
            mvarIDType = Value
        End Set
    End Property

    Public Property Num() As Integer
        Get
            Num = mvarNum
        End Get
        Set(ByVal Value As Integer)
            mvarNum = Value
        End Set
    End Property
    Public Property InformationDate() As GBDate
        Get
            InformationDate = mvarInformationDate
        End Get
        Set(ByVal Value As GBDate)
            mvarInformationDate = Value
        End Set
    End Property

    Public Property Reference() As GBString
        Get
            Reference = mvarReference
        End Get
        Set(ByVal Value As GBString)
            mvarReference = Value
        End Set
    End Property

    Public Property Label() As GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBString)
            mvarLabel = Value
        End Set
    End Property
    Public Property Quantity() As GBDouble
        Get
            Quantity = mvarQuantity
        End Get
        Set(ByVal Value As GBDouble)
            mvarQuantity = Value
        End Set
    End Property

    Public Property UnitPrice() As GBDouble
        Get
            UnitPrice = mvarUnitPrice
        End Get
        Set(ByVal Value As GBDouble)
            mvarUnitPrice = Value
        End Set
    End Property

    Public Property TaxRate() As GBDouble
        Get
            TaxRate = mvarTaxRate
        End Get
        Set(ByVal Value As GBDouble)
            mvarTaxRate = Value
        End Set
    End Property

    Public Property Amount() As GBDouble
        Get
            Amount = mvarAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarAmount = Value
        End Set
    End Property

    Public Property Voucher() As GBString
        Get
            Voucher = mvarVoucher
        End Get
        Set(ByVal Value As GBString)
            mvarVoucher = Value
        End Set
    End Property
    Public Property Adjustment() As GBBoolean
        Get
            Adjustment = mvarAdjustment
        End Get
        Set(ByVal Value As GBBoolean)
            mvarAdjustment = Value
        End Set
    End Property


    ''' <summary>
    ''' The validation result decides whether MInvoice.AddNewInformationDetail runs. With an empty
    ''' company or invoice code, this returns False with the error already recorded, and GCommit is
    ''' left untouched.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True
        Ok = ValidateAddNew()

        If Ok Then
            Ok = MInvoice.AddNewInformationDetail(Me, GCommit)
        End If

        AddNew = Ok
    End Function

    ''' <summary>
    ''' Passes this record and the new flag to MInvoice. This instance's own Adjustment property is
    ''' not changed here, and no mandatory check runs.
    ''' </summary>
    Public Function UpdateAdjustment(ByRef Adj As GBasic.GBBoolean, ByRef GCommit As Boolean) As Boolean
        UpdateAdjustment = MInvoice.UpdateAdjustmentInformationDetail(Me, Adj, GCommit)
    End Function
    ''' <summary>
    ''' Checks the company code first and checks the invoice code only if that passed, so at most
    ''' one error is recorded per call. For example, with both codes empty, only
    ''' EMandatoryCompanyCode is reported.
    ''' </summary>
    Private Function Mandatory() As Boolean
        Dim Ok As Boolean

        Ok = True

        If (mvarCompanyCode.Value = "") Then
            GII.Error_Renamed.Init(MMessage, 10, Error_Renamed.EMandatoryCompanyCode, GBasic.GDeclaration.EErrorLevel.EError, "GInformationDetail", "Mandatory")
            Ok = False
        End If

        If Ok And mvarInvoice_Code.Value = "" Then
            GII.Error_Renamed.Init(MMessage, 10, Error_Renamed.EMandatoryInvoiceCode, GBasic.GDeclaration.EErrorLevel.EError, "GInformationDetail", "Mandatory")
            Ok = False
        End If

        Mandatory = Ok
    End Function
    ''' <summary>
    ''' Has no delete rules and returns True in every case.
    ''' </summary>
    Private Function ValidateDelete() As Boolean
        Dim Ok As Boolean
        Ok = True
        ValidateDelete = Ok
    End Function
    ''' <summary>
    ''' Applies the same Mandatory check that ValidateAddNew uses.
    ''' </summary>
    Private Function ValidateUpdate() As Boolean
        Dim Ok As Boolean
        Ok = Mandatory()
        ValidateUpdate = Ok
    End Function

    Private Function ValidateAddNew() As Boolean
        Dim Ok As Boolean

        Ok = Mandatory()

        ValidateAddNew = Ok
    End Function

    ''' <summary>
    ''' Besides the type EIFDTMonthCom and the zero or empty values, InformationDate and TaxRate
    ''' start null through SetDateNull and SetNull. An unset date or rate therefore stays distinct
    ''' from a real zero.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        mvarCompanyCode.Value = ""
        mvarInvoice_Code.Value = ""
        mvarIDType = GDeclaration.EInformationDetailType.EIFDTMonthCom
        mvarNum = 0
        mvarInformationDate.SetDateNull()
        mvarReference.Value = ""
        mvarLabel.Value = ""
        mvarQuantity.Value = 0
        mvarUnitPrice.Value = 0
        mvarTaxRate.SetNull()
        mvarAmount.Value = 0
        mvarVoucher.Value = ""
        mvarAdjustment.Value = False
    End Sub

    Public Sub New()

        MyBase.New()
        Class_Initialize_Renamed()

    End Sub

    ''' <summary>
    ''' Sets every GB-typed field to Nothing, after which the matching property getters return
    ''' Nothing; IDType and Num keep their values.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        mvarCompanyCode = Nothing
        mvarInvoice_Code = Nothing
        mvarInformationDate = Nothing
        mvarReference = Nothing
        mvarLabel = Nothing
        mvarUnitPrice = Nothing
        mvarTaxRate = Nothing
        mvarAmount = Nothing
        mvarVoucher = Nothing
        mvarQuantity = Nothing
        mvarAdjustment = Nothing

    End Sub
End Class
