' Holds one hobby card's decoded data. Decode splits the raw card string at fixed character
' positions into an expiry date, a balance and other segments. Code rebuilds a string from them,
' and Update, Reset and Reload change what Code will write. Solde carries the balance as text in
' currency units: it is multiplied by the main currency precision on the way in and divided by it
' on the way out. SetHeaderInfos is the only way to fill owner, number and type.
Imports GData
Imports GBCard
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class GType
    'une carte
    Inherits GMoneticCard

    
    Private Const Year1990 As Integer = 32873
    Private Const Year2000 As Integer = 36525

    ''' <summary>
    ''' FirstInfo keeps the raw 11 characters covering balance, DFHote and Categ, and EndInfo keeps
    ''' the 5 characters after them.
    ''' </summary>
    Private FirstInfo As String, EndInfo As String
    Public Solde, DFHote, Categ As String
    Public DateVal As Date
    Public PointRate As Double
    Private mvarOwnerCompanyCode As String
    Private mvarCardType As GData.GDeclaration.ECardType
    Private mvarCardNumber As String

    Public Overrides ReadOnly Property OwnerCompanyCode() As String
        Get
            Return mvarOwnerCompanyCode
        End Get
    End Property
    Public Overrides ReadOnly Property CardNumber() As String
        Get
            Return mvarCardNumber
        End Get
    End Property
    Public Overrides ReadOnly Property CardType() As GData.GDeclaration.ECardType
        Get
            Return mvarCardType

        End Get
    End Property
    Public Overrides Sub SetHeaderInfos(ByVal CardType As GData.GDeclaration.ECardType, ByVal OwnerCompanyCode As String, ByVal CardNumber As String)
        mvarOwnerCompanyCode = OwnerCompanyCode
        mvarCardNumber = CardNumber
        mvarCardType = CardType
    End Sub

    Public Overrides Function Decode(ByVal infocard As String) As Boolean
        'DECODAGE D'UN FRANC-POINT
        Dim ExpireDate As String, N As Integer, I As Integer, S As String

        ' Characters 14-15 give the month and 16-17 the year. The date is built as day 1 of the
        ' following month, and the next line steps back one day. Month 03 therefore gives day 1 of
        ' month 4, then the last day of month 3; month 12 gives month 13, which DateSerial rolls
        ' into the next year.
        Me.EndValidity = DateSerial(CInt(Mid(infocard, 16, 2)), CInt(Mid(infocard, 14, 2) + 1), 1)
        Me.EndValidity = DateAdd(DateInterval.Day, -1, Me.EndValidity)

        '-------------------- POINT SUR SOLDE ----------------------------
        FirstInfo = Mid(infocard, 18, 11)
        ' Six characters of balance are scaled by the main currency precision. For example,
        ' "001250" with a precision of 0.01 becomes 12.5, which is stored back into Solde as text.
        Solde = Mid(infocard, 18, 6)
        Dim DSolde As Double
        DSolde = GBasicGBGlobal_definst.GB.StringToDouble(Solde)
        DSolde = GDataGDGlobal_definst.GD.MainCurrency.CurrencyPrecision.Value * DSolde
        Solde = DSolde
        DFHote = Mid(infocard, 24, 4)
        Categ = Mid(infocard, 28, 1)

        'ON FEND LA CARTE AU BON FORMAT
        EndInfo = Mid(infocard, 29, 5)
        Decode = True
    End Function
    Public Overrides Function Code(ByRef infocard As String) As Boolean
        'RECONSTITUTION DE L'INFORMATION CARTE
        Dim CurrentPrec As GData.GCurrency = New GData.GCurrency
        Dim Formated As Boolean, N As Integer, ExpireDate As String
        Dim I As Short, S As String, V As Double

        ExpireDate = VB6.Format(Me.EndValidity, "MMYY")
        infocard = ExpireDate
        ' After Reset or Reload, DFHote is empty, and the raw FirstInfo and EndInfo are written
        ' unchanged. Changes made to Solde, DFHote or Categ then do not reach the output.
        If DFHote = "" Then
            infocard = infocard & FirstInfo & EndInfo
        Else
            V = GBasicGBGlobal_definst.GB.StringToDouble(Solde)
            Formated = GDataGDGlobal_definst.GD.FindCurrency(GDataGDGlobal_definst.GD.MainCurrency.Code, CurrentPrec)
            V = Math.Round(V / CurrentPrec.CurrencyPrecision.Value)
            S = V
            ' Left-pads the balance to six digits: 1250 gives N=2, so "00" is prepended to form
            ' "001250". A balance longer than six digits makes N negative, and Left then throws
            ' ArgumentException.
            N = Len("000000") - Len(S)
            S = Left("000000", N)
            infocard = infocard & S & V
            infocard = infocard & DFHote
            infocard = infocard & Categ
            infocard = infocard & EndInfo
        End If
        Code = True
    End Function
    Public Overrides Function Show(ByVal frm As System.Windows.Forms.Form, ByVal bShowError As Boolean) As Boolean
        With New frmCard
            .ManagementModel = Nothing
            .Card = Me
            .frmMain = frm
            .bShowError = bShowError
            .CancelOnly = True
            .ShowDialog()
        End With
        Return False
    End Function
    Public Overrides Function AddCardGroupInfos(ByVal PFamilyCard As Boolean, ByVal PInitialCredit As Double, ByVal PCurrencyCode As String) As Boolean
        PointRate = PInitialCredit
        ' A zero initial credit falls back to a rate of 100.
        If PointRate = 0 Then PointRate = 100
        Return True
    End Function
    Public Overrides Function Update(ByVal Duration As Short, ByVal Quantity As Short, ByVal Discount As Double, ByVal TicketValidityDate As Date) As Boolean
        Dim S As String
        ' Subtracts the discount and then round-trips the balance through the currency format, so
        ' Solde keeps the currency's display precision. For example, 12.5 minus 2 gives 10.5.
        Solde = CDbl(Solde) - Discount
        S = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithoutCodeAlpha(Solde)
        Solde = GBasicGBGlobal_definst.GB.StringToDouble(S)
        Update = True
    End Function
    Public Overrides Sub Reset()
        ' With DFHote cleared, the next Code writes the expiry followed by 16 zeros.
        Me.FirstInfo = New String("0", 11)
        Me.EndInfo = New String("0", 5)
        Me.DFHote = ""
    End Sub
    ''' <summary>
    ''' Only the expiry changes. Clearing DFHote makes Code reuse the originally decoded FirstInfo
    ''' and EndInfo.
    ''' </summary>
    Public Overrides Sub Reload(ByVal NewEndValidity As Date)
        Me.EndValidity = NewEndValidity
        Me.DFHote = ""
    End Sub
End Class
