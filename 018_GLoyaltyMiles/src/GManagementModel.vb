Imports GBasic
Imports GBCard

''' <summary>
''' A miles card model (table ManagementModel): the miles credited per price group and ticket
''' (Credit_PriceGroups), the basic price group and initial credit, and how miles pay for the debit
''' ticket (Debit_*). Saving and reading go through GGlobal.MManagementModel.
''' </summary>
Public Class GManagementModel
    Inherits GLoyaltyManagementModel

    Public CompanyCode As New GBString
    Public CardType As Byte = GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard
    Public Code As New GBString
    Public Label As New GBString
    Public InsertDate As New GBDate(Now)
    Public UpdateDate As New GBDate(Now)
    Public Credit_InitialAmount As Short
    Public Credit_BPGCompanyCode As New GBString
    Public Credit_BPGCode As New GBString
    Public Credit_PriceGroups As New GContractPriceGroups
    Public Debit_MinUse As Short
    Public Debit_MaxUse As Short
    Public Debit_TGroupCompanyCode As New GBString
    Public Debit_TGroupType As New GBString
    Public Debit_TGroupCode As New GBString
    Public Debit_TicketCompanyCode As New GBString
    Public Debit_TicketCode As New GBString
    Public Debit_TicketMinUnit As Short
    Public Debit_Percent As Short

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        Return MManagementModel.AddNew(Me, GCommit)
    End Function
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return MManagementModel.Update(Me, GCommit)
    End Function
    Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
        Return MManagementModel.Delete(Me, GCommit)
    End Function

    Public Overrides ReadOnly Property GetCode() As String
        Get
            Return Code.Value
        End Get
    End Property
    Public Overrides ReadOnly Property GetLabel() As String
        Get
            Return Label.Value
        End Get
    End Property
    Public Overrides ReadOnly Property GetInitialAmount() As Integer
        Get
            Return Credit_InitialAmount
        End Get
    End Property

    Public Overrides Function IsEnabled(ByVal Card As GCardCard, ByVal DateVal As Date) As Boolean
        Return MManagementModel.IsEnabled(Me, CType(Card, GType))
    End Function
    ''' <summary>The miles card gives no sale parameters.</summary>
    Public Overrides Function GetSaleParameter(ByVal Card As GCardCard, ByVal SaleParam As GSaleParameterCard) As Boolean
        Return True
    End Function
    Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GCardCard, ByVal CreditParam As GCreditParameter) As Boolean
        Return MManagementModel.GetCreditParameter(Me, Card, CreditParam)
    End Function
    Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GCardCard, ByVal DebitParam As GDebitParameter) As Boolean
        Return MManagementModel.GetDebitParameterBeforePayment(Me, Card, DebitParam)
    End Function
    ''' <summary>A miles card is created without a ticket of its own.</summary>
    Public Overrides Function GetInfoCreateCard(ByRef TicketCode As String) As Boolean
        Return False
    End Function
    Public Overrides Function GetEndValidityDate(ByRef EndVal As Date, ByRef bCanBeModified As Boolean) As Boolean
        Return False
    End Function
    Public Overrides Function GetPrivilegedPriceGroup() As String
        Return Credit_BPGCode.Value
    End Function

    ''' <summary>Opens the model window: ShowNew for a new model of the cashier's company, ShowCreateFrom for a copy.</summary>
    Public Overrides Sub ShowModel(ByVal Cashier As GData.GCashier, ByVal Mode As EShowModel)
        Dim frm As New mdiManagementModel
        frm.Create = (Mode <> EShowModel.ShowExisting)
        frm.CreateFrom = (Mode = EShowModel.ShowCreateFrom)
        If Mode = EShowModel.ShowNew Then CompanyCode.Value = Cashier.CompanyCode.Value
        frm.Cashier = Cashier
        frm.ManagementModel = Me
        frm.ShowDialog()
    End Sub
End Class
