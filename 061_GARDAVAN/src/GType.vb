' Encodes and decodes the fixed-width data string of a card that tracks quantities sold and
' passage days, on top of GMoneticCard. Decode splits the string into the public counters and
' dates, Update adds a sale to them, and Code rebuilds the string, so the expected order is
' Decode, Update, then Code. Decode reads from position 14 onward, while Code's output starts with
' the MMYY field, so Code's output lines up with Decode's input from position 14. The bNoData flag
' is set by Reset and Reload and cleared by Decode; while it is set, Code writes the saved raw
' blocks instead of the counters.
Imports GBCard
Imports GBasic
Imports GData
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class GType
    Inherits GMoneticCard
    '-- Info sur la carte
    Public TotQuantity As Short '-- Quantité totale vendue
    Public DayQuantity As Short '-- Quantité vendue ce jour
    Public FirstPassage As Date '-- Date 1er passage
    Public NumberOfPassage As Short '-- Nbre de passage de carte
    Public LastPassage As Date '-- Date dernier passage
    ''' <summary>
    ''' On the card this is stored as the day count plus one, and 00 means none. Decode subtracts
    ''' one and Code adds it back.
    ''' </summary>
    Public DayVal As Short '-- Nbre de jour de validité
    ''' <summary>
    ''' Set by Update. Code measures the day span from FirstPassage to this date.
    ''' </summary>
    Public DateVal As Date '-- Date de cette dernière vente (Date de dernière validation)

    ''' <summary>
    ''' The 13 raw characters from position 18, covering every counter field. Code reuses them when
    ''' bNoData is set or when the card is older than DateVal.
    ''' </summary>
    Private FirstInfo As String
    ''' <summary>
    ''' The three trailing characters, passed through unchanged.
    ''' </summary>
    Private EndInfo As String

#Region "Missing properties"

#Region "Header info (common to all cards)"

    Private mvarOwnerCompanyCode As String
    Private mvarCardType As GData.GDeclaration.ECardType
    Private mvarCardNumber As String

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

    Public Overrides ReadOnly Property CardType() As GData.GDeclaration.ECardType
        Get
            CardType = mvarCardType
        End Get
    End Property

    Public Overrides Sub SetHeaderInfos(ByVal CardType As GData.GDeclaration.ECardType, ByVal OwnerCompanyCode As String, ByVal CardNumber As String)
        mvarOwnerCompanyCode = OwnerCompanyCode
        mvarCardNumber = CardNumber
        mvarCardType = CardType
    End Sub

#End Region

#Region "EndValidity"

    Private mvarEndValidity As Date

#End Region

#End Region

    Public Overrides Function Decode(ByVal infocard As String) As Boolean
        Dim Info As String

        bNoData = False

        ' A blank card gets the configured end date, zero counters, today's dates and all-zero raw
        ' blocks.
        If Trim(infocard) = "" Then
            EndValidity = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
            TotQuantity = 0
            DayQuantity = 0
            NumberOfPassage = 0
            DayVal = 0
            FirstPassage = Today
            LastPassage = Today
            FirstInfo = New String("0"c, 13)
            EndInfo = "000"
        Else
            ' Builds the first day of the following month from the MMYY field. For 03/25 this
            ' gives April 1, and DateSerial rolls month 13 into January of the next year.
            EndValidity = DateSerial(CInt(Mid(infocard, 16, 2)), CInt(Mid(infocard, 14, 2) + 1), 1)
            ' Stepping back one day gives the last day of the card's month, for example March 31.
            EndValidity = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, EndValidity)

            TotQuantity = CShort(Mid(infocard, 18, 3))
            FirstInfo = Mid(infocard, 18, 13)
            DayQuantity = CShort(Mid(infocard, 21, 2))
            NumberOfPassage = CShort(Mid(infocard, 27, 2))
            DayVal = CShort(Mid(infocard, 29, 2))
            If DayVal > 0 Then DayVal -= 1

            Info = Mid(infocard, 23, 4)
            ' An all-zero day field means no first passage is recorded yet, so both dates default
            ' to today.
            If CShort(Info) <> 0 Then
                FirstPassage = GGBasic.ConvertAJJJToDate(Info)
                LastPassage = DateAdd(Microsoft.VisualBasic.DateInterval.Day, DayVal, FirstPassage)
            Else
                FirstPassage = Today
                LastPassage = Today
            End If

            EndInfo = Mid(infocard, 31, 3)
        End If

        Return True
    End Function

    Public Overrides Function Code(ByRef infocard As String) As Boolean
        Dim bFree As Boolean

        infocard = VB6.Format(EndValidity, "MMYY")

        ' Set after Reset or Reload. The counters are not written, and Exit Function stops EndInfo
        ' from being appended a second time.
        If bNoData Then
            infocard = infocard & FirstInfo & EndInfo
            Code = True
            Exit Function
        Else
            infocard = infocard & VB6.Format(TotQuantity, "000")
            ' A management model with a non-zero Validity allows multi-day passage. Otherwise
            ' FirstPassage moves to DateVal, which forces DayVal to 0.
            If Not CurrentManagementModel Is Nothing Then bFree = (CType(CurrentManagementModel, GManagementModel).Validity <> 0)
            If Not bFree Then FirstPassage = DateVal
            DayVal = DateDiff(Microsoft.VisualBasic.DateInterval.Day, FirstPassage, DateVal)
            ' A DateVal earlier than the first passage keeps the card's previous ten characters
            ' after the quantity.
            If DayVal < 0 Then
                '-- Ancienne carte
                infocard = infocard & Mid(FirstInfo, 4)
            Else
                infocard = infocard & VB6.Format(DayQuantity, "00")
                infocard = infocard & GGBasic.ConvertDateToAJJJ(FirstPassage)
                infocard = infocard & VB6.Format(NumberOfPassage, "00")
                ' Example: a first passage on March 1 and DateVal on March 4 with bFree gives
                ' DayVal 3, stored as 04. Decode then yields 3 and a LastPassage of March 4.
                If DayVal = 0 Or Not bFree Then
                    infocard = infocard & "00"
                Else
                    DayVal += 1
                    ' Capped so the value fits the two-digit field.
                    If DayVal > 99 Then DayVal = 99
                    infocard = infocard & VB6.Format(DayVal, "00")
                End If
            End If
        End If
        infocard = infocard & EndInfo

        Return True
    End Function

    Public Overrides Function Show(ByVal frm As System.Windows.Forms.Form, ByVal bShowError As Boolean) As Boolean
        Dim f As New frmCard
        With f
            .ManagementModel = Nothing
            .Card = Me
            .frmMain = frm
            .bShowError = bShowError
            .CancelOnly = True
            .ShowDialog()
            .Dispose()
        End With

        ' Returns True only when OperationCard is set after the modal dialog and bShowError was
        ' False.
        Show = OperationCard And Not bShowError
    End Function

    Public Overrides Function Update(ByVal Duration As Short, ByVal Quantity As Short, ByVal Discount As Double, ByVal TicketValidityDate As Date) As Boolean

        TotQuantity += Quantity
        ' The caps keep each counter within its 3-digit or 2-digit field in Code.
        If TotQuantity > 999 Then TotQuantity = 999
        DayQuantity += Quantity
        If DayQuantity > 99 Then DayQuantity = 99
        If NumberOfPassage < 99 Then NumberOfPassage += 1
        DateVal = TicketValidityDate

        Return True
    End Function

    Public Overrides Function AddCardGroupInfos(ByVal PFamilyCard As Boolean, ByVal PInitialCredit As Double, ByVal PCurrencyCode As String) As Boolean
        ' Always returns False and changes no state.
        Return False
    End Function

    Public Overrides Sub Reset()
        FirstInfo = New String("0"c, 13)
        EndInfo = New String("0"c, 3)
        bNoData = True
    End Sub

    ''' <summary>
    ''' Only the end of validity changes. Code then writes the new MMYY in front of the raw blocks.
    ''' </summary>
    Public Overrides Sub Reload(ByVal NewEndValidity As Date)
        EndValidity = NewEndValidity
        bNoData = True
    End Sub

    Private bNoData As Boolean

End Class
