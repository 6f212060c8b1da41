' Represents one hobby-card management model and links it to the generic card framework through
' GMoneticManagementModel. Its typed fields mirror a managementModel row. The persistence,
' enablement and sale-parameter overrides forward to the shared GGlobal.MManagementModel. ShowCard
' and ShowModel open dialogs bound to this instance. ShowCard exchanges the ticket code and paid
' amount with frmCard through GGlobal.TicketCode and GGlobal.PayAmount.
Imports GBasic
Imports GData
Imports GBCard

Public Class GManagementModel
    Inherits GMoneticManagementModel

    ''' <summary>
    ''' Every wrapper is created with New, so a new model never exposes Nothing. InitManagementModel
    ''' can therefore call SQLToVB or set .Value on it directly.
    ''' </summary>
    Private mvarCompanyCode As New GBasic.GBString
    Private mvarCode As New GBasic.GBString
    Private mvarLabel As New GBasic.GBString
    Private mvarPriceGroupCode As New GBasic.GBString
    Private mvarCMinAmount As New GBasic.GBDouble
    Private mvarRMinAmount As New GBasic.GBDouble
    Private mvarCanChangeSaleAmount As New GBasic.GBBoolean
    Private mvarCTicketCode As New GBasic.GBString
    Private mvarRTicketCode As New GBasic.GBString
    Private mvarDTicketCode As New GBasic.GBString
    ''' <summary>
    ''' A new model defaults to the hobbies card type. The CardType property below converts this to
    ''' and from a Byte.
    ''' </summary>
    Private mvarCardType As GData.GDeclaration.ECardType = GData.GDeclaration.ECardType.EGDCHobbiesCard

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

    Public Property Label() As GBasic.GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarLabel = Value
        End Set
    End Property

    Public Property PriceGroupCode() As GBasic.GBString
        Get
            PriceGroupCode = mvarPriceGroupCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPriceGroupCode = Value
        End Set
    End Property

    Public Property CMinAmount() As GBasic.GBDouble
        Get
            CMinAmount = mvarCMinAmount
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarCMinAmount = Value
        End Set
    End Property

    Public Property RMinAmount() As GBasic.GBDouble
        Get
            RMinAmount = mvarRMinAmount
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarRMinAmount = Value
        End Set
    End Property

    Public Property CanChangeSaleAmount() As GBasic.GBBoolean
        Get
            CanChangeSaleAmount = mvarCanChangeSaleAmount
        End Get
        Set(ByVal Value As GBasic.GBBoolean)
            mvarCanChangeSaleAmount = Value
        End Set
    End Property

    Public Property CTicketCode() As GBasic.GBString
        Get
            CTicketCode = mvarCTicketCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCTicketCode = Value
        End Set
    End Property

    Public Property RTicketCode() As GBasic.GBString
        Get
            RTicketCode = mvarRTicketCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarRTicketCode = Value
        End Set
    End Property

    Public Property DTicketCode() As GBasic.GBString
        Get
            DTicketCode = mvarDTicketCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarDTicketCode = Value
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

    ''' <summary>
    ''' GCommit is declared ByRef but is only passed on. The shared GMManagementModel decides
    ''' whether to open its own transaction.
    ''' </summary>
    Public Overloads Function Update(ByRef GCommit As Boolean) As Boolean
        Update = GGlobal.MManagementModel.Update(Me, GCommit)
    End Function

    Public Overloads Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MManagementModel.AddNew(Me, GCommit)
    End Function
    Public Overrides ReadOnly Property GetCode() As String
        Get
            Return Me.Code.Value
        End Get
    End Property
    Public Overrides ReadOnly Property GetLabel() As String
        Get
            Return Me.Label.Value
        End Get
    End Property
    ''' <summary>
    ''' Hobby models define no starting amount, so this is always 0.
    ''' </summary>
    Public Overrides ReadOnly Property GetInitialAmount() As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MManagementModel.Delete(Me, GCommit)
    End Function
    Public Overrides Function GetSaleParameter(ByVal Card As GBCard.GCardCard, ByVal SaleParam As GBCard.GSaleParameterCard) As Boolean
        ' CType throws InvalidCastException when Card is not a GType, since GetSaleParameter reads
        ' the GType balance.
        Return GGlobal.MManagementModel.GetSaleParameter(Me, CType(Card, GType), SaleParam)
    End Function
    Public Overrides Function IsEnabled(ByVal Card As GBCard.GCardCard, ByVal DateVal As Date) As Boolean
        ' The verdict comes from GMManagementModel.IsEnabled, which compares the card's
        ' EndValidity with the current time.
        Return GGlobal.MManagementModel.IsEnabled(Me, Card)
    End Function
    ''' <summary>
    ''' Opens frmCard for this model and card. If a client code is given, it first looks up that
    ''' client under the card owner's company and attaches it when found. GGlobal.TicketCode is
    ''' seeded from pTicketCode before the dialog opens, because the form exchanges the ticket
    ''' through that shared value.
    ''' </summary>
    Public Overrides Function ShowCard(ByVal Card As GMoneticCard, ByVal frm As System.Windows.Forms.Form, ByVal bShowError As Boolean, ByRef pTicketCode As String, ByRef pAmount As Double, ByVal bLoad As Boolean, ByVal pClientCode As String) As Boolean
        Dim MClient As New GGCLient.GClient
        With New frmCard
            .ManagementModel = Me
            .Card = Card
            .frmMain = frm
            .bShowError = bShowError
            .CancelOnly = False
            If pClientCode <> "" Then
                If GGCLientGGCGlobal_definst.GGC.FindClient(New GBasic.GBString(CType(Card, GBCard.GCardCard).OwnerCompanyCode), New GBasic.GBString(pClientCode), MClient) Then .Client = MClient
            End If
            GGlobal.TicketCode = pTicketCode
            .Load_Renamed = bLoad
            .ShowDialog()
            ' When a reload was done with a positive PayAmount, for example 20, pAmount becomes 20
            ' and pTicketCode takes the ticket left in GGlobal. A plain OK returns True without
            ' touching either output, and anything else returns False.
            If .bReloadDone And GGlobal.PayAmount > 0 Then
                pAmount = GGlobal.PayAmount
                pTicketCode = GGlobal.TicketCode
                ShowCard = True
            ElseIf .bOkDone Then
                ShowCard = True
            Else
                ShowCard = False
            End If
        End With
    End Function
    ''' <summary>
    ''' Create is true for every mode except ShowExisting, and CreateFrom only for ShowCreateFrom.
    ''' Only ShowNew copies the cashier's company code onto this model before the dialog opens.
    ''' </summary>
    Public Overrides Sub ShowModel(ByVal Cashier As GData.GCashier, ByVal mode As GBCard.GCardManagementModel.EShowModel)
        With New mdiManagementModel
            .Create = mode <> GBCard.GCardManagementModel.EShowModel.ShowExisting
            .CreateFrom = mode = GBCard.GCardManagementModel.EShowModel.ShowCreateFrom
            If (mode = GBCard.GCardManagementModel.EShowModel.ShowNew) Then Me.CompanyCode = Cashier.CompanyCode
            .Cashier = Cashier
            .ManagementModel = Me
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Hobby models supply no credit or debit parameters, so this override and the next return
    ''' False and leave the parameter objects as they are.
    ''' </summary>
    Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GBCard.GCardCard, ByVal CreditParam As GBCard.GCreditParameter) As Boolean
        Return False
    End Function

    Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GBCard.GCardCard, ByVal DebitParam As GBCard.GDebitParameter) As Boolean
        Return False
    End Function
End Class
