Option Strict Off
Option Explicit On

Imports System.Globalization
Imports GBasic

''' <summary>
''' A currency (table TCurrency): how its amounts are written (Format, a .NET number format, with
''' its symbol CodeAlpha before or after, SymbolFirst, with or without a blank), its precision,
''' the business rounding of its prices (BusinessRound, a unit such as 0.05, by
''' BusinessRoundRule) and its rate (ExchangeRate: the value of one unit in the main currency).
''' </summary>
Public Class GCurrency
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property CodeAlpha As New GBString
    Public Property CodeIso As New GBString
    ''' <summary>The number format of the amounts (column Format), e.g. "#,##0.00".</summary>
    <GColumn("Format")> Public Property CFormat As New GBString
    Public Property SymbolFirst As New GBBoolean
    Public Property WithBlank As New GBBoolean
    Public Property CurrencyPrecision As New GBDouble
    Public Property BusinessRound As New GBDouble
    Public Property BusinessRoundRule As ERoundDoubleMode
    Public Property CurrencyType As ECurrencyType
    Public Property ExchangeRate As New GBDouble
    Public Property PrincipalCurrency As New GBBoolean
    Public Property SecondCurrency As New GBBoolean

    Private Function Format() As String
        Return If(CFormat.Value = "", "#,##0.00", CFormat.Value)
    End Function
    Private Function Precision() As Double
        Return If(CurrencyPrecision.Value > 0, CurrencyPrecision.Value, 0.01)
    End Function

    ''' <summary>Value rounded to a multiple of Unit by Rule (a tiny margin absorbs the binary fractions).</summary>
    Private Shared Function RoundTo(ByVal Value As Double, ByVal Unit As Double, ByVal Rule As ERoundDoubleMode) As Double
        Dim n As Double = Math.Round(Value / Unit, 9)
        Select Case Rule
            Case ERoundDoubleMode.ERDFloor : n = Math.Floor(n)
            Case ERoundDoubleMode.ERDCeiling : n = Math.Ceiling(n)
            Case Else : n = Math.Round(n, MidpointRounding.AwayFromZero)
        End Select
        Return Math.Round(n * Unit, 10)
    End Function

    ''' <summary>
    ''' Amount rounded for a business price: to the BusinessRound unit by the currency's rule
    ''' (ERMDefault), to the nearest (ERMRound) or above (Up); ERMPrice rounds to the precision.
    ''' </summary>
    Public Function CalculateBusinessAmount(ByVal Amount As Double, Optional ByVal Mode As ERoundMode = ERoundMode.ERMDefault) As Double
        Dim unit As Double = If(BusinessRound.Value > 0, BusinessRound.Value, Precision())
        Select Case Mode
            Case ERoundMode.Up : Return RoundTo(Amount, unit, ERoundDoubleMode.ERDCeiling)
            Case ERoundMode.ERMRound : Return RoundTo(Amount, unit, ERoundDoubleMode.ERDRound)
            Case ERoundMode.ERMPrice : Return RoundCurrencyPrecision(Amount)
            Case Else : Return RoundTo(Amount, unit, BusinessRoundRule)
        End Select
    End Function

    ''' <summary>Amount rounded to the currency's precision.</summary>
    Public Function RoundCurrencyPrecision(ByVal Amount As Double) As Double
        Return RoundTo(Amount, Precision(), ERoundDoubleMode.ERDRound)
    End Function
    Public Function FormatCurrWithPointDouble(ByVal Amount As Double) As Double
        Return RoundCurrencyPrecision(Amount)
    End Function

    ''' <summary>The amount in the currency's format, without its symbol.</summary>
    Public Function FormatCurrWithoutCodeAlpha(ByVal Amount As Double) As String
        Return RoundCurrencyPrecision(Amount).ToString(Format(), CultureInfo.CurrentCulture)
    End Function

    ''' <summary>The amount in the currency's format with its symbol.</summary>
    Public Function FormatCurr(ByVal Amount As Double) As String
        Dim blank As String = If(WithBlank.Value, " ", "")
        Dim s As String = FormatCurrWithoutCodeAlpha(Amount)
        If CodeAlpha.Value = "" Then Return s
        If SymbolFirst.Value Then Return CodeAlpha.Value & blank & s
        Return s & blank & CodeAlpha.Value
    End Function
    ''' <summary>The amount as FormatCurr writes it; WithoutCodeAlpha leaves the symbol out.</summary>
    Public Function FormatCurrency(ByVal Amount As Double, Optional ByVal WithoutCodeAlpha As Boolean = False) As String
        Return If(WithoutCodeAlpha, FormatCurrWithoutCodeAlpha(Amount), FormatCurr(Amount))
    End Function

    ''' <summary>The edit mask of an amount (the number format, with the symbol when WithCodeAlpha).</summary>
    Public Function GetFormatCurr(Optional ByVal WithCodeAlpha As Boolean = False) As String
        If Not WithCodeAlpha OrElse CodeAlpha.Value = "" Then Return Format()
        Dim blank As String = If(WithBlank.Value, " ", "")
        Return If(SymbolFirst.Value, """" & CodeAlpha.Value & blank & """" & Format(), Format() & """" & blank & CodeAlpha.Value & """")
    End Function

    ''' <summary>Rate giving Currency's amount for one unit of this one; False when a rate is missing.</summary>
    Public Function FindExchangeRateIn(ByVal Currency As GCurrency, ByRef Rate As Double) As Boolean
        If Currency Is Nothing OrElse ExchangeRate.DoubleIsNull() OrElse Currency.ExchangeRate.DoubleIsNull() OrElse Currency.ExchangeRate.Value = 0 Then Return False
        Rate = ExchangeRate.Value / Currency.ExchangeRate.Value
        Return True
    End Function
    Public Function FindExchangeRateIn(ByVal Currency As GCurrency, ByRef Rate As GBDouble) As Boolean
        Dim r As Double
        If Not FindExchangeRateIn(Currency, r) Then Return False
        Rate.Value = r
        Return True
    End Function

    ''' <summary>Amount of this currency in Currency, at its precision.</summary>
    Public Function Convert(ByVal Amount As Double, ByVal Currency As GCurrency, ByRef Result As Double) As Boolean
        Dim rate As Double
        If Not FindExchangeRateIn(Currency, rate) Then Return False
        Result = Currency.RoundCurrencyPrecision(Amount * rate)
        Return True
    End Function
End Class
