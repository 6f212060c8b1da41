' Defines the action-card management model: a record of company, code, label, discount and link
' fields with defaults set on construction. Its save, add, delete, sale-parameter and enablement
' work is handed to the shared GGlobal.MManagementModel helper, passing itself. The ShowCard and
' ShowModel overrides open modal forms bound to this model and read their outcome afterwards.
' Overrides that take a card cast it to GType, so they expect the card objects this component
' creates.
Option Strict Off
Option Explicit On

Imports GBCard
Imports GData
Imports GBasic
Imports System.Windows.Forms
Imports GGCLient
Imports GSale

Public Class GManagementModel
    Inherits GMoneticManagementModel
    Private mvarCompanyCode As New GBasic.GBString 'C Field
    Private mvarCardType As Byte   'B Field
    Private mvarCode As New GBasic.GBString 'C Field
    Private mvarLabel As New GBasic.GBString 'C Field
    Private mvarSwallingCard As New GBasic.GBBoolean 'C Field
    Private mvarValid As New GBasic.GBBoolean 'C Field
    Private mvarDiscountRate As New GBasic.GBDouble 'C Field
    Private mvarMaxDiscountAmount As New GBasic.GBDouble 'C Field
    Private mvarTGroup_CompanyCode As New GBasic.GBString 'C Field
    Private mvarTGroup_Code As New GBasic.GBString 'C Field
    Private mvarContractCustomer_CompanyCode As New GBasic.GBString 'C Field
    Private mvarContractCustomer_Code As New GBasic.GBString 'C Field
    ''' <summary>
    ''' Not set in Class_Initialize_Renamed, so a new model starts with the enum's default value of
    ''' 0.
    ''' </summary>
    Dim mvarBusinessRoundRule As GBasic.GDeclaration.ERoundDoubleMode
    Private mvarInsertDate As New GBasic.GBDate
    Private mvarUpdateDate As New GBasic.GBDate

    Dim myResult As GBasic.GMDBResultSet

    Public Property BusinessRoundRule As GBasic.GDeclaration.ERoundDoubleMode
        Get
            BusinessRoundRule = mvarBusinessRoundRule
        End Get
        Set(ByVal Value As GBasic.GDeclaration.ERoundDoubleMode)
            mvarBusinessRoundRule = Value
        End Set
    End Property


    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property
    Public Property CardType() As Byte
        Get
            CardType = mvarCardType
        End Get
        Set(ByVal Value As Byte)
            mvarCardType = Value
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
    Public Property Label() As GBasic.GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarLabel = Value
        End Set
    End Property
    Public Property SwallingCard() As GBasic.GBBoolean
        Get
            SwallingCard = mvarSwallingCard
        End Get
        Set(ByVal Value As GBasic.GBBoolean)
            mvarSwallingCard = Value
        End Set
    End Property
    Public Property Valid() As GBasic.GBBoolean
        Get
            Valid = mvarValid
        End Get
        Set(ByVal Value As GBasic.GBBoolean)
            mvarValid = Value
        End Set
    End Property
    Public Property Discountrate() As GBasic.GBDouble
        Get
            Discountrate = mvarDiscountRate
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarDiscountRate = Value
        End Set
    End Property
    Public Property MaxDiscountAmount() As GBasic.GBDouble
        Get
            MaxDiscountAmount = mvarMaxDiscountAmount
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarMaxDiscountAmount = Value
        End Set
    End Property
    Public Property TGroup_CompanyCode() As GBasic.GBString
        Get
            TGroup_CompanyCode = mvarTGroup_CompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarTGroup_CompanyCode = Value
        End Set
    End Property
    Public Property TGroup_Code() As GBasic.GBString
        Get
            TGroup_Code = mvarTGroup_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarTGroup_Code = Value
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

    Public Property InsertDate() As GBasic.GBDate
        Get
            InsertDate = mvarInsertDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarInsertDate = Value
        End Set
    End Property
    Public Property UpdateDate() As GBasic.GBDate
        Get
            UpdateDate = mvarUpdateDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarUpdateDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the defaults of a new model: an empty company, code and label, the action-card type,
    ''' valid, not swallowing, zero discount rate and cap, and both dates set to the creation time.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarCompanyCode.Value = ""
        mvarCardType = CType(GData.GDeclaration.ECardType.EGDCActionCard, Byte)
        mvarCode.Value = ""
        mvarLabel.Value = ""
        mvarSwallingCard.Value = False
        mvarValid.Value = True
        mvarDiscountRate.Value = 0.0#
        mvarMaxDiscountAmount.Value = 0.0#
        mvarInsertDate.Value = Now
        mvarUpdateDate.Value = Now
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' GCommit is passed by reference to the helper together with this model, so the helper may
    ''' change it.
    ''' </summary>
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Return GGlobal.MManagementModel.Update(Me, GCommit)
    End Function
    ' Add the new ManagementModel
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Return GGlobal.MManagementModel.AddNew(Me, GCommit)
    End Function
    Public Overrides ReadOnly Property GetCode() As String
        Get
            Return mvarCode.Value
        End Get
    End Property
    Public Overrides ReadOnly Property GetLabel() As String
        Get
            Return mvarLabel.Value
        End Get
    End Property
    ''' <summary>
    ''' Action-card models always report an initial amount of 0.
    ''' </summary>
    Public Overrides ReadOnly Property GetInitialAmount() As Integer
        Get
            Return 0
        End Get
    End Property
    'Suppress the ManagementModel
    Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MManagementModel.Delete(Me, GCommit)
    End Function

    ''' <summary>
    ''' CType throws InvalidCastException if Card is not a GType, so only cards from this
    ''' component's CreateCard fit here.
    ''' </summary>
    Public Overrides Function GetSaleParameter(ByVal Card As GCardCard, ByVal SaleParam As GBCard.GSaleParameterCard) As Boolean
        Return GGlobal.MManagementModel.GetSaleParameter(Me, CType(Card, GType), SaleParam)
    End Function


    ''' <summary>
    ''' DateVal is not passed on, so enablement is decided from the model and the card alone.
    ''' </summary>
    Public Overrides Function IsEnabled(ByVal Card As GBCard.GCardCard, ByVal DateVal As Date) As Boolean

        Return GGlobal.MManagementModel.IsEnabled(Me, CType(Card, GType))
    End Function

    ''' <summary>
    ''' Opens the card form as a modal dialog bound to this model and card. The result comes only
    ''' from the shared OperationCard flag afterwards: OperationCard True and bShowError False give
    ''' True, and any call with bShowError True returns False. pAmount is always reset to 0, while
    ''' pTicketCode and bLoad are not used.
    ''' </summary>
    Public Overrides Function ShowCard(ByVal Card As GBCard.GMoneticCard, ByVal frm As Form, ByVal bShowError As Boolean, ByRef pTicketCode As String, ByRef pAmount As Double, bLoad As Boolean, pClientCode As String) As Boolean
        Dim result As Boolean
        Dim GC As New GClient

        With New frmCard()
            .ManagementModel = Me
            .Card = CType(Card, GType)
            .frmMain = frm
            .bShowError = bShowError
            .cancelOnly = False
            ' The client is looked up only when a client code is given and is searched under the
            ' card owner's company. If FindClient fails, the form simply gets no Client.
            If pClientCode <> "" Then
                If GGCLientGGCGlobal_definst.GGC.FindClient(New GBString(Card.OwnerCompanyCode), New GBString(pClientCode), GC) Then
                    .Client = GC
                End If
            End If

            ' Dispose runs only after ShowDialog returns, so the form is used for the whole modal
            ' session before it is released.
            .ShowDialog()
            .Dispose()

        End With

        result = GGlobal.OperationCard And Not bShowError

        pAmount = 0
        Return result
    End Function

    ''' <summary>
    ''' Maps the mode to form flags: ShowExisting gives Create False, ShowNew gives Create True with
    ''' CreateFrom False, and ShowCreateFrom gives both True. Only ShowNew copies the cashier's
    ''' company code into this model before the form opens.
    ''' </summary>
    Public Overrides Sub ShowModel(ByVal Cashier As GCashier, ByVal mode As GCardManagementModel.EShowModel)
        With New mdiManagementModel
            .Create = mode <> GCardManagementModel.EShowModel.ShowExisting
            .CreateFrom = (mode = GCardManagementModel.EShowModel.ShowCreateFrom)
            If mode = GCardManagementModel.EShowModel.ShowNew Then CompanyCode = Cashier.CompanyCode
            .Cashier = Cashier
            .ManagementModel = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' The body is empty, so Visual Basic returns the default False and CreditParam is left
    ''' unchanged.
    ''' </summary>
    Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GBCard.GCardCard, ByVal CreditParam As GBCard.GCreditParameter) As Boolean

    End Function

    ''' <summary>
    ''' The body is empty, so the function returns False and DebitParam is left unchanged.
    ''' </summary>
    Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GBCard.GCardCard, ByVal DebitParam As GBCard.GDebitParameter) As Boolean

    End Function
End Class
