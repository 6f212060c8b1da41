' Reads and writes the data area of a monetary card: validity month, last passage and last debit
' dates, a euro flag and a balance in hundredths. Decode parses a card string into the fields, and
' Code appends them back in the same layout. After Reset or Reload, Code instead writes the saved
' raw fields. IsEnabledForCredit and IsEnabledForDebit use the decoded dates and balance to refuse
' a repeat operation on the same day, logging an EError code.
Option Strict Off
Option Explicit On

Imports GData.GDeclaration
Imports GBasic.GDeclaration
Imports GBCard.GConstante
Imports GBasic.GBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class GType
    Inherits GBCard.GMoneticCard

    Private Enum EError
        EIsEnabledForCredit = 1
        EIsEnabledForCredit_Currency = 2
        EIsEnabledForCredit_Company = 3
        EIsEnabledForDebit = 4
    End Enum



    Public LastPassage As Date
    Public DateEmpty As Boolean
    Public LastDebit As Date
    Public DebitEmpty As Boolean
    Public EuroCode As Short
    Public Avoir As Double
    Private FirstInfoA As String 'ID
    Private FirstInfoB As String 'version de format de carte (UB-000001 ou GTempo-000010..)
    Private Reserved As String

    Private mvarOwnerCompanyCode As String
    Private mvarCardType As GData.GDeclaration.ETypeCard
    Private mvarCardNumber As String

    Public FamilyCard As Boolean
    Public InitialCredit As Double
    Public CurrencyCode As New GBasic.GBString

    ''' <summary>
    ''' Set by Reset and Reload so that Code writes the raw fields unchanged; Decode clears it.
    ''' </summary>
    Private bNoData As Boolean

    Public Overrides ReadOnly Property OwnerCompanyCode() As String
        Get
            OwnerCompanyCode = mvarOwnerCompanyCode
        End Get
    End Property

    Public Overrides ReadOnly Property CardNumber() As String
        Get
            CardNumber = mvarCardNumber
        End Get
    End Property

    Public Overrides ReadOnly Property CardType() As GData.GDeclaration.ECardType ' Short
        Get
            CardType = mvarCardType
        End Get
    End Property

    Public Overrides Sub SetHeaderInfos(ByVal CardType As GData.GDeclaration.ECardType, ByVal OwnerCompanyCode As String, ByVal CardNumber As String)
        mvarOwnerCompanyCode = OwnerCompanyCode
        mvarCardNumber = CardNumber
        mvarCardType = CardType
    End Sub

    Public Overrides Function Decode(ByVal infocard As String) As Boolean
        Dim MonthYear As String
        Dim bSuccess As Boolean

        bNoData = False
        ' Reads the month at positions 14-15 and the year at 16-17. It takes day 1 of the next
        ' month and steps back one day. For example, month 03 gives 1 April and then 31 March, and
        ' month 12 rolls over to January before stepping back to 31 December.
        EndValidity = DateSerial(CInt(Mid(infocard, 16, 2)), Mid(infocard, 14, 2) + 1, 1)
        EndValidity = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, EndValidity)

        ' Keeps raw positions 18-26 and 28-33 so that Code can write them back after Reload.
        FirstInfoA = Mid(infocard, 18, 9)
        FirstInfoB = Mid(infocard, 28, 6)

        ' Each date is one year digit followed by a three-digit day of the year, the same form
        ' Code writes. A value of 0000 means no date, and the fallback of yesterday keeps
        ' comparisons with Today false.
        MonthYear = Mid(infocard, 18, 4)
        If CShort(MonthYear) <> 0 Then
            DateEmpty = False
            LastPassage = GBasic.GGBasic.ConvertAJJJToDate(MonthYear)
        Else
            DateEmpty = True
            LastPassage = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, Today)
        End If

        MonthYear = Mid(infocard, 22, 4)
        If CShort(MonthYear) <> 0 Then
            DebitEmpty = False
            LastDebit = GBasic.GGBasic.ConvertAJJJToDate(MonthYear)
        Else
            DebitEmpty = True
            LastDebit = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, Today)
        End If

        EuroCode = CShort(Mid(infocard, 26, 1))
        Reserved = Mid(infocard, 27, 1)
        ' Six digits in hundredths, so 001250 reads as 12.5.
        Avoir = CInt(Mid(infocard, 28, 6)) / 100

        bSuccess = True

        Dim dAvoir As Double
        ' Cas du Reroulement d'un ancien forfait
        If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
            If GDataGDGlobal_definst.GD.SecondCurrency.CurrencyType = GData.GDeclaration.ECurrencyType.ETypeEuro And GDataGDGlobal_definst.GD.MainCurrency.CurrencyType = GData.GDeclaration.ECurrencyType.ETypeEuro Then
                If EuroCode = 0 And Not DateEmpty Then
                    bSuccess = GDataGDGlobal_definst.GD.SecondCurrency.Convert((Avoir), GDataGDGlobal_definst.GD.EuroCurrency, dAvoir)
                    Avoir = dAvoir
                End If
            End If
        End If

        ' Under a euro main currency the flag is forced to 1, so a card rewritten through Code is
        ' not converted again.
        If GDataGDGlobal_definst.GD.MainCurrency.CurrencyType = GData.GDeclaration.ECurrencyType.ETypeEuro Then EuroCode = 1

        Decode = bSuccess
    End Function

    Public Overrides Function Code(ByRef infocard As String) As Boolean
        Dim MonthYear As String
        ' Appends to what the caller already put in infocard: the MMYY validity, then 16 data
        ' characters.
        MonthYear = VB6.Format(EndValidity, "MMYY")
        infocard = infocard & MonthYear

        If bNoData Then
            infocard = infocard & FirstInfoA
            infocard = infocard & Reserved
            infocard = infocard & FirstInfoB
        Else
            MonthYear = VB6.Format(LastPassage, "dd/mm/yyyy")
            ' Position 10 of dd/mm/yyyy is the last digit of the year, and format y gives the day
            ' of the year padded to three digits. For example, 5 February 2025 is written as 5036.
            infocard = infocard & Mid(MonthYear, 10, 1)
            MonthYear = VB6.Format(LastPassage, "y")
            infocard = infocard & VB6.Format(MonthYear, "000")

            MonthYear = VB6.Format(LastDebit, "dd/mm/yyyy")
            infocard = infocard & Mid(MonthYear, 10, 1)
            MonthYear = VB6.Format(LastDebit, "y")
            infocard = infocard & VB6.Format(MonthYear, "000")

            infocard = infocard & CStr((EuroCode))
            infocard = infocard & "0"

            ' Converts the balance back to six digits of hundredths, so 12.5 becomes 001250.
            infocard = infocard & (Avoir * 100).ToString("000000")
        End If

        Code = True
    End Function

    Public Overrides Function Show(ByVal frm As System.Windows.Forms.Form, ByVal bShowError As Boolean) As Boolean
        Dim frmCard As frmCard
        frmCard = New frmCard
        With frmCard
            .ManagementModel = Nothing 'si mode ESMAddNew
            .Card = Me
            .frmMain = frm
            .Mode = GDeclaration.EShowMode.ESMShow
            .bShowError = bShowError
            .CancelOnly = True
            .ShowDialog()
        End With
        frmCard.Dispose()

        ' Returns True only when OperationCard is true and bShowError is false.
        Show = OperationCard And Not bShowError
    End Function


    Public Overrides Function AddCardGroupInfos(ByVal PFamilyCard As Boolean, ByVal PInitialCredit As Double, ByVal PCurrencyCode As String) As Boolean
        FamilyCard = PFamilyCard
        InitialCredit = PInitialCredit
        ' A card with no passage date takes the group's initial credit as its balance. An empty
        ' currency code falls back to the main currency.
        If DateEmpty Then Avoir = InitialCredit

        If PCurrencyCode <> "" Then
            CurrencyCode.Value = PCurrencyCode
        Else
            CurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
        End If
        AddCardGroupInfos = True
    End Function
    Public Sub New()
        MyBase.New()
        FamilyCard = False
        InitialCredit = 0
        CurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
    End Sub

    ''' <summary>
    ''' Checks run in order, and only the first failure is logged. The owner company must be allowed
    ''' to credit, and the currency must be the main one. For a non-family card, a passage already
    ''' made today with a non-zero balance blocks the credit.
    ''' </summary>
    Public Function IsEnabledForCredit() As Boolean
        Dim bEnabled As Boolean
        Dim Company As New GBasic.GBString
        bEnabled = True

        Company.Value = OwnerCompanyCode
        If Not GTEMPI.IsCompanyAllowedForCredit(GDataGDGlobal_definst.GD.CompanyCode, Company) Then
            Call GBCard.GCardComponent.Error.Init(MMessage, 3, EError.EIsEnabledForCredit_Company, EErrorLevel.EError, "GType", "IsEnabledForCredit", "", "", 0, "")
            bEnabled = False
        ElseIf CurrencyCode.Value <> GDataGDGlobal_definst.GD.MainCurrency.Code.Value Then
            Call GBCard.GCardComponent.Error.Init(MMessage, 3, EError.EIsEnabledForCredit_Currency, EErrorLevel.EError, "GType", "IsEnabledForCredit", "", "", 0, "")
            bEnabled = False
        ElseIf Not FamilyCard Then
            If LastPassage = Today And Not DateEmpty And Not (Avoir = 0) Then
                Call GBCard.GCardComponent.Error.Init(MMessage, 3, EError.EIsEnabledForCredit, EErrorLevel.EError, "GType", "IsEnabledForCredit", "", "", 0, "")
                bEnabled = False
            End If
        End If
        Return bEnabled
    End Function

    Public Function IsEnabledForDebit(ByRef OneDebitOnly As Boolean) As Boolean
        Dim bEnabled As Boolean
        bEnabled = True

        ' Blocks only when the caller asks for one debit per day, the card was debited today and
        ' the balance is non-zero.
        If LastDebit = Today And Not DebitEmpty And Not (Avoir = 0) And OneDebitOnly Then
            Call GBCard.GCardComponent.Error.Init(MMessage, 3, EError.EIsEnabledForDebit, EErrorLevel.EError, "GType", "IsEnabledForDebit", "", "", 0, "")
            bEnabled = False
        End If

        IsEnabledForDebit = bEnabled
    End Function

    Public Overrides Sub Reset()
        ' Zero-filled raw fields make Code write zeros after the validity.
        FirstInfoA = New String("0"c, 9)
        FirstInfoB = New String("0"c, 6)
        Reserved = "0"
        bNoData = True
    End Sub

    Public Overrides Sub Reload(ByVal NewEndValidity As Date)
        ' Only the validity changes, and Code writes back the raw fields from the last Decode.
        EndValidity = NewEndValidity
        bNoData = True
    End Sub

    Public Overrides Function Update(ByVal Duration As Short, ByVal Quantity As Short, ByVal Discount As Double, ByVal TicketValidityDate As Date) As Boolean
        Dim bSuccess As Boolean

        Update = bSuccess
    End Function


End Class
