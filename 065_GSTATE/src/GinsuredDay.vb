Option Strict Off
Option Explicit On

''' <summary>One InsuredDays row: a day's insured and uninsured quantities and their amount.</summary>
Public Class GinsuredDay
    Public DateAnalyse As New GBasic.GBDate
    Public Montant As New GBasic.GBDouble
    Public QteAss As Integer
    Public QteNonAss As Integer
    Public QteTotale As Integer
End Class
