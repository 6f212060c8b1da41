' Represents one loyalty management model: its identity fields, a privileged price group, insert
' and update dates, and a collection of age sections. It inherits GBCard.GLoyaltyManagementModel.
' Its overrides are answered in one of three ways: from its own fields, with fixed results, or by
' passing itself to the shared GGlobal.MManagementModel, which handles storage, lookups, sale
' parameters and enablement. ShowModel opens the mdiManagementModel dialog on this instance. The
' constructor must create the GBString and GBDate objects and the AgeSections collection before
' Class_Initialize_Renamed writes their values.
Imports GData
Imports GBCard.GCardManagementModel
Imports GBCard.GCardCard
Imports GBCard.GLoyaltyManagementModel
Imports GBCard

Public Class GManagementModel
    Inherits GBCard.GLoyaltyManagementModel

    '************************************************************
    '** CLASS PROPERTIES                                       **
    '************************************************************
    Private mvarCompanyCode As GBasic.GBString
    ''' <summary>
    ''' Set to 20 (ESTGMLOYALTY) at construction.
    ''' </summary>
    Private mvarCardType As System.Byte
    Private mvarCode As GBasic.GBString
    Private mvarLabel As GBasic.GBString
    Private mvarPrivilegedPriceGroup As GBasic.GBString
    ''' <summary>
    ''' Both dates are filled with Now() at construction, each from its own call, so they can differ
    ''' by a few ticks.
    ''' </summary>
    Private mvarInsertDate As GBasic.GBDate
    Private mvarUpdateDate As GBasic.GBDate
    ''' <summary>
    ''' Public field created empty in New.
    ''' </summary>
    Public AgeSections As GCollectionGAgeSectionModel

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property CardType() As System.Byte
        Get
            CardType = mvarCardType
        End Get
        Set(ByVal Value As System.Byte)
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

    Public Property PrivilegedPriceGroup() As GBasic.GBString
        Get
            PrivilegedPriceGroup = mvarPrivilegedPriceGroup
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPrivilegedPriceGroup = Value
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

    '************************************************************
    '** METHODS UPDATE                                         **
    '************************************************************
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        'INPUT / OUTPUT PARAMETERS
        '   Commit     Database is updated only if Commit parameter is set to "TRUE"
        '
        'CORRECTION LIST
        Update = GGlobal.MManagementModel.Update(Me, GCommit)
    End Function

    '************************************************************
    '** METHODS ADDNEW                                         **
    '************************************************************
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        'INPUT / OUTPUT PARAMETERS
        '   Commit     Database is updated only if Commit parameter is set to "TRUE"
        '
        'CORRECTION LIST
        AddNew = GGlobal.MManagementModel.AddNew(Me, GCommit)
    End Function

    '************************************************************
    '** METHODS CLASS                                          **
    '************************************************************
    Public Function GetAllAgeSection() As Boolean
        ' Passes the whole model to MManagementModel and returns its Boolean.
        Return GGlobal.MManagementModel.GetAllAgeSectionFromManagementModel(Me)
    End Function

    Public Function DeleteAllAgeSectionModel(ByVal GCommit As Boolean) As Boolean
        ' GCommit is passed through unchanged to MManagementModel.
        Return GGlobal.MManagementModel.DeleteAllAgeSectionModel(Me, GCommit)
    End Function

    ''' <summary>
    ''' Depends on New having created the wrapped objects, since it writes through their Value.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        CompanyCode.Value = ""
        CardType = GDeclaration.ETypeCard.ESTGMLOYALTY
        Code.Value = ""
        Label.Value = ""
        PrivilegedPriceGroup.Value = ""
        InsertDate.Value = Now()
        UpdateDate.Value = Now()
    End Sub

    ''' <summary>
    ''' Creates every object first; Class_Initialize_Renamed would fail on Nothing otherwise.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'INITIALISATION OF VARIABLE
        CompanyCode = New GBasic.GBString
        Code = New GBasic.GBString
        Label = New GBasic.GBString
        PrivilegedPriceGroup = New GBasic.GBString
        InsertDate = New GBasic.GBDate
        UpdateDate = New GBasic.GBDate
        AgeSections = New GCollectionGAgeSectionModel

        'CORRECTION LIST
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Exposes the plain text of Code to the base class.
    ''' </summary>
    Public Overrides ReadOnly Property GetCode() As String
        Get
            GetCode = Code.Value
        End Get
    End Property

    Public Overrides ReadOnly Property GetLabel() As String
        Get
            GetLabel = Label.Value
        End Get
    End Property

    Public Overrides ReadOnly Property GetInitialAmount() As Integer
        Get
            ' Always 0 for this model.
            GetInitialAmount = 0
        End Get
    End Property

    ''' <summary>
    ''' Delegates to MManagementModel with this instance; the returned Boolean is the result.
    ''' </summary>
    Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
        'INTPUT / OUTPUT PARAMETERS
        '   GCommit      Database is updated only if GCommit parameter is set to "TRUE"
        '
        'CORRECTION LIST
        Delete = GGlobal.MManagementModel.Delete(Me, GCommit)
    End Function

    Public Overrides Function GetInfoCreateCard(ByRef TicketCode As String) As Boolean
        ' Always False; TicketCode is left as the caller passed it.
        Return False
    End Function

    '************************************************************
    '** METHODS GETENDVALIDITYDATE                             **
    '************************************************************
    Public Overrides Function GetEndValidityDate(ByRef EndVal As Date, ByRef bCanBeModified As Boolean) As Boolean
        ' Always False; EndVal and bCanBeModified are not written.
        Return False
    End Function

    '************************************************************
    '** METHODS GETSALEPARAMETER                               **
    '************************************************************
    Public Overrides Function GetSaleParameter(ByVal Card As GCardCard, ByVal SaleParam As GSaleParameterCard) As Boolean
        ' MManagementModel fills SaleParam for this model and the given card.
        GetSaleParameter = GGlobal.MManagementModel.GetSaleParameter(Me, Card, SaleParam)
    End Function

    '************************************************************
    '** METHODS GETPRIVILEGEDPRICEGROUP                        **
    '************************************************************
    Public Overrides Function GetPrivilegedPriceGroup() As String
        ' Returns the stored text as is; no lookup is performed.
        GetPrivilegedPriceGroup = PrivilegedPriceGroup.Value
    End Function

    '************************************************************
    '** METHODS ISENABLED                                      **
    '************************************************************
    Public Overrides Function IsEnabled(ByVal Card As GCardCard, ByVal DateVal As Date) As Boolean
        ' Only the model and the card are passed on; DateVal is not used.
        IsEnabled = GGlobal.MManagementModel.IsEnabled(Me, Card)
    End Function

    '************************************************************
    '** METHODS SHOW                                           **
    '************************************************************

    Public Overrides Sub ShowModel(ByVal Cashier As GData.GCashier, ByVal mode As GBCard.GCardManagementModel.EShowModel)

        Dim frm As mdiManagementModel

        frm = New mdiManagementModel()
        ' Create is True for every mode except ShowExisting, and CreateFrom only for
        ' ShowCreateFrom. For example, ShowCreateFrom gives True/True, ShowNew gives True/False
        ' and ShowExisting gives False/False.
        frm.Create = (mode <> EShowModel.ShowExisting)
        frm.CreateFrom = (mode = EShowModel.ShowCreateFrom)
        If mode = EShowModel.ShowNew Then
            ' Only a brand-new model takes the cashier's company code; other modes keep the
            ' current value.
            CompanyCode = Cashier.CompanyCode
        End If
        frm.Cashier = Cashier
        frm.ManagementModel = Me
        ' ShowDialog blocks until the form closes, so disposal happens only after the user is
        ' done.
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing

    End Sub

    '************************************************************
    '** METHODS GETCREDITPARAMETERFROMTRANSACTION              **
    '************************************************************
    Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GBCard.GCardCard, ByVal CreditParam As GBCard.GCreditParameter) As Boolean
        ' Always False; CreditParam is not filled.
        Return False
    End Function

    Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GBCard.GCardCard, ByVal DebitParam As GBCard.GDebitParameter) As Boolean
        ' Always False; DebitParam is not filled.
        Return False
    End Function

End Class
