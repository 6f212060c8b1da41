' Holds invoicing configuration settings in memory and hands their storage, along with several
' related lookup tables, to MInvoice. The constructor fills in defaults through
' Class_Initialize_Renamed. Callers then set properties and call AddNew or Update, which pass the
' whole instance to MInvoice.AddNewConfig or MInvoice.UpdateConfig. The other methods take their
' data as arguments instead of reading this instance's fields, so they act on invoice codes,
' adjustment accounts and payment date rules apart from the configuration's own values. Each
' method returns the Boolean of its MInvoice call, and GCommit goes through to that call by
' reference.
Option Strict Off
Option Explicit On

Imports GBasic

Public Class GIConfig
    Private mvarCompanyCode As New GBString '5
    Private mvarIInvoiceModel As New GBString '8
    ''' <summary>
    ''' The presentation, rollup and totals settings are stored as Short. ICompanyPresentation and
    ''' IContractCustomerPresentation expose that Short as is. IDetailPresentation,
    ''' ITotalsPresentation and IRollup convert it to and from GDeclaration enums implicitly, which
    ''' Option Strict Off allows.
    ''' </summary>
    Private mvarICompanyPresentation As Short  'EICompanyPresentation
    Private mvarIContractCustomerPresentation As Short 'EIContractCustomerPresentation
    Private mvarIDetailPresentation As Short 'EIDetailPresentation
    Private mvarITotalsPresentation As Short 'EITotalsPresentation
    Private mvarITotalsCarryOver As New GBBoolean 'Boolean
    Private mvarIRollup As Short 'EIRollup
    Private mvarIMoreInfo As New GBBoolean 'Boolean
    Private mvarIInvoiceCode As New GBString '3
    Private mvarIComment As New GBString '50
    Private mvarIPaymentCode As New GBString '3
    Private mvarICreditCode As New GBString '3
    Private mvarIAccount_CompanyCode As New GBString '5
    Private mvarIAccount_Code As New GBString '10
    ''' <summary>
    ''' Stored as a Byte rather than as the enum, so only enum values that fit the Byte range can be
    ''' held here.
    ''' </summary>
    Private mvarNullInvoice As Byte 'ENullInvoice
    Private mvarTaxCashing As New GBBoolean 'Boolean
    Private mvarDuplicate As New GBString
    Private mvarShowNegativeAmount As New GBBoolean
    ''' <summary>
    ''' Class_Initialize_Renamed does not assign BottomMargin, MailFrom, MailBody, DunningPrinter or
    ''' StoreFolder. A new instance therefore has BottomMargin at 0, and the others are left as
    ''' their New initializers created them.
    ''' </summary>
    Private mvarBottomMargin As Short
    Private mvarMailFrom As New GBString
    Private mvarMailBody As New GBString
    Private mvarLogo() As Byte
    Private mvarDunningPrinter As New GBString '256
    Private mvarStoreInvoice As New GBBoolean
    Private mvarStoreFolder As New GBString '256

    Public Property StoreInvoice() As GBBoolean
        Get
            StoreInvoice = mvarStoreInvoice
        End Get
        Set(ByVal Value As GBBoolean)
            mvarStoreInvoice = Value
        End Set
    End Property

    Public Property StoreFolder() As GBString
        Get
            StoreFolder = mvarStoreFolder
        End Get
        Set(ByVal Value As GBString)
            mvarStoreFolder = Value
        End Set
    End Property

    Public Property DunningPrinter() As GBString
        Get
            DunningPrinter = mvarDunningPrinter
        End Get
        Set(ByVal Value As GBString)
            mvarDunningPrinter = Value
        End Set
    End Property

    ''' <summary>
    ''' Arrays are reference types, so this property hands out and takes in the array itself. A
    ''' change made to the bytes through either the caller's variable or this property shows in
    ''' both.
    ''' </summary>
    Public Property Logo() As Byte()
        Get
            Logo = mvarLogo
        End Get
        Set(ByVal Value As Byte())
            mvarLogo = Value
        End Set
    End Property

    Public Property MailBody() As GBString
        Get
            MailBody = mvarMailBody
        End Get
        Set(ByVal Value As GBString)
            mvarMailBody = Value
        End Set
    End Property

    Public Property MailFrom() As GBString
        Get
            MailFrom = mvarMailFrom
        End Get
        Set(ByVal Value As GBString)
            mvarMailFrom = Value
        End Set
    End Property

    Public Property BottomMargin() As Short
        Get
            BottomMargin = mvarBottomMargin
        End Get
        Set(ByVal Value As Short)
            mvarBottomMargin = Value
        End Set
    End Property

    Public Property ShowNegativeAmount() As GBBoolean
        Get
            ShowNegativeAmount = mvarShowNegativeAmount
        End Get
        Set(ByVal Value As GBBoolean)
            mvarShowNegativeAmount = Value
        End Set
    End Property

    Public Property Duplicate() As GBString
        Get
            Duplicate = mvarDuplicate
        End Get
        Set(ByVal Value As GBString)
            mvarDuplicate = Value
        End Set
    End Property

    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCompanyCode = Value
        End Set
    End Property
    Public Property IComment() As GBString
        Get
            IComment = mvarIComment
        End Get
        Set(ByVal Value As GBString)
            mvarIComment = Value
        End Set
    End Property
    Public Property IInvoiceModel() As GBString
        Get
            IInvoiceModel = mvarIInvoiceModel
        End Get
        Set(ByVal Value As GBString)
            mvarIInvoiceModel = Value
        End Set
    End Property

    Public Property IInvoiceCode() As GBString
        Get
            IInvoiceCode = mvarIInvoiceCode
        End Get
        Set(ByVal Value As GBString)
            mvarIInvoiceCode = Value
        End Set
    End Property

    Public Property IPaymentCode() As GBString
        Get
            IPaymentCode = mvarIPaymentCode
        End Get
        Set(ByVal Value As GBString)
            mvarIPaymentCode = Value
        End Set
    End Property

    Public Property ICreditCode() As GBString
        Get
            ICreditCode = mvarICreditCode
        End Get
        Set(ByVal Value As GBString)
            mvarICreditCode = Value
        End Set
    End Property

    Public Property IAccount_CompanyCode() As GBString
        Get
            IAccount_CompanyCode = mvarIAccount_CompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarIAccount_CompanyCode = Value
        End Set
    End Property

    Public Property IAccount_Code() As GBString
        Get
            IAccount_Code = mvarIAccount_Code
        End Get
        Set(ByVal Value As GBString)
            mvarIAccount_Code = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the raw Short with no enum conversion, so callers read and write the numeric value
    ''' directly; its default comes from Class_Initialize_Renamed.
    ''' </summary>
    Public Property ICompanyPresentation() As Short
        Get
            ICompanyPresentation = mvarICompanyPresentation
        End Get
        Set(ByVal Value As Short)
            mvarICompanyPresentation = Value
        End Set
    End Property

    Public Property IContractCustomerPresentation() As Short
        Get
            IContractCustomerPresentation = mvarIContractCustomerPresentation
        End Get
        Set(ByVal Value As Short)
            mvarIContractCustomerPresentation = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the Short field as an EIDetailPresentation and stores the enum back as a Short. The
    ''' default 254 comes back as that enum value whether or not the enum declares a member for it,
    ''' because enum conversion does not check membership.
    ''' </summary>
    Public Property IDetailPresentation() As GDeclaration.EIDetailPresentation
        Get
            IDetailPresentation = mvarIDetailPresentation
        End Get
        Set(ByVal Value As GDeclaration.EIDetailPresentation)
            mvarIDetailPresentation = Value
        End Set
    End Property
    ''' <summary>
    ''' Works the same way as IDetailPresentation; a new instance holds 0 here.
    ''' </summary>
    Public Property ITotalsPresentation() As GDeclaration.EITotalsPresentation
        Get
            ITotalsPresentation = mvarITotalsPresentation
        End Get
        Set(ByVal Value As GDeclaration.EITotalsPresentation)
            mvarITotalsPresentation = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same Short-to-enum conversion, and a new instance also starts at 0.
    ''' </summary>
    Public Property IRollup() As GDeclaration.EIRollup
        Get
            IRollup = mvarIRollup
        End Get
        Set(ByVal Value As GDeclaration.EIRollup)
            mvarIRollup = Value
        End Set
    End Property

    Public Property ITotalsCarryOver() As GBBoolean
        Get
            ITotalsCarryOver = mvarITotalsCarryOver
        End Get
        Set(ByVal Value As GBBoolean)
            mvarITotalsCarryOver = Value
        End Set
    End Property

    Public Property IMoreInfo() As GBBoolean
        Get
            IMoreInfo = mvarIMoreInfo
        End Get
        Set(ByVal Value As GBBoolean)
            mvarIMoreInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' On get, CType widens the Byte to the enum explicitly; on set, the enum is narrowed
    ''' implicitly into the Byte field.
    ''' </summary>
    Public Property NullInvoice() As GDeclaration.ENullInvoice
        Get
            NullInvoice = CType(mvarNullInvoice, GDeclaration.ENullInvoice)
        End Get
        Set(ByVal Value As GDeclaration.ENullInvoice)
            mvarNullInvoice = Value
        End Set
    End Property
    Public Property TaxCashing() As GBBoolean
        Get
            TaxCashing = mvarTaxCashing
        End Get
        Set(ByVal Value As GBBoolean)
            mvarTaxCashing = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores this whole configuration by passing Me to MInvoice.AddNewConfig. No local check runs
    ''' first, so the result is exactly that call's Boolean. GCommit is ByRef, so the callee can
    ''' change the caller's variable.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.AddNewConfig(Me, GCommit)
        End If

        AddNew = Ok
    End Function
    ''' <summary>
    ''' Adds an invoice code for the given group through MInvoice.AddNewInvoiceCode. Neither
    ''' argument is checked here, and this instance's IInvoiceCode value plays no part.
    ''' </summary>
    Public Function AddNewInvoiceCode(ByRef group As GData.GGroup, ByRef InvoiceCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.AddNewInvoiceCode(group, InvoiceCode, GCommit)
        End If

        AddNewInvoiceCode = Ok
    End Function

    ''' <summary>
    ''' Counterpart of AddNew for a configuration that already exists: it passes Me to
    ''' MInvoice.UpdateConfig and returns its result unchanged.
    ''' </summary>
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.UpdateConfig(Me, GCommit)
        End If

        Update = Ok
    End Function
    ''' <summary>
    ''' Same pass-through as AddNewInvoiceCode, but it calls MInvoice.UpdateInvoiceCode to change an
    ''' existing code for the group.
    ''' </summary>
    Public Function UpdateInvoiceCode(ByRef group As GData.GGroup, ByRef InvoiceCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.UpdateInvoiceCode(group, InvoiceCode, GCommit)
        End If

        UpdateInvoiceCode = Ok
    End Function

    ''' <summary>
    ''' Qualified explicitly through GGlobal.MInvoice, as is DeleteAllAdjAccount. It updates one
    ''' GAdjAccount record, independently of this configuration's fields.
    ''' </summary>
    Public Function UpdateAdjAccount(ByRef AdjAccount As GAdjAccount, ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = GGlobal.MInvoice.UpdateAdjAccount(AdjAccount, GCommit)
        End If

        UpdateAdjAccount = Ok
    End Function
    ''' <summary>
    ''' Takes no filter argument, so MInvoice.DeleteAllInvoiceCode alone decides which invoice codes
    ''' are removed.
    ''' </summary>
    Public Function DeleteAllInvoiceCode(ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.DeleteAllInvoiceCode(GCommit)
        End If

        DeleteAllInvoiceCode = Ok
    End Function
    ''' <summary>
    ''' Deletes adjustment accounts for one ECommissionType. Ctype_Renamed and GCommit both go by
    ''' reference to GGlobal.MInvoice.DeleteAllAdjAccount.
    ''' </summary>
    Public Function DeleteAllAdjAccount(ByRef Ctype_Renamed As GDeclaration.ECommissionType, ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = GGlobal.MInvoice.DeleteAllAdjAccount(Ctype_Renamed, GCommit)
        End If

        DeleteAllAdjAccount = Ok
    End Function
    ''' <summary>
    ''' A lookup, with no commit flag involved. Both arguments are ByRef, so
    ''' MInvoice.FindInvoiceCode can write values back into the caller's variables as well as
    ''' returning whether a match was found.
    ''' </summary>
    Public Function FindInvoiceCode(ByRef group As GData.GGroup, ByRef InvoiceCode As GBasic.GBString) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.FindInvoiceCode(group, InvoiceCode)
        End If

        FindInvoiceCode = Ok
    End Function
    ''' <summary>
    ''' Adds one payment-date rule that pairs an info list item with a number of days; the values go
    ''' to MInvoice.AddNewPaymentDateCalculation unchecked.
    ''' </summary>
    Public Function AddNewPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef NbOfDays As Short, ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.AddNewPaymentDateCalculation(InfoListItem, NbOfDays, GCommit)
        End If

        AddNewPaymentDateCalculation = Ok
    End Function
    ''' <summary>
    ''' Like the other DeleteAll methods, this takes only the commit flag; the scope of the deletion
    ''' is decided inside MInvoice.
    ''' </summary>
    Public Function DeleteAllPaymentDateCalculation(ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.DeleteAllPaymentDateCalculation(GCommit)
        End If

        DeleteAllPaymentDateCalculation = Ok
    End Function
    ''' <summary>
    ''' Adds one start rule that pairs an info list item with an EStartPaymentDateCalculation value,
    ''' passed unchecked to MInvoice.
    ''' </summary>
    Public Function AddNewStartPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef StartType As GDeclaration.EStartPaymentDateCalculation, ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.AddNewStartPaymentDateCalculation(InfoListItem, StartType, GCommit)
        End If

        AddNewStartPaymentDateCalculation = Ok
    End Function
    Public Function DeleteAllStartPaymentDateCalculation(ByRef GCommit As Boolean) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.DeleteAllStartPaymentDateCalculation(GCommit)
        End If

        DeleteAllStartPaymentDateCalculation = Ok
    End Function
    ''' <summary>
    ''' NbOfDays is ByRef, so MInvoice.FindPaymentDateCalculation can hand a found day count back to
    ''' the caller through it.
    ''' </summary>
    Public Function FindPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef NbOfDays As Short) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.FindPaymentDateCalculation(InfoListItem, NbOfDays)
        End If

        FindPaymentDateCalculation = Ok
    End Function

    ''' <summary>
    ''' StartType is ByRef here too, so the start rule found for the item can come back to the
    ''' caller through that argument.
    ''' </summary>
    Public Function FindStartPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef StartType As GDeclaration.EStartPaymentDateCalculation) As Boolean
        Dim Ok As Boolean

        Ok = True

        If Ok Then
            Ok = MInvoice.FindStartPaymentDateCalculation(InfoListItem, StartType)
        End If

        FindStartPaymentDateCalculation = Ok
    End Function
    ''' <summary>
    ''' Applies the defaults every new instance starts with. Codes and the comment are empty.
    ''' Carry-over, more info, tax cashing and invoice storing are off, and negative amounts are
    ''' shown. The logo is Nothing. The invoice, payment and credit codes start as FA0, RE0 and AV0.
    ''' Changing the numeric presentation values here changes every instance built with New.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        mvarCompanyCode.Value = ""
        mvarIInvoiceModel.Value = ""
        mvarITotalsCarryOver.Value = False
        mvarIInvoiceCode.Value = "FA0"
        mvarIPaymentCode.Value = "RE0"
        mvarICreditCode.Value = "AV0"
        mvarIAccount_CompanyCode.Value = ""
        mvarIAccount_Code.Value = ""
        mvarIComment.Value = ""
        mvarICompanyPresentation = 127
        mvarIContractCustomerPresentation = 216
        mvarIDetailPresentation = 254
        mvarIRollup = 0
        mvarITotalsPresentation = 0
        mvarIMoreInfo.Value = False
        mvarNullInvoice = 0
        mvarTaxCashing.Value = False
        mvarDuplicate.Value = ""
        mvarShowNegativeAmount.Value = True
        mvarLogo = Nothing
        mvarStoreInvoice.Value = False
    End Sub
    ''' <summary>
    ''' Runs Class_Initialize_Renamed so an instance holds its defaults before any property is set.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        Class_Initialize_Renamed()

    End Sub

    ''' <summary>
    ''' Sets the listed GB-typed fields and the logo to Nothing. Their getters return Nothing
    ''' afterwards, so this has to come after the last use of those properties.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        mvarCompanyCode = Nothing
        mvarIInvoiceModel = Nothing
        mvarITotalsCarryOver = Nothing
        mvarIInvoiceCode = Nothing
        mvarIPaymentCode = Nothing
        mvarICreditCode = Nothing
        mvarIAccount_CompanyCode = Nothing
        mvarIAccount_Code = Nothing
        mvarIComment = Nothing
        mvarIMoreInfo = Nothing
        mvarTaxCashing = Nothing
        mvarDuplicate = Nothing
        mvarShowNegativeAmount = Nothing
        mvarLogo = Nothing

    End Sub

End Class
