''' <summary>
''' Holds one free-time card management model: its company, code, label, ticket codes, price-group
''' settings and a list of contract price groups. Update, AddNew, Delete and IsEnabled pass Me to
''' the shared MManagementModel, so storage and enabling rules live there. During a sale,
''' GetSaleParameter merges the codes of the contract price groups into the sale parameter and marks
''' the sale as made with a loyalty card. ShowModel opens the modal editing dialog on this instance;
''' ShowNew first copies the cashier's company code into the model.
''' </summary>
Public Class GManagementModel 'Dans cette classe on ne doit contenir que ce qui caracterise la carte (le bloc A)
  Inherits GBCard.GLoyaltyManagementModel

  Public CompanyCode As New GBasic.GBString
  ''' <summary>
  ''' Stored as a Byte although it is filled from the card type enum; the constructor sets the
  ''' free-time card type.
  ''' </summary>
  Public CardType As Byte
  Public Code As New GBasic.GBString
  Public Label As New GBasic.GBString
  Public PrivilegedPriceGroup As New GBasic.GBString
  Public Insurance As New GBasic.GBBoolean
  Public FirstTicketCode As New GBasic.GBString
  Public InsertDate As New GBasic.GBDate
  Public UpdateDate As New GBasic.GBDate

  Public DayTicketCode As New GBasic.GBString
  Public HalfDayTicketCode As New GBasic.GBString
  Public NightTicketCode As New GBasic.GBString
  Public InsuranceTicketCode As New GBasic.GBString
  Public LastYearPriceGroupCode As New GBasic.GBString

  Public AddOnTicketCode As New GBasic.GBString
  Public RepaymentTicketCode As New GBasic.GBString
  Public GuaranteeTicketCode As New GBasic.GBString

  ''' <summary>
  ''' Items are read back as GContractPriceGroup in GetSaleParameter, so any other object type added
  ''' here would fail there.
  ''' </summary>
  Public ContractPriceGroups As New Collection

  Public Overloads Function Update(ByRef GCommit As Boolean) As Boolean
    Update = GGlobal.MManagementModel.Update(Me, GCommit)
  End Function

  Public Overloads Function AddNew(ByRef GCommit As Boolean) As Boolean
    AddNew = GGlobal.MManagementModel.AddNew(Me, GCommit)
  End Function

  ''' <summary>
  ''' Both dates start at the current time; the day, half-day, night, insurance, add-on, repayment,
  ''' guarantee and last-year codes are not set here.
  ''' </summary>
  Private Sub Class_Initialize_Renamed()
    CompanyCode.Value = ""
    CardType = GData.GDeclaration.ECardType.EGDCFreeTimeCard

    Code.Value = ""
    Label.Value = ""
    PrivilegedPriceGroup.Value = ""
    FirstTicketCode.Value = ""
    Insurance.Value = False

    InsertDate.Value = Now
    UpdateDate.Value = Now


  End Sub

  Public Sub New()
    Class_Initialize_Renamed()
  End Sub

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
      ' Free-time models always report an initial amount of 0.
      Return 0
    End Get
  End Property

  Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
    Return GGlobal.MManagementModel.Delete(Me, GCommit)
  End Function

  Public Overrides Function GetInfoCreateCard(ByRef TicketCode As String) As Boolean
    ' The card is created with FirstTicketCode as its ticket, and the call always succeeds.
    TicketCode = FirstTicketCode.Value
    Return True
  End Function

  Public Overrides Function GetEndValidityDate(ByRef EndVal As Date, ByRef bCanBeModified As Boolean) As Boolean
    ' The end date comes from the global GDConfig, not from this model, and the caller is told it
    ' cannot be changed.
    EndVal = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
    bCanBeModified = False
    GetEndValidityDate = True
  End Function

  Public Overrides Function GetSaleParameter(ByVal Card As GBCard.GCardCard, ByVal SaleParam As GBCard.GSaleParameterCard) As Boolean
    'c'est l'appel du choix du produit depuis la classe GType
    Dim PriceGroupContract As New GContractPriceGroup
    Dim Key As GBasic.GBString

    With SaleParam
      ' Each contract code is added once, as both key and item: with contract codes "A", "B", "A"
      ' and "B" already present, only "A" is added.
      For Each PriceGroupContract In ContractPriceGroups
        Key = New GBasic.GBString
        Key.Value = PriceGroupContract.PriceGroup_Code.Value

        If .PriceGroupCodes.ExistItem(Key.Value) = False Then
          .PriceGroupCodes.Add(Key.Value, Key.Value, Nothing, Nothing)
          'si c'est un locked ça marchera car la PriceGroupCodesLocked 
          'sera initialisée avec les codes de variantes d'un produit 
        End If

      Next PriceGroupContract
      ' The flag is set even when ContractPriceGroups is empty and nothing was added.
      .bSaleWithLoyaltyCard = True
    End With

    GetSaleParameter = True
  End Function

  Public Overrides Function GetPrivilegedPriceGroup() As String
    GetPrivilegedPriceGroup = PrivilegedPriceGroup.Value
  End Function

  Public Overrides Function IsEnabled(ByVal Card As GBCard.GCardCard, ByVal DateVal As Date) As Boolean
    ' DateVal is not passed on; only the model and the card reach the shared check.
    Return GGlobal.MManagementModel.IsEnabled(Me, Card)
  End Function

  Public Overrides Sub ShowModel(ByVal Cashier As GData.GCashier, ByVal mode As GBCard.GCardManagementModel.EShowModel)
    Dim mdiModel As New mdiManagementModel
    With mdiModel
      ' Create is True for every mode except ShowExisting; CreateFrom is True only for
      ' ShowCreateFrom.
      .Create = (mode <> GBCard.GCardManagementModel.EShowModel.ShowExisting)
      .CreateFrom = (mode = GBCard.GCardManagementModel.EShowModel.ShowCreateFrom)
      If mode = GBCard.GCardManagementModel.EShowModel.ShowNew Then
        CompanyCode = Cashier.CompanyCode
      End If
      .Cashier = Cashier
      .ManagementModel = Me
      .ShowDialog()
    End With
    ' Runs after the modal ShowDialog returns, so edits made in the dialog are already on this
    ' instance.
    mdiModel.Dispose()
  End Sub

  ''' <summary>
  ''' With no body, this and the debit method below return the default False.
  ''' </summary>
  Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GBCard.GCardCard, ByVal CreditParam As GBCard.GCreditParameter) As Boolean
  End Function

  Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GBCard.GCardCard, ByVal DebitParam As GBCard.GDebitParameter) As Boolean

  End Function

End Class
