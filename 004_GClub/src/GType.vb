' Turns a card's data string into pass counters and dates, and writes them back in the same
' layout. Call SetHeaderInfos before Decode, because the owner code picks the layout. Update
' changes the counters between Decode and Code. Reset and Reload set bNoData, so the next Code
' writes the validity date and the stored FirstInfo/EndInfo blocks instead of the counters.
Option Strict Off
Option Explicit On


Imports GSafe.GDeclaration
Imports GData.GDeclaration
Imports GBasic.GGBasic
Imports GBCard
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility

Public Class GType
    Inherits GBCard.GMoneticCard

    Public TotQuantity As Short
    Public DayQuantity As Short
    Public LastPassage As Date
    Public NumberOfPassage As Short

    ''' <summary>
    ''' Holds the raw block Decode read, so Code can write it back unchanged when bNoData is set.
    ''' </summary>
    Private FirstInfo As String
    Private EndInfo As String
    Private bNoData As Boolean

    Private mvarOwnerCompanyCode As String
    Private mvarCardType As ECardType
    Private mvarCardNumber As String

    Const OBVODEX_SPORTS_PROMOTION As String = "199"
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
    Public Overrides ReadOnly Property CardType() As ECardType
        Get
            cardType = mvarCardType
        End Get
    End Property
    ''' <summary>
    ''' Owner code, card number and type must be set here before Decode or Code, since both check
    ''' the owner code.
    ''' </summary>
    Public Overrides Sub SetHeaderInfos(ByVal CardType As ECardType, ByVal OwnerCompanyCode As String, ByVal CardNumber As String)
        mvarOwnerCompanyCode = OwnerCompanyCode
        mvarCardNumber = CardNumber
        mvarCardType = CardType
    End Sub

    Public Overrides Function Decode(ByVal infocard As String) As Boolean
        Dim Jour As Short
        Dim Mois As Short
        Dim Annee As Short
        Dim datestring As String

        bNoData = False

        If mvarOwnerCompanyCode = OBVODEX_SPORTS_PROMOTION Then

            ' Drops the first 13 characters. After this, positions 1-2 hold the day, 3-4 the month
            ' and 5 one year digit.
            infocard = Mid(infocard, 14)

            FirstInfo = Left(infocard, 4)
            EndInfo = Right(infocard, 1)

            Jour = Val(Mid(infocard, 1, 2))
            Mois = Val(Mid(infocard, 3, 2))
            Annee = Val(Mid(infocard, 5, 1)) + 2000

            '30 Septembre pour la fin de validité

            EndValidity = DateSerial(Annee + 1, 10, 0)

            If Jour = 0 Or Mois = 0 Then
                ' A zero day or month means no passage this season, so the last passage is set to
                ' the season start and the counters to zero.
                LastPassage = DateSerial(Annee, 10, 1)
                NumberOfPassage = 0
                DayQuantity = 0
            Else

                Dim Saison As Short
                Saison = Annee
                ' Months before October belong to the next calendar year of the season. "15034"
                ' gives 15 March 2005.
                If Mois < 10 Then
                    Saison = Saison + 1
                End If

                LastPassage = DateSerial(Saison, Mois, Jour)
                NumberOfPassage = 1
                DayQuantity = 1
            End If

            'Nombre total de passage lors de la dernière saison
            TotQuantity = DayQuantity

            Decode = True
        Else
            ' Positions 14-15 hold the month and 16-17 the year. Day 1 of the next month minus one
            ' day is the last day of the stored month. Month 12 rolls over to January and then
            ' back to 31 December.
            EndValidity = DateSerial(CInt(Mid$(infocard, 16, 2)), CDbl(Mid$(infocard, 14, 2)) + 1, 1)
            EndValidity = DateAdd(DateInterval.Day, -1, EndValidity)

            FirstInfo = Mid(infocard, 18, 13)
            TotQuantity = Mid$(infocard, 18, 3)
            DayQuantity = Mid(infocard, 21, 2)

            datestring = Mid(infocard, 23, 4)
            ' "0000" means the card has no stored passage date, so today's date is used.
            If datestring = "0000" Then
                LastPassage = Today
            Else
                LastPassage = ConvertAJJJToDate(datestring)
            End If
            NumberOfPassage = CShort(Mid(infocard, 27, 2))

            ' Positions 29-30 are not read; Code writes "00" there.
            EndInfo = Mid$(infocard, 31, 3)

            Decode = True
        End If
    End Function


    Public Overrides Function Code(ByRef infocard As String) As Boolean


        If mvarOwnerCompanyCode = OBVODEX_SPORTS_PROMOTION Then

            If DayQuantity > 0 Then
                ' Only the day and month of the last passage are written, followed by the end
                ' block.
                infocard = VB6.Format(LastPassage, "DDMM") & EndInfo
            Else
                infocard = FirstInfo & EndInfo
            End If

            Code = True
        Else

            ' Both branches add 16 characters after the four-character MMYY: either the 13 stored
            ' characters plus 3, or 3+2+4+2+2 counter digits plus 3.
            infocard = VB6.Format(EndValidity, "MMYY")

            If bNoData Then
                infocard = infocard & FirstInfo & EndInfo
            Else
                infocard = infocard & VB6.Format(TotQuantity, "000")
                infocard = infocard & VB6.Format(DayQuantity, "00")
                infocard = infocard & ConvertDateToAJJJ(LastPassage)
                infocard = infocard & VB6.Format(NumberOfPassage, "00")
                infocard = infocard & "00"

                infocard = infocard & EndInfo
            End If

            Code = True
        End If


    End Function

    Public Overrides Function Show(ByVal frm As Form, ByVal bShowError As Boolean) As Boolean
        With New frmCard
            .ManagementModel = Nothing
            .Card = Me
            .frmMain = frm
            .bShowError = bShowError
            .CancelOnly = True
            .ShowDialog()
        End With
        ' Returns False whenever bShowError is True, whatever OperationCard holds.
        Show = OperationCard And Not bShowError
    End Function

    Public Overrides Function Update(ByVal Duration As Short, ByVal Quantity As Short, ByVal Discount As Double, ByVal TicketValidityDate As Date) As Boolean
        ' Throws if the current model is not a GManagementModel.
        If CType(CurrentManagementModel, GManagementModel).IsPrivilege Then
            TotQuantity = Duration
            DayQuantity = Duration
        Else
            TotQuantity = TotQuantity + Quantity
            ' The day counter grows only when Quantity is 99 or less. The total always grows.
            If Quantity <= 99 Then DayQuantity = DayQuantity + Quantity
        End If
        ' Capped at 99 so the count fits the two-digit field that Code writes.
        If NumberOfPassage < 99 Then NumberOfPassage = NumberOfPassage + 1
        LastPassage = TicketValidityDate
        Update = True
    End Function

    Public Overrides Function AddCardGroupInfos(ByVal PFamilyCard As Boolean, ByVal PInitialCredit As Double, ByVal PCurrencyCode As String) As Boolean
        Return False
    End Function
    Public Overrides Sub Reset()
        ' Zero-filled blocks, so the next Code writes zeros in place of the counters.
        FirstInfo = New String("0", 13)
        EndInfo = New String("0", 3)
        bNoData = True
    End Sub
    Public Overrides Sub Reload(ByVal NewEndValidity As Date)
        EndValidity = NewEndValidity
        ' Keeps the blocks Decode read, so Code writes them back behind the new validity date.
        bNoData = True
    End Sub

End Class
