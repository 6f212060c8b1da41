' The public fields mirror the group's columns and the codes of the rows it refers to, such as
' calendar, management model, currency and client. Every method hands the group itself to
' GGlobal.MCardGroup, which does the work, and passes GCommit through unchanged. The card numbers,
' cash desk models and cash desks each have a pair of calls: one removes all of the group's rows
' and one adds a single row. Only Delete commits when no GCommit is given.
Option Strict Off
Option Explicit On

''' <summary>
''' A card group (table CardGroup): cards of one type and card system, numbered in a range or
''' listed (CardGroupCardNumber), allowed or forbidden, with the cash desk models and cash desks
''' that refuse them (CardCashDeskModel, CardCashDesk) and the management model of its cards.
''' </summary>
Public Class GCardGroup
    Public CompanyCode As New GBasic.GBString
    Public InternalRef As New GBasic.GBDouble
    Public CardGroupType As GDeclaration.ECardGroupType
    Public CardSystem_Code As GGCardSystem.GDeclaration.ECardSystem
    Public NumberingType As GGCardSystem.GDeclaration.ENumberingType
    Public OwnerCompanyCode As New GBasic.GBString
    Public CardType As GData.GDeclaration.ECardType
    ''' <summary>
    ''' These are plain Integers, while the listed numbers that AddNewCardNumber adds are GBString
    ''' values.
    ''' </summary>
    Public FirstCardNumber As Integer
    Public LastCardNumber As Integer
    Public Label As New GBasic.GBString
    Public Valid As New GBasic.GBBoolean
    Public InputSecretCode As New GBasic.GBBoolean
    Public SecretCode As New GBasic.GBString
    Public Calendar_CompanyCode As New GBasic.GBString
    Public Calendar_Type As Integer
    Public Calendar_Code As New GBasic.GBString
    Public ManagementModel_CompanyCode As New GBasic.GBString
    Public ManagementModel_Type As GData.GDeclaration.ECardType
    Public ManagementModel_Code As New GBasic.GBString
    Public FamilyCard As New GBasic.GBBoolean
    Public InitialCredit As New GBasic.GBDouble
    Public MaxDebitForCard As New GBasic.GBDouble
    Public CurrencyCode As New GBasic.GBString
    Public OneDebitOnly As New GBasic.GBBoolean
    Public InsertDate As New GBasic.GBDate
    Public UpdateDate As New GBasic.GBDate
    Public ClientCode As New GBasic.GBString

    ''' <summary>Writes the new group, dated now.</summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        InsertDate.Value = Now
        ' UpdateDate copies InsertDate instead of calling Now a second time, so a new group starts
        ' with both dates exactly equal. Two separate calls to Now could differ by a tick.
        UpdateDate.Value = InsertDate.Value
        Return GGlobal.MCardGroup.AddNewCardGroup(Me, GCommit)
    End Function
    ''' <summary>
    ''' Unlike AddNew, Update sets no date here, so UpdateDate is written as it stands.
    ''' </summary>
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardGroup.UpdateCardGroup(Me, GCommit)
    End Function
    ''' <summary>Removes the group with its numbers, cash desk models and cash desks.</summary>
    Public Function Delete(Optional ByVal GCommit As Boolean = True) As Boolean
        ' GCommit is Optional and True by default, so a plain Delete() commits. Every other write
        ' needs GCommit to be given.
        Return GGlobal.MCardGroup.DeleteCardGroup(Me, GCommit)
    End Function

    Public Function DeleteAllCardNumbers(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardGroup.DeleteAllCardNumbers(Me, GCommit)
    End Function
    ''' <summary>
    ''' The value comes first and the group second in the call to MCardGroup, which is the reverse
    ''' of AddNewCardGroup's argument order. The same holds for the cash desk model and cash desk
    ''' calls below.
    ''' </summary>
    Public Function AddNewCardNumber(ByVal CardNumber As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardGroup.AddNewCardNumber(CardNumber, Me, GCommit)
    End Function
    Public Function DeleteAllCardCashDeskModel(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardGroup.DeleteAllCardCashDeskModel(Me, GCommit)
    End Function
    Public Function AddNewCardCashDeskModel(ByVal CashDeskModelCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardGroup.AddNewCardCashDeskModel(CashDeskModelCode, Me, GCommit)
    End Function
    Public Function DeleteAllCardCashDesk(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardGroup.DeleteAllCardCashDesk(Me, GCommit)
    End Function
    Public Function AddNewCardCashDesk(ByVal CashDeskCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardGroup.AddNewCardCashDesk(CashDeskCode, Me, GCommit)
    End Function

    ''' <summary>Whether the group takes Card on DateVal at this cash desk (GMCardGroup.IsEnabledCardGroup).</summary>
    Public Function IsEnabled(ByVal Card As GBCard.GCardCard, ByVal DateVal As Date, ByVal CashDeskCode As GBasic.GBString, ByVal CashDeskModelCode As GBasic.GBString) As Boolean
        ' The date and both cash desk codes are passed through as given, and the group always
        ' comes first.
        Return GGlobal.MCardGroup.IsEnabledCardGroup(Me, Card, DateVal, CashDeskCode, CashDeskModelCode)
    End Function
    ''' <summary>
    ''' ManagementModel is ByRef, so MCardGroup can set the caller's variable. The Boolean result
    ''' tells the caller whether it did.
    ''' </summary>
    Public Function FindManagementModel(ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
        Return GGlobal.MCardGroup.FindManagementModel(Me, ManagementModel)
    End Function
End Class
